' The host's part: what the schedule workbook and Excel do with pelderio, done on the Excel
' stand-in. It builds a book with a 工程表 sheet laid out like a template, creates
' CreateObject("pelderio.WpPablic") and a WpUIControler, runs InitializeUI, then runs one macro on
' a range, or several in order on the same book, the way the workbook's macros call pelderio, and
' prints what the book holds after the last one.
'
' Run: mono ExcelHost.exe <macro> [range, A1 address] [argument] [+ <macro> [range] [argument] ...]
'   " + " separates the calls, for example: WriteKouteiLineSolid F10:J10 + DeleteKouteiLine F10:H10
'   macro: a name that WpUIControler registers with OnAction or OnKey (WriteKouteiLineSolid,
'   AmikakeHoliday, WriteRowSepLine3, ItemCopy …), or, for the calls the workbook's ribbon makes,
'   the WpPablic method's own name (WpSetDates, WpHyoudaiKotei, WpDraw …).
'   argument: what the method takes besides the book, sheet or range (a WpDrawType name for WpDraw,
'   True or False for WpWriteWord and WpHyoudaiKotei), or the file picked for WpInsertImage.
Imports System.Reflection

Module Program

    ''' <summary>The workbook's macros: macro name → the WpPablic method it calls and its argument.</summary>
    Private ReadOnly Macros As New Dictionary(Of String, String()) From {
        {"ChoiseKouteiItem", {"WpChoiseAndDrawKouteiItem", "0"}}, {"ChoiseKouteiItem_RightClick", {"WpChoiseAndDrawKouteiItem", "1"}},
        {"ChoiseNetworkItem", {"WpChoiseAndDrawNetworkItem", "0"}}, {"ChoiseNetworkItem_RightClick", {"WpChoiseAndDrawNetworkItem", "1"}},
        {"WriteKouteiLineSolidDot", {"WpDraw", "WpKouteiLineSolidAndDot"}}, {"WriteKouteiLineSolid", {"WpDraw", "WpKouteiLineSolid"}},
        {"WriteKouteiLineDot", {"WpDraw", "WpKouteiLineDot"}}, {"WriteSymbolLeft", {"WpDraw", "WpLeftSymbol"}},
        {"WriteSymbolRight", {"WpDraw", "WpRightSymbol"}}, {"DeleteKouteiLine", {"WpDraw", "WpDeleteKouteiLine"}},
        {"DeleteNetworkLine", {"WpDraw", "WpDeleteNetworkLine"}}, {"DeleteSymbol", {"WpDraw", "WpDeleteSymbol"}},
        {"DeleteKouteiObjectAll", {"WpDraw", "WpDeleteAll"}}, {"RowInsert", {"WpRowInsert"}}, {"RowDelete", {"WpRowDelete"}},
        {"ItemCopy", {"WpItemCopy"}}, {"ItemPaste", {"WpItemPaste"}}, {"ObjectUndo", {"WpUndo"}},
        {"AmikakeHoliday", {"WpAmikakeHoliday", "False"}}, {"AmikakeHolidayDelete", {"WpAmikakeHoliday", "True"}},
        {"WriteRowSepLine2", {"WpRowDivide", "WpRowDivide2Line"}}, {"WriteRowSepLine3", {"WpRowDivide", "WpRowDivide3Line"}},
        {"WriteRowSepLine4", {"WpRowDivide", "WpRowDivide4Line"}}, {"WriteRowSepLine6", {"WpRowDivide", "WpRowDivide6Line"}},
        {"DeleteRowSepAll", {"WpRowDivide", "WpRowDivideDeleteAllLine"}}, {"WriteRowSepSelection", {"WpRowDivide", "WpRowDivideUnderLine"}},
        {"DeleteRowSepSelection", {"WpRowDivide", "WpRowDivideDeleteUnderLine"}},
        {"BookSaveClose", {"WpBookSaveClose"}}, {"BookUnSaveClose", {"WpBookUnSaveClose"}}}

    Function Main(ByVal args As String()) As Integer
        Dim calls As New List(Of List(Of String)) From {New List(Of String)}
        For Each arg As String In args
            If arg = "+" Then calls.Add(New List(Of String)) Else calls.Last().Add(arg)
        Next
        If calls.Any(Function(c) c.Count = 0) Then
            Console.WriteLine("usage: ExcelHost.exe <macro> [range] [argument] [+ <macro> [range] [argument] ...]")
            Return 2
        End If
        ' The add-in is made for Japanese Excel: dates as yyyy/MM/dd, Japanese weekday names. The
        ' output stays UTF-8 whatever the culture's code page.
        Console.OutputEncoding = New Text.UTF8Encoding(False)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        Dim app As Object = CreateObject("Excel.Application")
        Dim book As Object = TemplateBook.Create(app)
        Dim pablic As Object = CreateObject("pelderio.WpPablic")
        Dim ui As New pelderio.WpUIControler()
        ui.InitializeUI(app)

        Dim before As Dictionary(Of Long, String) = CellStates(book.Sheets("工程表"))
        For Each macroCall As List(Of String) In calls
            If Not RunMacro(macroCall.ToArray(), app, book, pablic) Then Return 2
        Next
        ' An undo swaps the sheet for its copy, so the 工程表 sheet is looked up again.
        PrintBook(app, book, book.Sheets("工程表"), before)
        Return 0
    End Function

    ''' <summary>Runs one macro call (its name, range and argument) on the book and prints it and its result.</summary>
    Private Function RunMacro(ByVal args As String(), ByVal app As Object, ByVal book As Object, ByVal pablic As Object) As Boolean
        Dim sheet As Object = book.Sheets("工程表")
        Dim macro As String = args(0)
        Dim target As String() = If(Macros.ContainsKey(macro), Macros(macro), {macro})
        Dim method As MethodInfo = GetType(pelderio.WpPablic).GetMethod(target(0))
        If method Is Nothing Then
            Console.WriteLine("unknown macro: {0}", macro)
            Return False
        End If
        Dim registered As Boolean = app.KeyMacros.ContainsValue(macro) OrElse MenuActions(app.CommandBars("Cell").Controls).Contains(macro)
        Dim extra As String = If(target.Length > 1, target(1), If(args.Length > 2, args(2), Nothing))
        If target(0) = "WpInsertImage" AndAlso extra IsNot Nothing Then app.FileDialogAnswer = extra

        Dim rng As Object = sheet.Range(If(args.Length > 1, args(1), "F10"))
        rng.Select()
        Dim values As Object() = method.GetParameters().Select(Function(p) Argument(p, app, book, sheet, rng, extra)).ToArray()
        Console.WriteLine("{0} -> WpPablic.{1}({2}){3}", macro, method.Name, String.Join(", ", values.Select(AddressOf Describe)),
                          If(registered, "  [registered by WpUIControler]", ""))
        Try
            Dim result As Object = method.Invoke(pablic, values)
            If TypeOf result Is pelderio.WpResultMessage Then
                Console.WriteLine("result: IsError={0} Message=""{1}""", result.IsError, result.Message)
            Else
                Console.WriteLine("result: {0}", result)
            End If
        Catch ex As TargetInvocationException
            Console.WriteLine("exception: {0}: {1}", ex.InnerException.GetType().Name, ex.InnerException.Message)
        End Try
        Return True
    End Function

    ''' <summary>What the macro passes for each parameter of the method.</summary>
    Private Function Argument(ByVal p As ParameterInfo, ByVal app As Object, ByVal book As Object, ByVal sheet As Object, ByVal rng As Object, ByVal extra As String) As Object
        Select Case p.Name
            Case "book"
                Return book
            Case "sheet"
                Return sheet
            Case "rngSelection"
                Return rng
            Case "shapeSheet"
                ' The ribbon's ready shapes sit on a sheet of their own, each named by its ribbon control ID.
                Dim shapeSheet As Object = app.Workbooks.Add().Sheets(1)
                shapeSheet.Shapes.AddShape(5, 0, 0, 60, 30).Name = "ShapeRoundedRectangle"
                Return shapeSheet
            Case "ribbonControlId"
                Return If(extra, "ShapeRoundedRectangle")
        End Select
        If extra Is Nothing Then Return p.DefaultValue
        If p.ParameterType.IsEnum Then Return [Enum].Parse(p.ParameterType, extra)
        Return Convert.ChangeType(extra, p.ParameterType)
    End Function

    Private Function Describe(ByVal value As Object) As String
        Select Case TypeName(value)
            Case "Range"
                Return "Range " & value.Address(False, False)
            Case "Worksheet", "Workbook"
                Return TypeName(value) & " " & value.Name
        End Select
        Return Convert.ToString(value)
    End Function

    Private Function MenuActions(ByVal controls As Object) As List(Of String)
        Dim actions As New List(Of String)
        For Each ctl As Object In controls
            actions.Add(ctl.OnAction)
            actions.AddRange(MenuActions(ctl.Controls))
        Next
        Return actions
    End Function

    ''' <summary>
    ''' Each used cell's value and formats that differ from an empty cell's, keyed by row and
    ''' column (row * 100000 + column).
    ''' </summary>
    Private Function CellStates(ByVal sheet As Object) As Dictionary(Of Long, String)
        Dim states As New Dictionary(Of Long, String)
        For Each cell As Object In sheet.UsedRange
            Dim state As New List(Of String)
            If cell.Value IsNot Nothing Then state.Add(String.Format("""{0}""", cell.Value))
            If cell.Interior.Pattern <> -4142 Then state.Add(String.Format("pattern={0} patternColor={1}", cell.Interior.Pattern, cell.Interior.PatternColor))
            If cell.Font.Color <> 0 Then state.Add(String.Format("fontColor={0}", cell.Font.Color))
            If cell.Borders(9).LineStyle <> -4142 Then state.Add(String.Format("bottomBorder={0}/{1}", cell.Borders(9).LineStyle, cell.Borders(9).Weight))
            If state.Count > 0 Then states(cell.Row * 100000L + cell.Column) = String.Join(" ", state)
        Next
        Return states
    End Function

    ''' <summary>
    ''' Prints the cells whose state changed, neighbours of one state joined into blocks: first along
    ''' the row, then blocks of the same columns on the rows below.
    ''' </summary>
    Private Sub PrintChangedCells(ByVal sheet As Object, ByVal before As Dictionary(Of Long, String), ByVal after As Dictionary(Of Long, String))
        Dim stateOf = Function(states As Dictionary(Of Long, String), key As Long) If(states.ContainsKey(key), states(key), "(empty)")
        Dim blocks As New List(Of Integer())   ' row1, col1, row2, col2
        Dim blockState As New List(Of String)
        For Each key As Long In before.Keys.Union(after.Keys).Where(Function(k) stateOf(before, k) <> stateOf(after, k)).OrderBy(Function(k) k)
            Dim r As Integer = CInt(key \ 100000), c As Integer = CInt(key Mod 100000), state As String = stateOf(after, key)
            Dim last As Integer = blocks.Count - 1
            If last >= 0 AndAlso blocks(last)(0) = r AndAlso blocks(last)(3) = c - 1 AndAlso blockState(last) = state Then
                blocks(last)(3) = c
            Else
                blocks.Add({r, c, r, c})
                blockState.Add(state)
            End If
        Next
        For i As Integer = blocks.Count - 1 To 1 Step -1
            Dim b As Integer() = blocks(i)
            Dim above As Integer = blocks.FindLastIndex(i - 1, Function(a) a(2) = b(0) - 1 AndAlso a(1) = b(1) AndAlso a(3) = b(3))
            If above >= 0 AndAlso blockState(above) = blockState(i) Then
                blocks(above)(2) = b(2)
                blocks.RemoveAt(i)
                blockState.RemoveAt(i)
            End If
        Next
        For i As Integer = 0 To blocks.Count - 1
            Console.WriteLine("cells {0}: {1}", sheet.Range(sheet.Cells(blocks(i)(0), blocks(i)(1)), sheet.Cells(blocks(i)(2), blocks(i)(3))).Address(False, False), blockState(i))
        Next
    End Sub

    Private Sub PrintBook(ByVal app As Object, ByVal book As Object, ByVal sheet As Object, ByVal before As Dictionary(Of Long, String))
        Console.WriteLine("workbooks open: {0}{1}; book saved: {2}", app.Workbooks.Count, If(app.HasQuit, " (Excel quit)", ""), book.Saved)
        For Each sh As Object In book.Sheets
            Console.WriteLine("sheet {0}{1}: font {2}, {3} shapes", sh.Name, If(sh.Visible, "", " (hidden)"), sh.Cells.Font.Name, sh.Shapes.Count)
            For Each shp As Object In sh.Shapes
                Console.WriteLine("  {0} [{1}] ""{2}"" left={3:0.##} top={4:0.##} width={5:0.##} height={6:0.##} dash={7} weight={8}",
                                  shp.Name, shp.Kind, shp.AlternativeText, shp.Left, shp.Top, shp.Width, shp.Height, shp.Line.DashStyle, shp.Line.Weight)
            Next
        Next
        PrintChangedCells(sheet, before, CellStates(sheet))
        For Each nm As Object In book.Names
            Console.WriteLine("name {0} {1}", nm.Name, nm.RefersTo)
        Next
        Dim wnd As Object = app.ActiveWindow
        Console.WriteLine("window: zoom {0}, scroll row {1}, frozen rows {2} columns {3}; selection {4}", wnd.Zoom, wnd.ScrollRow, wnd.SplitRow, wnd.SplitColumn, Describe(app.Selection))
        For Each line As String In app.Printed
            Console.WriteLine("printed: {0}", line)
        Next
    End Sub

End Module
