' Helpers for driving Excel through late-bound COM objects: they find, copy, delete, protect and
' name sheets, close books, quit the application and release COM references. Shapes are sorted by
' the prefix of their AlternativeText. GetObjectIncRatio uses that sort to decide which size comes
' from the line weight when it measures how much of a shape lies inside a range, and
' GetIncObjectCollection uses the ratio to gather a range's shapes. Sheet operations that change
' DisplayAlerts or sheet visibility set them back before returning.
Imports System
Imports System.Windows.Forms
Imports System.Collections
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Runtime.InteropServices

Friend Class WpCommon

    ''' <summary>
    ''' Exact version strings map to named members. Any other string falls to Val, which reads its
    ''' leading number, so "15.0" gives 15 and xlsUnKnownNew, while "6.0" gives xlsUnKnownOld.
    ''' </summary>
    Friend Function GetExcelVersion(ByVal xlsApp As Object) As ExcelVersion
        Select Case xlsApp.Version
            Case "14.0"
                Return ExcelVersion.xls2010
            Case "12.0"
                Return ExcelVersion.xls2007
            Case "11.0"
                Return ExcelVersion.xls2003
            Case "10.0"
                Return ExcelVersion.xls2002
            Case "9.0"
                Return ExcelVersion.xls2000
            Case "8.0a"
                Return ExcelVersion.xlsUnKnownOld
            Case "8.0"
                Return ExcelVersion.xlsUnKnownOld
            Case "7.0"
                Return ExcelVersion.xlsUnKnownOld
            Case Else
                If Val(xlsApp.Version) > 14 Then
                    Return ExcelVersion.xlsUnKnownNew
                Else
                    Return ExcelVersion.xlsUnKnownOld
                End If
        End Select

    End Function

    Friend Function IsCreatableComInstans() As Boolean
        Return True

    End Function

    ''' <summary>
    ''' FinalReleaseComObject drops the wrapper's reference count to zero, so the caller must not
    ''' touch obj afterwards. Objects that are not COM objects are ignored.
    ''' </summary>
    Friend Sub ReleaseComObjectRosary(ByVal obj As Object)
        If Runtime.InteropServices.Marshal.IsComObject(obj) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(obj)

    End Sub

    ''' <summary>
    ''' The type is read from the first SHAPE_NAME_HEAD_LENGTH characters of AlternativeText, and
    ''' Left returns the whole text when it is shorter. Text matching no known prefix gives UnKnown.
    ''' </summary>
    Friend Function GetItemType(ByVal objShape As Object) As WpDefine.WpKouteiObjectType

        Select Case Left(objShape.AlternativeText, WpDefine.SHAPE_NAME_HEAD_LENGTH)
            Case WpDefine.SHAPE_NAME_HEAD_KOUTEI
                Return WpDefine.WpKouteiObjectType.Koutei
            Case WpDefine.SHAPE_NAME_HEAD_SYMBOL
                Return WpDefine.WpKouteiObjectType.Symbol
            Case WpDefine.SHAPE_NAME_HEAD_NETWRK_CORNER
                Return WpDefine.WpKouteiObjectType.NetworkCorner
            Case WpDefine.SHAPE_NAME_HEAD_NETWRK_VERTICAL
                Return WpDefine.WpKouteiObjectType.NetworkVertical
            Case WpDefine.SHAPE_NAME_HEAD_NETWRK_ARROW
                Return WpDefine.WpKouteiObjectType.NetworkArrow
        End Select

        Return WpDefine.WpKouteiObjectType.UnKnown

    End Function

    Friend Function IsKouteiItem(ByVal objShape As Object) As Boolean
        Dim tp As WpDefine.WpKouteiObjectType

        tp = GetItemType(objShape)
        ' The result is True for any type whose underlying enum value is nonzero.
        Return CBool(tp)

    End Function

    Friend Function IsRange(ByVal obj As Object) As Boolean

        Return Me.IsObjectType(obj, "Range")

    End Function

    Friend Function IsSheet(ByVal obj As Object) As Boolean

        Return Me.IsObjectType(obj, "Worksheet")

    End Function

    Friend Function IsBook(ByVal obj As Object) As Boolean

        Return Me.IsObjectType(obj, "Workbook")

    End Function

    ''' <summary>
    ''' TypeName is compared exactly and case-sensitively, and Nothing always yields False.
    ''' </summary>
    Private Function IsObjectType(ByVal obj As Object, ByVal tp As String) As Boolean
        Dim sw As Boolean = False

        If obj Is Nothing Then

        Else
            sw = tp.Equals(TypeName(obj))
        End If

        Return sw

    End Function

    Friend Function IsHolidayCell(ByVal cell As Object) As Boolean

        ' Both the pattern color and the pattern must match the holiday constants.
        Return cell.Interior.PatternColor = WpDefine.HolidayCelBackColor And cell.Interior.Pattern = WpDefine.HolidayCelBackPattern

    End Function

    ''' <summary>
    ''' book is closed but not released here. Only the Application and Workbooks references taken in
    ''' this method are released.
    ''' </summary>
    Friend Function CloseBook(ByRef book As Object, ByVal saveChanges As Boolean) As Boolean
        Dim xlsApp As Object
        Dim xlsApps As Object
        Dim results As Object

        xlsApp = book.Application
        xlsApps = xlsApp.Workbooks
        results = book.Close(SaveChanges:=saveChanges)
        ' Excel's Close answers nothing; only an explicit False means the book stayed open.
        If results IsNot Nothing AndAlso Not results Then Return False


        ' When no book, or only one book, remains open after the close, the whole Excel
        ' application is quit.
        If xlsApps.Count = 0 Then
            xlsApp.Quit()
        ElseIf xlsApps.Count = 1 Then
            xlsApp.Quit()
        End If

        If Runtime.InteropServices.Marshal.IsComObject(xlsApps) Then Runtime.InteropServices.Marshal.ReleaseComObject(xlsApps)
        If Runtime.InteropServices.Marshal.IsComObject(xlsApp) Then Runtime.InteropServices.Marshal.ReleaseComObject(xlsApp)
        xlsApps = Nothing
        xlsApp = Nothing

        Return True


    End Function

    Friend Sub SheetProtect(ByVal sh As Object)

        sh.Protect(Password:=WpDefine.SHEETPASSWORD, DrawingObjects:=True, Contents:=False, Scenarios:=True)

    End Sub

    ''' <summary>
    ''' The defined password is tried first. If that throws, an unprotect without a password is
    ''' attempted, and any error from that second call reaches the caller.
    ''' </summary>
    Friend Sub SheetUnProtect(ByVal sh As Object)
        Dim results As Boolean = False

        Try
            sh.Unprotect(WpDefine.SHEETPASSWORD)
            results = True
        Catch
        End Try

        If results = False Then
            sh.Unprotect()
        End If

    End Sub

    Friend Function SheetDelete(ByVal sheet As Object) As Boolean
        Dim ds As Boolean
        Dim flg As Boolean

        ' DisplayAlerts is switched off so Excel does not ask for confirmation before deleting,
        ' and the saved value is put back afterwards.
        ds = sheet.Application.DisplayAlerts
        sheet.Application.DisplayAlerts = False
        On Error Resume Next
        sheet.Delete()
        ' Success is read from Err.Number because On Error Resume Next hides the exception that a
        ' failed Delete raises.
        flg = Err.Number = 0

        Err.Clear()
        If sheet.Application.DisplayAlerts <> ds Then
            sheet.Application.DisplayAlerts = ds
        End If

        Return flg


    End Function

    Friend Function SheetCopy(ByVal book As Object, ByVal srcSheetName As String, ByVal decSheetName As String, ByVal isExistSheetDelete As String, ByVal decSheetVisible As Boolean) As Boolean

        Dim sheet As Object
        Dim hdic As Dictionary(Of String, Object)
        Dim decsheet As Object

        ' An existing sheet with the target name is deleted first when isExistSheetDelete converts
        ' to True. Otherwise nothing is copied and False is returned.
        For Each sheet In book.Sheets
            If sheet.Name.Equals(decSheetName) Then
                If isExistSheetDelete Then
                    Call Me.SheetDelete(sheet)
                Else
                    Return False
                End If
            End If
        Next

        'すべてのシートを表示する
        hdic = New Dictionary(Of String, Object)
        ' Each sheet's visibility is recorded by name before it is shown. The restore loop below
        ' looks sheets up by that name, so it relies on names being unique within the book.
        For Each sheet In book.Sheets
            hdic.Add(sheet.Name, sheet.Visible)
            sheet.Visible = True
        Next

        'シートのコピー処理
        Call book.Sheets(srcSheetName).Copy(Before:=book.Sheets(1))

        ' The copy is placed before the first sheet, so Sheets(1) is the new copy. It keeps
        ' decSheetVisible instead of a restored value.
        decsheet = book.Sheets(1)
        decsheet.Visible = decSheetVisible
        decsheet.Name = decSheetName

        'シートの表示を元に戻す
        For Each sheet In book.Sheets
            If Not decSheetName.Equals(sheet.Name) Then
                sheet.Visible = hdic(sheet.Name)
            End If
        Next


        Return True

    End Function

    ''' <summary>
    ''' Names are matched exactly. An unknown name returns Nothing instead of throwing as an indexed
    ''' Sheets lookup would.
    ''' </summary>
    Friend Function GetSheet(ByVal book As Object, ByVal sheetName As String) As Object
        Dim sheet As Object

        For Each sheet In book.Sheets
            If sheet.Name.Equals(sheetName) Then
                Return sheet
            End If
        Next

        Return Nothing

    End Function

    Friend Function CreateTempSheetName(ByVal book As Object) As String
        ' The suffix is built from hour, seconds and minutes.
        Dim mtime As String = Format(Now, "hhssmm")
        Dim tempSheetName As String = String.Format("tempsheetabc{0}", mtime)

        Try
            ' The indexed lookup throws when no such sheet exists, so reaching the Catch means the
            ' name is free.
            Dim existSheet As Object = book.Sheets(tempSheetName)
        Catch ex As Exception
            Err.Clear()
            Return tempSheetName

        End Try

        ' When the name is taken, the method waits half a second and retries, so the seconds field
        ' can produce a different name.
        Threading.Thread.Sleep(500)
        Return Me.CreateTempSheetName(book)

    End Function

    Friend Sub DeleteTempSheet(ByVal book As Object)
        Dim boolDeleteExit As Boolean = False
        Dim ar As New ArrayList

        ' Sheets are gathered into a list first so that none is deleted while book.Sheets is being
        ' enumerated. Every sheet except the one named KOUTEIHYOU_SHEET_NAME is deleted, but only
        ' when that sheet exists.
        For Each sheet In book.Sheets
            If sheet.Name.Equals(WpGlobalDefine.KOUTEIHYOU_SHEET_NAME) Then
                boolDeleteExit = True
            Else
                ar.Add(sheet)
            End If
        Next

        If boolDeleteExit = False Then Exit Sub

        For Each sheet In ar
            Call Me.SheetDelete(sheet)
        Next

    End Sub

    Friend Function DeleteMoji(ByVal src As String) As String
        ' Every character outside ASCII 0 to 9 is removed, so "A-12b3" becomes "123". IgnoreCase
        ' has no effect on a digit class.
        Dim ioPat As String = "[^\u0030-\u0039]"
        Dim r As New Regex(ioPat, RegexOptions.IgnoreCase)

        Return r.Replace(src, "")

    End Function

    Friend Function DeleteFileExtension(ByVal fileName As String) As String
        Dim r As New FileInfo(fileName)
        ' FileInfo.Name drops the directory and Extension holds only the last dot part, so
        ' "dir\plan.v2.xlsx" becomes "plan.v2".
        Return Mid(r.Name, 1, r.Name.Length - r.Extension.Length)

    End Function

    Friend Function IsObjectIncRatio(ByVal rng As Object, ByVal shp As Object, ByVal hiritu As Double) As Boolean
        Dim h As Double = Me.GetObjectIncRatio(rng, shp)


        Return (h >= hiritu)

    End Function

    Friend Function GetIncObjectCollection(ByVal rng As Object) As Collection
        Dim coll As New Collection
        Dim sht As Object = rng.Parent
        Dim shps As Object = sht.Shapes
        Dim tggt As Object

        Try
            For Each tggt In shps
                ' A threshold of 0.001 keeps any shape with more than a tenth of a percent of its
                ' area inside the range.
                If Me.IsObjectIncRatio(rng, tggt, 0.001) = True Then
                    Call coll.Add(tggt)
                End If
            Next

        Finally
            ' Only the Shapes and sheet wrappers are released. The shapes added to the collection
            ' stay usable by the caller.
            If shps IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(shps) Then Runtime.InteropServices.Marshal.ReleaseComObject(shps)
            If shps IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(sht) Then Runtime.InteropServices.Marshal.ReleaseComObject(sht)
            shps = Nothing
            sht = Nothing
        End Try

        Return coll

    End Function

    ''' <summary>
    ''' The result is the share of the shape's area that lies inside the range, from 0 to 1.
    ''' Example: a range with left 0, top 0, width 100 and height 20, and a Koutei bar with left 50,
    ''' width 100, top 10 and line weight 4. Top, bottom and left edges are inside, so incWidth is
    ''' 100-50=50 and incHeight is 4, which gives 200/400 = 0.5.
    ''' </summary>
    Friend Function GetObjectIncRatio(ByVal rng As Object, ByVal shp As Object) As Double

        Dim spansHeight As Boolean = False
        Dim spansWidth As Boolean = False
        Dim topInside As Boolean = False
        Dim bottomInside As Boolean = False
        Dim rightInside As Boolean = False
        Dim leftInside As Boolean = False

        Dim rangeHeight, rangeWidth As Double
        Dim rangeTop, rangeBottom, shpTop, shpBottom As Double
        Dim shpLeft, shpRight, rangeLeft, rangeRight As Double
        Dim shpHeight, shpWidth As Double
        Dim incWidth, incHeight, incArea, shpArea As Double


        rangeTop = rng.Top
        rangeLeft = rng.Left
        rangeWidth = rng.Width
        rangeHeight = rng.Height
        rangeBottom = rangeTop + rangeHeight
        rangeRight = rangeLeft + rangeWidth


        shpTop = shp.Top
        shpLeft = shp.Left

        ' Koutei bars use the line weight as their height, and vertical network lines and arrows
        ' use it as their width, so the thickness of a line counts as its area.
        Select Case Me.GetItemType(shp)
            Case WpDefine.WpKouteiObjectType.Koutei
                shpWidth = shp.Width
                shpHeight = shp.Line.Weight
            Case WpDefine.WpKouteiObjectType.NetworkVertical
                shpWidth = shp.Line.Weight
                shpHeight = shp.Height
            Case WpDefine.WpKouteiObjectType.NetworkArrow
                shpWidth = shp.Line.Weight
                shpHeight = shp.Height
            Case Else
                shpWidth = shp.Width
                shpHeight = shp.Height
        End Select

        shpBottom = shpTop + shpHeight
        shpRight = shpLeft + shpWidth


        If rangeTop <= shpTop And shpTop <= rangeBottom Then
            topInside = True
        End If

        If rangeTop <= shpBottom And shpBottom <= rangeBottom Then
            bottomInside = True
        End If

        If rangeLeft <= shpRight And shpRight <= rangeRight Then
            rightInside = True
        End If

        If rangeLeft <= shpLeft And shpLeft <= rangeRight Then
            leftInside = True
        End If

        If shpTop < rangeTop And rangeBottom < shpBottom Then spansHeight = True
        If shpLeft < rangeLeft And rangeRight < shpRight Then spansWidth = True

        ' The method goes on if any shape edge lies inside the range, or if the shape covers the
        ' range on both axes. If an edge is inside on one axis but the shape misses the range on
        ' the other, that size stays 0, and the ratio is 0.
        If topInside = True Or bottomInside = True Or rightInside = True Or leftInside = True Then

        ElseIf spansHeight = True And spansWidth = True Then

        Else
            Return 0

        End If

        If spansWidth = True Then
            incWidth = rangeWidth
        ElseIf rightInside = True And leftInside = True Then
            incWidth = shpWidth
        ElseIf rightInside = True Then
            incWidth = shpRight - rangeLeft
        ElseIf leftInside = True Then
            incWidth = rangeRight - shpLeft
        End If

        If spansHeight = True Then
            incHeight = rangeHeight
        ElseIf topInside = True And bottomInside = True Then
            incHeight = shpHeight
        ElseIf topInside = True Then
            incHeight = rangeBottom - shpTop
        ElseIf bottomInside = True Then
            incHeight = shpBottom - rangeTop
        End If

        ' A shape with zero width or height gives 0/0 in Double, which is NaN. NaN fails the >=
        ' test in IsObjectIncRatio.
        incArea = Math.Abs(incWidth * incHeight)
        shpArea = Math.Abs(shpWidth * shpHeight)


        Return incArea / shpArea


    End Function

    Friend Function IsTemplateBookCheck(ByVal book As Object) As Boolean
        Dim tsht As Object
        Dim flgGetSheet As Boolean = False
        Dim sht As Object = Nothing

        ' Every worksheet is scanned. If several matched, the last would win, but the test only
        ' needs one match.
        For Each tsht In book.Worksheets
            If tsht.Name.Equals(WpGlobalDefine.KOUTEIHYOU_SHEET_NAME) Then
                sht = tsht
                flgGetSheet = True
            End If
        Next
        tsht = Nothing

        If flgGetSheet = False Then
            ' The message tells the user that the chosen template book has no 工程表 sheet.
            MsgBox("選択されたテンプレートブックには「工程表」シートが存在しません。")

            Return False
        End If

        Try
            ' The book is rejected if building WpSheetProperties on the found sheet throws. The
            ' exception's message is shown to the user.
            Dim sp As New WpSheetProperties(sht, False)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

        Return True

    End Function

End Class
