Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices

''' <summary>
''' Holds no state besides the WpCommon helper. Every shape is added to the Shapes collection of the
''' worksheet that owns the cell passed in (cell.Parent), so the target sheet is whatever sheet the
''' caller's range belongs to.
''' </summary>
Friend Class WpDraw

#Region "定数"
    ''' <summary>工程線の太さ</summary>
    ''' <remarks></remarks>
    Private Const KouteiLineWeight As Double = 1.5

    ''' <summary>工程線の下の余裕</summary>
    ''' <remarks></remarks>
    Private Const KouteiLineBottomInterval As Double = 1.5

    ''' <summary>ネットワーク線の右の余裕</summary>
    ''' <remarks></remarks>
    Private Const NetworkLineRightOver As Double = 0

#End Region

    ''' <summary>
    ''' Supplies holiday detection for the mixed line type and, for deletion, the list of shapes
    ''' over a range, their type and the inclusion test; it is created with the instance and never
    ''' replaced.
    ''' </summary>
    Private _wpCom As New WpCommon()

    '工程線種別列挙体
    Private Enum KouteiLineType
        ''' <summary>
        ''' The dash is chosen per cell: a cell that WpCommon.IsHolidayCell reports as a holiday
        ''' gets a dotted segment and any other cell a solid one.
        ''' </summary>
        SolidDotto
        ''' <summary>
        ''' Every cell in the row gets a solid segment.
        ''' </summary>
        Solid
        ''' <summary>
        ''' Every cell in the row gets a dotted segment.
        ''' </summary>
        Dotto
    End Enum

#Region "領域処理"

    ''' <summary>領域の工程線を描画します(実線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>工程線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeKouteiLineSolid(ByVal rngSelection) As Object

        ' The three process-line entry points differ only in the KouteiLineType they pass to the
        ' shared routine.
        Return DrawRangeKouteiLineProc(rngSelection, KouteiLineType.Solid)

    End Function

    ''' <summary>領域の工程線を描画します(破線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>工程線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeKouteiLineDot(ByVal rngSelection) As Object

        Return DrawRangeKouteiLineProc(rngSelection, KouteiLineType.Dotto)

    End Function

    ''' <summary>領域の工程線を描画します(土曜、日曜、祭日以外は実線、それ以外は破線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>工程線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeKouteiLineSolidAndDot(ByVal rngSelection) As Object

        ' With SolidDotto the dash is decided cell by cell, so one call can return a mix of solid
        ' and dotted segments along the same row.
        Return DrawRangeKouteiLineProc(rngSelection, KouteiLineType.SolidDotto)

    End Function

    ''' <summary>領域の工程線を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="linetype">線種別</param>
    ''' <returns>工程線</returns>
    ''' <remarks></remarks>
    Private Function DrawRangeKouteiLineProc(ByVal rngSelection As Object, ByVal linetype As KouteiLineType) As Object
        Dim cell
        Dim lines() As Object
        Dim i As Integer
        Dim upperBoundRow As Integer

        Try
            ' Only the bottom row of the selection is drawn, one segment per column, all at the
            ' same height. Example: a 3-row by 4-column selection gives four segments across row 3
            ' and an array of four shapes.
            upperBoundRow = rngSelection.Rows.Count

            i = 0
            ' Each item of the last row's Columns collection is a one-cell range, so the builder's
            ' Top, Left, Width and Height refer to that single cell.
            For Each cell In rngSelection.Rows(upperBoundRow).Columns
                ' The array grows by one slot per cell, so its length equals the number of
                ' columns; a range always has at least one column, so the result has at least one
                ' element.
                ReDim Preserve lines(i)
                Select Case linetype
                    Case KouteiLineType.SolidDotto
                        ' With a run crossing holiday cells, the dash changes at each such cell
                        ' and changes back on the next ordinary cell.
                        If _wpCom.IsHolidayCell(cell) Then
                            lines(i) = DrawCellKouteiLine(cell, WpStyles.WpLineStyle.wpDotto)
                        Else
                            lines(i) = DrawCellKouteiLine(cell, WpStyles.WpLineStyle.wpSolid)
                        End If
                    Case KouteiLineType.Solid
                        lines(i) = DrawCellKouteiLine(cell, WpStyles.WpLineStyle.wpSolid)
                    Case KouteiLineType.Dotto
                        lines(i) = DrawCellKouteiLine(cell, WpStyles.WpLineStyle.wpDotto)
                End Select

                i = i + 1
            Next

            ' Assigning to the function name hands the array to the caller; clearing the local in
            ' Finally afterwards does not clear the returned reference.
            DrawRangeKouteiLineProc = lines

        Finally
            ' Drops the late-bound references on every exit path, including when a COM call inside
            ' the loop throws, in which case the exception still reaches the caller.
            cell = Nothing
            lines = Nothing
        End Try

    End Function

    ''' <summary>領域の左記号を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>記号</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeLeftSymbol(ByVal rngSelection) As Object
        Dim symbols(0) As Object

        Try
            ' The left symbol sits on the bottom-left cell, centred on that cell's left edge at
            ' the process-line height, so it caps the start of the line drawn along the same row.
            ' The result is a one-element array to match the other Range routines.
            symbols(0) = DrawCellLeftSymbol(rngSelection(rngSelection.Rows.Count, 1))
            DrawRangeLeftSymbol = symbols
        Finally
            symbols = Nothing
        End Try

    End Function

    ''' <summary>領域の右記号を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>記号</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeRightSymbol(ByVal rngSelection) As Object
        Dim symbols(0) As Object

        Try
            ' The right symbol uses the bottom-right cell and is centred on that cell's right
            ' edge, capping the end of the process line on the last row.
            symbols(0) = DrawCellRightSymbol(rngSelection(rngSelection.Rows.Count, rngSelection.Columns.Count))
            DrawRangeRightSymbol = symbols
        Finally
            symbols = Nothing
        End Try

    End Function

    ''' <summary>領域のネットワーク線(右上)を描画します(実線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkRightTopSolid(ByVal rngSelection) As Object

        ' Both styles draw the same outline; only the dash of the straight pieces and verticals
        ' changes, and the corner gets a system dot only when wpDotto is passed.
        Return DrawRangeNetworkRightTopProc(rngSelection, WpStyles.WpLineStyle.wpSolid)

    End Function

    ''' <summary>領域のネットワーク線(右上)を描画します(破線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkRightTopDot(ByVal rngSelection) As Object

        Return DrawRangeNetworkRightTopProc(rngSelection, WpStyles.WpLineStyle.wpDotto)

    End Function

    ''' <summary>領域のネットワーク線(右上)を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="linetype">線の種類</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Private Function DrawRangeNetworkRightTopProc(ByVal rngSelection As Object, ByVal linetype As WpStyles.WpLineStyle) As Object
        Dim cell
        Dim lines() As Object
        Dim upperBoundCol As Integer
        Dim upperBoundRow As Integer
        Dim i As Integer
        Dim j As Long

        Try
            ' The line follows the top row to the right and then turns down along the selection's
            ' right edge. Example: 4 rows by 3 columns gives two straight segments, a corner in
            ' column 3, and verticals for rows 3 and 4, five shapes in all.
            upperBoundCol = rngSelection.Columns.Count
            upperBoundRow = rngSelection.Rows.Count

            i = 0
            For j = 1 To upperBoundCol
                ReDim Preserve lines(i)
                cell = rngSelection(1, j)
                ' The last column gets the corner instead of a straight segment; the corner itself
                ' draws the horizontal run across that cell before bending down.
                If j = upperBoundCol Then
                    lines(i) = DrawCellNetworkCorner(cell, WpStyles.WpNetworkLineCornerStyle.wpNetworkLineCornerRightTop, linetype)
                Else
                    lines(i) = DrawCellKouteiLine(cell, linetype)
                End If
                i = i + 1
            Next

            ' Starting at 2 and skipping j = 2 means verticals only for rows 3 onward: the
            ' corner's final node already reaches the baseline of row 2, so a vertical there would
            ' lie on top of it.
            For j = 2 To upperBoundRow
                If j > 2 Then
                    ReDim Preserve lines(i)
                    cell = rngSelection(j, upperBoundCol)
                    ' The cell one column to the right of the selection is used because verticals
                    ' are drawn on a cell's left edge, and that edge is the selection's right
                    ' edge, where the corner ends. Example: for a selection in columns C to E, the
                    ' cells come from column F.
                    lines(i) = DrawCellNetworkVertical(rngSelection(j, upperBoundCol).Parent.Cells(cell.Row, cell.Column + 1), linetype)
                    i = i + 1
                End If
            Next

            DrawRangeNetworkRightTopProc = lines

        Finally
            cell = Nothing
            lines = Nothing
        End Try

    End Function

    ''' <summary>領域のネットワーク線(左上)を描画します(実線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkLeftTopSolid(ByVal rngSelection) As Object

        Return DrawRangeNetworkLeftTopProc(rngSelection, WpStyles.WpLineStyle.wpSolid)

    End Function

    ''' <summary>領域のネットワーク線(左上)を描画します(破線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkLeftTopDot(ByVal rngSelection) As Object

        Return DrawRangeNetworkLeftTopProc(rngSelection, WpStyles.WpLineStyle.wpDotto)

    End Function

    ''' <summary>領域のネットワーク線(左上)を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="linetype">線の種類</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Private Function DrawRangeNetworkLeftTopProc(ByVal rngSelection As Object, ByVal linetype As WpStyles.WpLineStyle) As Object
        Dim cell
        Dim lines() As Object
        Dim upperBoundCol As Integer
        Dim upperBoundRow As Integer
        Dim i As Integer
        Dim j As Long

        Try
            ' Mirror image of the right-top routine: the horizontal run starts with the corner in
            ' column 1 and the down stroke follows the selection's left edge, again with verticals
            ' only for rows 3 onward.
            upperBoundCol = rngSelection.Columns.Count
            upperBoundRow = rngSelection.Rows.Count

            i = 0
            For j = 1 To upperBoundCol
                ReDim Preserve lines(i)
                cell = rngSelection(1, j)
                ' Column 1 gets the corner, which draws from its cell's right end leftward and
                ' bends down onto the cell's left edge.
                If j = 1 Then
                    lines(i) = DrawCellNetworkCorner(cell, WpStyles.WpNetworkLineCornerStyle.wpNetworkLineCornerLeftTop, linetype)
                Else
                    lines(i) = DrawCellKouteiLine(cell, linetype)
                End If
                i = i + 1
            Next

            For j = 2 To upperBoundRow
                If j > 2 Then
                    ReDim Preserve lines(i)
                    ' Index 0 addresses the column just left of the selection, relative to the
                    ' range, and adding 1 to its column returns to the selection's first column,
                    ' whose left edge is the line's x. Example: for a selection in C to E, (j, 0)
                    ' is in column B and the vertical is drawn with the column C cell.
                    cell = rngSelection(j, 0)
                    lines(i) = DrawCellNetworkVertical(rngSelection(j, 0).Parent.Cells(cell.Row, cell.Column + 1), linetype)
                    i = i + 1
                End If
            Next

            DrawRangeNetworkLeftTopProc = lines

        Finally
            cell = Nothing
            lines = Nothing
        End Try

    End Function

    ''' <summary>領域のネットワーク線(右下)を描画します(実線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkRightBottomSolid(ByVal rngSelection) As Object

        Return DrawRangeNetworkRightBottomProc(rngSelection, WpStyles.WpLineStyle.wpSolid)

    End Function

    ''' <summary>領域のネットワーク線(右下)を描画します(破線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkRightBottomDot(ByVal rngSelection) As Object

        Return DrawRangeNetworkRightBottomProc(rngSelection, WpStyles.WpLineStyle.wpDotto)

    End Function

    ''' <summary>領域のネットワーク線(右下)を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="linetype">線の種類</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Private Function DrawRangeNetworkRightBottomProc(ByVal rngSelection As Object, ByVal linetype As WpStyles.WpLineStyle) As Object
        Dim cell
        Dim lines() As Object
        Dim upperBoundCol As Integer
        Dim upperBoundRow As Integer
        Dim i As Integer
        Dim j As Long

        Try
            ' Bottom variant: the horizontal run lies on the last row, and the corner in the last
            ' column bends upward along the selection's right edge.
            upperBoundCol = rngSelection.Columns.Count
            upperBoundRow = rngSelection.Rows.Count

            i = 0
            For j = 1 To upperBoundCol
                ReDim Preserve lines(i)
                cell = rngSelection(upperBoundRow, j)
                If j = upperBoundCol Then
                    lines(i) = DrawCellNetworkCorner(cell, WpStyles.WpNetworkLineCornerStyle.wpNetworkLineCornerRightBottom, linetype)
                Else
                    lines(i) = DrawCellKouteiLine(cell, linetype)
                End If
                i = i + 1
            Next

            For j = 2 To upperBoundRow
                ' Verticals cover rows 2 to one before the last. The corner rises from the last
                ' row to the baseline of the row above it, and each vertical in row j spans row
                ' j-1's baseline to row j's, so together they reach row 1's baseline. Example: 4
                ' rows gives the corner plus verticals in rows 2 and 3.
                If j < upperBoundRow Then
                    ReDim Preserve lines(i)
                    cell = rngSelection(j, upperBoundCol)
                    ' As in the right-top routine, the vertical is built on the next column's cell
                    ' so that it lands on the selection's right edge, where the corner finishes.
                    lines(i) = DrawCellNetworkVertical(rngSelection(j, upperBoundCol).Parent.Cells(cell.Row, cell.Column + 1), linetype)
                    i = i + 1
                End If
            Next

            DrawRangeNetworkRightBottomProc = lines

        Finally
            cell = Nothing
            lines = Nothing
        End Try
    End Function

    ''' <summary>領域のネットワーク線(左下)を描画します(実線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkLeftBottomSolid(ByVal rngSelection) As Object

        Return DrawRangeNetworkLeftBottomProc(rngSelection, WpStyles.WpLineStyle.wpSolid)

    End Function

    ''' <summary>領域のネットワーク線(左下)を描画します(破線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkLeftBottomDot(ByVal rngSelection) As Object

        Return DrawRangeNetworkLeftBottomProc(rngSelection, WpStyles.WpLineStyle.wpDotto)

    End Function

    ''' <summary>領域のネットワーク線(左下)を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="linetype">線の種類</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Private Function DrawRangeNetworkLeftBottomProc(ByVal rngSelection As Object, ByVal linetype As WpStyles.WpLineStyle) As Object
        Dim cell
        Dim lines() As Object
        Dim upperBoundCol As Integer
        Dim upperBoundRow As Integer
        Dim i As Integer
        Dim j As Long

        Try
            upperBoundCol = rngSelection.Columns.Count
            upperBoundRow = rngSelection.Rows.Count

            i = 0
            For j = 1 To upperBoundCol
                ReDim Preserve lines(i)
                cell = rngSelection(upperBoundRow, j)
                ' The corner goes in column 1 and bends up along the selection's left edge; the
                ' verticals use the same column-0-plus-one lookup as the left-top routine to land
                ' on that edge.
                If j = 1 Then
                    lines(i) = DrawCellNetworkCorner(cell, WpStyles.WpNetworkLineCornerStyle.wpNetworkLineCornerLeftBottom, linetype)
                Else
                    lines(i) = DrawCellKouteiLine(cell, linetype)
                End If
                i = i + 1
            Next

            For j = 2 To upperBoundRow
                If j < upperBoundRow Then
                    ReDim Preserve lines(i)
                    cell = rngSelection(j, 0)
                    lines(i) = DrawCellNetworkVertical(rngSelection(j, 0).Parent.Cells(cell.Row, cell.Column + 1), linetype)
                    i = i + 1
                End If
            Next

            DrawRangeNetworkLeftBottomProc = lines

        Finally
            cell = Nothing
            lines = Nothing
        End Try
    End Function

    ''' <summary>領域のネットワーク線(縦)を描画します(実線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkVerticalSolid(ByVal rngSelection) As Object

        Return DrawRangeNetworkVerticalProc(rngSelection, WpStyles.WpLineStyle.wpSolid)

    End Function

    ''' <summary>領域のネットワーク線(縦)を描画します(破線)。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkVerticalDot(ByVal rngSelection) As Object

        Return DrawRangeNetworkVerticalProc(rngSelection, WpStyles.WpLineStyle.wpDotto)

    End Function

    ''' <summary>領域のネットワーク線(縦)を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="linestyle">線の種類</param>
    ''' <returns>ネットワーク線</returns>
    ''' <remarks></remarks>
    Private Function DrawRangeNetworkVerticalProc(ByVal rngSelection As Object, ByVal linestyle As WpStyles.WpLineStyle) As Object
        Dim cell
        Dim lines() As Object
        Dim upperBound As Integer
        Dim i As Integer
        Const NetworkVerticalCol As Integer = 1

        ' Verticals run down column 1 for rows 2 to the last; each spans the previous row's
        ' baseline to its own, so the line joins row 1's process line to the last row's. A one-row
        ' selection runs the loop zero times and returns Nothing, since the array is never
        ' dimensioned.
        upperBound = rngSelection.Rows.Count

        i = 0
        For j As Integer = 2 To upperBound
            ReDim Preserve lines(i)
            cell = rngSelection(j, NetworkVerticalCol)
            lines(i) = DrawCellNetworkVertical(cell, linestyle)
            i = i + 1
        Next

        DrawRangeNetworkVerticalProc = lines

    End Function

    ''' <summary>領域のネットワーク矢印(上)を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>矢印</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkUpArrow(ByVal rngSelection) As Object
        ' The arrow's tip sits on the baseline of the row above the selection's first row, and its
        ' tail reaches 10 points down into that first row.
        Dim symbols(0) As Object
        Const NetworkArrowCol As Integer = 1

        Try
            ' The arrow goes in column 1 of the first row, the same column where
            ' DrawRangeNetworkVerticalProc draws its verticals.
            symbols(0) = DrawCellNetworkUpArrow(rngSelection(1, NetworkArrowCol))
            DrawRangeNetworkUpArrow = symbols
        Finally
            symbols = Nothing
        End Try
    End Function

    ''' <summary>領域のネットワーク矢印(下)を描画します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <returns>矢印</returns>
    ''' <remarks></remarks>
    Friend Function DrawRangeNetworkDownArrow(ByVal rngSelection) As Object
        Dim symbols(0) As Object
        Const NetworkArrowCol As Integer = 1

        Try
            ' The down arrow uses the last row, column 1, with its tip on that row's baseline and
            ' its 10-point tail above it, so it ends a vertical run drawn in the same column.
            symbols(0) = DrawCellNetworkDownArrow(rngSelection(rngSelection.Rows.Count, NetworkArrowCol))
            DrawRangeNetworkDownArrow = symbols
        Finally
            symbols = Nothing
        End Try
    End Function

#End Region

#Region "内部関数"

    ''' <summary>セルの工程線を描画します。</summary>
    ''' <param name="cell">対象セル</param>
    ''' <param name="linestyle">線の種類</param>
    ''' <returns>工程線</returns>
    ''' <remarks></remarks>
    Private Function DrawCellKouteiLine(ByVal cell As Object, ByVal linestyle As WpStyles.WpLineStyle) As Object
        Dim line As Object
        Dim lineinfo As WpLineZahyouVo

        Try
            ' GetKouteiLineZahyou spans the full cell width, so the segments of adjacent cells
            ' meet end to end without a gap.
            lineinfo = GetKouteiLineZahyou(cell)
            line = cell.Parent.Shapes.AddConnector([Type]:=Microsoft.Office.Core.MsoConnectorType.msoConnectorStraight, _
                                                                BeginX:=lineinfo.BeginX, BeginY:=lineinfo.BeginY, _
                                                                EndX:=lineinfo.EndX, EndY:=lineinfo.EndY)
            line.AlternativeText = WpDefine.SHAPE_NAME_HEAD_KOUTEI
            With line.Line
                .Visible = MsoTriState.msoTrue
                .Weight = KouteiLineWeight
                .ForeColor.ObjectThemeColor = Microsoft.Office.Core.MsoThemeColorIndex.msoThemeColorText1
                .ForeColor.TintAndShade = 0
                .Transparency = 0
                ' wpSolid and wpDotto are assigned straight to DashStyle, so their numeric values
                ' act as Office line dash-style values.
                .DashStyle = linestyle
            End With
            ' Sending the line to the back keeps it beneath all other shapes, including symbol
            ' rings drawn before or after it, whose fill then hides the line's ends.
            line.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
            ' xlMove lets the line follow its cells when rows or columns are inserted or moved,
            ' without being stretched when the cells are resized.
            line.Placement = WpStyles.XlPlacement.xlMove

            DrawCellKouteiLine = line
        Finally
            line = Nothing
            lineinfo = Nothing
        End Try

    End Function

    ''' <summary>セルの左記号を描画します。</summary>
    ''' <param name="cell">対象セル</param>
    ''' <returns>記号</returns>
    ''' <remarks></remarks>
    Private Function DrawCellLeftSymbol(ByVal cell) As Object
        Dim shape As Object
        Dim shapeinfo As WpRactZahyouVo

        Try
            ' The oval is an 8.8-point circle centred on the cell's left edge at the process-line
            ' height; GetSymbolZahyou holds the numbers.
            shapeinfo = GetSymbolZahyou(cell, WpStyles.WpLeftRight.wpLeft)

            shape = cell.Parent.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeOval, _
                                                shapeinfo.Left, shapeinfo.Top, shapeinfo.Width, shapeinfo.Height)
            shape.AlternativeText = WpDefine.SHAPE_NAME_HEAD_SYMBOL
            With shape
                .ShapeStyle = Microsoft.Office.Core.MsoShapeStyleIndex.msoShapeStylePreset1
                .ThreeD.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                .Line.Weight = KouteiLineWeight
                ' The opaque background-colour fill covers the end of any process or network line
                ' sent behind it, so the circle reads as an open ring sitting on the line.
                .Fill.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                .Fill.ForeColor.ObjectThemeColor = Microsoft.Office.Core.MsoThemeColorIndex.msoThemeColorBackground1
                .Fill.ForeColor.TintAndShade = 0
                .Fill.Transparency = 0
                .Fill.Solid()
            End With
            shape.Placement = WpStyles.XlPlacement.xlMove

            DrawCellLeftSymbol = shape
        Finally
            shape = Nothing
            shapeinfo = Nothing
        End Try

    End Function

    ''' <summary>セルの右記号を描画します。</summary>
    ''' <param name="cell">対象セル</param>
    ''' <returns>記号</returns>
    ''' <remarks></remarks>
    Private Function DrawCellRightSymbol(ByVal cell) As Object
        Dim symbol As Object
        Dim shape As Object
        Dim group As Object
        Dim centerY As Double
        Dim startX As Double
        Dim shapeinfo As WpRactZahyouVo

        Try
            ' Builds a ring at the cell's right edge plus a short arrow into it, then groups the
            ' two so they move and are deleted as one shape.
            shapeinfo = GetSymbolZahyou(cell, WpStyles.WpLeftRight.wpRight)

            shape = cell.Parent.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeOval, _
                                                shapeinfo.Left, shapeinfo.Top, shapeinfo.Width, shapeinfo.Height)

            shape.AlternativeText = WpDefine.SHAPE_NAME_HEAD_SYMBOL
            With shape
                .ShapeStyle = Microsoft.Office.Core.MsoShapeStyleIndex.msoShapeStylePreset1
                .ThreeD.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                .Line.Weight = KouteiLineWeight
                .Fill.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                .Fill.ForeColor.ObjectThemeColor = Microsoft.Office.Core.MsoThemeColorIndex.msoThemeColorBackground1
                .Fill.ForeColor.TintAndShade = 0
                .Fill.Transparency = 0
                .Fill.Solid()
            End With
            ' centerY and startX give the arrow's end point: the ring's left edge at its vertical
            ' middle.
            centerY = shape.Top + (shape.Height / 2)
            startX = shape.Left

            ' The arrow runs from 6 points left of the ring to the ring's left edge, with the
            ' stealth head on its end so it points into the ring. Example: a ring with Left 115.6,
            ' Top 59.1 and Height 8.8 gives an arrow from (109.6, 63.5) to (115.6, 63.5).
            symbol = cell.Parent.Shapes.AddConnector(Microsoft.Office.Core.MsoConnectorType.msoConnectorStraight, _
                                                    startX - 6, centerY, startX, centerY)
            symbol.AlternativeText = WpDefine.SHAPE_NAME_HEAD_SYMBOL
            With symbol.Line
                .Visible = MsoTriState.msoTrue
                .Weight = 1
                .BeginArrowheadStyle = Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadNone
                .EndArrowheadStyle = Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadStealth
                .EndArrowheadLength = Microsoft.Office.Core.MsoArrowheadLength.msoArrowheadLong
                .EndArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWide
                .ForeColor.ObjectThemeColor = Microsoft.Office.Core.MsoThemeColorIndex.msoThemeColorText1
            End With

            ' Shapes.Range takes the two names so that Group can join both shapes; the grouped
            ' object, not the ring, is what is tagged and returned, so callers get one item.
            Dim shapearray(1) As String
            shapearray(0) = shape.Name
            shapearray(1) = symbol.Name
            group = cell.Parent.Shapes.Range(shapearray).Group
            group.Placement = WpStyles.XlPlacement.xlMove
            group.AlternativeText = WpDefine.SHAPE_NAME_HEAD_SYMBOL

            DrawCellRightSymbol = group
        Finally
            symbol = Nothing
            shape = Nothing
            group = Nothing
            shapeinfo = Nothing
        End Try

    End Function

    ''' <summary>セルのネットワーク線の角を描画します。</summary>
    ''' <param name="cell">対象セル</param>
    ''' <param name="cornerStyle">網線の形式</param>
    ''' <param name="lineStyle">線種類</param>
    ''' <returns>ネットワーク線の角</returns>
    ''' <remarks></remarks>
    Private Function DrawCellNetworkCorner(ByVal cell As Object, _
                ByVal cornerStyle As WpStyles.WpNetworkLineCornerStyle, _
                ByVal lineStyle As WpStyles.WpLineStyle) As Object
        Dim corner As Object = Nothing
        Dim lineinfo As WpLineZahyouVo
        Dim beginX, beginY, endX, endY As Double
        Dim incXDt, incYDt As Single
        Dim i As Integer
        Dim pointXDt, pointYDt As Single
        Dim unitDt, maxDt, sumXDt As Single

        ' 角度をつけるための座標変化量
        unitDt = 0.1
        ' The corner's curve is 10 small steps: the x step starts at maxDt (10 units) and shrinks
        ' by one unit each step while the y step grows from one unit to ten, turning the path from
        ' horizontal to vertical. Both sums come to 55 units, so sumXDt is the curve's horizontal
        ' reach.
        maxDt = 10 * unitDt
        sumXDt = 0
        ' With unitDt 0.1 this sums to 5.5 points: the curve starts 5.5 points before the cell
        ' edge and ends exactly on it, 5.5 points above or below the baseline.
        For i = 1 To 10
            sumXDt = sumXDt + unitDt * i
        Next
        ' Cells no wider than 5.5 points switch to half-size steps, shortening the curve to 2.75
        ' points. Example: a 5-point-wide cell uses unitDt 0.05 and sumXDt 2.75.
        If sumXDt >= cell.Width Then
            unitDt = 0.05
            maxDt = 10 * unitDt
            sumXDt = 0
            For i = 1 To 10
                sumXDt = sumXDt + unitDt * i
            Next
        End If

        Try
            Select Case cornerStyle
                Case WpStyles.WpNetworkLineCornerStyle.wpNetworkLineCornerRightTop
                    ' Right-top: the path starts at the left end of the cell's baseline, runs
                    ' right to sumXDt short of the right edge, curves right and down onto that
                    ' edge, then drops straight down.
                    lineinfo = GetKouteiLineZahyou(cell)
                    beginX = lineinfo.BeginX
                    beginY = lineinfo.BeginY
                    endX = lineinfo.EndX - sumXDt + NetworkLineRightOver
                    endY = lineinfo.EndY
                    With cell.Parent.Shapes.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingAuto, beginX, beginY)
                        .AddNodes(MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingAuto, endX, endY)
                        incXDt = maxDt
                        incYDt = unitDt
                        pointXDt = CSng(endX)
                        pointYDt = CSng(endY)
                        ' x and y both grow each step, so the curve bends downward as it reaches
                        ' the right edge.
                        For i = 1 To 10
                            pointXDt = pointXDt + incXDt
                            pointYDt = pointYDt + incYDt
                            .AddNodes(MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingAuto, pointXDt, pointYDt)
                            incXDt = incXDt - unitDt
                            incYDt = incYDt + unitDt
                        Next
                        ' 上から
                        .AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, pointXDt, cell.Top + (cell.Height * 2) - 1.5)
                        ' The last node, added above, is at cell.Top + 2 × cell.Height − 1.5,
                        ' which is the next row's baseline only when both rows have the same
                        ' height; ConvertToShape then turns the built path into a sheet shape.
                        corner = .ConvertToShape()
                    End With
                Case WpStyles.WpNetworkLineCornerStyle.wpNetworkLineCornerLeftTop
                    ' Left-top mirrors right-top: it starts at the cell's right end, runs left to
                    ' sumXDt past the left edge, and curves left and down onto that edge.
                    lineinfo = GetKouteiLineZahyou(cell)
                    beginX = lineinfo.EndX
                    beginY = lineinfo.BeginY
                    endX = lineinfo.BeginX + sumXDt + NetworkLineRightOver
                    endY = lineinfo.EndY
                    With cell.Parent.Shapes.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingAuto, beginX, beginY)
                        .AddNodes(MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingAuto, endX, endY)
                        incXDt = maxDt
                        incYDt = unitDt
                        pointXDt = CSng(endX)
                        pointYDt = CSng(endY)
                        For i = 1 To 10
                            pointXDt = pointXDt - incXDt
                            pointYDt = pointYDt + incYDt
                            .AddNodes(MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingAuto, pointXDt, pointYDt)
                            incXDt = incXDt - unitDt
                            incYDt = incYDt + unitDt
                        Next
                        ' 上から
                        .AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, pointXDt, cell.Top + (cell.Height * 2) - 1.5)
                        corner = .ConvertToShape()
                    End With
                Case WpStyles.WpNetworkLineCornerStyle.wpNetworkLineCornerRightBottom
                    ' Right-bottom keeps the right-top horizontal run, but y decreases along the
                    ' curve so it bends up; its final node is at cell.Top − 1.5, the baseline of
                    ' the row above.
                    lineinfo = GetKouteiLineZahyou(cell)
                    beginX = lineinfo.BeginX
                    beginY = lineinfo.BeginY
                    endX = lineinfo.EndX - sumXDt + NetworkLineRightOver
                    endY = lineinfo.EndY
                    With cell.Parent.Shapes.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingAuto, beginX, beginY)
                        .AddNodes(MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingAuto, endX, endY)
                        incXDt = maxDt
                        incYDt = unitDt
                        pointXDt = CSng(endX)
                        pointYDt = CSng(endY)
                        For i = 1 To 10
                            pointXDt = pointXDt + incXDt
                            pointYDt = pointYDt - incYDt
                            .AddNodes(MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingAuto, pointXDt, pointYDt)
                            incXDt = incXDt - unitDt
                            incYDt = incYDt + unitDt
                        Next
                        ' 下から
                        .AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, pointXDt, cell.Top - KouteiLineBottomInterval)
                        corner = .ConvertToShape()
                    End With
                Case WpStyles.WpNetworkLineCornerStyle.wpNetworkLineCornerLeftBottom
                    ' Left-bottom combines the leftward run with the upward bend and ends on the
                    ' row above's baseline at the cell's left edge.
                    lineinfo = GetKouteiLineZahyou(cell)
                    beginX = lineinfo.EndX
                    beginY = lineinfo.BeginY
                    endX = lineinfo.BeginX + sumXDt + NetworkLineRightOver
                    endY = lineinfo.EndY
                    With cell.Parent.Shapes.BuildFreeform(Microsoft.Office.Core.MsoEditingType.msoEditingAuto, beginX, beginY)
                        .AddNodes(MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingAuto, endX, endY)
                        incXDt = maxDt
                        incYDt = unitDt
                        pointXDt = CSng(endX)
                        pointYDt = CSng(endY)
                        For i = 1 To 10
                            pointXDt = pointXDt - incXDt
                            pointYDt = pointYDt - incYDt
                            .AddNodes(MsoSegmentType.msoSegmentLine, Microsoft.Office.Core.MsoEditingType.msoEditingAuto, pointXDt, pointYDt)
                            incXDt = incXDt - unitDt
                            incYDt = incYDt + unitDt
                        Next
                        ' 下から
                        .AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, pointXDt, cell.Top - KouteiLineBottomInterval)
                        corner = .ConvertToShape()
                    End With
            End Select
            ' Weight, text colour and full opacity match the straight segments, so the corner and
            ' the lines it joins look continuous.
            With corner.Line
                .Visible = MsoTriState.msoTrue
                .ForeColor.ObjectThemeColor = Microsoft.Office.Core.MsoThemeColorIndex.msoThemeColorText1
                .ForeColor.TintAndShade = 0
                .Transparency = 0
                .Weight = KouteiLineWeight
                ' A solid corner keeps the freeform's default dash; only wpDotto switches to the
                ' system dot, instead of the enum value being copied as the straight-line builders
                ' do.
                If lineStyle = WpStyles.WpLineStyle.wpDotto Then
                    .DashStyle = MsoLineDashStyle.msoLineSysDot
                End If
            End With
            ' Sent to the back like the straight lines, so symbol rings and arrows sit above it.
            corner.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
            corner.Placement = WpStyles.XlPlacement.xlMove
            corner.AlternativeText = WpDefine.SHAPE_NAME_HEAD_NETWRK_CORNER
            DrawCellNetworkCorner = corner
        Finally
            corner = Nothing
        End Try

    End Function

    ''' <summary>セルのネットワーク線(縦)を描画します。</summary>
    ''' <param name="cell">対象セル</param>
    ''' <param name="linestyle">線の種類</param>
    ''' <returns>ネットワーク線(縦)</returns>
    ''' <remarks></remarks>
    Private Function DrawCellNetworkVertical(ByVal cell As Object, ByVal linestyle As WpStyles.WpLineStyle) As Object
        Dim line As Object = Nothing
        Dim lineinfo As WpLineZahyouVo

        Try
            ' The vertical spans from the baseline of the row above to this cell's baseline, on
            ' the cell's left edge, so the verticals of successive rows join into one unbroken
            ' line.
            lineinfo = GetNetworkVerticalLineZahyou(cell)
            line = cell.Parent.Shapes.AddConnector([Type]:=Microsoft.Office.Core.MsoConnectorType.msoConnectorStraight, _
                                                                BeginX:=lineinfo.BeginX, BeginY:=lineinfo.BeginY, _
                                                                EndX:=lineinfo.EndX, EndY:=lineinfo.EndY)
            line.AlternativeText = WpDefine.SHAPE_NAME_HEAD_NETWRK_VERTICAL
            With line.Line
                .Visible = MsoTriState.msoTrue
                .Weight = KouteiLineWeight
                .ForeColor.ObjectThemeColor = Microsoft.Office.Core.MsoThemeColorIndex.msoThemeColorText1
                .ForeColor.TintAndShade = 0
                .Transparency = 0
                ' The same direct enum-to-DashStyle assignment as in DrawCellKouteiLine.
                .DashStyle = linestyle
            End With
            line.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
            line.Placement = WpStyles.XlPlacement.xlMove

            DrawCellNetworkVertical = line
        Finally
            line = Nothing
        End Try

    End Function

    ''' <summary>セルのネットワーク矢印を描画します。</summary>
    ''' <param name="cell">対象セル</param>
    ''' <returns>ネットワーク矢印</returns>
    ''' <remarks></remarks>
    Private Function DrawCellNetworkUpArrow(ByVal cell) As Object
        ' Up and down arrows share one builder; only the direction passed to GetNetworkArrowZahyou
        ' differs.
        Return DrawCellNetworkArrowProc(cell, WpStyles.WpUpDown.wpUp)
    End Function

    Private Function DrawCellNetworkDownArrow(ByVal cell) As Object
        Return DrawCellNetworkArrowProc(cell, WpStyles.WpUpDown.wpDown)
    End Function

    ''' <summary>セルのネットワーク矢印を描画します。</summary>
    ''' <param name="cell">対象セル</param>
    ''' <param name="updown">上下区分(上 or 下)</param>
    ''' <returns>ネットワーク矢印</returns>
    ''' <remarks></remarks>
    Private Function DrawCellNetworkArrowProc(ByVal cell As Object, _
                            ByVal updown As WpStyles.WpUpDown) As Object
        Dim arrow As Object
        Dim lineinfo As WpLineZahyouVo

        Try
            ' The connector's begin point is the arrow tip: the head is set on the begin end and
            ' removed from the other, so the direction comes entirely from how
            ' GetNetworkArrowZahyou orders the points.
            lineinfo = GetNetworkArrowZahyou(cell, updown)
            arrow = cell.Parent.Shapes.AddConnector([Type]:=Microsoft.Office.Core.MsoConnectorType.msoConnectorStraight, _
                                                                BeginX:=lineinfo.BeginX, BeginY:=lineinfo.BeginY, _
                                                                EndX:=lineinfo.EndX, EndY:=lineinfo.EndY)
            arrow.AlternativeText = WpDefine.SHAPE_NAME_HEAD_NETWRK_ARROW
            With arrow.Line
                .EndArrowheadStyle = Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadNone
                .BeginArrowheadStyle = Microsoft.Office.Core.MsoArrowheadStyle.msoArrowheadStealth
                .BeginArrowheadLength = Microsoft.Office.Core.MsoArrowheadLength.msoArrowheadLong
                .BeginArrowheadWidth = Microsoft.Office.Core.MsoArrowheadWidth.msoArrowheadWide
                .Weight = KouteiLineWeight
                .Visible = MsoTriState.msoTrue
                .ForeColor.ObjectThemeColor = Microsoft.Office.Core.MsoThemeColorIndex.msoThemeColorText1
                .ForeColor.TintAndShade = 0
                .Transparency = 0
                .DashStyle = MsoLineDashStyle.msoLineSolid
            End With
            ' Unlike lines and corners, the arrow is not sent to the back, so it stays above them
            ' where they overlap.
            arrow.Placement = WpStyles.XlPlacement.xlMove

            DrawCellNetworkArrowProc = arrow
        Finally
            arrow = Nothing
            lineinfo = Nothing
        End Try
    End Function

    ''' <summary>工程線の座標を取得する</summary>
    ''' <param name="cell">セル</param>
    ''' <returns>座標情報</returns>
    ''' <remarks></remarks>
    Private Function GetKouteiLineZahyou(ByVal cell) As WpLineZahyouVo
        Dim top, left, width, height As Double
        Dim lineZahyou As WpLineZahyouVo

        Try
            ' Example: a cell with Left 100, Top 50, Width 20 and Height 15 gives a line from
            ' (100, 63.5) to (120, 63.5), 1.5 points above the cell's bottom border.
            top = cell.Top
            left = cell.Left
            height = cell.Height
            width = cell.Width

            lineZahyou = New WpLineZahyouVo
            lineZahyou.BeginX = left
            lineZahyou.EndX = left + width
            lineZahyou.BeginY = top + height - KouteiLineBottomInterval
            lineZahyou.EndY = lineZahyou.BeginY

            GetKouteiLineZahyou = lineZahyou

        Finally
            lineZahyou = Nothing
        End Try
    End Function

    ''' <summary>記号の座標を取得する</summary>
    ''' <param name="cell">セル</param>
    ''' <param name="leftRight">記号位置(左右)</param>
    ''' <returns>座標情報</returns>
    ''' <remarks></remarks>
    Private Function GetSymbolZahyou(ByVal cell As Object, _
                           ByVal leftRight As WpStyles.WpLeftRight) As WpRactZahyouVo
        Dim top, left, width, height As Double
        Dim shapeLeft, shapeTop As Double
        Dim shapeZahyou As New WpRactZahyouVo

        Try
            top = cell.Top
            left = cell.Left
            width = cell.Width
            height = cell.Height

            ' shapeTop is the process-line height; taking 4.4 from it and from the chosen edge
            ' centres the 8.8-point circle on the line's end. Example: the cell above gives a left
            ' circle at Left 95.6, Top 59.1, and a right circle at Left 115.6.
            shapeTop = top + height - KouteiLineBottomInterval
            If leftRight = WpStyles.WpLeftRight.wpLeft Then
                shapeLeft = left
            Else
                shapeLeft = left + width
            End If
            shapeZahyou.Top = shapeTop - 4.4
            shapeZahyou.Left = shapeLeft - 4.4
            shapeZahyou.Width = 8.8
            shapeZahyou.Height = 8.8

            GetSymbolZahyou = shapeZahyou

        Finally
            shapeZahyou = Nothing
        End Try
    End Function

    ''' <summary>ネットワーク矢印の座標を取得する</summary>
    ''' <param name="cell">セル</param>
    ''' <param name="updown">上下区分(上 or 下)</param>
    ''' <returns>座標情報</returns>
    ''' <remarks></remarks>
    Private Function GetNetworkArrowZahyou(ByVal cell As Object, _
                           ByVal updown As WpStyles.WpUpDown) As WpLineZahyouVo
        Dim top, left, height As Double
        Dim lineZahyou As New WpLineZahyouVo

        Try
            top = cell.Top
            left = cell.Left
            height = cell.Height

            ' Up: tip at the row above's baseline (top − 1.5), tail 10 points lower. Down: tip at
            ' this cell's baseline, tail 10 points higher. Example: Top 50, Height 15 gives an up
            ' arrow from y 48.5 to 58.5 and a down arrow from 63.5 to 53.5, both at x = Left.
            If updown = WpStyles.WpUpDown.wpUp Then
                lineZahyou.BeginY = top - KouteiLineBottomInterval
                lineZahyou.EndY = lineZahyou.BeginY + 10
            Else
                lineZahyou.BeginY = top + height - KouteiLineBottomInterval
                lineZahyou.EndY = lineZahyou.BeginY - 10
            End If
            lineZahyou.BeginX = left + NetworkLineRightOver
            lineZahyou.EndX = lineZahyou.BeginX

            GetNetworkArrowZahyou = lineZahyou

        Finally
            lineZahyou = Nothing
        End Try
    End Function

    ''' <summary>ネットワーク線の座標を取得する</summary>
    ''' <param name="cell">セル</param>
    ''' <returns>座標情報</returns>
    ''' <remarks></remarks>
    Private Function GetNetworkVerticalLineZahyou(ByVal cell) As WpLineZahyouVo
        Dim top, left, height As Double
        Dim lineZahyou As WpLineZahyouVo

        Try
            ' Example: Top 50, Height 15 gives a vertical from y 48.5 to 63.5 at the cell's left
            ' x, which is where the matching corner's curve ends.
            top = cell.Top
            left = cell.Left
            height = cell.Height

            lineZahyou = New WpLineZahyouVo
            lineZahyou.BeginX = left + NetworkLineRightOver
            lineZahyou.EndX = lineZahyou.BeginX
            lineZahyou.BeginY = top - KouteiLineBottomInterval
            lineZahyou.EndY = top + height - KouteiLineBottomInterval

            GetNetworkVerticalLineZahyou = lineZahyou

        Finally
            lineZahyou = Nothing
        End Try
    End Function

    ''' <summary>領域内削除対象の工程線を取得する</summary>
    ''' <param name="rngSelection">選択領域</param>
    ''' <param name="shapeCollection">処理対象の図オブジェクトコレクション</param>
    ''' <returns>領域内削除対象工程線コレクション</returns>
    ''' <remarks></remarks>
    Private Function GetDeleteRangeKouteiLineItems(ByVal rngSelection, _
                               Optional ByVal shapeCollection = Nothing) As Collection
        Dim workItems As New Collection
        Dim koutei, items

        ' Without a supplied collection the shapes over the range are fetched from WpCommon; if
        ' that returns Nothing an empty Collection is returned, so callers can loop without a null
        ' check.
        If shapeCollection Is Nothing Then
            items = _wpCom.GetIncObjectCollection(rngSelection)
            If items Is Nothing Then
                Return workItems
            End If
        Else
            items = shapeCollection
        End If

        For Each koutei In items
            ' Only shapes classed as process lines that pass IsObjectIncRatio with 0.9 are kept;
            ' network pieces are tested with 0.8 and symbols with a centre-point test instead.
            If _wpCom.GetItemType(koutei) = WpDefine.WpKouteiObjectType.Koutei Then
                If _wpCom.IsObjectIncRatio(rngSelection, koutei, 0.9) Then
                    workItems.Add(koutei)
                End If
            End If
        Next

        Return workItems
    End Function

    ''' <summary>領域内削除対象のネットワーク線を取得する</summary>
    ''' <param name="rngSelection">選択領域</param>
    ''' <param name="shapeCollection">処理対象の図オブジェクトコレクション</param>
    ''' <returns>領域内削除対象ネットワーク線コレクション</returns>
    ''' <remarks></remarks>
    Private Function GetDeleteRangeNetworkLineItems(ByVal rngSelection, _
            Optional ByVal shapeCollection = Nothing) As Collection
        Dim workItems As New Collection
        Dim line, items
        Dim lineType As WpDefine.WpKouteiObjectType

        ' Same lookup and empty-result rule as the process-line filter.
        If shapeCollection Is Nothing Then
            items = _wpCom.GetIncObjectCollection(rngSelection)
            If items Is Nothing Then
                Return workItems
            End If
        Else
            items = shapeCollection
        End If

        For Each line In items
            lineType = _wpCom.GetItemType(line)
            Select Case lineType
                ' Corners, verticals and arrows are selected together, so one network deletion
                ' removes all three kinds of piece.
                Case WpDefine.WpKouteiObjectType.NetworkCorner, WpDefine.WpKouteiObjectType.NetworkVertical, WpDefine.WpKouteiObjectType.NetworkArrow
                    If _wpCom.IsObjectIncRatio(rngSelection, line, 0.8) Then
                        workItems.Add(line)
                    End If
            End Select
        Next

        Return workItems
    End Function

    ''' <summary>領域内削除対象の記号を取得する</summary>
    ''' <param name="rngSelection">選択領域</param>
    ''' <param name="shapeCollection">処理対象の図オブジェクトコレクション</param>
    ''' <returns>領域内削除対象記号コレクション</returns>
    ''' <remarks></remarks>
    Private Function GetDeleteRangeSymbolItems(ByVal rngSelection, _
            Optional ByVal shapeCollection = Nothing) As Collection
        Dim workItems As New Collection
        Dim Symbol, items

        If shapeCollection Is Nothing Then
            items = _wpCom.GetIncObjectCollection(rngSelection)
            If items Is Nothing Then Return workItems
        Else
            items = shapeCollection
        End If

        Dim rangeLeft, rangeRight, rangeTop, rangeBottom As Double
        Dim symX As Double
        Dim incX, incY As Boolean
        Dim Top As Double

        ' The range's bounds are read once, before the loop, and reused for every shape.
        rangeLeft = rngSelection.Left
        rangeRight = rngSelection.Left + rngSelection.Width
        rangeTop = rngSelection.Top
        rangeBottom = rngSelection.Top + rngSelection.Height
        For Each Symbol In items
            If _wpCom.GetItemType(Symbol) = WpDefine.WpKouteiObjectType.Symbol Then
                ' Symbols are tested by their horizontal centre, from the range's left edge up to
                ' but not including its right edge, and by their top, inclusive at both ends. A
                ' left symbol is centred on its cell's left edge; a right symbol's group, with its
                ' arrow, is centred 3 points inside its cell's right edge.
                symX = Symbol.Left + Symbol.Width / 2
                Top = Symbol.Top
                ' Example: a range from x 100 to 160 includes a symbol centred at 100 but not one
                ' centred at 160, so a symbol on a shared edge belongs to only one of two
                ' side-by-side ranges.
                incX = (rangeLeft <= symX) And (symX < rangeRight)
                incY = (rangeTop <= Top) And (Top <= rangeBottom)
                If incX And incY Then workItems.Add(Symbol)
            End If
        Next

        Return workItems

    End Function

#End Region

#Region "外部関数"

    ''' <summary>領域の工程線を削除します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="shapeCollection">処理対象の図オブジェクトコレクション</param>
    ''' <remarks></remarks>
    Friend Sub DeleteRangeKouteiLine(ByVal rngSelection, _
                    Optional ByVal shapeCollection = Nothing)
        Dim itemsForDelete As Collection
        Dim item As Object

        ' Selection finishes before any deletion, so deleting shapes does not disturb the
        ' collection being walked.
        itemsForDelete = GetDeleteRangeKouteiLineItems(rngSelection, shapeCollection)

        Try
            For Each item In itemsForDelete
                ' After Delete, the runtime wrapper is released at once rather than left for
                ' garbage collection.
                item.Delete()
                If item IsNot Nothing AndAlso Marshal.IsComObject(item) Then Marshal.ReleaseComObject(item)
                item = Nothing
            Next

        Finally
            item = Nothing
            itemsForDelete = Nothing
        End Try

    End Sub

    ''' <summary>領域のネットワーク線を削除します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="shapeCollection">処理対象の図オブジェクトコレクション</param>
    ''' <remarks></remarks>
    Friend Sub DeleteRangeNetworkLine(ByVal rngSelection, _
                Optional ByVal shapeCollection = Nothing)
        Dim itemsForDelete As Collection
        Dim item As Object

        ' Same delete-and-release pattern as the process-line routine, applied to network pieces.
        itemsForDelete = GetDeleteRangeNetworkLineItems(rngSelection, shapeCollection)

        Try
            For Each item In itemsForDelete
                item.Delete()
                If item IsNot Nothing AndAlso Marshal.IsComObject(item) Then Marshal.ReleaseComObject(item)
                item = Nothing
            Next

        Finally
            item = Nothing
            itemsForDelete = Nothing
        End Try
    End Sub

    ''' <summary>領域の記号を削除します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <param name="shapeCollection">処理対象の図オブジェクトコレクション</param>
    ''' <remarks></remarks>
    Friend Sub DeleteRangeSymbol(ByVal rngSelection, _
            Optional ByVal shapeCollection = Nothing)
        Dim itemsForDelete As Collection
        Dim item As Object

        ' Same delete-and-release pattern, applied to symbols and the right-symbol groups.
        itemsForDelete = GetDeleteRangeSymbolItems(rngSelection, shapeCollection)

        Try
            For Each item In itemsForDelete
                item.Delete()
                If item IsNot Nothing AndAlso Marshal.IsComObject(item) Then Marshal.ReleaseComObject(item)
                item = Nothing
            Next

        Finally
            item = Nothing
            itemsForDelete = Nothing
        End Try
    End Sub

    ''' <summary>領域のすべてを削除します。</summary>
    ''' <param name="rngSelection">対象領域</param>
    ''' <remarks></remarks>
    Friend Sub DeleteRangeAll(ByVal rngSelection)
        Dim Shapes As Collection
        Dim item
        Dim KouteiLines, NetworkLines, Symbols As Collection

        ' The shape list is fetched once and shared by all three filters; if there is none,
        ' nothing is deleted.
        Shapes = _wpCom.GetIncObjectCollection(rngSelection)
        If Shapes Is Nothing Then Exit Sub

        Try
            ' All three selections are made from the same list before anything is deleted, so an
            ' earlier deletion cannot change what the later filters see.
            KouteiLines = GetDeleteRangeKouteiLineItems(rngSelection, Shapes)
            NetworkLines = GetDeleteRangeNetworkLineItems(rngSelection, Shapes)
            Symbols = GetDeleteRangeSymbolItems(rngSelection, Shapes)

            ' Deletion order is process lines, then network pieces, then symbols.
            For Each item In KouteiLines
                item.Delete()
                If item IsNot Nothing AndAlso Marshal.IsComObject(item) Then Marshal.ReleaseComObject(item)
                item = Nothing
            Next
            For Each item In NetworkLines
                item.Delete()
                If item IsNot Nothing AndAlso Marshal.IsComObject(item) Then Marshal.ReleaseComObject(item)
                item = Nothing
            Next
            For Each item In Symbols
                item.Delete()
                If item IsNot Nothing AndAlso Marshal.IsComObject(item) Then Marshal.ReleaseComObject(item)
                item = Nothing
            Next

        Finally
            item = Nothing
            KouteiLines = Nothing
            NetworkLines = Nothing
            Symbols = Nothing
            Shapes = Nothing
        End Try

    End Sub

#End Region

End Class
