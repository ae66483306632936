''' <summary>
''' Holds one word-list entry: the word in Tango and a single Tag string, both plain settable
''' properties with no checks.
''' </summary>
Public Class WordListVo
    Private _tango As String
    Private _tag As String

    Public Property Tango() As String
        Get
            Return _tango
        End Get
        Set(ByVal value As String)
            _tango = value
        End Set
    End Property
    Public Property Tag() As String
        Get
            Return _tag
        End Get
        Set(ByVal value As String)
            _tag = value
        End Set
    End Property
End Class
