Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encryption of the stored licence data: AES with a key and IV drawn from a fixed phrase, carried
''' as Base64 text.
''' </summary>
Friend Class RegEncrypt
    Private Shared ReadOnly Key As Byte() = New SHA256Managed().ComputeHash(Encoding.UTF8.GetBytes("ewpreg licence data"))
    Private Shared ReadOnly IV As Byte() = New MD5CryptoServiceProvider().ComputeHash(Key)

    Friend Shared Function EncryptString(ByVal src As String) As String
        Using alg As Aes = Aes.Create(), enc As ICryptoTransform = alg.CreateEncryptor(Key, IV)
            Dim data As Byte() = Encoding.UTF8.GetBytes(src)
            Return Convert.ToBase64String(enc.TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function

    ''' <summary>Nothing or "" gives "", so a value never stored reads back empty.</summary>
    Friend Shared Function DecryptString(ByVal src As String) As String
        If String.IsNullOrEmpty(src) Then Return ""
        Using alg As Aes = Aes.Create(), dec As ICryptoTransform = alg.CreateDecryptor(Key, IV)
            Dim data As Byte() = Convert.FromBase64String(src)
            Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function

    ''' <summary>
    ''' Gives the text back unchanged: the key path stays as the code keeps it.
    ''' </summary>
    Friend Shared Function _dc_(ByVal src As String) As String
        Return src
    End Function

End Class
