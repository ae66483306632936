' STAND-IN for Microsoft Excel: ranges and their formats (see Application.vb).
Imports System.Runtime.InteropServices

''' <summary>
''' A block of cells from (R1, C1) to (R2, C2). A range from Rows or Columns counts, indexes and
''' goes through rows or columns; any other through its cells, row by row.
''' </summary>
Public Class Range
    Implements IEnumerable

    Friend Enum Kind
        Cells
        Rows
        Columns
    End Enum

    Friend ReadOnly Sheet As Worksheet
    Friend ReadOnly R1, C1, R2, C2 As Integer
    Private ReadOnly _kind As Kind

    Friend Sub New(ByVal sheet As Worksheet, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal kind As Kind = Kind.Cells)
        If Math.Min(r1, r2) < 1 OrElse Math.Min(c1, c2) < 1 OrElse Math.Max(r1, r2) > Worksheet.MaxRow OrElse Math.Max(c1, c2) > Worksheet.MaxColumn Then
            Throw New COMException("Application-defined or object-defined error")
        End If
        Me.Sheet = sheet
        Me.R1 = Math.Min(r1, r2)
        Me.C1 = Math.Min(c1, c2)
        Me.R2 = Math.Max(r1, r2)
        Me.C2 = Math.Max(c1, c2)
        _kind = kind
    End Sub

    Public ReadOnly Property Parent As Worksheet
        Get
            Return Sheet
        End Get
    End Property

    Public ReadOnly Property Application As Application
        Get
            Return Sheet.Application
        End Get
    End Property

    Public ReadOnly Property Row As Integer
        Get
            Return R1
        End Get
    End Property

    Public ReadOnly Property Column As Integer
        Get
            Return C1
        End Get
    End Property

    Public ReadOnly Property Rows(Optional ByVal Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return New Range(Sheet, R1, C1, R2, C2, Kind.Rows)
            Return New Range(Sheet, R1 + CInt(Index) - 1, C1, R1 + CInt(Index) - 1, C2)
        End Get
    End Property

    Public ReadOnly Property Columns(Optional ByVal Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return New Range(Sheet, R1, C1, R2, C2, Kind.Columns)
            Return New Range(Sheet, R1, C1 + CInt(Index) - 1, R2, C1 + CInt(Index) - 1)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Select Case _kind
                Case Kind.Rows
                    Return R2 - R1 + 1
                Case Kind.Columns
                    Return C2 - C1 + 1
                Case Else
                    Return (R2 - R1 + 1) * (C2 - C1 + 1)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' range(row, column) is the cell at that place counted from the range's first cell, so column 0
    ''' is the cell left of it. range(i) is the i-th row, column or cell. Setting it sets the value.
    ''' </summary>
    Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
        Get
            Dim i As Integer = CInt(RowIndex) - 1
            If ColumnIndex IsNot Nothing Then Return Sheet.Cells(R1 + i, C1 + CInt(ColumnIndex) - 1)
            Select Case _kind
                Case Kind.Rows
                    Return Rows(RowIndex)
                Case Kind.Columns
                    Return Columns(RowIndex)
                Case Else
                    Dim width As Integer = C2 - C1 + 1
                    Return Sheet.Cells(R1 + i \ width, C1 + i Mod width)
            End Select
        End Get
        Set(ByVal value As Object)
            CType(Item(RowIndex, ColumnIndex), Range).Value = value
        End Set
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Enumerable.Range(1, Count).Select(Function(i) Item(i)).ToArray().GetEnumerator()
    End Function

    Public ReadOnly Property Left As Double
        Get
            Return (C1 - 1) * Worksheet.ColumnWidth
        End Get
    End Property

    Public ReadOnly Property Top As Double
        Get
            Return (R1 - 1) * Worksheet.RowHeight
        End Get
    End Property

    Public ReadOnly Property Width As Double
        Get
            Return (C2 - C1 + 1) * Worksheet.ColumnWidth
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            Return (R2 - R1 + 1) * Worksheet.RowHeight
        End Get
    End Property

    ''' <summary>Sets something on every cell of the range, making the cells that do not exist yet.</summary>
    Friend Sub SetEach(ByVal setter As Action(Of Cell))
        For r As Integer = R1 To R2
            For c As Integer = C1 To C2
                setter(Sheet.GetCell(r, c, True))
            Next
        Next
    End Sub

    ''' <summary>The first cell, or an empty one with Excel's default formats.</summary>
    Friend Function FirstCell() As Cell
        Return If(Sheet.GetCell(R1, C1, False), New Cell())
    End Function

    ''' <summary>The first cell's value; setting it fills every cell.</summary>
    Public Property Value As Object
        Get
            Return FirstCell().Value
        End Get
        Set(ByVal value As Object)
            Sheet.CheckContents()
            SetEach(Sub(c) c.Value = value)
        End Set
    End Property

    Public ReadOnly Property Text As String
        Get
            Return If(FirstCell().Value Is Nothing, "", CStr(FirstCell().Value))
        End Get
    End Property

    Public ReadOnly Property Interior As Interior
        Get
            Return New Interior(Me)
        End Get
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    ''' <summary>An edge is kept on the cells of the last row (pelderio asks for xlEdgeBottom, 9).</summary>
    Public ReadOnly Property Borders(ByVal Index As Object) As Border
        Get
            Return New Border(New Range(Sheet, R2, C1, R2, C2), CInt(Index))
        End Get
    End Property

    Public Function Address(Optional ByVal RowAbsolute As Object = True, Optional ByVal ColumnAbsolute As Object = True) As String
        Dim cellAddress = Function(r As Integer, c As Integer) String.Format("{0}{1}{2}{3}", If(CBool(ColumnAbsolute), "$", ""), ColumnName(c), If(CBool(RowAbsolute), "$", ""), r)
        Dim first As String = cellAddress(R1, C1)
        Return If(R1 = R2 AndAlso C1 = C2, first, first & ":" & cellAddress(R2, C2))
    End Function

    Private Shared Function ColumnName(ByVal col As Integer) As String
        Dim letters As String = ""
        While col > 0
            letters = ChrW(65 + (col - 1) Mod 26) & letters
            col = (col - 1) \ 26
        End While
        Return letters
    End Function

    Public Sub [Select]()
        Sheet.Activate()
        Application.Selection = Me
    End Sub

    Public Sub ClearContents()
        Sheet.CheckContents()
        SetEach(Sub(c) c.Value = Nothing)
    End Sub

    ''' <summary>Puts a snapshot of the cells, values and formats, on the clipboard.</summary>
    Public Sub Copy()
        Dim clip(R2 - R1, C2 - C1) As Cell
        For r As Integer = R1 To R2
            For c As Integer = C1 To C2
                clip(r - R1, c - C1) = If(Sheet.GetCell(r, c, False), New Cell()).Clone()
            Next
        Next
        Application.Clipboard = clip
    End Sub

    ''' <summary>
    ''' Pastes the copied cells from this range's first cell on: their formats only with
    ''' xlPasteFormats (-4122), else values and formats.
    ''' </summary>
    Public Sub PasteSpecial(Optional ByVal Paste As Object = -4104, Optional ByVal Operation As Object = Nothing, _
                            Optional ByVal SkipBlanks As Object = Nothing, Optional ByVal Transpose As Object = Nothing)
        Dim clip As Cell(,) = CType(Application.Clipboard, Cell(,))
        For r As Integer = 0 To clip.GetUpperBound(0)
            For c As Integer = 0 To clip.GetUpperBound(1)
                Dim target As Cell = Sheet.GetCell(R1 + r, C1 + c, True)
                target.CopyFormats(clip(r, c))
                If CInt(Paste) <> -4122 Then target.Value = clip(r, c).Value
            Next
        Next
    End Sub

    ''' <summary>
    ''' Shifts the cells of the range's columns down from its first row (xlDown); the new cells take
    ''' the formats of the row above.
    ''' </summary>
    Public Sub Insert(Optional ByVal Shift As Object = Nothing, Optional ByVal CopyOrigin As Object = Nothing)
        Sheet.MoveCells(R1, C1, C2, R2 - R1 + 1)
        If R1 = 1 Then Return
        For c As Integer = C1 To C2
            Dim above As Cell = Sheet.GetCell(R1 - 1, c, False)
            If above Is Nothing Then Continue For
            For r As Integer = R1 To R2
                Sheet.GetCell(r, c, True).CopyFormats(above)
            Next
        Next
    End Sub

    ''' <summary>Removes the range's cells and shifts the cells below it up (xlUp).</summary>
    Public Sub Delete(Optional ByVal Shift As Object = Nothing)
        For r As Integer = R1 To R2
            For c As Integer = C1 To C2
                Sheet.CellMap.Remove(Worksheet.Key(r, c))
            Next
        Next
        Sheet.MoveCells(R2 + 1, C1, C2, -(R2 - R1 + 1))
    End Sub
End Class

''' <summary>The pattern of a range's cells: read from its first cell, set on all of them.</summary>
Public Class Interior
    Private ReadOnly _range As Range

    Friend Sub New(ByVal range As Range)
        _range = range
    End Sub

    Public Property Pattern As Integer
        Get
            Return _range.FirstCell().Pattern
        End Get
        Set(ByVal value As Integer)
            _range.SetEach(Sub(c) c.Pattern = value)
        End Set
    End Property

    Public Property PatternColor As Integer
        Get
            Return _range.FirstCell().PatternColor
        End Get
        Set(ByVal value As Integer)
            _range.SetEach(Sub(c) c.PatternColor = value)
        End Set
    End Property
End Class

''' <summary>
''' The font of a range's cells. A font name set on all the cells of the sheet becomes the sheet's
''' font.
''' </summary>
Public Class Font
    Private ReadOnly _range As Range

    Friend Sub New(ByVal range As Range)
        _range = range
    End Sub

    Public Property Color As Integer
        Get
            Return _range.FirstCell().FontColor
        End Get
        Set(ByVal value As Integer)
            _range.SetEach(Sub(c) c.FontColor = value)
        End Set
    End Property

    Public Property Name As String
        Get
            Return If(_range.FirstCell().FontName, _range.Sheet.DefaultFontName)
        End Get
        Set(ByVal value As String)
            If _range.R1 = 1 AndAlso _range.C1 = 1 AndAlso _range.R2 = Worksheet.MaxRow AndAlso _range.C2 = Worksheet.MaxColumn Then
                _range.Sheet.DefaultFontName = value
                For Each c As Cell In _range.Sheet.CellMap.Values
                    c.FontName = Nothing
                Next
            Else
                _range.SetEach(Sub(c) c.FontName = value)
            End If
        End Set
    End Property
End Class

''' <summary>One edge of the cells of a range.</summary>
Public Class Border
    Private ReadOnly _range As Range
    Private ReadOnly _index As Integer

    Friend Sub New(ByVal range As Range, ByVal index As Integer)
        _range = range
        _index = index
    End Sub

    Private Function Edge() As Integer()
        Dim found As Integer() = Nothing
        If _range.FirstCell().Borders.TryGetValue(_index, found) Then Return found
        Return New Integer() {-4142, 2}
    End Function

    Private Sub SetEdge(ByVal part As Integer, ByVal value As Integer)
        _range.SetEach(Sub(c)
                           If Not c.Borders.ContainsKey(_index) Then c.Borders(_index) = New Integer() {-4142, 2}
                           c.Borders(_index)(part) = value
                       End Sub)
    End Sub

    Public Property LineStyle As Integer
        Get
            Return Edge()(0)
        End Get
        Set(ByVal value As Integer)
            SetEdge(0, value)
        End Set
    End Property

    Public Property Weight As Integer
        Get
            Return Edge()(1)
        End Get
        Set(ByVal value As Integer)
            SetEdge(1, value)
        End Set
    End Property
End Class
