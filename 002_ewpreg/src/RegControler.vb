Imports Microsoft.Win32

''' <summary>
''' Writes, reads and removes string values of one registry key. The sub key is created on the
''' first write; reading from a key or value that does not exist gives Nothing.
''' </summary>
Friend Class RegControler

    ''' <summary>The values are those of RegistryHive, so a base key opens as that hive.</summary>
    Friend Enum BaseKey
        ClassesRoot = RegistryHive.ClassesRoot
    End Enum

    Private Shared Function OpenBase(ByVal key As RegKeyPair) As RegistryKey
        Return RegistryKey.OpenBaseKey(CType(key.Base, RegistryHive), RegistryView.Default)
    End Function

    Friend Shared Sub SetRegValue(ByVal key As RegKeyPair, ByVal name As String, ByVal value As String)
        Using sk As RegistryKey = OpenBase(key).CreateSubKey(key.SubKey)
            sk.SetValue(name, value)
        End Using
    End Sub

    Friend Shared Sub RemoveRegValue(ByVal key As RegKeyPair, ByVal name As String)
        Using sk As RegistryKey = OpenBase(key).OpenSubKey(key.SubKey, True)
            If sk IsNot Nothing Then sk.DeleteValue(name, False)
        End Using
    End Sub

    Friend Shared Function GetRegValueString(ByVal key As RegKeyPair, ByVal name As String) As String
        Using sk As RegistryKey = OpenBase(key).OpenSubKey(key.SubKey)
            If sk Is Nothing Then Return Nothing
            Return CStr(sk.GetValue(name))
        End Using
    End Function

End Class
