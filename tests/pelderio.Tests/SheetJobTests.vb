Imports System.IO
Imports Xunit

''' <summary>
''' One test for each sheet job (P1–P15, P17–P20), on the Excel stand-in as the workbook's macros
''' call pelderio. Under Mono, releasing a COM reference throws ArgumentException, so where a job
''' runs up to its final release the test checks what the job did and that exception.
''' </summary>
Public Class SheetJobTests

    Private ReadOnly _book As Object = NewScheduleBook()
    Private ReadOnly _sheet As Object = _book.Sheets("工程表")
    Private ReadOnly _app As Object = _book.Application
    Private ReadOnly _pablic As New WpPablic()

    Private Function Selected(ByVal address As String) As Object
        Dim rng As Object = _sheet.Range(address)
        rng.Select()
        Return rng
    End Function

    Private Sub Released(ByVal job As Func(Of Object))
        Assert.Throws(Of ArgumentException)(job)
    End Sub

    <Fact>
    Public Sub P01_TemplateBookIsRecognised()
        Assert.Equal(True, _pablic.WpIsTemplateBookCheck(_book))
    End Sub

    <Fact>
    Public Sub P02_BookIsClosedWithOrWithoutSaving()
        _sheet.Copy(Before:=_sheet)
        Released(Function() _pablic.WpBookSaveClose(_book))
        Assert.Equal(New String() {"工程表"}, CType(_book.Sheets, Object()).Select(Function(s) CStr(s.Name)))
        Assert.True(_book.Saved)
        Assert.Equal(0, _app.Workbooks.Count)
        Assert.True(_app.HasQuit)

        Dim other As Object = NewScheduleBook()
        Answer(Of Form)(Sub(f) Click(f, "OK"))
        Released(Function() _pablic.WpBookUnSaveClose(other))
        Assert.False(other.Saved)
        Assert.Equal(0, other.Application.Workbooks.Count)
    End Sub

    <Fact>
    Public Sub P03_UndoGivesBackTheSheetBeforeTheLastChange()
        Released(Function() _pablic.WpDraw(WpDrawType.WpKouteiLineSolid, Selected("F10:J10")))
        Released(Function() _pablic.WpUndo(_sheet))
        Assert.Equal(0, _book.Sheets("工程表").Shapes.Count)
        Assert.Equal(5, _book.Sheets("undosht").Shapes.Count)
        Assert.False(_book.Sheets("undosht").Visible)
    End Sub

    <Fact>
    Public Sub P04_ScheduleLineIsDrawnUnderTheLastRowOfTheSelection()
        _app.ActiveWindow.Zoom = 85
        Released(Function() _pablic.WpDraw(WpDrawType.WpKouteiLineSolid, Selected("F10:J10")))
        Dim lines As Object() = CType(_sheet.Shapes, IEnumerable).Cast(Of Object)().OrderBy(Function(s) s.Left).ToArray()
        Assert.Equal(New Single() {240, 288, 336, 384, 432}, lines.Select(Function(s) CSng(s.Left)))
        Assert.All(lines, Sub(s)
                              Assert.Equal("Koutei_", s.AlternativeText)
                              Assert.Equal(148.5F, s.Top)
                              Assert.Equal(48.0F, s.Width)
                              Assert.Equal(1, s.Line.DashStyle)
                              Assert.Equal(1.5F, s.Line.Weight)
                          End Sub)
        Assert.Equal(85.0, _app.ActiveWindow.Zoom)
        Assert.True(_sheet.ProtectDrawingObjects)
        Assert.False(_book.Sheets("undosht").Visible)
    End Sub

    <Fact>
    Public Sub P05_ItemChosenInTheDialogIsDrawn()
        Answer(Of FrmKouteiItem)(Sub(f) PressKey(f, Keys.D2))
        Released(Function() _pablic.WpChoiseAndDrawKouteiItem(Selected("F10:G10")))
        Answer(Of FrmNetworkItem)(Sub(f) PressKey(f, Keys.D5))
        Released(Function() _pablic.WpChoiseAndDrawNetworkItem(Selected("K10:K12")))
        Dim shapes = CType(_sheet.Shapes, IEnumerable).Cast(Of Object)()
        Assert.Equal(New String() {"Koutei_ 11", "Koutei_ 11", "NtwkVr_ 1", "NtwkVr_ 1"},
                     shapes.Select(Function(s) s.AlternativeText & " " & s.Line.DashStyle).OrderBy(Function(t) t))

        Answer(Of FrmKouteiItem)(Sub(f) PressKey(f, Keys.Escape))
        Released(Function() _pablic.WpChoiseAndDrawKouteiItem(Selected("F20:G20"), 1))
        Assert.Equal(4, _sheet.Shapes.Count)
    End Sub

    <Fact>
    Public Sub P06_DatesAreSetAndTheCalendarFollowsTheStartDate()
        Answer(Of FrmDates)(Sub(f)
                                f.DateTimePicker2.Value = New Date(2026, 12, 6)
                                f.BtnOk.PerformClick()
                            End Sub)
        Released(Function() _pablic.WpSetDates(_sheet))
        Assert.Equal("着工日 2026.12.06", _sheet.Range("B3").Value)
        Assert.Equal(New Object() {"12月", "6", "日"}, {_sheet.Range("F6").Value, _sheet.Range("F7").Value, _sheet.Range("F8").Value})
    End Sub

    <Fact>
    Public Sub P07_BookIsExportedAsPdf()
        Dim pdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Answer(Of Form)(Sub(f)
                            f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "Book1.pdf").Text = pdf
                            Click(f, "Save")
                        End Sub)
        Released(Function() _pablic.WpFuncExportPdf(_book))
        Assert.StartsWith("ExportAsFixedFormat 工程表 type=0 file=" & pdf, File.ReadAllText(pdf))
        File.Delete(pdf)
    End Sub

    <Fact>
    Public Sub P08_HolidayShadingIsSetAndRemoved()
        Released(Function() _pablic.WpAmikakeHoliday(Selected("H12")))
        Assert.Equal(-4162, _sheet.Range("H9").Interior.Pattern)
        Assert.Equal(8421631, _sheet.Range("H38").Interior.PatternColor)
        Released(Function() _pablic.WpAmikakeHoliday(Selected("H12"), True))
        Assert.Equal(0, _sheet.Range("H9").Interior.Pattern)
    End Sub

    <Fact>
    Public Sub P09_RowSeparatorsAreDrawn()
        Released(Function() _pablic.WpRowDivide(_sheet, WpRowDivideType.WpRowDivide4Line))
        Assert.Equal(1, _sheet.Range("B12").Borders(9).LineStyle)
        Assert.Equal(1, _sheet.Range("AI16").Borders(9).Weight)
        Assert.Equal(-4142, _sheet.Range("B13").Borders(9).LineStyle)
    End Sub

    <Fact>
    Public Sub P10_PrintPreviewIsAsked()
        Released(Function() _pablic.WpPrintPreview(_sheet))
        Assert.Equal(New String() {"PrintOut 工程表 copies=1 preview=True"}, _app.Printed)
    End Sub

    <Fact>
    Public Sub P11_TitleIsFrozenAboveAndLeftOfTheDrawingArea()
        _app.ActiveWindow.ScrollRow = 12
        Released(Function() _pablic.WpHyoudaiKotei(_sheet))
        Assert.Equal({8, 5}, {CInt(_app.ActiveWindow.SplitRow), CInt(_app.ActiveWindow.SplitColumn)})
        Assert.Equal(12, CInt(_app.ActiveWindow.ScrollRow))
        Released(Function() _pablic.WpHyoudaiKotei(_sheet, False))
        Assert.False(_app.ActiveWindow.FreezePanes)
    End Sub

    <Fact>
    Public Sub P12_SheetFontIsChanged()
        Released(Function() _pablic.WpChangeSheetFontFamilyMityou(_sheet))
        Assert.Equal("ＭＳ 明朝", _sheet.Range("B10").Font.Name)
        Released(Function() _pablic.WpChangeSheetFontFamilyGothic(_sheet))
        Assert.Equal("ＭＳ ゴシック", _sheet.Range("B10").Font.Name)
    End Sub

    <Fact>
    Public Sub P13_ItemsArePastedAtTheSelectionWithoutTheirFormats()
        _sheet.Range("B10").Value = "仮設工事"
        _sheet.Range("B11").Value = "解体工事"
        _sheet.Range("B11").Font.Color = 16711680
        _sheet.Range("B21").Font.Color = 255
        Released(Function() _pablic.WpItemCopy(Selected("B10:E11")))
        Assert.False(_book.Sheets("CopyTempSheet").Visible)

        Released(Function() _pablic.WpItemPaste(Selected("B20")))
        Assert.Equal(New Object() {"仮設工事", "解体工事", 255}, {_sheet.Range("B20").Value, _sheet.Range("B21").Value, _sheet.Range("B21").Font.Color})
    End Sub

    <Fact>
    Public Sub P14_ReadyShapeIsPastedAtTheSelection()
        Dim shapeSheet As Object = _app.Workbooks.Add().Sheets(1)
        shapeSheet.Shapes.AddShape(5, 0, 0, 60, 30).Name = "ShapeRoundedRectangle"
        Selected("H15")
        Released(Function() _pablic.WpAddExcelShape(shapeSheet, _sheet, "ShapeRoundedRectangle"))
        Dim pasted As Object = _sheet.Shapes(1)
        Assert.Equal({336.0F, 210.0F, 60.0F}, {pasted.Left, pasted.Top, pasted.Width})
        Assert.True(_sheet.ProtectDrawingObjects)
    End Sub

    <Fact>
    Public Sub P15_RowsAreInsertedOrDeletedOnlyInsideTheDrawingArea()
        Dim func As New WpFunction()
        Dim rowJobs As New List(Of Action(Of Object)) From {Sub(rng) func.RowInsert(rng), Sub(rng) func.RowDelete(rng)}
        For Each rowJob As Action(Of Object) In rowJobs
            _sheet.Range("B12").Value = "解体工事"
            Assert.Equal(Resources.Messages.INVALIDRANGE, Assert.ThrowsAny(Of Exception)(Sub() rowJob(_sheet.Range("F5:F6"))).Message)
            ' Inside, the selection is released before anything moves.
            Assert.Throws(Of ArgumentException)(Sub() rowJob(_sheet.Range("F12:F13")))
            Assert.Equal("解体工事", _sheet.Range("B12").Value)
        Next
    End Sub

    <Fact>
    Public Sub P17_WordFromTheListIsWrittenAcrossOrDown()
        File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "..", "data", "WordList.xml"))
        For Each vertical As Boolean In {False, True}
            Answer(Of FrmWordChoice)(Sub(f)
                                         f.cmbTag.Text = "補修"
                                         f.lstWords.SelectedIndex = 0
                                         Raise(f.lstWords, "OnDoubleClick", EventArgs.Empty)
                                     End Sub)
            Released(Function() _pablic.WpWriteWord(Selected(If(vertical, "C10", "B10")), vertical))
        Next
        Assert.Equal("壁面ボード補修", _sheet.Range("B10").Value)
        Assert.Equal(New Object() {"壁", "面", "ボ", "ー", "ド", "補", "修"}, Enumerable.Range(10, 7).Select(Function(r) _sheet.Cells(r, 3).Value))
    End Sub

    <Fact>
    Public Sub P18_SheetAreasAreDefinedInTheDialog()
        Dim shown As String = Nothing
        Answer(Of FrmSheetProperty)(Sub(f)
                                        shown = String.Join(" ", f.TxtDispDayArea.Text, f.TxtMainDrawArea.Text, f.TxtInboxforDay.Text, f.TxtPrintArea.Text)
                                        f.BtnCancel.PerformClick()
                                    End Sub)
        Released(Function() _pablic.WpSheetDefine(_sheet))
        Assert.Equal("F7:AI7 F9:AI38 1 ", shown)

        Dim sheet As Object = _app.Workbooks.Add().Sheets(1)
        Answer(Of FrmSheetProperty)(Sub(f)
                                        f.TxtDispDayArea.Text = "F7:AI7"
                                        f.TxtDispMonthArea.Text = "F6:AI6"
                                        f.TxtDispWeekArea.Text = "F8:AI8"
                                        f.TxtDispCreateDate.Text = "B2"
                                        f.TxtDispStartDate.Text = "B3"
                                        f.TxtDispFinishDate.Text = "B4"
                                        f.TxtDetailArea.Text = "B6:E38"
                                        f.TxtMainDrawArea.Text = "F9:AI38"
                                        f.TxtInboxforDay.Text = "0.5"
                                        f.TxtPrintArea.Text = "B2:AI38"
                                        f.BtnOk.PerformClick()
                                    End Sub)
        Released(Function() _pablic.WpSheetDefine(sheet))
        Dim defined As New WpSheetProperties(sheet, False)
        Assert.Equal({7, 6, 35, 6, 38, 0.5}, {defined.DispDayAreaRowIdx, defined.MainDrawAreaColStartIdx, defined.MainDrawAreaColEndIdx,
                                              defined.DetailAreaRowStartIdx, defined.DetailAreaRowEndIdx, defined.InboxforDay})
        Assert.Equal("$B$2:$AI$38", sheet.PageSetup.PrintArea)
    End Sub

    <Fact>
    Public Sub P19_PictureIsInsertedAtTheActiveCell()
        Dim png As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".png")
        Using bmp As New Drawing.Bitmap(64, 48)
            bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
        End Using
        _app.FileDialogAnswer = png
        Selected("G12")
        Released(Function() _pablic.WpInsertImage(_sheet))
        Dim picture As Object = _sheet.Shapes(1)
        Assert.Equal(New Object() {"Picture", 288.0F, 165.0F, False, 2, True},
                     {picture.Kind, picture.Left, picture.Top, picture.Locked, picture.Placement, picture.PrintObject})
        File.Delete(png)

        _app.FileDialogAnswer = False
        Released(Function() _pablic.WpInsertImage(_sheet))
        Assert.Equal(1, _sheet.Shapes.Count)
    End Sub

    <Fact>
    Public Sub P20_CellMenuKeysAndSheetAreSetUp()
        Dim ui As New WpUIControler()
        ui.InitializeUI(_app)
        Dim menu As Object = _app.CommandBars("Cell").Controls
        Assert.Equal(16, CInt(menu.Count))
        Assert.Equal("ChoiseKouteiItem_RightClick", menu(1).OnAction)
        Assert.Equal("WriteRowSepLine3", menu(10).Controls(2).OnAction)
        Assert.Equal(New Integer() {21, 19, 22, 855}, Enumerable.Range(13, 4).Select(Function(i) CInt(menu(i).ID)))
        Assert.False(menu(14).BeginGroup)
        Assert.Equal("WriteKouteiLineSolidDot", _app.KeyMacros("^l"))
        Assert.Equal(18, CInt(_app.KeyMacros.Count))

        _sheet.Copy(Before:=_sheet)
        ' SheetInitialize releases the book after removing the other sheets, before it protects.
        Assert.Throws(Of ArgumentException)(Sub() ui.SheetInitialize(_sheet))
        Assert.Equal(New Boolean() {False, False, False}, {_app.ActiveWindow.DisplayGridlines, _app.ActiveWindow.DisplayHeadings, _app.ActiveWindow.DisplayWorkbookTabs})
        Assert.Equal(1, CType(_book.Sheets, Object()).Length)
    End Sub

End Class
