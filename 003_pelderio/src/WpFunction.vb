' Adds spreadsheet commands for a schedule sheet: closing and PDF export, holiday hatching, row
' separator lines, header dates, frozen panes, images, and row insert and delete. Each method
' reaches Excel late-bound through Object arguments and builds a fresh WpSheetProperties to learn
' where the detail, main draw, date and month/day/week areas lie. Row insert and delete keep the
' main draw area at the same height by moving rows across its bottom edge, then call
' ResetSheetPropertyes. InputAndSetDates writes the chosen dates first and only then calls
' ReDateAcquire, which re-reads the sheet and rebuilds the calendar header and hatching through
' AmikakeHolidayProc.
Imports System.Text

Friend Class WpFunction
    ''' <summary>
    ''' Helper instances are created with the object and shared by every call; the class keeps no
    ''' other state between calls.
    ''' </summary>
    Private _wpCom As New WpCommon
    Private _wpDlg As New WpDialogs
    Private _wpDraw As New WpDraw

    ''' <summary>保存してブックをクローズするFunction</summary>
    ''' <param name="book">対象ブック</param>
    ''' <remarks></remarks>
    Friend Sub BookSaveClose(ByVal book As Object)

        ' Tempシートを削除する
        _wpCom.DeleteTempSheet(book)

        ' ブックを閉じる
        _wpCom.CloseBook(book, True)

    End Sub

    ''' <summary>保存せずにブックをクローズするFunction</summary>
    ''' <param name="book">対象ブック</param>
    ''' <remarks></remarks>
    Friend Sub BookUnSaveClose(ByVal book As Object)

        ' Cancel returns with the book left open and untouched. Unlike BookSaveClose, no temp
        ' sheet is deleted before closing.
        Dim ret As MsgBoxResult = MsgBox(Resources.Messages.ConfirmUnSave _
                               , MsgBoxStyle.OkCancel)
        If ret = MsgBoxResult.Cancel Then Exit Sub

        ' ブックを閉じる
        _wpCom.CloseBook(book, False)

    End Sub


    ''' <summary>PDFファイル出力</summary>
    ''' <param name="book">対象ブック</param>
    ''' <param name="pdfname">pdfname</param>
    ''' <remarks></remarks>
    Friend Sub ExportPdf(ByVal book As Object, Optional ByVal pdfname As String = "")

        Dim sfd As New System.Windows.Forms.SaveFileDialog()
        Dim defpath As String = My.MySettings.Default.ExportPdfDefPath
        Dim expfile As String = ""

        ' ファイル名を指定しない場合、たとえばbook名が「.xlsx」なら「.pdf」
        If String.IsNullOrEmpty(pdfname) Then
            ' A name passed by the caller is used as given; only an empty or missing name is
            ' derived from the book name.
            pdfname = _wpCom.DeleteFileExtension(book.Name) & ".pdf"
        End If

        'はじめのファイル名を指定する
        'はじめに「ファイル名」で表示される文字列を指定する
        With sfd
            .Title = "PDFファイルの保存先を指定してください。"
            .InitialDirectory = defpath
            .FileName = pdfname
            '&[ファイルの種類]
            .Filter = "PDF ファイル|*.pdf"
            'ダイアログを閉じる前に現在のディレクトリを復元するようにする
            .RestoreDirectory = True
            '既に存在するファイル名を指定したときに警告する
            'デフォルトでTrueなので指定する必要はない
            .OverwritePrompt = True
            If .ShowDialog() = DialogResult.OK Then
                expfile = .FileName
            End If
            .Dispose()
        End With

        If String.IsNullOrEmpty(expfile) Then Exit Sub

        Dim expFi As New IO.FileInfo(expfile)
        ' The export below runs on the application's active sheet, not on a sheet looked up from
        ' book, so the intended sheet must be active when this is called.
        My.MySettings.Default.ExportPdfDefPath = expFi.DirectoryName

        ' PDF出力
        book.Application.ActiveSheet.ExportAsFixedFormat(Type:=WpStyles.XlFixedFormatType.xlTypePDF _
                                                        , fileName:=expfile _
                                                        , Quality:=WpStyles.XlFixedFormatQuality.xlQualityStandard _
                                                        , IncludeDocProperties:=True _
                                                        , IgnorePrintAreas:=False _
                                                        , OpenAfterPublish:=True)
    End Sub

    ''' <summary>休日網掛け設定/解除</summary>
    ''' <param name="rngSelection">ユーザレンジ</param>
    ''' <param name="doErase">消す：TRUE 設定する：FALSE</param>
    ''' <remarks></remarks>
    Friend Sub AmikakeHoliday(ByVal rngSelection As Object, ByVal doErase As Boolean)
        ' Built once from the selection's sheet and reused for every cell, so the area indices are
        ' read a single time.
        Dim shtProp As New WpSheetProperties(rngSelection.Parent, False)

        ' AmikakeHolidayProc uses only the column of each cell for its range, so a selection of
        ' D5:D8 applies the same column pattern four times with the same result.
        For Each rngCell In rngSelection
            AmikakeHolidayProc(rngSelection.Parent _
                          , doErase _
                          , rngCell.Row _
                          , rngCell.Column _
                          , shtProp)
        Next
        ' Reselecting the original range gives the user back the selection they started with.
        rngSelection.Select()
    End Sub

    ''' <summary>休日網掛け設定。実体。デリゲードもどき</summary>
    ''' <param name="sheet">サブジェクトシート</param>
    ''' <param name="doErase">消す：TRUE 設定する：FALSE</param>
    ''' <param name="rowIdx">行インデックス</param>
    ''' <param name="colIdx">列インデックス</param>
    ''' <param name="shtProp">シートプロパティ</param>
    ''' <remarks></remarks>
    Private Sub AmikakeHolidayProc(ByVal sheet As Object _
                                  , ByVal doErase As Boolean _
                                  , ByVal rowIdx As Integer _
                                  , ByVal colIdx As Integer _
                                  , ByVal shtProp As WpSheetProperties)

        ' 明細エリアではないので処理しない
        If (Not (shtProp.DetailAreaRowStartIdx <= rowIdx _
            And shtProp.DetailAreaRowEndIdx >= rowIdx)) Then
            Exit Sub
        End If

        ' メイン描画エリアの列ではないので処理しない
        If (Not (shtProp.MainDrawAreaColStartIdx <= colIdx _
            And shtProp.MainDrawAreaColEndIdx >= colIdx)) Then
            Exit Sub
        End If

        ' A cell that passes both guards styles its whole column from MainDrawAreaRowStartIdx down
        ' to DetailAreaRowEndIdx, not just itself; with those indices at 5 and 40 and column 12,
        ' that is L5:L40.
        Dim rng = sheet.Range(sheet.Cells(shtProp.MainDrawAreaRowStartIdx _
                   , colIdx) _
               , sheet.Cells(shtProp.DetailAreaRowEndIdx _
                   , colIdx))
        If doErase = True Then
            ' Erasing sets only Pattern and leaves PatternColor as it was; setting assigns both.
            rng.Interior.Pattern = WpDefine.HolidayCelBackPatternNone
        Else
            ' 斜線の網掛け
            rng.Interior.Pattern = WpDefine.HolidayCelBackPattern
            rng.Interior.PatternColor = WpDefine.HolidayCelBackColor
        End If
    End Sub

    ''' <summary>
    ''' Underline types act only on the active cell's row. The 2-, 3-, 4- and 6-line types mark
    ''' every N-th main row. DeleteAllLine removes separators from each main row. Every case spans
    ''' DetailAreaColStartIdx to MainDrawAreaColEndIdx.
    ''' </summary>
    Friend Sub RowDivide(ByVal sheet As Object, ByVal rowDivType As WpRowDivideType)

        Dim shtProp As New WpSheetProperties(sheet, False)
        Dim currentRowIdx As Integer
        Dim rngSpanCount As Integer

        Select Case rowDivType
            Case WpRowDivideType.WpRowDivideUnderLine, WpRowDivideType.WpRowDivideDeleteUnderLine
                ' The row comes from the window's active cell, and nothing checks that it lies
                ' inside the detail area.
                Dim row As Integer = sheet.Application.ActiveWindow.ActiveCell.Row
                DrawGyouKeisen(sheet.Range(sheet.Cells(row, shtProp.DetailAreaColStartIdx) _
                                   , sheet.Cells(row _
                                                , shtProp.MainDrawAreaColEndIdx)) _
                                        , rowDivType = WpRowDivideType.WpRowDivideDeleteUnderLine)
            Case WpRowDivideType.WpRowDivide2Line, WpRowDivideType.WpRowDivide3Line, _
                    WpRowDivideType.WpRowDivide4Line, WpRowDivideType.WpRowDivide6Line
                ' Counting restarts from the first main row on every call, so lines line up with
                ' the top of the area and not with earlier marks.
                rngSpanCount = 0
                ' The loop ends one row before MainDrawAreaRowEndIdx, so the bottom border of the
                ' last main row is never changed here.
                For currentRowIdx = shtProp.MainDrawAreaRowStartIdx _
                    To shtProp.MainDrawAreaRowEndIdx - 1
                    rngSpanCount += 1
                    ' The enum member's numeric value doubles as the row interval, so a hairline
                    ' goes under every N-th row. With main rows 10 to 40 and span 6, lines go
                    ' under rows 15, 21, 27, 33 and 39.
                    If (rngSpanCount = rowDivType) Then
                        DrawGyouKeisen(sheet.Range(sheet.Cells(currentRowIdx _
                                                       , shtProp.DetailAreaColStartIdx) _
                                        , sheet.Cells(currentRowIdx _
                                                      , shtProp.MainDrawAreaColEndIdx)) _
                              , isDelete:=False)
                        ' Resetting after each drawn line starts the next interval of N rows.
                        rngSpanCount = 0
                    End If
                Next
            Case WpRowDivideType.WpRowDivideDeleteAllLine
                For currentRowIdx = shtProp.MainDrawAreaRowStartIdx _
                    To shtProp.MainDrawAreaRowEndIdx - 1

                    ' DrawGyouKeisen removes only borders that match the separator style and
                    ' weight, so other bottom borders on these rows are kept.
                    DrawGyouKeisen(sheet.Range(sheet.Cells(currentRowIdx _
                                                  , shtProp.DetailAreaColStartIdx) _
                                   , sheet.Cells(currentRowIdx _
                                                  , shtProp.MainDrawAreaColEndIdx)) _
                         , isDelete:=True)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Works on the bottom edge of the whole range. Deleting is conditional, while drawing always
    ''' sets both style and weight.
    ''' </summary>
    Private Sub DrawGyouKeisen(ByVal rng As Object, ByVal isDelete As Boolean)
        Dim border = rng.Borders(WpStyles.XlBordersIndex.xlEdgeBottom)

        If isDelete = True Then
            ' Both LineStyle and Weight must match, so a border of another weight drawn on the
            ' same edge is left alone.
            If border.LineStyle = WpDefine.RowSeparator And border.Weight = WpDefine.RowSeparatorBorderWeight Then
                border.LineStyle = WpDefine.RowSeparatorNone
            End If
        Else
            border.LineStyle = WpDefine.RowSeparator
            border.Weight = WpDefine.RowSeparatorBorderWeight
        End If
    End Sub

    ''' <summary>印刷実行Function</summary>
    ''' <param name="sheet">対象シート</param>
    ''' <remarks></remarks>
    Friend Sub PrintSheet(ByVal sheet As Object)

        '印刷実行
        sheet.PrintOut(Copies:=1, Preview:=True)

    End Sub

    ''' <summary>作成日、着工日、竣工日取得変更Function</summary>
    ''' <param name="sheet">対象シート</param>
    ''' <remarks></remarks>
    Friend Sub InputAndSetDates(ByVal sheet As Object)

        ' The displayed dates are read before the dialog so they can prefill it and the old start
        ' date can be compared afterwards.
        Dim shtProp As New WpSheetProperties(sheet, False)
        Dim crDt As String = shtProp.DispCreateDate _
                   , stDt As String = shtProp.DispStartDate _
                   , edDt As String = shtProp.DispFinishDate

        '作成日、着工日、竣工日取得ダイアログの表示
        If String.IsNullOrEmpty(stDt) And String.IsNullOrEmpty(edDt) Then
            ' Runs only when start and finish are both empty. It proposes today as the start and
            ' today plus (column span × InboxforDay) days as the finish. Any exception is ignored,
            ' which can leave stDt set and edDt still empty.
            Try
                Dim tmpDt As Date = Now
                stDt = tmpDt.ToString("yyyyMMdd")
                ' End index minus start index, so columns 10 to 40 give 30, one less than the
                ' number of columns.
                Dim workDaysInMonth = (shtProp.MainDrawAreaColEndIdx - shtProp.MainDrawAreaColStartIdx)
                Dim workDays = workDaysInMonth * shtProp.InboxforDay
                ' CInt rounds a fractional product; 30 columns at 0.5 days per column adds 15
                ' days.
                edDt = tmpDt.AddDays(CInt(workDays)).ToString("yyyyMMdd")
            Catch ex As Exception
            End Try

        End If

        ' From its use below, element 0 tells whether the dialog was confirmed, and elements 1 to
        ' 3 hold the create, start and finish dates.
        Dim dates = _wpDlg.ShowDatesDialog(crDt, stDt, edDt)

        ' Uses the value shtProp reports, not stDt, which may hold today's default. An originally
        ' empty start date therefore differs from the chosen one and forces the header rebuild.
        Dim prevStDt = shtProp.DispStartDate

        ' On confirmation each cell gets its title prefix followed by the dialog date with every
        ' slash turned into a dot.
        If dates(0) Then
            ' DATE設定
            Dim crDtRng = shtProp.GetDispCreateDateArea(sheet)
            Dim stDtRng = shtProp.GetDispStartDateArea(sheet)
            Dim edDtRng = shtProp.GetDispFinishDateArea(sheet)

            ' 作成日
            crDtRng(1, 1) = String.Format("{0}{1}", WpDefine.SAKUSEI_DATE_TITLE_PRE, Replace(dates(1), "/", "."))

            ' 着工日
            stDtRng(1, 1) = String.Format("{0}{1}", WpDefine.TYAKKOU_DATE_TITLE_PRE, Replace(dates(2), "/", "."))

            ' 竣工日
            edDtRng(1, 1) = String.Format("{0}{1}", WpDefine.SYUNKOU_DATE_TITLE_PRE, Replace(dates(3), "/", "."))

            '日付更新
            If Not _wpCom.DeleteMoji(prevStDt).Equals(_wpCom.DeleteMoji(dates(2))) Then
                ' Both sides go through DeleteMoji, so only a real change in the start date
                ' triggers a rebuild. The dates must already be written because ReDateAcquire
                ' builds its own WpSheetProperties and reads the start date from the sheet.
                ReDateAcquire(sheet)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the month, day and weekday header rows from the start date. Each header column
    ''' advances the date by InboxforDay days. Sunday columns get holiday hatching and font color,
    ''' and other columns have both cleared.
    ''' </summary>
    Private Sub ReDateAcquire(ByVal sheet As Object)
        Dim shtProp As New WpSheetProperties(sheet, False)

        Dim stDate As String = shtProp.DispStartDate
        ' The start date must be eight digits of year, month and day; CDate fails if the pieces do
        ' not form a valid date.
        Dim currentDate As Date = CDate(String.Format("{0}/{1}/{2}" _
                                                      , Mid(stDate, 1, 4) _
                                                      , Mid(stDate, 5, 2) _
                                                      , Mid(stDate, 7, 2)))
        Dim i As Integer
        Dim monthArea = shtProp.GetDispMonthArea(sheet)
        Dim dayArea = shtProp.GetDispDayArea(sheet)
        Dim weekArea = shtProp.GetDispWeekArea(sheet)

        ' Clearing first means columns the loop never reaches, after an early exit, end up empty
        ' instead of keeping stale values.
        monthArea.ClearContents()
        dayArea.ClearContents()
        weekArea.ClearContents()

        ' A month label is written only in the first column of each new month, so the other
        ' columns of that month stay blank.
        Dim prevMonth As String = "" '1ヶ月をまたいだ時に値を移す
        ' The month and week areas are indexed with the same i, so they must be at least as wide
        ' as the day area.
        Dim maxIdx As Integer = dayArea.Columns.Count


        For i = 1 To maxIdx

            dayArea(1, i) = CStr(currentDate.Day)
            ' WeekdayName follows the system locale; under a Japanese locale Sunday becomes 日.
            weekArea(1, i) = Left(WeekdayName(Weekday(currentDate, FirstDayOfWeek.System)), 1)
            If Not prevMonth.Equals(CStr(currentDate.Month)) Then
                monthArea(1, i) = String.Format("{0}月", currentDate.Month)
                prevMonth = CStr(currentDate.Month)
            End If
            ' Weekday without a first-day argument counts from Sunday, so 1 means Sunday, the only
            ' day treated as a holiday here.
            If Weekday(currentDate) = 1 Then
                ' Hatching is applied only when a column covers a day or less; for wider columns
                ' only the font color changes.
                If shtProp.InboxforDay <= 1 Then
                    AmikakeHolidayProc(sheet _
                                          , False _
                                          , weekArea(1, i).Row _
                                          , weekArea(1, i).Column _
                                          , shtProp)
                End If
                weekArea(1, i).Font.Color = WpDefine.HOLIDAY_FONT_COLOR
            Else
                If shtProp.InboxforDay <= 1 Then
                    AmikakeHolidayProc(sheet _
                                          , True _
                                          , weekArea(1, i).Row _
                                          , weekArea(1, i).Column _
                                          , shtProp)
                End If
                weekArea(1, i).Font.Color = WpDefine.DEFAULT_FONT_COLOR
            End If

            ' Zero or a negative step cannot move the date forward, so only the first column is
            ' filled.
            If shtProp.InboxforDay <= 0 Then Exit Sub
            If (shtProp.InboxforDay >= 1) Then
                ' A step of 7 makes each column one week, and its label shows the day that week
                ' starts on.
                currentDate = currentDate.AddDays(shtProp.InboxforDay)
            Else
                ' 一週間を7セルで定義している
                Dim interval As Double = shtProp.InboxforDay
                While interval < 1
                    ' Advancing i inside the For loop makes the outer loop skip the columns
                    ' already styled for this day.
                    i += 1

                    ' Stops once the extra columns for the day run past the right end of the area.
                    If i > dayArea.Columns.Count Then Exit Sub

                    interval += shtProp.InboxforDay
                    If Weekday(currentDate) = 1 Then
                        ' The InboxforDay check is not needed here, because this branch runs only
                        ' when the step is below one.
                        AmikakeHolidayProc(sheet _
                                              , False _
                                              , weekArea(1, i).Row _
                                              , weekArea(1, i).Column _
                                              , shtProp)
                        weekArea(1, i).Font.Color = WpDefine.HOLIDAY_FONT_COLOR
                    Else
                        AmikakeHolidayProc(sheet _
                                              , True _
                                              , weekArea(1, i).Row _
                                              , weekArea(1, i).Column _
                                              , shtProp)
                        weekArea(1, i).Font.Color = WpDefine.DEFAULT_FONT_COLOR
                    End If
                End While
                interval = Int(interval)
                currentDate = currentDate.AddDays(interval)
            End If
        Next i


    End Sub


    ''' <summary>
    ''' Freezing first scrolls to row 1 and selects the main draw area, so the split falls at that
    ''' area's top-left cell and the frozen rows start at row 1. The user's selection and scroll
    ''' position are then restored. Unfreezing only needs the scroll restored.
    ''' </summary>
    Friend Sub HyoudaiKotei(ByVal sheet As Object, ByVal isFix As Boolean)
        Dim shtProp As New WpSheetProperties(sheet, False)
        ' Captured before the main area is selected so it can be reselected after freezing.
        Dim sel = sheet.Application.Selection
        Dim scrollRowOrg As Integer = sheet.Application.ActiveWindow.ScrollRow

        If isFix Then
            sheet.Application.ActiveWindow.ScrollRow = 1
            Dim mainArea = shtProp.GetMainDrawArea(sheet)
            mainArea.Select()
            sheet.Application.ActiveWindow.FreezePanes = True
            sel.Select()
            sheet.Application.ActiveWindow.ScrollRow = scrollRowOrg
        Else
            sheet.Application.ActiveWindow.FreezePanes = False
            sheet.Application.ActiveWindow.ScrollRow = scrollRowOrg
        End If
    End Sub

    ''' <summary>入力欄のフォントを変更するFunction</summary>
    ''' <param name="sheet">対象シート</param>
    ''' <param name="fontName">フォント名</param>
    ''' <remarks></remarks>
    Friend Sub ChangeSheetFontFamily(ByVal sheet As Object, ByVal fontName As String)
        ' フォント変更
        sheet.Cells.Font.Name = fontName

    End Sub

    ''' <summary>工程表シートへ、図形をコピー貼り付けする</summary>
    ''' <param name="shapeSheet">図形の貼ってあるシート</param>
    ''' <param name="sheet">ペースト先シート</param>
    ''' <param name="ribbonControlId">図形のリボンコントロールID</param>
    ''' <remarks>リボンコントロールIDはen-us/vstudio/cc168609.aspxより</remarks>
    Friend Sub AddExcelShape(ByVal shapeSheet As Object, ByVal sheet As Object, ByVal ribbonControlId As String)

        ' The shape is found by a name equal to the ribbon control id. Paste with no destination
        ' puts it at the target sheet's current selection, and the clipboard's earlier contents
        ' are replaced.
        shapeSheet.Shapes(ribbonControlId).Copy()
        sheet.Paste()

    End Sub

    ''' <summary>工程表シートへ、行を挿入する</summary>
    ''' <param name="rngSelection">行挿入位置(複数可)</param>
    ''' <remarks></remarks>
    Friend Sub RowInsert(ByRef rngSelection As Object)
        ' rngSelection is ByRef. The caller's range is released and replaced with the range over
        ' the inserted rows, so the caller holds a range that matches the shifted cells.
        Dim sheet = rngSelection.Parent
        Dim shtProp As New WpSheetProperties(sheet, False)
        Dim selStartRow As Integer = rngSelection.Row
        ' A 3-row selection starting at row 12 gives rows 12 to 14.
        Dim selEndRow As Integer = selStartRow + rngSelection.Rows.Count - 1
        ' Only columns from the detail start to the main draw end are shifted, so cells outside
        ' those columns stay where they are.
        Dim copyColStart As Integer = shtProp.DetailAreaColStartIdx
        Dim copyColEnd As Integer = shtProp.MainDrawAreaColEndIdx
        Dim dstStartRow As Integer
        Dim dstEndRow As Integer
        Dim rowCount As Integer
        Dim rng As Object

        ' 行挿入位置を調べる
        If Not (shtProp.MainDrawAreaRowStartIdx <= selStartRow _
            And shtProp.MainDrawAreaRowStartIdx <= selEndRow _
            And shtProp.MainDrawAreaRowEndIdx >= selStartRow _
            And shtProp.MainDrawAreaRowEndIdx >= selEndRow) _
            Then
            ' The four comparisons reduce to: the first row is at or below the main start, and the
            ' last row is at or above the main end.
            Throw New Exception(Resources.Messages.INVALIDRANGE)
        End If

        ' 選択範囲を解放
        _wpCom.ReleaseComObjectRosary(rngSelection)
        ' The selection object is let go before the cells it covers are shifted.
        rngSelection = Nothing

        ' 選択範囲と同じ行数を挿入する
        rng = sheet.Range(sheet.Cells(selStartRow, copyColStart) _
                         , sheet.Cells(selEndRow, copyColEnd))
        rng.Insert(Shift:=WpStyles.XlDirection.xlDown, CopyOrigin:=WpStyles.XlInsertFormatOrigin.xlFormatFromLeftOrAbove)
        If System.Runtime.InteropServices.Marshal.IsComObject(rng) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(rng)
        rng = Nothing

        ' 工程表枠の外に押し出された行
        rowCount = selEndRow - selStartRow + 1
        ' Insertion pushed the last rowCount rows past the main area. With the main end at 40 and
        ' 3 rows inserted, rows 41 to 43 now hold the former 38 to 40, and removing them with an
        ' upward shift puts what lies below back in place.
        dstStartRow = shtProp.MainDrawAreaRowEndIdx + 1
        dstEndRow = dstStartRow + rowCount - 1

        rng = sheet.Range(sheet.Cells(dstStartRow, copyColStart) _
                         , sheet.Cells(dstEndRow, copyColEnd))

        ' 押し出された行を先に削除する
        _wpDraw.DeleteRangeAll(rng)

        ' セルを削除後シフトアップ
        rng.Delete(Shift:=WpStyles.XlDirection.xlUp)
        If System.Runtime.InteropServices.Marshal.IsComObject(rng) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(rng)
        rng = Nothing

        ' 挿入した行を選択
        rng = sheet.Range(sheet.Cells(selStartRow, copyColStart) _
                         , sheet.Cells(selEndRow, copyColEnd))
        ' The range over the inserted rows goes back to the caller and is selected, and afterwards
        ' ResetSheetPropertyes refreshes the stored cell positions.
        rngSelection = rng
        rng.Select()


        '入力欄情報（セル位置など）を更新
        shtProp.ResetSheetPropertyes(sheet)
    End Sub

    ''' <summary>工程表シートから、行を削除する</summary>
    ''' <param name="rngSelection">行削除位置(複数可)</param>
    ''' <remarks></remarks>
    Friend Sub RowDelete(ByRef rngSelection As Object)
        ' Mirrors RowInsert. The selected rows are removed, and the same number of rows is
        ' inserted at the bottom of the main area so its height and everything below it stay
        ' fixed.
        Dim sheet = rngSelection.Parent
        Dim shtProp As New WpSheetProperties(sheet, False)
        Dim selStartRow As Integer = rngSelection.Row
        Dim selEndRow As Integer = selStartRow + rngSelection.Rows.Count - 1
        Dim copyColStart As Integer = shtProp.DetailAreaColStartIdx
        Dim copyColEnd As Integer = shtProp.MainDrawAreaColEndIdx
        Dim dstStartRow As Integer
        Dim dstEndRow As Integer
        Dim rowCount As Integer
        Dim rng As Object

        ' 行削除位置を調べる
        If Not (shtProp.MainDrawAreaRowStartIdx <= selStartRow _
            And shtProp.MainDrawAreaRowStartIdx <= selEndRow _
            And shtProp.MainDrawAreaRowEndIdx >= selStartRow _
            And shtProp.MainDrawAreaRowEndIdx >= selEndRow) _
            Then
            Throw New Exception(Resources.Messages.INVALIDRANGE)
        End If

        ' 選択範囲を解放
        _wpCom.ReleaseComObjectRosary(rngSelection)
        rngSelection = Nothing

        ' 選択範囲を削除する
        rng = sheet.Range(sheet.Cells(selStartRow, copyColStart) _
                         , sheet.Cells(selEndRow, copyColEnd))
        _wpDraw.DeleteRangeAll(rng)
        ' セルを削除後シフトアップ
        rng.Delete(Shift:=WpStyles.XlDirection.xlUp)
        If System.Runtime.InteropServices.Marshal.IsComObject(rng) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(rng)
        rng = Nothing

        ' 工程表枠の末尾に、削除した行数分を挿入する
        rowCount = selEndRow - selStartRow + 1
        ' Deleting rows 12 to 14 with the main end at 40 pulls the former rows 41 to 43 up to 38
        ' to 40. Inserting 3 rows at 38 pushes them back to 41 to 43.
        dstStartRow = shtProp.MainDrawAreaRowEndIdx + 1 - rowCount
        dstEndRow = dstStartRow + rowCount - 1

        rng = sheet.Range(sheet.Cells(dstStartRow, copyColStart) _
                         , sheet.Cells(dstEndRow, copyColEnd))
        rng.Insert(Shift:=WpStyles.XlDirection.xlDown, CopyOrigin:=WpStyles.XlInsertFormatOrigin.xlFormatFromLeftOrAbove)
        If System.Runtime.InteropServices.Marshal.IsComObject(rng) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(rng)
        rng = Nothing


        ' 削除位置を選択
        rng = sheet.Range(sheet.Cells(selStartRow, copyColStart) _
                         , sheet.Cells(selEndRow, copyColEnd))
        ' The range now covering the deleted position is handed back through the ByRef argument
        ' and selected.
        rngSelection = rng
        rng.Select()


        '入力欄情報（セル位置など）を更新
        shtProp.ResetSheetPropertyes(sheet)

    End Sub

    ''' <summary>ワードの描画</summary>
    ''' <param name="rngSelection">対象入力セル</param>
    ''' <param name="word">編集対象のセルの値</param>
    ''' <param name="isVertical">対象セルの入力値を改行し表示</param>
    ''' <remarks></remarks>
    Friend Sub WriteWord(ByVal rngSelection As Object, ByVal word As String, ByVal isVertical As Boolean)

        If isVertical = False Then
            rngSelection(1, 1) = word
        Else
            ' Vertical mode writes one character per row going down from the first cell; "ABC"
            ' fills three rows. An empty word writes nothing.
            Dim strLen As Integer = word.Length
            For i As Integer = 1 To strLen
                rngSelection(i, 1) = word.Substring(i - 1, 1)
            Next i
        End If
    End Sub

    ''' <summary>シート上に、選択された写真画像を挿入する。</summary>
    ''' <param name="sheet">操作対象シート</param>
    ''' <remarks></remarks>
    Friend Sub InsertImage(ByVal sheet As Object)

        ' The application object is released in Finally, so it is let go even when the insert
        ' throws.
        Dim app = sheet.Application

        Try
            Dim imPath As Object
            Dim sb As New System.Text.StringBuilder("")
            ' Excel's GetOpenFilename filter takes comma-separated label and pattern pairs; the
            ' last pair has no trailing comma.
            sb.AppendFormat("{0},{1},", "全てのファイル", "*.*")
            sb.AppendFormat("{0},{1},", "bmp", "*.bmp")
            sb.AppendFormat("{0},{1},", "gif", "*.gif")
            sb.AppendFormat("{0},{1},", "jpg", "*.jpg")
            sb.AppendFormat("{0},{1},", "jpeg", "*.jpeg")
            sb.AppendFormat("{0},{1},", "png", "*.png")
            sb.AppendFormat("{0},{1}", "tiff", "*.tiff")

            imPath = app.GetOpenFilename(FileFilter:=sb.ToString, _
                                         FilterIndex:=1, _
                                         Title:="画像ファイルを選択", _
                                         MultiSelect:=False _
                                         )

            ' When the dialog is cancelled GetOpenFilename returns the Boolean False, so TryCast
            ' yields Nothing and no picture is inserted.
            Dim filePath As String = TryCast(imPath, String)
            If filePath IsNot Nothing Then

                Try
                    Dim objShape = sheet.Pictures.Insert(filePath)

                    ' SELECTを事前にかけないとオブッジェクトが参照できないことがある
                    objShape.Select()
                    ' Unlocking lets the picture still be edited when the sheet is protected.
                    objShape.Locked = False
                    ' セルに合わせて移動する（大きさは変更しない）
                    objShape.Placement = WpStyles.XlPlacement.xlMove
                    objShape.PrintObject = True
                    If System.Runtime.InteropServices.Marshal.IsComObject(objShape) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objShape)
                    objShape = Nothing
                Catch exNative As Exception
                    ' The failing path is added to the message, and the original exception is kept
                    ' as the inner exception.
                    Throw New Exception(String.Format("画像ファイルの挿入エラー[{0}]", filePath), exNative)
                End Try
            End If

        Finally
            If System.Runtime.InteropServices.Marshal.IsComObject(app) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(app)
            app = Nothing
        End Try

    End Sub

End Class
