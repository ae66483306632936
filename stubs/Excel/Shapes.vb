' STAND-IN for Microsoft Excel: the shapes of a sheet (see Application.vb). A connector or a
' freeform keeps its points, any other shape its box; a group holds its members.
Imports System.Drawing
Imports System.Runtime.InteropServices

''' <summary>
''' Keeps a sheet's drawing objects in one shape list on the worksheet, which the Shapes collection
''' indexes, enumerates and adds to, while ShapeRange.Group, FreeformBuilder.ConvertToShape and
''' Shape.ZOrder remove, add or reorder entries in that same list. Each Shape holds either points, a
''' box or group members, and its Left, Top, Width and Height come from whichever it holds.
''' </summary>
Public Class Shapes
    Implements IEnumerable

    Private ReadOnly _sheet As Worksheet

    Friend Sub New(ByVal sheet As Worksheet)
        _sheet = sheet
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _sheet.ShapeList.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Shape
        Get
            ' A numeric index outside the list raises the list's ArgumentOutOfRangeException in
            ' this stub, where Excel raises a COMException.
            If Not TypeOf Index Is String Then Return _sheet.ShapeList(CInt(Index) - 1)
            Dim found As Shape = _sheet.ShapeList.Find(Function(s) s.Name = CStr(Index))
            If found Is Nothing Then Throw New COMException("The item with the specified name wasn't found.")
            Return found
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _sheet.ShapeList.ToArray().GetEnumerator()
    End Function

    ''' <summary>
    ''' Type is ignored, so every connector here is a straight line between its two points, unlike
    ''' Excel, where the type chooses a straight, elbow or curved connector.
    ''' </summary>
    Public Function AddConnector(ByVal [Type] As Integer, ByVal BeginX As Single, ByVal BeginY As Single, ByVal EndX As Single, ByVal EndY As Single) As Shape
        Return _sheet.AddNewShape(New Shape(_sheet, "Connector", {New PointF(BeginX, BeginY), New PointF(EndX, EndY)}), "Straight Connector")
    End Function

    Public Function AddShape(ByVal [Type] As Integer, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
        Dim added As New Shape(_sheet, "AutoShape", New RectangleF(Left, Top, Width, Height)) With {.AutoShapeType = [Type]}
        Return _sheet.AddNewShape(added, If([Type] = 9, "Oval", "AutoShape"))
    End Function

    Public Function BuildFreeform(ByVal EditingType As Integer, ByVal X1 As Single, ByVal Y1 As Single) As FreeformBuilder
        Return New FreeformBuilder(_sheet, X1, Y1)
    End Function

    ''' <summary>The shapes of the given names.</summary>
    Public Function Range(ByVal Index As Object) As ShapeRange
        Return New ShapeRange(_sheet, CType(Index, IEnumerable).Cast(Of Object)().Select(Function(n) Item(n)).ToList())
    End Function
End Class

Public Class ShapeRange
    Private ReadOnly _sheet As Worksheet
    Private ReadOnly _members As List(Of Shape)

    Friend Sub New(ByVal sheet As Worksheet, ByVal members As List(Of Shape))
        _sheet = sheet
        _members = members
    End Sub

    ''' <summary>The members leave the sheet's shapes and come back as one group shape.</summary>
    Public Function [Group]() As Shape
        For Each member As Shape In _members
            _sheet.ShapeList.Remove(member)
        Next
        Return _sheet.AddNewShape(New Shape(_sheet, _members), "Group")
    End Function
End Class

Public Class FreeformBuilder
    Private ReadOnly _sheet As Worksheet
    Private ReadOnly _points As New List(Of PointF)

    Friend Sub New(ByVal sheet As Worksheet, ByVal x As Single, ByVal y As Single)
        _sheet = sheet
        _points.Add(New PointF(x, y))
    End Sub

    ''' <summary>
    ''' SegmentType and EditingType are ignored, so each node adds one corner point, unlike Excel,
    ''' where a curved segment also adds control points.
    ''' </summary>
    Public Sub AddNodes(ByVal SegmentType As Integer, ByVal EditingType As Integer, ByVal X1 As Single, ByVal Y1 As Single)
        _points.Add(New PointF(X1, Y1))
    End Sub

    Public Function ConvertToShape() As Shape
        Return _sheet.AddNewShape(New Shape(_sheet, "Freeform", _points), "Freeform")
    End Function
End Class

Public Class Shape
    Private ReadOnly _sheet As Worksheet
    Private ReadOnly _points As PointF()
    Private ReadOnly _members As List(Of Shape)
    Private _box As RectangleF

    Friend Sub New(ByVal sheet As Worksheet, ByVal kind As String, ByVal points As IEnumerable(Of PointF))
        _sheet = sheet
        Me.Kind = kind
        _points = points.ToArray()
    End Sub

    Friend Sub New(ByVal sheet As Worksheet, ByVal kind As String, ByVal box As RectangleF)
        _sheet = sheet
        Me.Kind = kind
        _box = box
    End Sub

    Friend Sub New(ByVal sheet As Worksheet, ByVal members As List(Of Shape))
        _sheet = sheet
        Kind = "Group"
        _members = members
    End Sub

    ''' <summary>A copy for the given sheet, moved by dx, dy.</summary>
    Friend Function Clone(ByVal sheet As Worksheet, ByVal dx As Single, ByVal dy As Single) As Shape
        Dim copy As Shape
        If _points IsNot Nothing Then
            copy = New Shape(sheet, Kind, _points.Select(Function(p) New PointF(p.X + dx, p.Y + dy)))
        ElseIf _members IsNot Nothing Then
            copy = New Shape(sheet, _members.Select(Function(m) m.Clone(sheet, dx, dy)).ToList())
        Else
            copy = New Shape(sheet, Kind, New RectangleF(_box.X + dx, _box.Y + dy, _box.Width, _box.Height))
        End If
        copy.Name = Name
        copy.AlternativeText = AlternativeText
        copy.AutoShapeType = AutoShapeType
        copy.ShapeStyle = ShapeStyle
        copy.Placement = Placement
        copy.Locked = Locked
        copy.PrintObject = PrintObject
        copy.Line.CopyFrom(Line)
        copy.Fill.CopyFrom(Fill)
        copy.ThreeD.Visible = ThreeD.Visible
        Return copy
    End Function

    ''' <summary>Connector, AutoShape, Freeform, Group or Picture.</summary>
    Public ReadOnly Property Kind As String
    Public Property Name As String = ""
    Public Property AlternativeText As String = ""
    Public Property AutoShapeType As Integer
    Public Property ShapeStyle As Integer
    Public Property Placement As Integer = 1
    Public Property Locked As Boolean = True
    Public Property PrintObject As Boolean = True
    Public ReadOnly Property Line As New LineFormat()
    Public ReadOnly Property Fill As New FillFormat()
    Public ReadOnly Property ThreeD As New ThreeDFormat()

    Private ReadOnly Property Box As RectangleF
        Get
            If _points IsNot Nothing Then
                Dim x0 As Single = _points.Min(Function(p) p.X), y0 As Single = _points.Min(Function(p) p.Y)
                Return New RectangleF(x0, y0, _points.Max(Function(p) p.X) - x0, _points.Max(Function(p) p.Y) - y0)
            End If
            If _members IsNot Nothing Then Return _members.Select(Function(m) m.Box).Aggregate(AddressOf RectangleF.Union)
            Return _box
        End Get
    End Property

    Friend Sub MoveDown(ByVal dy As Single)
        If _points IsNot Nothing Then
            For i As Integer = 0 To _points.Length - 1
                _points(i).Y += dy
            Next
        ElseIf _members IsNot Nothing Then
            _members.ForEach(Sub(m) m.MoveDown(dy))
        Else
            _box.Y += dy
        End If
    End Sub

    Public ReadOnly Property Left As Single
        Get
            Return Box.Left
        End Get
    End Property

    Public ReadOnly Property Top As Single
        Get
            Return Box.Top
        End Get
    End Property

    Public ReadOnly Property Width As Single
        Get
            Return Box.Width
        End Get
    End Property

    Public ReadOnly Property Height As Single
        Get
            Return Box.Height
        End Get
    End Property

    ''' <summary>The points of a connector or freeform, one row (x, y) each.</summary>
    Public ReadOnly Property Vertices As Single(,)
        Get
            Dim v(_points.Length - 1, 1) As Single
            For i As Integer = 0 To _points.Length - 1
                v(i, 0) = _points(i).X
                v(i, 1) = _points(i).Y
            Next
            Return v
        End Get
    End Property

    Public ReadOnly Property GroupItems As Shape()
        Get
            Return _members.ToArray()
        End Get
    End Property

    ''' <summary>msoSendToBack (1) puts the shape first, at the back; msoBringToFront (0) last.</summary>
    Public Sub ZOrder(ByVal ZOrderCmd As Integer)
        ' Any command other than msoSendToBack (1) moves the shape to the front in this stub, so
        ' msoBringForward (2) and msoSendBackward (3), which move it one step in Excel, act as
        ' msoBringToFront.
        _sheet.ShapeList.Remove(Me)
        _sheet.ShapeList.Insert(If(ZOrderCmd = 1, 0, _sheet.ShapeList.Count), Me)
    End Sub

    Public Sub Delete()
        _sheet.CheckDrawingObjects()
        _sheet.ShapeList.Remove(Me)
    End Sub

    Public Sub Copy()
        _sheet.Application.Clipboard = Me
    End Sub

    Public Sub [Select]()
        _sheet.Application.Selection = Me
    End Sub
End Class

''' <summary>Line settings; numbers are Office's (msoTrue -1, msoLineSolid 1, msoArrowheadNone 1 …).</summary>
Public Class LineFormat
    Public Property Visible As Integer = -1
    Public Property Weight As Single = 0.75
    Public Property Transparency As Single
    Public Property DashStyle As Integer = 1
    Public Property BeginArrowheadStyle As Integer = 1
    Public Property BeginArrowheadLength As Integer = 2
    Public Property BeginArrowheadWidth As Integer = 2
    Public Property EndArrowheadStyle As Integer = 1
    Public Property EndArrowheadLength As Integer = 2
    Public Property EndArrowheadWidth As Integer = 2
    Public ReadOnly Property ForeColor As New ColorFormat()

    Friend Sub CopyFrom(ByVal other As LineFormat)
        Visible = other.Visible
        Weight = other.Weight
        Transparency = other.Transparency
        DashStyle = other.DashStyle
        BeginArrowheadStyle = other.BeginArrowheadStyle
        BeginArrowheadLength = other.BeginArrowheadLength
        BeginArrowheadWidth = other.BeginArrowheadWidth
        EndArrowheadStyle = other.EndArrowheadStyle
        EndArrowheadLength = other.EndArrowheadLength
        EndArrowheadWidth = other.EndArrowheadWidth
        ForeColor.CopyFrom(other.ForeColor)
    End Sub
End Class

''' <summary>Fill settings; Solid sets Type to msoFillSolid (1).</summary>
Public Class FillFormat
    Public Property Visible As Integer = -1
    Public Property Transparency As Single
    Public ReadOnly Property [Type] As Integer
    Public ReadOnly Property ForeColor As New ColorFormat()

    Public Sub Solid()
        _Type = 1
    End Sub

    Friend Sub CopyFrom(ByVal other As FillFormat)
        Visible = other.Visible
        Transparency = other.Transparency
        _Type = other.Type
        ForeColor.CopyFrom(other.ForeColor)
    End Sub
End Class

Public Class ColorFormat
    Public Property ObjectThemeColor As Integer
    Public Property TintAndShade As Single

    Friend Sub CopyFrom(ByVal other As ColorFormat)
        ObjectThemeColor = other.ObjectThemeColor
        TintAndShade = other.TintAndShade
    End Sub
End Class

Public Class ThreeDFormat
    Public Property Visible As Integer
End Class
