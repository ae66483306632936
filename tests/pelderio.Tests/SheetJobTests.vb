Imports System.IO
Imports Xunit

''' <summary>
''' One test for each sheet job, on the Excel stand-in as the workbook's macros call pelderio:
''' each job answers success and the test checks what it did.
''' </summary>
Public Class SheetJobTests

    ''' <summary>
    ''' xunit creates a new instance for each test, so each test gets its own schedule book and
    ''' sheet.
    ''' </summary>
    Private ReadOnly _book As Object = NewScheduleBook()
    Private ReadOnly _sheet As Object = _book.Sheets("工程表")
    Private ReadOnly _app As Object = _book.Application
    ''' <summary>
    ''' WpPablic is the entry the workbook's macros call. Each job returns a WpResultMessage rather
    ''' than throwing.
    ''' </summary>
    Private ReadOnly _pablic As New WpPablic()

    ''' <summary>
    ''' The range is selected as well as returned, because some jobs work at the application's
    ''' selection or active cell rather than at a range they are given.
    ''' </summary>
    Private Function Selected(ByVal address As String) As Object
        Dim rng As Object = _sheet.Range(address)
        rng.Select()
        Return rng
    End Function

    Private Sub Done(ByVal result As WpResultMessage)
        ' The job's message is passed as the failure text, so a refused job shows its own reason.
        Assert.False(result.IsError, result.Message)
    End Sub

    Private Function Kinds() As String()
        ' The kinds are sorted and duplicates are kept, so the checks compare how many shapes of
        ' each kind exist, whatever order they were drawn in.
        Return CType(_sheet.Shapes, IEnumerable).Cast(Of Object)().Select(Function(s) CStr(s.AlternativeText)).OrderBy(Function(t) t).ToArray()
    End Function

    <Fact>
    Public Sub TemplateBookIsRecognised()
        Assert.Equal(True, _pablic.WpIsTemplateBookCheck(_book))
    End Sub

    <Fact>
    Public Sub BookIsClosedWithOrWithoutSaving()
        ' An extra sheet is copied in first, so the check below can see that saving and closing
        ' leaves only 工程表.
        _sheet.Copy(Before:=_sheet)
        Done(_pablic.WpBookSaveClose(_book))
        Assert.Equal(New String() {"工程表"}, CType(_book.Sheets, Object()).Select(Function(s) CStr(s.Name)))
        Assert.True(_book.Saved)
        Assert.Equal(0, _app.Workbooks.Count)
        Assert.True(_app.HasQuit)

        Dim other As Object = NewScheduleBook()
        ' Closing without saving shows a plain message form, which is answered with OK.
        Answer(Of Form)(Sub(f) Click(f, "OK"))
        Done(_pablic.WpBookUnSaveClose(other))
        Assert.False(other.Saved)
        Assert.Equal(0, other.Application.Workbooks.Count)
    End Sub

    <Fact>
    Public Sub UndoGivesBackTheSheetBeforeTheLastChange()
        Done(_pablic.WpDraw(WpDrawType.WpKouteiLineSolid, Selected("F10:J10")))
        ' Undo does not remove the shapes one by one. The five-segment sheet is kept as the hidden
        ' undosht, and the current 工程表 has none.
        Done(_pablic.WpUndo(_sheet))
        Assert.Equal(0, _book.Sheets("工程表").Shapes.Count)
        Assert.Equal(5, _book.Sheets("undosht").Shapes.Count)
        Assert.False(_book.Sheets("undosht").Visible)
    End Sub

    <Fact>
    Public Sub ScheduleLineIsDrawnUnderTheLastRowOfTheSelection()
        ' The zoom is changed before drawing, so the check below shows that WpDraw puts it back.
        _app.ActiveWindow.Zoom = 85
        Done(_pablic.WpDraw(WpDrawType.WpKouteiLineSolid, Selected("F10:J10")))
        Dim lines As Object() = CType(_sheet.Shapes, IEnumerable).Cast(Of Object)().OrderBy(Function(s) s.Left).ToArray()
        ' One segment is drawn per column, each 48 points wide. Column F is the sixth column, so
        ' it starts at 5 × 48 = 240, and J starts at 432.
        Assert.Equal(New Single() {240, 288, 336, 384, 432}, lines.Select(Function(s) CSng(s.Left)))
        Assert.All(lines, Sub(s)
                              Assert.Equal("Koutei_", s.AlternativeText)
                              ' Row 10 spans y 135 to 150, so the line lies at 148.5, 1.5 points
                              ' above the row's bottom edge.
                              Assert.Equal(148.5F, s.Top)
                              Assert.Equal(48.0F, s.Width)
                              Assert.Equal(1, s.Line.DashStyle)
                              Assert.Equal(1.5F, s.Line.Weight)
                          End Sub)
        Assert.Equal(85.0, _app.ActiveWindow.Zoom)
        Assert.True(_sheet.ProtectDrawingObjects)
        ' Each draw leaves the undo copy hidden and the drawing protection on.
        Assert.False(_book.Sheets("undosht").Visible)
    End Sub

    <Fact>
    Public Sub EachDeleteTypeRemovesItsKindOfItemInsideTheRange()
        Done(_pablic.WpDraw(WpDrawType.WpKouteiLineSolid, Selected("F10:G10")))
        Done(_pablic.WpDraw(WpDrawType.WpLeftSymbol, Selected("F10:G10")))
        Done(_pablic.WpDraw(WpDrawType.WpRightSymbol, Selected("F10:G10")))
        ' A vertical line over rows 10 to 12 gives two segments, one between each pair of adjacent
        ' rows.
        Done(_pablic.WpDraw(WpDrawType.WpNetworkVerticalSolid, Selected("F10:F12")))
        Done(_pablic.WpDraw(WpDrawType.WpKouteiLineSolid, Selected("K10")))
        ' WpDeleteAll over K9:K11 removes only the line in K10. The items in F to G lie outside
        ' its range.
        Done(_pablic.WpDraw(WpDrawType.WpDeleteAll, Selected("K9:K11")))
        Assert.Equal({"Koutei_", "Koutei_", "NtwkVr_", "NtwkVr_", "Symbol_", "Symbol_"}, Kinds())
        Done(_pablic.WpDraw(WpDrawType.WpDeleteKouteiLine, Selected("F9:H13")))
        Assert.Equal({"NtwkVr_", "NtwkVr_", "Symbol_", "Symbol_"}, Kinds())
        Done(_pablic.WpDraw(WpDrawType.WpDeleteNetworkLine, Selected("F9:H13")))
        Assert.Equal({"Symbol_", "Symbol_"}, Kinds())
        Done(_pablic.WpDraw(WpDrawType.WpDeleteSymbol, Selected("F10:G10")))
        Assert.Empty(Kinds())
    End Sub

    <Fact>
    Public Sub ItemChosenInTheDialogIsDrawn()
        Answer(Of FrmKouteiItem)(Sub(f) PressKey(f, Keys.D2))
        ' D2 gives a dotted schedule line, DashStyle 11 below. D5 on K10:K12 gives two solid
        ' vertical segments.
        Done(_pablic.WpChoiseAndDrawKouteiItem(Selected("F10:G10")))
        Answer(Of FrmNetworkItem)(Sub(f) PressKey(f, Keys.D5))
        Done(_pablic.WpChoiseAndDrawNetworkItem(Selected("K10:K12")))
        Dim shapes = CType(_sheet.Shapes, IEnumerable).Cast(Of Object)()
        Assert.Equal(New String() {"Koutei_ 11", "Koutei_ 11", "NtwkVr_ 1", "NtwkVr_ 1"},
                     shapes.Select(Function(s) s.AlternativeText & " " & s.Line.DashStyle).OrderBy(Function(t) t))

        Answer(Of FrmKouteiItem)(Sub(f) PressKey(f, Keys.Escape))
        ' After Escape the job still reports success and draws nothing, so the count stays at 4.
        Done(_pablic.WpChoiseAndDrawKouteiItem(Selected("F20:G20"), 1))
        Assert.Equal(4, _sheet.Shapes.Count)
    End Sub

    <Fact>
    Public Sub DatesAreSetAndTheCalendarFollowsTheStartDate()
        Answer(Of FrmDates)(Sub(f)
                                f.DateTimePicker2.Value = New Date(2026, 12, 6)
                                f.BtnOk.PerformClick()
                            End Sub)
        Done(_pablic.WpSetDates(_sheet))
        ' B3 takes the start date in yyyy.MM.dd form after its label. F6 to F8 hold the month, the
        ' day and the weekday.
        Assert.Equal("着工日 2026.12.06", _sheet.Range("B3").Value)
        Assert.Equal(New Object() {"12月", "6", "日"}, {_sheet.Range("F6").Value, _sheet.Range("F7").Value, _sheet.Range("F8").Value})
    End Sub

    <Fact>
    Public Sub BookIsExportedAsPdf()
        Dim pdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Answer(Of Form)(Sub(f)
                            ' The save dialog is found by its file-name box, which starts as
                            ' "Book1.pdf". The unique temp path is typed into it before Save.
                            f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "Book1.pdf").Text = pdf
                            Click(f, "Save")
                        End Sub)
        Done(_pablic.WpFuncExportPdf(_book))
        ' The exported file records the sheet, export type 0 and the chosen path, so the file
        ' proves which sheet was exported and where.
        Assert.StartsWith("ExportAsFixedFormat 工程表 type=0 file=" & pdf, File.ReadAllText(pdf))
        File.Delete(pdf)
    End Sub

    <Fact>
    Public Sub HolidayShadingIsSetAndRemoved()
        Done(_pablic.WpAmikakeHoliday(Selected("H12")))
        ' Selecting H12 shades column H over the whole drawing area, from row 9 to row 38, not
        ' only the selected cell.
        Assert.Equal(-4162, _sheet.Range("H9").Interior.Pattern)
        Assert.Equal(8421631, _sheet.Range("H38").Interior.PatternColor)
        ' Passing True removes the shading from the column again.
        Done(_pablic.WpAmikakeHoliday(Selected("H12"), True))
        Assert.Equal(0, _sheet.Range("H9").Interior.Pattern)
    End Sub

    <Fact>
    Public Sub RowSeparatorsAreDrawn()
        Done(_pablic.WpRowDivide(_sheet, WpRowDivideType.WpRowDivide4Line))
        ' Separators fall every fourth row counted from row 8: rows 12 and 16 get one, and row 13
        ' does not. They span the columns from B to AI.
        Assert.Equal(1, _sheet.Range("B12").Borders(9).LineStyle)
        Assert.Equal(1, _sheet.Range("AI16").Borders(9).Weight)
        Assert.Equal(-4142, _sheet.Range("B13").Borders(9).LineStyle)
    End Sub

    <Fact>
    Public Sub PrintPreviewIsAsked()
        Done(_pablic.WpPrintPreview(_sheet))
        ' The job asks for a preview of one copy and does not print.
        Assert.Equal(New String() {"PrintOut 工程表 copies=1 preview=True"}, _app.Printed)
    End Sub

    <Fact>
    Public Sub TitleIsFrozenAboveAndLeftOfTheDrawingArea()
        ' The scroll position is set first, so the check below shows that freezing keeps it.
        _app.ActiveWindow.ScrollRow = 12
        Done(_pablic.WpHyoudaiKotei(_sheet))
        ' The split at row 8 and column 5 freezes everything above and to the left of F9, where
        ' the drawing area starts.
        Assert.Equal({8, 5}, {CInt(_app.ActiveWindow.SplitRow), CInt(_app.ActiveWindow.SplitColumn)})
        Assert.Equal(12, CInt(_app.ActiveWindow.ScrollRow))
        Done(_pablic.WpHyoudaiKotei(_sheet, False))
        Assert.False(_app.ActiveWindow.FreezePanes)
    End Sub

    <Fact>
    Public Sub SheetFontIsChanged()
        Done(_pablic.WpChangeSheetFontFamilyMityou(_sheet))
        Assert.Equal("ＭＳ 明朝", _sheet.Range("B10").Font.Name)
        Done(_pablic.WpChangeSheetFontFamilyGothic(_sheet))
        Assert.Equal("ＭＳ ゴシック", _sheet.Range("B10").Font.Name)
    End Sub

    <Fact>
    Public Sub ItemsArePastedAtTheSelectionWithoutTheirFormats()
        ' B11 and B21 get different colours, so the paste can show that B21 keeps its own format
        ' instead of taking B11's.
        _sheet.Range("B11").Font.Color = 16711680
        _sheet.Range("B21").Font.Color = 255
        Done(_pablic.WpItemCopy(Selected("B10:E11")))
        ' The copied rows are held on a hidden CopyTempSheet until they are pasted.
        Assert.False(_book.Sheets("CopyTempSheet").Visible)

        Done(_pablic.WpItemPaste(Selected("B20")))
        Assert.Equal(New Object() {"仮設工事", "解体工事", 255}, {_sheet.Range("B20").Value, _sheet.Range("B21").Value, _sheet.Range("B21").Font.Color})
    End Sub

    <Fact>
    Public Sub ReadyShapeIsPastedAtTheSelection()
        Dim shapeSheet As Object = _app.Workbooks.Add().Sheets(1)
        shapeSheet.Shapes.AddShape(5, 0, 0, 60, 30).Name = "ShapeRoundedRectangle"
        Selected("H15")
        Done(_pablic.WpAddExcelShape(shapeSheet, _sheet, "ShapeRoundedRectangle"))
        Dim pasted As Object = _sheet.Shapes(1)
        ' H15 is the selected cell. Its top-left corner is (7 × 48, 14 × 15) = (336, 210), and the
        ' shape keeps its 60-point width.
        Assert.Equal({336.0F, 210.0F, 60.0F}, {pasted.Left, pasted.Top, pasted.Width})
        Assert.True(_sheet.ProtectDrawingObjects)
    End Sub

    <Fact>
    Public Sub RowsAreInsertedOrDeletedOnlyInsideTheDrawingArea()
        ' A copy of the sheet, as Excel names it: the areas are registered again under this name.
        _sheet.Name = "工程表 (2)"
        ' Rows 5 to 6 lie above the drawing area, so both insert and delete are refused with
        ' INVALIDRANGE and no change.
        Dim refused As WpResultMessage() = {_pablic.WpRowInsert(Selected("F5:F6")), _pablic.WpRowDelete(Selected("F5:F6"))}
        Assert.All(refused, Sub(r) Assert.Equal(New Object() {True, Resources.Messages.INVALIDRANGE}, {r.IsError, r.Message}))
        ' This line lies on row 11 at y 163.5, so the insert below must move it.
        Done(_pablic.WpDraw(WpDrawType.WpKouteiLineSolid, Selected("F11:G11")))

        Done(_pablic.WpRowInsert(Selected("F10:F11")))
        ' Inserting two rows at rows 10 to 11 pushes the items from B10 and B11 down to B12 and
        ' B13.
        Assert.Equal(New Object() {Nothing, "仮設工事", "解体工事"}, {_sheet.Range("B11").Value, _sheet.Range("B12").Value, _sheet.Range("B13").Value})
        ' The line moves down two rows, 163.5 + 2 × 15 = 193.5, because shapes follow the rows.
        Assert.All(CType(_sheet.Shapes, IEnumerable).Cast(Of Object)(), Sub(s) Assert.Equal(193.5F, CSng(s.Top)))
        ' The selection afterwards covers the inserted rows from column B to AI.
        Assert.Equal("$B$10:$AI$11", _app.Selection.Address)

        Done(_pablic.WpRowDelete(Selected("F10:F11")))
        Assert.Equal(New Object() {"仮設工事", "解体工事"}, {_sheet.Range("B10").Value, _sheet.Range("B11").Value})
        ' Deleting the same two rows brings the line back to 163.5 and the items back to B10 and
        ' B11.
        Assert.All(CType(_sheet.Shapes, IEnumerable).Cast(Of Object)(), Sub(s) Assert.Equal(163.5F, CSng(s.Top)))
        Assert.True(_sheet.ProtectDrawingObjects)
    End Sub

    <Fact>
    Public Sub WordFromTheListIsWrittenAcrossOrDown()
        ' The word list is deleted so the default words, and so the tag 補修, are there.
        File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "..", "data", "WordList.xml"))
        For Each vertical As Boolean In {False, True}
            Answer(Of FrmWordChoice)(Sub(f)
                                         f.cmbTag.Text = "補修"
                                         f.lstWords.SelectedIndex = 0
                                         Raise(f.lstWords, "OnDoubleClick", EventArgs.Empty)
                                     End Sub)
            ' Across, the whole word goes into B10. Down, it goes into C10 and the cells below it.
            Done(_pablic.WpWriteWord(Selected(If(vertical, "C10", "B10")), vertical))
        Next
        Assert.Equal("壁面ボード補修", _sheet.Range("B10").Value)
        ' Written down, each character takes its own cell, from C10 to C16.
        Assert.Equal(New Object() {"壁", "面", "ボ", "ー", "ド", "補", "修"}, Enumerable.Range(10, 7).Select(Function(r) _sheet.Cells(r, 3).Value))
    End Sub

    <Fact>
    Public Sub SheetAreasAreDefinedInTheDialog()
        Dim shown As String = Nothing, stillOpen As Boolean = True
        Answer(Of FrmSheetProperty)(Sub(f)
                                        ' The dialog's fields are read before they are edited, to
                                        ' check what it shows for the template sheet.
                                        shown = String.Join(" ", f.TxtDispDayArea.Text, f.TxtMainDrawArea.Text, f.TxtInboxforDay.Text, f.TxtPrintArea.Text)
                                        f.TxtMainDrawArea.Text = "F9:AI30"
                                        f.TxtInboxforDay.Text = "2"
                                        f.TxtPrintArea.Text = "B2:AI38"
                                        f.BtnOk.PerformClick()
                                        stillOpen = f.Visible
                                    End Sub)
        Done(_pablic.WpSheetDefine(_sheet))
        ' Before the edit, the print-area field is empty and one cell stands for one day.
        Assert.Equal("F7:AI7 F9:AI38 1 ", shown)
        ' OK closes the dialog when the values it is given are valid.
        Assert.False(stillOpen)
        Dim defined As New WpSheetProperties(_sheet, False)
        ' The properties are read again from the sheet, so the edited values were stored there and
        ' not only in the form.
        Assert.Equal({7, 9, 30, 2}, {defined.DispDayAreaRowIdx, defined.MainDrawAreaRowStartIdx, defined.MainDrawAreaRowEndIdx, defined.InboxforDay})
        ' Names on the sheet carry a "Sheet!" prefix, so only the part after "!" is compared. The
        ' old InboxforDay1 name is replaced, not kept beside the new one.
        Assert.Equal({"InboxforDay2"}, CType(_sheet.Names, IEnumerable).Cast(Of Object)().Select(Function(n) CStr(n.Name).Split("!"c)(1)).Where(Function(n) n.StartsWith("InboxforDay")))
        ' The print area is stored in absolute form.
        Assert.Equal("$B$2:$AI$38", _sheet.PageSetup.PrintArea)
    End Sub

    <Fact>
    Public Sub PictureIsInsertedAtTheActiveCell()
        Dim png As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".png")
        Using bmp As New Drawing.Bitmap(64, 48)
            bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
        End Using
        ' FileDialogAnswer is what the file dialog returns: a path here, and False for Cancel
        ' below.
        _app.FileDialogAnswer = png
        Selected("G12")
        Done(_pablic.WpInsertImage(_sheet))
        Dim picture As Object = _sheet.Shapes(1)
        ' G12's top-left corner is (6 × 48, 11 × 15) = (288, 165). The picture is unlocked and set
        ' to print.
        Assert.Equal(New Object() {"Picture", 288.0F, 165.0F, False, 2, True},
                     {picture.Kind, picture.Left, picture.Top, picture.Locked, picture.Placement, picture.PrintObject})
        File.Delete(png)

        _app.FileDialogAnswer = False
        Done(_pablic.WpInsertImage(_sheet))
        ' A cancelled file dialog is still a success and inserts nothing.
        Assert.Equal(1, _sheet.Shapes.Count)
    End Sub

    <Fact>
    Public Sub CellMenuKeysAndSheetAreSetUp()
        Dim ui As New WpUIControler()
        ui.InitializeUI(_app)
        Dim menu As Object = _app.CommandBars("Cell").Controls
        ' The Cell context menu ends with 16 controls. Its items 13 to 16 carry the control IDs
        ' checked below.
        Assert.Equal(16, CInt(menu.Count))
        Assert.Equal("ChoiseKouteiItem_RightClick", menu(1).OnAction)
        Assert.Equal("WriteRowSepLine3", menu(10).Controls(2).OnAction)
        Assert.Equal(New Integer() {21, 19, 22, 855}, Enumerable.Range(13, 4).Select(Function(i) CInt(menu(i).ID)))
        Assert.False(menu(14).BeginGroup)
        Assert.Equal("WriteKouteiLineSolidDot", _app.KeyMacros("^l"))
        ' Eighteen keyboard shortcuts are registered. Ctrl+L ("^l") draws the solid-and-dot
        ' schedule line.
        Assert.Equal(18, CInt(_app.KeyMacros.Count))

        ' The extra sheet is made first, so the check below shows that SheetInitialize leaves the
        ' book with one sheet.
        _sheet.Copy(Before:=_sheet)
        ui.SheetInitialize(_sheet)
        ' Gridlines, headings and sheet tabs are hidden in the active window.
        Assert.Equal(New Boolean() {False, False, False}, {_app.ActiveWindow.DisplayGridlines, _app.ActiveWindow.DisplayHeadings, _app.ActiveWindow.DisplayWorkbookTabs})
        Assert.Equal(1, CType(_book.Sheets, Object()).Length)
        Assert.True(_sheet.ProtectDrawingObjects)
    End Sub

End Class
