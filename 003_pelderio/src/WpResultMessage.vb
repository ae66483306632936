Option Strict On
Option Explicit On
Imports System

''' <summary>
''' ComClass takes ClassId, InterfaceId and EventsId in that order and emits the class's Guid from
''' ClassId. Changing any of these GUIDs breaks COM clients registered against them.
''' </summary>
<Microsoft.VisualBasic.ComClass("98A8DA53-E12F-413B-9E1E-E266A27EC1BD", _
                                "E310DF1E-B193-4A21-95FA-A820B638061D", _
                                "C4BA8AED-50C6-4D22-A7A9-7B82387016D2")> _
Public Class WpResultMessage
    Public Const ClassId As String = "98A8DA53-E12F-413B-9E1E-E266A27EC1BD"
    Public Const InterfaceId As String = "E310DF1E-B193-4A21-95FA-A820B638061D"
    Public Const EventsId As String = "C4BA8AED-50C6-4D22-A7A9-7B82387016D2"


    Dim _isError As Boolean = False
    Public Property IsError() As Boolean
        Get
            Return _isError
        End Get
        Friend Set(ByVal value As Boolean)
            _isError = value
        End Set
    End Property

    Dim _message As String = ""
    Public Property Message() As String
        Get
            Return _message
        End Get
        Friend Set(ByVal value As String)
            _message = value
        End Set
    End Property

    ''' <summary>
    ''' COM needs this parameterless constructor to create the object.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Message is stored as given, so it may be Nothing.
    ''' </summary>
    Public Sub New(ByVal isError As Boolean, ByVal message As String)
        _isError = isError
        _message = message
    End Sub

End Class
