' STAND-IN for Microsoft Excel (the host that loads pelderio through its workbook macros): a plain
' in-memory workbook model with only the members that pelderio, the host example and the tests
' call. This file: the application, its window, its workbooks and the cell menu.
Imports System.Runtime.InteropServices

''' <summary>
''' CreateObject("Excel.Application") makes this class through its ProgId.
''' </summary>
<ProgId("Excel.Application")>
Public Class Application

    Private ReadOnly _cellMenu As New CommandBar("Cell")

    ''' <summary>Copy puts a snapshot of cells (Cell(,)) or a Shape here for the next paste.</summary>
    Friend Clipboard As Object

    Public Sub New()
        Workbooks = New Workbooks(Me)
        ActiveWindow = New Window(Me)
    End Sub

    Public ReadOnly Property Workbooks As Workbooks
    Public ReadOnly Property ActiveWindow As Window
    Public Property ScreenUpdating As Boolean = True
    Public Property DisplayAlerts As Boolean = True
    Private _selection As Object

    ''' <summary>What was selected last; before any selection, A1 of the active sheet.</summary>
    Public Property Selection As Object
        Get
            If _selection Is Nothing AndAlso ActiveSheet IsNot Nothing Then Return ActiveSheet.Cells(1, 1)
            Return _selection
        End Get
        Set(ByVal value As Object)
            _selection = value
        End Set
    End Property

    Friend Property ActiveWorkbook As Workbook

    ''' <summary>The user's pick in the next file dialog: a path, or False for Cancel.</summary>
    Public Property FileDialogAnswer As Object = False

    ''' <summary>What PrintOut and ExportAsFixedFormat were asked to do, in order.</summary>
    Public ReadOnly Property Printed As New List(Of String)

    ''' <summary>The macros OnKey bound, by key.</summary>
    Public ReadOnly Property KeyMacros As New Dictionary(Of String, String)

    Public ReadOnly Property HasQuit As Boolean

    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.ActiveSheet)
        End Get
    End Property

    ''' <summary>Only the cell menu ("Cell") is there.</summary>
    Public ReadOnly Property CommandBars(ByVal Index As Object) As CommandBar
        Get
            If Not _cellMenu.Name.Equals(Index) Then Throw New COMException("Invalid procedure call or argument")
            Return _cellMenu
        End Get
    End Property

    ''' <summary>Binds a macro to a key; without a procedure the key gets its own meaning back.</summary>
    Public Sub OnKey(ByVal Key As String, Optional ByVal Procedure As Object = Nothing)
        If Procedure Is Nothing Then
            KeyMacros.Remove(Key)
        Else
            KeyMacros(Key) = CStr(Procedure)
        End If
    End Sub

    ''' <summary>The file dialog's answer is FileDialogAnswer.</summary>
    Public Function GetOpenFilename(Optional ByVal FileFilter As Object = Nothing, Optional ByVal FilterIndex As Object = Nothing, _
                                    Optional ByVal Title As Object = Nothing, Optional ByVal ButtonText As Object = Nothing, _
                                    Optional ByVal MultiSelect As Object = Nothing) As Object
        Return FileDialogAnswer
    End Function

    Public Sub Quit()
        _HasQuit = True
    End Sub

End Class

''' <summary>
''' The application's window. FreezePanes freezes the rows above and the columns left of the
''' active cell, counted from the scrolled row.
''' </summary>
Public Class Window
    Private ReadOnly _app As Application
    Private _freezePanes As Boolean

    Friend Sub New(ByVal app As Application)
        _app = app
    End Sub

    Public Property Zoom As Double = 100
    Public Property ScrollRow As Integer = 1
    Public Property DisplayGridlines As Boolean = True
    Public Property DisplayHeadings As Boolean = True
    Public Property DisplayWorkbookTabs As Boolean = True
    Public ReadOnly Property SplitRow As Integer
    Public ReadOnly Property SplitColumn As Integer

    Public Property FreezePanes As Boolean
        Get
            Return _freezePanes
        End Get
        Set(ByVal value As Boolean)
            _freezePanes = value
            _SplitRow = If(value, ActiveCell.Row - ScrollRow, 0)
            _SplitColumn = If(value, ActiveCell.Column - 1, 0)
        End Set
    End Property

    ''' <summary>The first cell of the selection, when a range is selected.</summary>
    Public ReadOnly Property ActiveCell As Range
        Get
            Dim sel As Range = TryCast(_app.Selection, Range)
            If sel Is Nothing Then Return Nothing
            Return sel.Sheet.Cells(sel.Row, sel.Column)
        End Get
    End Property
End Class

Public Class Workbooks
    Implements IEnumerable

    Private ReadOnly _app As Application
    Private ReadOnly _books As New List(Of Workbook)
    Private _added As Integer

    Friend Sub New(ByVal app As Application)
        _app = app
    End Sub

    ''' <summary>A new book with one empty sheet, Sheet1; it becomes the active book.</summary>
    Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
        _added += 1
        Dim book As New Workbook(_app, "Book" & _added)
        _books.Add(book)
        _app.ActiveWorkbook = book
        Return book
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return _books.Count
        End Get
    End Property

    Friend Sub Remove(ByVal book As Workbook)
        _books.Remove(book)
        If _app.ActiveWorkbook Is book Then _app.ActiveWorkbook = _books.LastOrDefault()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _books.ToArray().GetEnumerator()
    End Function
End Class

''' <summary>
''' A command bar. The cell menu starts with Excel's own entries (cut, copy, paste, paste special,
''' insert, delete, clear contents, format cells) under their control IDs.
''' </summary>
Public Class CommandBar
    Friend Sub New(ByVal name As String)
        Me.Name = name
        Dim builtIns As New Dictionary(Of Integer, String) From {
            {21, "切り取り(&T)"}, {19, "コピー(&C)"}, {22, "貼り付け(&P)"}, {755, "形式を選択して貼り付け(&S)..."},
            {3181, "挿入(&I)..."}, {292, "削除(&D)..."}, {3125, "数式と値のクリア(&N)"}, {855, "セルの書式設定(&F)..."}}
        For Each builtIn In builtIns
            Controls.Add().SetBuiltIn(builtIn.Key, builtIn.Value)
        Next
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property Controls As New CommandBarControls()
End Class

Public Class CommandBarControls
    Implements IEnumerable

    Friend ReadOnly Items As New List(Of CommandBarControl)

    ''' <summary>Before is the 1-based position the new control takes; without it, it goes last.</summary>
    Public Function Add(Optional ByVal [Type] As Object = 1, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing, _
                        Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarControl
        Dim ctl As New CommandBarControl(Me, CInt([Type]))
        Items.Insert(If(Before Is Nothing, Items.Count, CInt(Before) - 1), ctl)
        Return ctl
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBarControl
        Get
            Return Items(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.ToArray().GetEnumerator()
    End Function
End Class

''' <summary>A menu entry; a popup (type 10) holds entries of its own.</summary>
Public Class CommandBarControl
    Private ReadOnly _parent As CommandBarControls

    Friend Sub New(ByVal parent As CommandBarControls, ByVal type As Integer)
        _parent = parent
        Me.Type = type
    End Sub

    Friend Sub SetBuiltIn(ByVal id As Integer, ByVal caption As String)
        _ID = id
        Me.Caption = caption
    End Sub

    Public ReadOnly Property ID As Integer
    Public ReadOnly Property [Type] As Integer
    Public Property Caption As String = ""
    Public Property OnAction As String = ""
    Public Property BeginGroup As Boolean
    Public ReadOnly Property Controls As New CommandBarControls()

    Public Sub Delete(Optional ByVal Temporary As Object = Nothing)
        _parent.Items.Remove(Me)
    End Sub
End Class
