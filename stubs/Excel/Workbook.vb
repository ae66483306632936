' STAND-IN for Microsoft Excel: the workbook and its defined names (see Application.vb).
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Public Class Workbook
    Friend ReadOnly SheetList As New List(Of Worksheet)
    Friend ReadOnly NameList As New List(Of Name)
    Private _activeSheet As Worksheet

    Friend Sub New(ByVal app As Application, ByVal name As String)
        Application = app
        Me.Name = name
        SheetList.Add(New Worksheet(Me, "Sheet1"))
    End Sub

    Public ReadOnly Property Application As Application
    Public ReadOnly Property Name As String
    Public Property Saved As Boolean

    Public Property ActiveSheet As Worksheet
        Get
            Return If(SheetList.Contains(_activeSheet), _activeSheet, SheetList.First(Function(s) s.Visible))
        End Get
        Friend Set(ByVal value As Worksheet)
            _activeSheet = value
        End Set
    End Property

    ''' <summary>Without an index, the sheets to go through; with a name or number, that sheet.</summary>
    Public ReadOnly Property Sheets(Optional ByVal Index As Object = Nothing) As Object
        Get
            If Index Is Nothing Then Return SheetList.ToArray()
            If Not TypeOf Index Is String Then Return SheetList(CInt(Index) - 1)
            Dim sheet As Worksheet = SheetList.Find(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            If sheet Is Nothing Then Throw New COMException("Subscript out of range", &H8002000B)
            Return sheet
        End Get
    End Property

    Public ReadOnly Property Worksheets(Optional ByVal Index As Object = Nothing) As Object
        Get
            Return Sheets(Index)
        End Get
    End Property

    ''' <summary>Every name of the book, those of its sheets included.</summary>
    Public ReadOnly Property Names(Optional ByVal Index As Object = Nothing) As Object
        Get
            Dim all As New Names(Me, Nothing)
            Return If(Index Is Nothing, all, all(Index))
        End Get
    End Property

    Public Sub Activate()
        Application.ActiveWorkbook = Me
    End Sub

    Public Sub Save()
        Saved = True
    End Sub

    ''' <summary>
    ''' Saves first when SaveChanges is True. The book leaves the application's workbooks. As in
    ''' Excel, Close answers nothing.
    ''' </summary>
    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
        Application.Workbooks.Remove(Me)
    End Sub

    ''' <summary>
    ''' The range of "=Sheet!R1C1:R2C2", "='Sheet 2'!$A$1:$B$2" or an address on the given sheet. As in
    ''' Excel, a sheet name with a space, hyphen or bracket must be quoted, an apostrophe doubled.
    ''' </summary>
    Friend Function Reference(ByVal text As String, ByVal sheet As Worksheet) As Range
        Dim m As Match = Regex.Match(text, "^=?(?:'(?<s>(?:[^']|'')+)'!|(?<s>[\w.]+)!)?(?<a>.+)$")
        If m.Groups("s").Success Then sheet = CType(Sheets(m.Groups("s").Value.Replace("''", "'")), Worksheet)
        Dim rc As Match = Regex.Match(m.Groups("a").Value, "^R(\d+)C(\d+)(?::R(\d+)C(\d+))?$")
        If Not rc.Success Then Return sheet.Range(m.Groups("a").Value)
        Dim last As Integer = If(rc.Groups(3).Success, 3, 1)
        Return New Range(sheet, CInt(rc.Groups(1).Value), CInt(rc.Groups(2).Value), CInt(rc.Groups(last).Value), CInt(rc.Groups(last + 1).Value))
    End Function
End Class

''' <summary>
''' The names of a book (scope Nothing: all of them) or of one sheet (those local to it).
''' </summary>
Public Class Names
    Implements IEnumerable

    Private ReadOnly _book As Workbook
    Private ReadOnly _scope As Worksheet

    Friend Sub New(ByVal book As Workbook, ByVal scope As Worksheet)
        _book = book
        _scope = scope
    End Sub

    Private Function Members() As List(Of Name)
        Return _book.NameList.FindAll(Function(n) _scope Is Nothing OrElse n.Scope Is _scope)
    End Function

    ''' <summary>
    ''' RefersToR1C1 (or RefersTo) is a range or a reference text. A name added to a sheet's names is
    ''' local to that sheet. An existing name of the same scope is replaced.
    ''' </summary>
    Public Function Add(Optional ByVal Name As String = Nothing, Optional ByVal RefersTo As Object = Nothing, _
                        Optional ByVal RefersToR1C1 As Object = Nothing) As Name
        Dim target As Object = If(RefersToR1C1, RefersTo)
        Dim rng As Range = TryCast(target, Range)
        If rng Is Nothing Then rng = _book.Reference(CStr(target), If(_scope, _book.ActiveSheet))
        _book.NameList.RemoveAll(Function(n) n.Scope Is _scope AndAlso String.Equals(n.ShortName, Name, StringComparison.OrdinalIgnoreCase))
        Dim added As New Name(_book, _scope, Name, rng)
        _book.NameList.Add(added)
        Return added
    End Function

    ''' <summary>By number, by full name ("Sheet!Name" for a local one) or by the short name of this scope.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Name
        Get
            If Not TypeOf Index Is String Then Return Members()(CInt(Index) - 1)
            Dim found As Name = Members().Find(Function(n) String.Equals(n.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) OrElse _
                                                    (n.Scope Is _scope AndAlso String.Equals(n.ShortName, CStr(Index), StringComparison.OrdinalIgnoreCase)))
            If found Is Nothing Then Throw New COMException("Invalid procedure call or argument")
            Return found
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Members().ToArray().GetEnumerator()
    End Function
End Class

Public Class Name
    Private ReadOnly _book As Workbook
    Friend ReadOnly Scope As Worksheet
    Friend ReadOnly ShortName As String
    Friend Target As Range

    Friend Sub New(ByVal book As Workbook, ByVal scope As Worksheet, ByVal shortName As String, ByVal target As Range)
        _book = book
        Me.Scope = scope
        Me.ShortName = shortName
        Me.Target = target
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return If(Scope Is Nothing, ShortName, Scope.Name & "!" & ShortName)
        End Get
    End Property

    Public ReadOnly Property RefersTo As String
        Get
            Return "=" & Target.Sheet.Name & "!" & Target.Address()
        End Get
    End Property

    Public Sub Delete()
        _book.NameList.Remove(Me)
    End Sub
End Class
