' STAND-IN for Microsoft Excel: the worksheet, its cells, page setup and pictures (see
' Application.vb). Every column is 48 points wide and every row 15 points high.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Public Class Worksheet
    Friend Const ColumnWidth As Double = 48
    Friend Const RowHeight As Double = 15
    Friend Const MaxRow As Integer = 1048576
    Friend Const MaxColumn As Integer = 16384

    Friend CellMap As New Dictionary(Of Long, Cell)
    Friend ShapeList As New List(Of Shape)
    Friend ShapeCount As Integer
    Friend DefaultFontName As String = "ＭＳ Ｐゴシック"
    Private _name As String
    Private _password As String = ""
    Private _protected, _protectContents, _protectDrawingObjects As Boolean

    Friend Sub New(ByVal book As Workbook, ByVal name As String)
        Parent = book
        _name = name
        PageSetup = New PageSetup(Me)
        Pictures = New Pictures(Me)
    End Sub

    Public ReadOnly Property Parent As Workbook
    Public ReadOnly Property PageSetup As PageSetup
    Public ReadOnly Property Pictures As Pictures
    Public Property Visible As Boolean = True

    Public ReadOnly Property Application As Application
        Get
            Return Parent.Application
        End Get
    End Property

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            If Parent.SheetList.Exists(Function(s) s IsNot Me AndAlso String.Equals(s.Name, value, StringComparison.OrdinalIgnoreCase)) Then
                Throw New COMException("That name is already taken. Try a different one.")
            End If
            _name = value
        End Set
    End Property

    Public ReadOnly Property ProtectContents As Boolean
        Get
            Return _protected AndAlso _protectContents
        End Get
    End Property

    Public ReadOnly Property ProtectDrawingObjects As Boolean
        Get
            Return _protected AndAlso _protectDrawingObjects
        End Get
    End Property

    Friend Shared Function Key(ByVal row As Integer, ByVal column As Integer) As Long
        Return CLng(row) * (MaxColumn + 1) + column
    End Function

    Friend Function GetCell(ByVal row As Integer, ByVal column As Integer, ByVal create As Boolean) As Cell
        Dim found As Cell = Nothing
        If Not CellMap.TryGetValue(Key(row, column), found) AndAlso create Then
            found = New Cell()
            CellMap(Key(row, column)) = found
        End If
        Return found
    End Function

    ''' <summary>
    ''' An A1 address ("B3", "$B$3:$AF$3") or a name: the sheet's own name first, then the book's,
    ''' which must refer to this sheet. With Cell2, the range that spans both.
    ''' </summary>
    Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
        Get
            If Cell2 IsNot Nothing Then
                Dim a As Range = Range(Cell1), b As Range = Range(Cell2)
                Return New Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
            End If
            If TypeOf Cell1 Is Range Then Return CType(Cell1, Range)
            Dim text As String = CStr(Cell1)
            Dim m As Match = Regex.Match(text, "^\$?([A-Za-z]{1,3})\$?(\d+)(?::\$?([A-Za-z]{1,3})\$?(\d+))?$")
            If m.Success Then
                Dim last As Integer = If(m.Groups(3).Success, 3, 1)
                Return New Range(Me, CInt(m.Groups(2).Value), ColumnIndex(m.Groups(1).Value), CInt(m.Groups(last + 1).Value), ColumnIndex(m.Groups(last).Value))
            End If
            Dim found As Name = Parent.NameList.Find(Function(n) n.Scope Is Me AndAlso String.Equals(n.ShortName, text, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then found = Parent.NameList.Find(Function(n) n.Scope Is Nothing AndAlso String.Equals(n.ShortName, text, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing OrElse found.Target.Sheet IsNot Me Then Throw New COMException("Method 'Range' of object '_Worksheet' failed")
            Return found.Target
        End Get
    End Property

    Private Shared Function ColumnIndex(ByVal letters As String) As Integer
        Dim col As Integer = 0
        For Each ch As Char In letters.ToUpperInvariant()
            col = col * 26 + (AscW(ch) - 64)
        Next
        Return col
    End Function

    ''' <summary>One cell, or without indexes all the cells of the sheet.</summary>
    Public ReadOnly Property Cells(Optional ByVal RowIndex As Object = Nothing, Optional ByVal ColumnIndex As Object = Nothing) As Range
        Get
            If RowIndex Is Nothing Then Return New Range(Me, 1, 1, MaxRow, MaxColumn)
            Return New Range(Me, CInt(RowIndex), CInt(ColumnIndex), CInt(RowIndex), CInt(ColumnIndex))
        End Get
    End Property

    ''' <summary>The range from A1... to the last cell that holds a value or a format.</summary>
    Public ReadOnly Property UsedRange As Range
        Get
            If CellMap.Count = 0 Then Return Cells(1, 1)
            Dim rows = CellMap.Keys.Select(Function(k) CInt(k \ (MaxColumn + 1)))
            Dim cols = CellMap.Keys.Select(Function(k) CInt(k Mod (MaxColumn + 1)))
            Return New Range(Me, rows.Min(), cols.Min(), rows.Max(), cols.Max())
        End Get
    End Property

    ''' <summary>The names local to this sheet.</summary>
    Public ReadOnly Property Names(Optional ByVal Index As Object = Nothing) As Object
        Get
            Dim own As New Names(Parent, Me)
            Return If(Index Is Nothing, own, own(Index))
        End Get
    End Property

    Public ReadOnly Property Shapes(Optional ByVal Index As Object = Nothing) As Object
        Get
            Dim all As New Shapes(Me)
            Return If(Index Is Nothing, all, all(Index))
        End Get
    End Property

    ''' <summary>Excel's defaults: a protected sheet guards its contents and its drawings.</summary>
    Public Sub Protect(Optional ByVal Password As Object = Nothing, Optional ByVal DrawingObjects As Object = True, _
                       Optional ByVal Contents As Object = True, Optional ByVal Scenarios As Object = True)
        _password = CStr(If(Password, ""))
        _protectDrawingObjects = CBool(DrawingObjects)
        _protectContents = CBool(Contents)
        _protected = True
    End Sub

    ''' <summary>A protected sheet opens only with its password.</summary>
    Public Sub Unprotect(Optional ByVal Password As Object = Nothing)
        If _protected AndAlso CStr(If(Password, "")) <> _password Then
            Throw New COMException("The password you supplied is not correct.")
        End If
        _protected = False
    End Sub

    Friend Sub CheckDrawingObjects()
        If ProtectDrawingObjects Then Throw New COMException("The sheet is protected: its drawings cannot be changed.")
    End Sub

    Friend Sub CheckContents()
        If ProtectContents Then Throw New COMException("The cell or chart that you are trying to change is protected.")
    End Sub

    ''' <summary>A book keeps at least one visible sheet. The sheet's own names go with it.</summary>
    Public Sub Delete()
        If Visible AndAlso Parent.SheetList.Where(Function(s) s.Visible).Count() = 1 Then
            Throw New COMException("A workbook must contain at least one visible worksheet.")
        End If
        Parent.SheetList.Remove(Me)
        Parent.NameList.RemoveAll(Function(n) n.Scope Is Me)
    End Sub

    ''' <summary>
    ''' Copies the sheet, with its cells, shapes, own names and protection, in front of Before (or
    ''' after After), under the name "Name (2)"; the copy becomes the active sheet.
    ''' </summary>
    Public Sub Copy(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        Dim target As Worksheet = CType(If(Before, After), Worksheet)
        Dim book As Workbook = target.Parent
        Dim n As Integer = 2
        While book.SheetList.Exists(Function(s) String.Equals(s.Name, String.Format("{0} ({1})", _name, n), StringComparison.OrdinalIgnoreCase))
            n += 1
        End While
        Dim dup As New Worksheet(book, String.Format("{0} ({1})", _name, n)) With {
            .Visible = Visible, .DefaultFontName = DefaultFontName, .ShapeCount = ShapeCount, ._password = _password,
            ._protected = _protected, ._protectContents = _protectContents, ._protectDrawingObjects = _protectDrawingObjects}
        dup.CellMap = CellMap.ToDictionary(Function(p) p.Key, Function(p) p.Value.Clone())
        dup.ShapeList = ShapeList.Select(Function(s) s.Clone(dup, 0, 0)).ToList()
        For Each own As Name In Parent.NameList.FindAll(Function(nm) nm.Scope Is Me)
            Dim t As Range = own.Target
            book.NameList.Add(New Name(book, dup, own.ShortName, If(t.Sheet Is Me, New Range(dup, t.R1, t.C1, t.R2, t.C2), t)))
        Next
        book.SheetList.Insert(book.SheetList.IndexOf(target) + If(Before Is Nothing, 1, 0), dup)
        dup.Activate()
    End Sub

    Public Sub Activate()
        Parent.ActiveSheet = Me
        Parent.Activate()
    End Sub

    ''' <summary>
    ''' Pastes what was copied at the active cell: cells with their values and formats, or a shape
    ''' with its top-left corner there.
    ''' </summary>
    Public Sub Paste(Optional ByVal Destination As Object = Nothing)
        Dim at As Range = If(CType(Destination, Range), Application.ActiveWindow.ActiveCell)
        Dim shape As Shape = TryCast(Application.Clipboard, Shape)
        If shape IsNot Nothing Then
            Dim pasted As Shape = AddNewShape(shape.Clone(Me, CSng(at.Left) - shape.Left, CSng(at.Top) - shape.Top))
            pasted.Select()
        Else
            at.PasteSpecial()
        End If
    End Sub

    ''' <summary>Not printed: the request is recorded in Application.Printed.</summary>
    Public Sub PrintOut(Optional ByVal Copies As Object = 1, Optional ByVal Preview As Object = False)
        Application.Printed.Add(String.Format("PrintOut {0} copies={1} preview={2}", _name, Copies, Preview))
    End Sub

    ''' <summary>Not rendered: the file gets one line saying what was asked, and the request is recorded.</summary>
    Public Sub ExportAsFixedFormat(ByVal [Type] As Integer, Optional ByVal Filename As Object = Nothing, Optional ByVal Quality As Object = Nothing, _
                                   Optional ByVal IncludeDocProperties As Object = Nothing, Optional ByVal IgnorePrintAreas As Object = Nothing, _
                                   Optional ByVal OpenAfterPublish As Object = Nothing)
        Dim line As String = String.Format("ExportAsFixedFormat {0} type={1} file={2} quality={3} ignorePrintAreas={4} openAfterPublish={5}", _
                                           _name, [Type], Filename, Quality, IgnorePrintAreas, OpenAfterPublish)
        IO.File.WriteAllText(CStr(Filename), line & vbLf)
        Application.Printed.Add(line)
    End Sub

    ''' <summary>A new shape is named after its kind and number; a pasted one keeps its name.</summary>
    Friend Function AddNewShape(ByVal shape As Shape, Optional ByVal baseName As String = Nothing) As Shape
        CheckDrawingObjects()
        ShapeCount += 1
        If baseName IsNot Nothing Then shape.Name = baseName & " " & ShapeCount
        ShapeList.Add(shape)
        Return shape
    End Function

    ''' <summary>
    ''' Moves the cells of columns c1..c2 from row fromRow down by delta rows (up when negative), and
    ''' with them the shapes that lie within those columns from that row on, unless they are free
    ''' floating (Placement xlFreeFloating, 3).
    ''' </summary>
    Friend Sub MoveCells(ByVal fromRow As Integer, ByVal c1 As Integer, ByVal c2 As Integer, ByVal delta As Integer)
        Dim moving = CellMap.Where(Function(p) p.Key \ (MaxColumn + 1) >= fromRow AndAlso p.Key Mod (MaxColumn + 1) >= c1 AndAlso p.Key Mod (MaxColumn + 1) <= c2).ToList()
        For Each p In moving
            CellMap.Remove(p.Key)
        Next
        For Each p In moving
            CellMap(p.Key + delta * CLng(MaxColumn + 1)) = p.Value
        Next
        Dim band As New Range(Me, fromRow, c1, fromRow, c2)
        For Each shp As Shape In ShapeList.Where(Function(s) s.Placement <> 3 AndAlso s.Top >= band.Top AndAlso
                                                     s.Left >= band.Left AndAlso s.Left + s.Width <= band.Left + band.Width)
            shp.MoveDown(CSng(delta * RowHeight))
        Next
    End Sub
End Class

''' <summary>The print area is the sheet's own name Print_Area; "" removes it.</summary>
Public Class PageSetup
    Private ReadOnly _sheet As Worksheet

    Friend Sub New(ByVal sheet As Worksheet)
        _sheet = sheet
    End Sub

    Public Property PrintArea As String
        Get
            Dim area As Name = _sheet.Parent.NameList.Find(Function(n) n.Scope Is _sheet AndAlso n.ShortName = "Print_Area")
            Return If(area Is Nothing, "", area.Target.Address())
        End Get
        Set(ByVal value As String)
            _sheet.Parent.NameList.RemoveAll(Function(n) n.Scope Is _sheet AndAlso n.ShortName = "Print_Area")
            If Not String.IsNullOrEmpty(value) Then CType(_sheet.Names, Names).Add("Print_Area", _sheet.Range(value))
        End Set
    End Property
End Class

Public Class Pictures
    Private ReadOnly _sheet As Worksheet

    Friend Sub New(ByVal sheet As Worksheet)
        _sheet = sheet
    End Sub

    ''' <summary>The picture of the file, at its size in points, at the active cell (A1 without one).</summary>
    Public Function Insert(ByVal Filename As String) As Shape
        Dim at As Range = If(_sheet.Application.ActiveWindow.ActiveCell, _sheet.Cells(1, 1))
        Using img As System.Drawing.Image = System.Drawing.Image.FromFile(Filename)
            Dim box As New System.Drawing.RectangleF(CSng(at.Left), CSng(at.Top), img.Width * 72.0F / img.HorizontalResolution, img.Height * 72.0F / img.VerticalResolution)
            Return _sheet.AddNewShape(New Shape(_sheet, "Picture", box), "Picture")
        End Using
    End Function
End Class

''' <summary>A cell's value and formats.</summary>
Friend Class Cell
    Friend Value As Object
    Friend Pattern As Integer = -4142
    Friend PatternColor As Integer
    Friend FontColor As Integer
    Friend FontName As String
    Friend Borders As New Dictionary(Of Integer, Integer())

    Friend Function Clone() As Cell
        Dim c As Cell = CType(MemberwiseClone(), Cell)
        c.Borders = Borders.ToDictionary(Function(p) p.Key, Function(p) CType(p.Value.Clone(), Integer()))
        Return c
    End Function

    Friend Sub CopyFormats(ByVal source As Cell)
        Dim copied As Cell = source.Clone()
        Pattern = copied.Pattern
        PatternColor = copied.PatternColor
        FontColor = copied.FontColor
        FontName = copied.FontName
        Borders = copied.Borders
    End Sub
End Class
