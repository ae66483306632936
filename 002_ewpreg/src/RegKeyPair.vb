''' <summary>
''' A registry key named by its base key and the path of the sub key below it.
''' </summary>
Friend Class RegKeyPair
    Friend ReadOnly Base As RegControler.BaseKey
    Friend ReadOnly SubKey As String

    Friend Sub New(ByVal base As RegControler.BaseKey, ByVal subKey As String)
        Me.Base = base
        Me.SubKey = subKey
    End Sub
End Class
