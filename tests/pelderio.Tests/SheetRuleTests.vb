Imports Xunit

''' <summary>
''' The rules the sheet jobs rest on, through the inner classes as WpPablic calls them, on the
''' template book of the Excel stand-in (columns 48 points wide, rows 15 high: F10's schedule line
''' lies at y 148.5).
''' </summary>
Public Class SheetRuleTests

    ''' <summary>
    ''' Each test gets a fresh book, because xunit makes a new instance per test.
    ''' </summary>
    Private ReadOnly _book As Object = NewScheduleBook()
    Private ReadOnly _sheet As Object = _book.Sheets("工程表")
    ''' <summary>
    ''' WpDraw and WpFunction are called directly, without WpPablic's argument checks and undo copy.
    ''' </summary>
    Private ReadOnly _draw As New WpDraw()
    Private ReadOnly _func As New WpFunction()

    Private Function Shapes() As Object()
        Return CType(_sheet.Shapes, IEnumerable).Cast(Of Object)().ToArray()
    End Function

    ''' <summary>
    ''' Only exact AlternativeText matches count. Sorting by left and then top lets the tests pick
    ''' shapes by position.
    ''' </summary>
    Private Function Tagged(ByVal prefix As String) As Object()
        Return Shapes().Where(Function(s) s.AlternativeText = prefix).OrderBy(Function(s) s.Left).ThenBy(Function(s) s.Top).ToArray()
    End Function

    Private Function LastVertex(ByVal shape As Object) As Single()
        Dim v As Single(,) = shape.Vertices
        ' The last row of the vertex array is the point where the line ends.
        Return {v(v.GetUpperBound(0), 0), v(v.GetUpperBound(0), 1)}
    End Function

    <Fact>
    Public Sub LinesAndSymbolsSitOnTheLastRowWithTheirDashStyles()
        ' H12 is given the holiday shading first, so the line below must change style in column H.
        _sheet.Range("H12").Interior.Pattern = -4162
        _sheet.Range("H12").Interior.PatternColor = 8421631
        _draw.DrawRangeKouteiLineSolidAndDot(_sheet.Range("F10:J12"))
        ' The line lies on the last row of the range, row 12. The third segment, column H, is
        ' dotted (11) because that column is shaded.
        Assert.Equal(New Integer() {1, 1, 11, 1, 1}, Tagged("Koutei_").Select(Function(s) CInt(s.Line.DashStyle)))
        ' Row 12 ends at 12 × 15 = 180, so the line lies at 180 − 1.5 = 178.5.
        Assert.All(Tagged("Koutei_"), Sub(s) Assert.Equal(178.5F, CSng(s.Top)))

        _draw.DrawRangeKouteiLineDot(_sheet.Range("F14:G14"))
        Assert.Equal(2, Tagged("Koutei_").Count(Function(s) s.Top = 208.5F AndAlso s.Line.DashStyle = 11))

        _draw.DrawRangeLeftSymbol(_sheet.Range("F10:J12"))
        _draw.DrawRangeRightSymbol(_sheet.Range("F10:J12"))
        Dim symbols As Object() = Tagged("Symbol_")
        ' The left symbol is 8.8 wide. Its centre, 235.6 + 4.4, falls on F's left edge at 240, and
        ' 174.1 + 4.4 falls on the line at 178.5.
        Assert.Equal({235.6, 174.1, 8.8, 8.8}, {Math.Round(symbols(0).Left, 2), Math.Round(symbols(0).Top, 2), Math.Round(symbols(0).Width, 2), Math.Round(symbols(0).Height, 2)})
        Assert.Equal("Group", symbols(1).Kind)
        ' The right symbol is a group. It spans 469.6 to 484.4, which takes in J's right edge at
        ' 10 × 48 = 480.
        Assert.Equal({469.6, 174.1, 14.8}, {Math.Round(symbols(1).Left, 2), Math.Round(symbols(1).Top, 2), Math.Round(symbols(1).Width, 2)})
        Assert.Equal(4, symbols(1).GroupItems(1).Line.EndArrowheadStyle)
    End Sub

    <Theory>
    <InlineData(WpDrawType.WpNetworkRightTopSolid, 384.0F, 163.5F, 384.0F, 163.5F)>
    <InlineData(WpDrawType.WpNetworkLeftTopDot, 240.0F, 163.5F, 240.0F, 163.5F)>
    <InlineData(WpDrawType.WpNetworkRightBottomSolid, 384.0F, 178.5F, 384.0F, 148.5F)>
    <InlineData(WpDrawType.WpNetworkLeftBottomDot, 240.0F, 178.5F, 240.0F, 148.5F)>
    Public Sub NetworkCornerTurnsToTheNextRowAndVerticalsFillTheRest(ByVal drawType As WpDrawType, ByVal endX As Single, ByVal endY As Single,
                                                                   ByVal verticalX As Single, ByVal firstVerticalTop As Single)
        Dim pablic As New WpPablic()
        ' Types whose names end in "Dot" draw DashStyle 11, and the others draw 1. For example,
        ' WpNetworkLeftTopDot gives 11.
        Dim dash As Integer = If(drawType.ToString().EndsWith("Dot"), 11, 1)
        Assert.False(pablic.WpDraw(drawType, _sheet.Range("F10:H13")).IsError)

        Dim corner As Object = Tagged("Netwrk_").Single()
        ' Right corners end at H's right edge, 384, and left corners at F's left edge, 240. Top
        ' types end on row 11's line, 163.5, and bottom types on row 12's line, 178.5.
        Assert.Equal({endX, endY}, LastVertex(corner))
        Assert.Equal(dash, CInt(corner.Line.DashStyle))
        Assert.Equal(2, Tagged("Koutei_").Length)
        Dim verticals As Object() = Tagged("NtwkVr_")
        Assert.Equal({verticalX, verticalX}, verticals.Select(Function(v) CSng(v.Left)))
        ' The two vertical segments are 15 apart, one row each.
        Assert.Equal({firstVerticalTop, firstVerticalTop + 15}, verticals.Select(Function(v) CSng(v.Top)))
        Assert.All(verticals, Sub(v) Assert.Equal(dash, CInt(v.Line.DashStyle)))
    End Sub

    <Fact>
    Public Sub VerticalNetworkLineAndArrowsStayInTheFirstColumn()
        _draw.DrawRangeNetworkVerticalSolid(_sheet.Range("F10:G13"))
        ' A vertical over rows 10 to 13 gives three segments, one per gap between adjacent row
        ' lines. Column G is ignored.
        Assert.Equal({148.5F, 163.5F, 178.5F}, Tagged("NtwkVr_").Select(Function(v) CSng(v.Top)))
        ' A single row leaves no gap to fill, so Nothing is returned.
        Assert.Null(_draw.DrawRangeNetworkVerticalDot(_sheet.Range("K10:K10")))

        _draw.DrawRangeNetworkUpArrow(_sheet.Range("F10:G13"))
        _draw.DrawRangeNetworkDownArrow(_sheet.Range("F10:G13"))
        Dim arrows As Object() = Tagged("NtwkAr_")
        ' The up arrow runs on F's left edge from 133.5 to 143.5, above row 10's line at 148.5.
        Assert.Equal(New Single(,) {{240, 133.5F}, {240, 143.5F}}, arrows(0).Vertices)
        ' The down arrow starts on row 13's line at 13 × 15 − 1.5 = 193.5 and runs 10 points up.
        Assert.Equal(New Single(,) {{240, 193.5F}, {240, 183.5F}}, arrows(1).Vertices)
        Assert.Equal(4, arrows(0).Line.BeginArrowheadStyle)
    End Sub

    <Fact>
    Public Sub ShareOfAShapeInsideARange()
        Dim com As New WpCommon()
        Dim a1a2 As Object = _sheet.Range("A1:A2")
        Dim half As Object = _sheet.Shapes.AddShape(1, 24, 5, 48, 10)
        ' A1:A2 spans x 0 to 48 and y 0 to 30. The shape spans x 24 to 72, so half of it lies
        ' inside.
        Assert.Equal(0.5, com.GetObjectIncRatio(a1a2, half))
        ' The threshold is inclusive: a ratio of 0.5 passes at 0.5 and fails at 0.51.
        Assert.True(com.IsObjectIncRatio(a1a2, half, 0.5))
        Assert.False(com.IsObjectIncRatio(a1a2, half, 0.51))

        Dim line As Object = _sheet.Shapes.AddConnector(1, 0, 10, 96, 10)
        line.AlternativeText = "Koutei_"
        line.Line.Weight = 1.5
        ' A weighted Koutei_ line is measured along its length: 48 of its 96 points lie inside.
        Assert.Equal(0.5, com.GetObjectIncRatio(a1a2, line))
        Dim vertical As Object = _sheet.Shapes.AddConnector(1, 24, 0, 24, 60)
        vertical.AlternativeText = "NtwkVr_"
        vertical.Line.Weight = 1.5
        ' The vertical NtwkVr_ line from y 0 to 60 has 30 points inside the range's 30-point
        ' height, so 0.5.
        Assert.Equal(0.5, com.GetObjectIncRatio(a1a2, vertical))

        Assert.Equal(0.0, com.GetObjectIncRatio(a1a2, _sheet.Shapes.AddShape(1, 200, 0, 10, 10)))
        ' The ratio is the shape's share inside the range. B2's 48 × 15 area within a 200 × 100
        ' shape gives 720 / 20000 = 0.036.
        Assert.Equal(48.0 * 15 / (200 * 100), com.GetObjectIncRatio(_sheet.Range("B2"), _sheet.Shapes.AddShape(1, 0, 0, 200, 100)), 6)
    End Sub

    <Fact>
    Public Sub DeletionTakesOnlyTheShapesMostlyInsideTheRange()
        Dim rng As Object = _sheet.Range("F10:J10")
        ' F10:J10 spans x 240 to 480. This line from 192 to 288 is half inside, which is not
        ' enough to delete it, while the 240-to-288 line is wholly inside and goes.
        Dim partly As Object = _sheet.Shapes.AddConnector(1, 192, 148.5F, 288, 148.5F)
        Dim inside As Object = _sheet.Shapes.AddConnector(1, 240, 148.5F, 288, 148.5F)
        For Each s As Object In {partly, inside}
            s.AlternativeText = "Koutei_"
        Next
        _draw.DeleteRangeKouteiLine(rng, New Collection From {partly, inside})
        Assert.Equal({partly}, Shapes())

        _draw.DrawRangeLeftSymbol(_sheet.Range("L10"))
        _draw.DrawRangeLeftSymbol(_sheet.Range("F10"))
        Dim outsideSymbol As Object = Tagged("Symbol_")(1)
        ' Both symbols are handed to the delete, but the one in L10 lies outside the range and
        ' stays.
        _draw.DeleteRangeSymbol(rng, New Collection From {outsideSymbol, Tagged("Symbol_")(0)})
        Assert.Equal({partly, outsideSymbol}, Shapes())
    End Sub

    <Fact>
    Public Sub RowsPushedOutOfTheFrameAreDroppedAndWhatLiesBelowItStays()
        _sheet.Range("B38").Value = "最終行"
        _sheet.Range("B40").Value = "欄外"
        _draw.DrawRangeKouteiLineSolid(_sheet.Range("F38:G38"))
        ' Inserting a row at row 10 pushes row 38 past the frame's end. Its text and the line on
        ' it are dropped, not moved to row 39.
        _func.RowInsert(_sheet.Range("F10"))
        ' B40 lies below the frame, so the insert leaves it where it was.
        Assert.Equal(New Object() {Nothing, "欄外"}, {_sheet.Range("B39").Value, _sheet.Range("B40").Value})
        Assert.Empty(Shapes())

        _func.RowDelete(_sheet.Range("F10"))
        ' Deleting row 10 brings the items back up and leaves the frame's last row, 38, empty.
        Assert.Equal(New Object() {"仮設工事", Nothing, "欄外"}, {_sheet.Range("B10").Value, _sheet.Range("B38").Value, _sheet.Range("B40").Value})
    End Sub

    <Fact>
    Public Sub RowSeparatorsFollowTheirInterval()
        _func.RowDivide(_sheet, WpRowDivideType.WpRowDivide2Line)
        ' A row counts as lined only when both column B and column AI (35) carry a continuous
        ' bottom border, which checks that separators span the table.
        Dim lined = Function() Enumerable.Range(9, 30).Where(Function(r) _sheet.Cells(r, 2).Borders(9).LineStyle = 1 AndAlso _sheet.Cells(r, 35).Borders(9).LineStyle = 1).ToArray()
        ' With an interval of 2, lines fall on the even rows from 10 to 36, that is 5 × 2 up to 18
        ' × 2.
        Assert.Equal(Enumerable.Range(5, 14).Select(Function(i) i * 2), lined())

        _func.RowDivide(_sheet, WpRowDivideType.WpRowDivideDeleteAllLine)
        Assert.Empty(lined())
        _sheet.Range("B21").Borders(9).LineStyle = 1
        _sheet.Range("B21").Borders(9).Weight = 2
        _func.RowDivide(_sheet, WpRowDivideType.WpRowDivide6Line)
        ' The 6-row interval counts from row 8: 14, 20, 26 and 32. B21's manual line is not
        ' counted, because AI21 has no line.
        Assert.Equal({14, 20, 26, 32}, lined())

        _sheet.Range("G17").Select()
        ' The underline goes under the selected cell's row, 17, and adds to the existing
        ' separators.
        _func.RowDivide(_sheet, WpRowDivideType.WpRowDivideUnderLine)
        Assert.Equal({14, 17, 20, 26, 32}, lined())
        _func.RowDivide(_sheet, WpRowDivideType.WpRowDivideDeleteUnderLine)
        _func.RowDivide(_sheet, WpRowDivideType.WpRowDivideDeleteAllLine)
        ' Only thin continuous lines go: B21's thicker line stays.
        Assert.Equal(2, CInt(_sheet.Range("B21").Borders(9).Weight))
        Assert.Equal(-4142, CInt(_sheet.Range("B20").Borders(9).LineStyle))
    End Sub

    <Fact>
    Public Sub HolidayShadingCoversTheColumnsOfTheDrawingArea()
        _func.AmikakeHoliday(_sheet.Range("H12:I13"), False)
        ' B12 lies left of the drawing columns and K40 lies below the drawing rows, so neither
        ' call shades anything.
        _func.AmikakeHoliday(_sheet.Range("B12"), False)
        _func.AmikakeHoliday(_sheet.Range("K40"), False)
        Dim shaded = Enumerable.Range(1, 40).Where(Function(c) _sheet.Cells(9, c).Interior.Pattern = -4162 AndAlso _sheet.Cells(38, c).Interior.Pattern = -4162)
        Assert.Equal({8, 9}, shaded)
        ' Shading stops at the drawing area's first row, so H8 above it is untouched.
        Assert.Equal(-4142, CInt(_sheet.Range("H8").Interior.Pattern))
        ' Removing at I20 clears the whole of column I, not only that cell.
        _func.AmikakeHoliday(_sheet.Range("I20"), True)
        Assert.Equal(0, CInt(_sheet.Range("I9").Interior.Pattern))
    End Sub

    ''' <summary>Sets the start date in the dates dialog and reads the three header rows.</summary>
    Private Function Calendar(ByVal start As Date, ByVal columns As String) As String()
        ' The dialog must be answered before InputAndSetDates opens it modally.
        Answer(Of FrmDates)(Sub(f)
                                f.DateTimePicker2.Value = start
                                f.BtnOk.PerformClick()
                            End Sub)
        _func.InputAndSetDates(_sheet)
        ' "#" in the columns pattern is replaced by each of rows 6, 7 and 8. The cell values are
        ' joined with commas, so an empty cell shows as an empty field.
        Return Enumerable.Range(6, 3).Select(Function(r) String.Join(",", CType(_sheet.Range(columns.Replace("#", CStr(r))), IEnumerable).Cast(Of Object)().Select(Function(c) c.Value))).ToArray()
    End Function

    <Fact>
    Public Sub CalendarHeaderFollowsTheStartDate()
        ' The month name appears only where a month begins: F for December and J for 1 January.
        Assert.Equal({"12月,,,,1月,,,", "28,29,30,31,1,2,3,4", "月,火,水,木,金,土,日,月"}, Calendar(New Date(2026, 12, 28), "F#:M#"))
        Assert.Equal("着工日 2026.12.28", _sheet.Range("B3").Value)
        ' Sunday (column L) is red and shaded; the other days are not.
        Assert.Equal({255, 0}, {CInt(_sheet.Range("L8").Font.Color), CInt(_sheet.Range("K8").Font.Color)})
        Assert.Equal({-4162, 0}, {CInt(_sheet.Range("L20").Interior.Pattern), CInt(_sheet.Range("K20").Interior.Pattern)})

        ' Two cells a day: the date and weekday stand in the first of them, and both are shaded on Sunday.
        _sheet.Names("InboxforDay1").Delete()
        ' The days-per-cell value is carried in the name itself, here InboxforDay0.5. The earlier
        ' name is deleted first, so the sheet holds only one.
        _sheet.Names.Add("InboxforDay0.5", _sheet.Range("C65000"))
        ' With two cells per day, 2, 3 and 4 January fall in F, H and J, each followed by an empty
        ' cell.
        Assert.Equal({"1月,,,,,", "2,,3,,4,", "土,,日,,月,"}, Calendar(New Date(2027, 1, 2), "F#:K#"))
        ' Sunday, 3 January, fills H and I, and both are shaded. J, Monday, is not.
        Assert.Equal({-4162, -4162, 0}, {CInt(_sheet.Range("H20").Interior.Pattern), CInt(_sheet.Range("I20").Interior.Pattern), CInt(_sheet.Range("J20").Interior.Pattern)})

        ' Two days a cell: no shading.
        _sheet.Names("InboxforDay0.5").Delete()
        _sheet.Names.Add("InboxforDay2", _sheet.Range("C65000"))
        ' With two days per cell, each cell shows the first of its pair: 7, 9 and 11. No column is
        ' shaded, although the 7th is a Sunday.
        Assert.Equal({"2月,,", "7,9,11", "日,火,木"}, Calendar(New Date(2027, 2, 7), "F#:H#"))
        Assert.Equal(0, CInt(_sheet.Range("F20").Interior.Pattern))
    End Sub

    <Fact>
    Public Sub UndoSwapsTheSheetWithItsCopyBothWays()
        Dim undo As New WpUndo()
        ' The copy is saved before the draw, so Undo can bring back the sheet without the line.
        undo.UndoSave(_sheet)
        _draw.DrawRangeKouteiLineSolid(_sheet.Range("F10:G10"))
        undo.Undo(_sheet)
        Dim current As Object = _book.Sheets("工程表")
        Assert.Equal(0, CInt(current.Shapes.Count))
        ' Undo swaps sheet objects: the drawn sheet becomes the hidden undosht, and the saved copy
        ' becomes 工程表.
        Assert.Same(_sheet, _book.Sheets("undosht"))
        Assert.False(_sheet.Visible)

        ' A second Undo swaps them back, so the original object returns with its two segments.
        undo.Undo(current)
        Assert.Same(_sheet, _book.Sheets("工程表"))
        Assert.Equal(2, CInt(_sheet.Shapes.Count))
    End Sub

    <Fact>
    Public Sub CopyIsRefusedOutsideTheDetailArea()
        Dim copy As New WpItemCopy()
        ' F10 lies in the drawing columns, B5:C9 above the detail rows, and B37:B39 runs past
        ' their end. Each is refused with INVALIDRANGE.
        For Each address As String In {"F10", "B5:C9", "B37:B39"}
            Assert.Equal(Resources.Messages.INVALIDRANGE, Assert.ThrowsAny(Of Exception)(Sub() copy.ItemCopy(_sheet.Range(address))).Message)
        Next
        ' A refused copy adds no temporary sheet.
        Assert.Equal(1, CType(_book.Sheets, Object()).Length)
    End Sub

    <Fact>
    Public Sub WrongArgumentsAndSheetsAreRefused()
        Dim pablic As New WpPablic()
        ' Each job checks the kind of object it is given and returns an error result rather than
        ' throwing.
        Assert.Equal(New Object() {True, Resources.Messages.NoRange}, ResultOf(pablic.WpDraw(WpDrawType.WpKouteiLineSolid, _sheet)))
        Assert.Equal(New Object() {True, Resources.Messages.NoSheet}, ResultOf(pablic.WpUndo(_sheet.Range("F10"))))
        Assert.Equal(New Object() {True, Resources.Messages.NoBook}, ResultOf(pablic.WpBookSaveClose(_sheet)))
        Assert.Equal(New Object() {True, Resources.Messages.NoBook}, ResultOf(pablic.WpIsTemplateBookCheck(_sheet)))

        Dim bare As Object = _book.Application.Workbooks.Add()
        ' The check on a bare book shows a message, which must be answered so the check can return
        ' False.
        Answer(Of Form)(Sub(f) Click(f, "OK"))
        Assert.Equal(False, pablic.WpIsTemplateBookCheck(bare))
        bare.Sheets(1).Name = "工程表"
        ' The template's name alone is not enough: WpSheetProperties refuses the renamed sheet
        ' with INVALIDSHEET.
        Assert.Equal(Resources.Messages.INVALIDSHEET, Assert.ThrowsAny(Of Exception)(Function() New WpSheetProperties(bare.Sheets(1), False)).Message)
        Answer(Of Form)(Sub(f) Click(f, "OK"))
        Assert.Equal(False, pablic.WpIsTemplateBookCheck(bare))
    End Sub

    Private Function ResultOf(ByVal result As WpResultMessage) As Object()
        ' The flag and message are packed together, so one Equal compares both and a failure shows
        ' both.
        Return {result.IsError, result.Message}
    End Function

End Class
