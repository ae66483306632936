' Reads a worksheet's layout from named ranges into 1-based row and column fields, and can write
' that layout back. The constructor fetches each named area with sheet.Range(name). A private Dump
' method then records the area's top-left cell and inclusive end indices, and for the three date
' cells it also records their text. The per-day width is not a range: it is stored as a number
' appended to a name prefix. GetInboxforDay parses it back and SetInboxforDay rewrites it. Get
' methods rebuild Range objects from the stored fields, so they are valid only after construction
' or the matching Set call, and ResetSheetPropertyes copies all eight areas into workbook-level
' names.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports pelderio.Resources

''' <summary>
''' The fields are copies taken at read time and keep no link to the sheet, so they go stale if the
''' names or cells change later without a Set call.
''' </summary>
Friend Class WpSheetProperties

    '日タグ範囲取得
    Friend DispDayAreaRowIdx As Integer '行番号
    ''' <summary>
    ''' All row and column fields are Excel's 1-based indices, and every end index is inclusive;
    ''' they stay 0 if their area was never read.
    ''' </summary>
    Friend DispDayAreaColStartIdx As Integer '開始列番号
    Friend DispDayAreaColEndIdx As Integer '終了列番号

    '月タグ範囲取得
    Friend DispMonthAreaRowIdx As Integer '行番号
    Friend DispMonthAreaColStartIdx As Integer '開始列番号
    Friend DispMonthAreaColEndIdx As Integer '終了列番号

    '週タグ範囲取得
    Friend DispWeekAreaRowIdx As Integer '行番号
    Friend DispWeekAreaColStartIdx As Integer '開始列番号
    Friend DispWeekAreaColEndIdx As Integer '終了列番号

    '作成日取得
    Friend DispCreateDateAreaRowIdx As Integer '行番号
    Friend DispCreateDateAreaColIdx As Integer '列番号

    '着工日取得
    Friend DispStartDateAreaRowIdx As Integer '行番号
    Friend DispStartDateAreaColIdx As Integer '列番号

    '竣工日取得
    Friend DispFinishDateAreaRowIdx As Integer '行番号
    Friend DispFinishDateAreaColIdx As Integer '列番号

    '一覧範囲取得
    Friend DetailAreaRowStartIdx As Integer '行開始番号
    Friend DetailAreaRowEndIdx As Integer '行終了番号
    Friend DetailAreaColStartIdx As Integer '開始列番号
    Friend DetailAreaColEndIdx As Integer '終了列番号

    'グラフ範囲取得
    Friend MainDrawAreaRowStartIdx As Integer '行開始番号
    Friend MainDrawAreaRowEndIdx As Integer '行終了番号
    Friend MainDrawAreaColStartIdx As Integer '開始列番号
    Friend MainDrawAreaColEndIdx As Integer '終了列番号


    '一日当たり幅
    Friend InboxforDay As Double


    '作成日
    Friend DispCreateDate As String
    '着工日
    Friend DispStartDate As String
    '竣工日
    Friend DispFinishDate As String



    ''' <summary>
    ''' Private so that instances cannot be created without a sheet to read from.
    ''' </summary>
    Private Sub New()
        'Do Nothing
    End Sub

    ''' <summary>
    ''' Reads the areas in a fixed order: day, month, week, create date, start date, finish date,
    ''' detail and draw area, then the per-day width. With ErrResume False the first missing area
    ''' throws. With ErrResume True missing areas are skipped and their fields keep 0 or Nothing.
    ''' </summary>
    Public Sub New(ByVal sheet As Object, Optional ByVal ErrResume As Boolean = False)

        Dim wC As New WpCommon
        If wC.IsSheet(sheet) = False Then
            Throw New Exception(String.Format(Resources.Messages.CODEING_EXCEPTION, "オブジェクトがシート型でない。"))
        End If

        ' w must be Nothing before each lookup, because a failing sheet.Range under Resume Next
        ' skips the assignment and would otherwise leave the previous range in w.
        Dim w As Object = Nothing

        ' From here a missing name makes sheet.Range raise an error that is swallowed, so the Is
        ' Nothing checks below are how a missing area is detected; errors inside the Dump calls
        ' are swallowed too, leaving those fields partly set.
        On Error Resume Next

        'フォーマットかどうかはDispDayAreaの値で判断する

        '日付範囲の取得
        w = sheet.Range(WpDefine.SheetRangeName_DispDayArea)
        If w Is Nothing Then
            If ErrResume = False Then
                ' Resume Next must be turned off first, otherwise the Throw would itself be
                ' handled and execution would continue at the next statement.
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        Else
            DumpDispDayArea(w)
            Marshal.ReleaseComObject(w)
            ' Resetting w here is what lets the next area's Is Nothing test see a failed lookup.
            w = Nothing
        End If

        '月範囲取得
        w = sheet.Range(WpDefine.SheetRangeName_DispMonthArea)
        If w Is Nothing Then
            If ErrResume = False Then
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        Else
            DumpDispMonthArea(w)
            Marshal.ReleaseComObject(w)
            w = Nothing
        End If


        '週範囲取得
        w = sheet.Range(WpDefine.SheetRangeName_DispWeekArea)
        If w Is Nothing Then
            If ErrResume = False Then
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        Else
            DumpDispWeekArea(w)
            Marshal.ReleaseComObject(w)
            w = Nothing
        End If

        '作成日取得
        w = sheet.Range(WpDefine.SheetRangeName_DispCreateDateArea)
        If w Is Nothing Then
            If ErrResume = False Then
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        Else
            DumpDispCreateDateArea(w)
            Marshal.ReleaseComObject(w)
            w = Nothing
        End If

        '着工日取得
        w = sheet.Range(WpDefine.SheetRangeName_DispStartDateArea)
        If w Is Nothing Then
            If ErrResume = False Then
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        Else
            DumpDispStartDateArea(w)
            Marshal.ReleaseComObject(w)
            w = Nothing
        End If

        '完工日取得
        w = sheet.Range(WpDefine.SheetRangeName_DispFinishDateArea)
        If w Is Nothing Then
            If ErrResume = False Then
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        Else
            DumpDispFinishDateArea(w)
            Marshal.ReleaseComObject(w)
            w = Nothing
        End If


        '一覧範囲取得
        w = sheet.Range(WpDefine.SheetRangeName_DetailArea)
        If w Is Nothing Then
            If ErrResume = False Then
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        Else
            DumpDetailArea(w)
            Marshal.ReleaseComObject(w)
            w = Nothing
        End If

        'グラフ範囲取得
        w = sheet.Range(WpDefine.SheetRangeName_MainDrawArea)
        If w Is Nothing Then
            If ErrResume = False Then
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        Else
            DumpMainDrawArea(w)
            Marshal.ReleaseComObject(w)
            w = Nothing
        End If

        '一日当たり幅取得
        InboxforDay = GetInboxforDay(sheet)
        ' Zero means that no name carried the width prefix, that the number after it failed to
        ' parse, or that it parsed as 0.
        If InboxforDay = 0 Then
            If ErrResume = False Then
                On Error GoTo 0
                Throw New Exception(Messages.INVALIDSHEET)
            End If
        End If

        ' Forces a collection before returning so that wrappers for COM objects not released
        ' above, such as the Columns objects read in the Dump methods, can be finalized.
        GC.Collect()
    End Sub

    Friend Function GetDispDayArea(ByVal sheet As Object) As Object
        ' Rebuilt from the stored indices rather than from the sheet name, so it returns the cells
        ' of the top row between the start and end columns as last recorded.
        Return sheet.Range(sheet.Cells( _
        (DispDayAreaRowIdx) _
        , (DispDayAreaColStartIdx) _
        ), sheet.Cells( _
        (DispDayAreaRowIdx) _
        , (DispDayAreaColEndIdx) _
        ))
    End Function

    Friend Sub SetDispDayArea(ByVal sheet As Object, ByVal address As String)
        Dim rng As Object = sheet.Range(address)
        ' Registers the name on the sheet's own Names and then re-reads the fields from the same
        ' range, so the stored indices match the new name.
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_DispDayArea, RefersToR1C1:=rng)
        DumpDispDayArea(rng)
    End Sub

    ''' <summary>
    ''' Only the top row is kept. For example, a range starting at column 3 that is 10 columns wide
    ''' gives a start of 3 and an end of 3 + 10 - 1 = 12.
    ''' </summary>
    Private Sub DumpDispDayArea(ByVal rng As Object)
        '行番号
        DispDayAreaRowIdx = rng.Row
        '開始列番号
        DispDayAreaColStartIdx = rng.Column
        '終了列番号
        DispDayAreaColEndIdx = DispDayAreaColStartIdx + rng.Columns.Count - 1
    End Sub

    Friend Function GetDispMonthArea(ByVal sheet As Object) As Object
        Return sheet.Range(sheet.Cells( _
        (DispMonthAreaRowIdx) _
        , (DispMonthAreaColStartIdx) _
        ), sheet.Cells( _
        (DispMonthAreaRowIdx) _
        , (DispMonthAreaColEndIdx) _
        ))
    End Function

    Friend Sub SetDispMonthArea(ByVal sheet As Object, ByVal address As String)
        Dim rng As Object = sheet.Range(address)
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_DispMonthArea, RefersToR1C1:=rng)
        DumpDispMonthArea(rng)
    End Sub

    Private Sub DumpDispMonthArea(ByVal rng As Object)
        '行番号
        DispMonthAreaRowIdx = rng.Row
        '開始列番号
        DispMonthAreaColStartIdx = rng.Column
        '終了列番号
        DispMonthAreaColEndIdx = DispMonthAreaColStartIdx + rng.Columns.Count - 1
    End Sub

    Friend Function GetDispWeekArea(ByVal sheet As Object) As Object
        Return sheet.Range(sheet.Cells( _
        (DispWeekAreaRowIdx) _
        , (DispWeekAreaColStartIdx) _
        ), sheet.Cells( _
        (DispWeekAreaRowIdx) _
        , (DispWeekAreaColEndIdx) _
        ))
    End Function

    Friend Sub SetDispWeekArea(ByVal sheet As Object, ByVal address As String)
        Dim rng As Object = sheet.Range(address)
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_DispWeekArea, RefersToR1C1:=rng)
        DumpDispWeekArea(rng)
    End Sub

    Private Sub DumpDispWeekArea(ByVal rng As Object)
        '行番号
        DispWeekAreaRowIdx = rng.Row
        '開始列番号
        DispWeekAreaColStartIdx = rng.Column
        '終了列番号
        DispWeekAreaColEndIdx = DispWeekAreaColStartIdx + rng.Columns.Count - 1
    End Sub

    Friend Function GetDispCreateDateArea(ByVal sheet As Object) As Object
        ' Both corners are the same cell, so this returns a single cell.
        Return sheet.Range(sheet.Cells( _
        (DispCreateDateAreaRowIdx) _
        , (DispCreateDateAreaColIdx) _
        ), sheet.Cells( _
        (DispCreateDateAreaRowIdx) _
        , (DispCreateDateAreaColIdx) _
        ))
    End Function

    Friend Sub SetDispCreateDateArea(ByVal sheet As Object, ByVal address As String)
        Dim rng As Object = sheet.Range(address)
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_DispCreateDateArea, RefersToR1C1:=rng)
        DumpDispCreateDateArea(rng)
    End Sub

    Private Sub DumpDispCreateDateArea(ByVal rng As Object)
        '行番号
        DispCreateDateAreaRowIdx = rng.Row
        '開始列番号
        DispCreateDateAreaColIdx = rng.Column
        ' Uses the displayed Text of the cell, removes the title prefix, and stores the result of
        ' WpCommon.DeleteMoji.
        DispCreateDate = ConvDate(rng.Text, WpDefine.SAKUSEI_DATE_TITLE_PRE)
    End Sub

    Friend Function GetDispStartDateArea(ByVal sheet As Object) As Object
        Return sheet.Range(sheet.Cells( _
        (DispStartDateAreaRowIdx) _
        , (DispStartDateAreaColIdx) _
        ), sheet.Cells( _
        (DispStartDateAreaRowIdx) _
        , (DispStartDateAreaColIdx) _
        ))
    End Function

    Friend Sub SetDispStartDateArea(ByVal sheet As Object, ByVal address As String)
        Dim rng As Object = sheet.Range(address)
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_DispStartDateArea, RefersToR1C1:=rng)
        DumpDispStartDateArea(rng)
    End Sub

    Private Sub DumpDispStartDateArea(ByVal rng As Object)
        '行番号
        DispStartDateAreaRowIdx = rng.Row
        '開始列番号
        DispStartDateAreaColIdx = rng.Column
        DispStartDate = ConvDate(rng.Text, WpDefine.TYAKKOU_DATE_TITLE_PRE)
    End Sub

    Friend Function GetDispFinishDateArea(ByVal sheet As Object) As Object
        Return sheet.Range(sheet.Cells( _
        (DispFinishDateAreaRowIdx) _
        , (DispFinishDateAreaColIdx) _
        ), sheet.Cells( _
        (DispFinishDateAreaRowIdx) _
        , (DispFinishDateAreaColIdx) _
        ))
    End Function

    Friend Sub SetDispFinishDateArea(ByVal sheet As Object, ByVal address As String)
        Dim rng As Object = sheet.Range(address)
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_DispFinishDateArea, RefersToR1C1:=rng)
        DumpDispFinishDateArea(rng)
    End Sub

    Private Sub DumpDispFinishDateArea(ByVal rng As Object)
        '行番号
        DispFinishDateAreaRowIdx = rng.Row
        '開始列番号
        DispFinishDateAreaColIdx = rng.Column

        ' The finish date may be left blank: a DBNull or empty Text stores an empty string and
        ' skips ConvDate, while the create and start dates always go through ConvDate.
        If TypeOf rng.text Is DBNull Then
            DispFinishDate = ""
        Else
            If String.IsNullOrEmpty(rng.text) Then
                DispFinishDate = ""
            Else
                DispFinishDate = ConvDate(rng.Text, WpDefine.SYUNKOU_DATE_TITLE_PRE)
            End If
        End If

    End Sub

    Friend Function GetDetailArea(ByVal sheet As Object) As Object
        Return sheet.Range(sheet.Cells( _
        (DetailAreaRowStartIdx) _
        , (DetailAreaColStartIdx) _
        ), sheet.Cells( _
        (DetailAreaRowEndIdx) _
        , (DetailAreaColEndIdx) _
        ))
    End Function

    Friend Sub SetDetailArea(ByVal sheet As Object, ByVal address As String)
        Dim rng As Object = sheet.Range(address)
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_DetailArea, RefersToR1C1:=rng)
        DumpDetailArea(rng)
    End Sub

    ''' <summary>
    ''' Rows and columns are both kept. For example, a range at row 5 that is 20 rows tall gives
    ''' rows 5 through 24.
    ''' </summary>
    Private Sub DumpDetailArea(ByVal rng As Object)
        '行開始番号
        DetailAreaRowStartIdx = rng.Row
        '行終了番号
        DetailAreaRowEndIdx = DetailAreaRowStartIdx + rng.Rows.Count - 1
        '開始列番号
        DetailAreaColStartIdx = rng.Column
        '終了列番号
        DetailAreaColEndIdx = DetailAreaColStartIdx + rng.Columns.Count - 1
    End Sub

    Friend Function GetMainDrawArea(ByVal sheet As Object) As Object
        Return sheet.Range(sheet.Cells( _
        (MainDrawAreaRowStartIdx) _
        , (MainDrawAreaColStartIdx) _
        ), sheet.Cells( _
        (MainDrawAreaRowEndIdx) _
        , (MainDrawAreaColEndIdx) _
        ))
    End Function

    Friend Sub SetMainDrawArea(ByVal sheet As Object, ByVal address As String)
        Dim rng As Object = sheet.Range(address)
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_MainDrawArea, RefersToR1C1:=rng)
        DumpMainDrawArea(rng)
    End Sub

    Private Sub DumpMainDrawArea(ByVal rng As Object)
        'MainDrawAreaの行番号を設定
        MainDrawAreaRowStartIdx = rng.Row
        '行終了番号
        MainDrawAreaRowEndIdx = MainDrawAreaRowStartIdx + rng.Rows.Count - 1
        '開始列番号
        MainDrawAreaColStartIdx = rng.Column
        '終了列番号
        MainDrawAreaColEndIdx = MainDrawAreaColStartIdx + rng.Columns.Count - 1
    End Sub

    ''' <summary>
    ''' Scans every name on the sheet, strips any "Sheet!" qualifier, and parses the text after the
    ''' width prefix as a Double. If several names match, the last one enumerated wins; if none
    ''' matches or parses, the result stays 0.
    ''' </summary>
    Private Function GetInboxforDay(ByVal sheet As Object) As Double
        Dim address As String

        Dim ptr As Object = Nothing

        Dim wArr() As String = Nothing
        GetInboxforDay = 0

        For Each ptr In sheet.Names
            Try
                ' Sheet-level names come back as "SheetName!Name", so only the part after "!" is
                ' compared with the prefix.
                If ptr.Name.IndexOf("!") >= 0 Then
                    wArr = ptr.Name.Split("!")
                    address = wArr(1)
                Else
                    address = ptr.Name
                End If

                If WpDefine.SheetRangeName_InboxforDay_Pre.Equals(Left(address, Len(WpDefine.SheetRangeName_InboxforDay_Pre))) Then
                    ' For example, a name made of the prefix followed by 12.5 gives Mid from just
                    ' past the prefix, the text "12.5", and CDbl turns it into 12.5; a non-numeric
                    ' remainder raises and is ignored by the Catch.
                    GetInboxforDay = CDbl(Mid(address, Len(WpDefine.SheetRangeName_InboxforDay_Pre) + 1, Len(address) - Len(WpDefine.SheetRangeName_InboxforDay_Pre)))
                End If
            Catch

            End Try

            ' Runs outside the Try so that each Name object is released even when parsing it
            ' failed.
            If ptr IsNot Nothing AndAlso Marshal.IsComObject(ptr) Then
                Marshal.ReleaseComObject(ptr)
                ptr = Nothing
            End If
        Next
    End Function

    ''' <summary>
    ''' Replaces every existing width name with one new name carrying the given width, then updates
    ''' the field directly without parsing the name again.
    ''' </summary>
    Friend Sub SetInboxforDay(ByVal sheet As Object, ByVal width As Double)
        Dim address As String
        Dim ptr As Object = Nothing
        Dim wArr() As String = Nothing
        Dim col As New Collection
        ' Matching names are only collected here, so the Names collection is not changed while For
        ' Each is walking it.
        For Each ptr In sheet.Names
            Try
                If ptr.Name.IndexOf("!") >= 0 Then
                    wArr = ptr.Name.Split("!")
                    address = wArr(1)
                Else
                    address = ptr.Name
                End If
                If WpDefine.SheetRangeName_InboxforDay_Pre.Equals(Left(address, Len(WpDefine.SheetRangeName_InboxforDay_Pre))) Then
                    col.Add(ptr.Name)
                End If
                If Marshal.IsComObject(ptr) Then Marshal.ReleaseComObject(ptr)
                ptr = Nothing
            Catch

            End Try
        Next
        ' Deletes by the full name as collected, including any sheet qualifier, so sheet.Names can
        ' find each entry.
        For Each address In col
            ptr = sheet.Names(address)
            ptr.Delete()
            If Marshal.IsComObject(ptr) Then Marshal.ReleaseComObject(ptr)
            ptr = Nothing
        Next
        col = Nothing
        ' The width lives in the name text itself, for example the prefix followed by 12.5. The
        ' cell C65000 serves only as a target for the name to refer to.
        sheet.Names.Add(Name:=WpDefine.SheetRangeName_InboxforDay_Pre & width, RefersToR1C1:=sheet.Range("C65000"))
        InboxforDay = width
    End Sub

    Friend Function GetPrintArea(ByVal sheet As Object) As Object
        ' Returns the Name object registered for the print area, not its address.
        Return sheet.Names(WpDefine.SheetRangeName_PrintArea)
    End Function

    Friend Sub SetPrintArea(ByVal sheet As Object, ByVal address As String)
        sheet.PageSetup.PrintArea = address
    End Sub

    Friend Sub DeletePrintArea(ByVal sheet As Object)
        ' An empty string clears the sheet's print area.
        sheet.PageSetup.PrintArea = ""
    End Sub

    Private Function ConvDate(ByVal src As String, ByVal pre As String) As String
        ' Removes every occurrence of the prefix, not only a leading one, before passing the rest
        ' to WpCommon.DeleteMoji.
        Dim s As String = src
        s = s.Replace(pre, "")
        Return New WpCommon().DeleteMoji(s)
    End Function

    ''' <summary>再取得し参照を再取得する</summary>
    Friend Sub ResetSheetPropertyes(ByVal sheet As Object)
        ' These names are added to the parent's Names, while the Set methods add them to the
        ' sheet's Names. Each address carries the sheet name through GetAreaR1C1.
        Dim book As Object = sheet.Parent
        'Reset!
        Dim dispDayRng As Object = GetDispDayArea(sheet)
        ' Each Get call builds its range from the stored fields, so this must run after the
        ' constructor or the Set methods have filled them.
        Dim dispMonthRng As Object = GetDispMonthArea(sheet)
        Dim dispWeekRng As Object = GetDispWeekArea(sheet)
        Dim dispCreateDeteRng As Object = GetDispCreateDateArea(sheet)
        Dim dispStartDateRng As Object = GetDispStartDateArea(sheet)
        Dim dispFinishDateRng As Object = GetDispFinishDateArea(sheet)
        Dim detailAreaRng As Object = GetDetailArea(sheet)
        Dim mainDrawAreaRng As Object = GetMainDrawArea(sheet)

        ' Only the eight areas are copied to workbook names; the per-day width name is left as it
        ' is on the sheet.
        book.Names.Add(Name:=WpDefine.SheetRangeName_DispDayArea, RefersToR1C1:=GetAreaR1C1(sheet, dispDayRng))
        book.Names.Add(Name:=WpDefine.SheetRangeName_DispMonthArea, RefersToR1C1:=GetAreaR1C1(sheet, dispMonthRng))
        book.Names.Add(Name:=WpDefine.SheetRangeName_DispWeekArea, RefersToR1C1:=GetAreaR1C1(sheet, dispWeekRng))
        book.Names.Add(Name:=WpDefine.SheetRangeName_DispCreateDateArea, RefersToR1C1:=GetAreaR1C1(sheet, dispCreateDeteRng))
        book.Names.Add(Name:=WpDefine.SheetRangeName_DispStartDateArea, RefersToR1C1:=GetAreaR1C1(sheet, dispStartDateRng))
        book.Names.Add(Name:=WpDefine.SheetRangeName_DispFinishDateArea, RefersToR1C1:=GetAreaR1C1(sheet, dispFinishDateRng))
        book.Names.Add(Name:=WpDefine.SheetRangeName_DetailArea, RefersToR1C1:=GetAreaR1C1(sheet, detailAreaRng))
        book.Names.Add(Name:=WpDefine.SheetRangeName_MainDrawArea, RefersToR1C1:=GetAreaR1C1(sheet, mainDrawAreaRng))
        ' The ranges are released only after every Names.Add has read their geometry through
        ' GetAreaR1C1.
        If Marshal.IsComObject(dispDayRng) Then Marshal.ReleaseComObject(dispDayRng)
        If Marshal.IsComObject(dispMonthRng) Then Marshal.ReleaseComObject(dispMonthRng)
        If Marshal.IsComObject(dispWeekRng) Then Marshal.ReleaseComObject(dispWeekRng)
        If Marshal.IsComObject(dispCreateDeteRng) Then Marshal.ReleaseComObject(dispCreateDeteRng)
        If Marshal.IsComObject(dispStartDateRng) Then Marshal.ReleaseComObject(dispStartDateRng)
        If Marshal.IsComObject(dispFinishDateRng) Then Marshal.ReleaseComObject(dispFinishDateRng)
        If Marshal.IsComObject(detailAreaRng) Then Marshal.ReleaseComObject(detailAreaRng)
        If Marshal.IsComObject(mainDrawAreaRng) Then Marshal.ReleaseComObject(mainDrawAreaRng)
        dispDayRng = Nothing
        dispMonthRng = Nothing
        dispWeekRng = Nothing
        dispCreateDeteRng = Nothing
        dispStartDateRng = Nothing
        dispFinishDateRng = Nothing
        detailAreaRng = Nothing
        mainDrawAreaRng = Nothing
        ' The parent workbook reference was obtained here, so it is released here too.
        If Marshal.IsComObject(book) Then Marshal.ReleaseComObject(book)
        book = Nothing
    End Sub

    ''' <summary>
    ''' Builds the R1C1 reference of the area, sheet name included, for Names.Add.
    ''' </summary>
    Private Function GetAreaR1C1(ByVal sheet As Object, ByVal area As Object) As String
        ' Geometry comes from the range object passed in, not from the stored fields, so the
        ' reference always matches whatever area the caller supplies.
        Dim sRowIdx As Integer = area.Row
        Dim sColIdx As Integer = area.Column
        Dim eRowIdx As Integer = sRowIdx + area.Rows.Count - 1
        Dim eColIdx As Integer = sColIdx + area.Columns.Count - 1


        ' Example: an area at row 5, column 3 with 2 rows and 4 columns on Sheet1 gives
        ' "='Sheet1'!R5C3:R6C6". The end row and column are inclusive. The sheet name is quoted,
        ' with its apostrophes doubled, so a name with a space or hyphen stays one reference.
        Return String.Format("='{0}'!R{1}C{2}:R{3}C{4}", Replace(sheet.Name, "'", "''"), sRowIdx, sColIdx, eRowIdx, eColIdx)
    End Function
End Class
