Imports System.Collections.Specialized
Imports System.Net
Imports System.Text

''' <summary>
''' The launcher's licence calls: the licence check, the trial count and the activation and
''' deactivation through the licence server (My.MySettings.LicenseServerUrl).
''' The server is spoken to in plain text: the fields are POSTed as a form to the base address
''' followed by activate (license, password, product) or deactivate (activation). The reply's
''' first line is OK or NG; after OK come the activation ID and the expiry date (yyyyMMdd) on lines
''' of their own, after NG the server's message.
''' </summary>
Public Class RegActivationManager

    ''' <summary>
    ''' True only when an activation ID is stored and its expiry date has not passed.
    ''' </summary>
    Public Function _clk_() As Boolean
        Dim activationId As String = "", acttime As Date, actproduct As String = "", licenseid As String = "", yukoukigen As Date
        RegManager.ReadLicenseKey(activationId, acttime, actproduct, licenseid, yukoukigen)
        Return activationId <> "" AndAlso Date.Today <= yukoukigen
    End Function

    ''' <summary>体験版の残り使用回数（0未満にはならない）</summary>
    Public Function _tzc_() As Integer
        Return Math.Max(0, SystemConst.TrialMaxCount - RegManager.ReadTrialCount())
    End Function

    ''' <summary>体験版の使用を1回数える</summary>
    Public Sub _itc_()
        RegManager.WriteTrialCount()
    End Sub

    ''' <summary>登録されているライセンス情報の読み込み</summary>
    Public Sub _rir_(ByRef activationId As String, ByRef acttime As Date, ByRef actproduct As String, _
                     ByRef licenseid As String, ByRef yukoukigen As Date)
        RegManager.ReadLicenseKey(activationId, acttime, actproduct, licenseid, yukoukigen)
    End Sub

    ''' <summary>
    ''' Activation: on the server's acceptance the activation ID and expiry it returns are stored
    ''' with the time, product key and licence ID. A refusal or a failed request gives False with
    ''' the server's or the exception's message in errmsg, and nothing is stored.
    ''' </summary>
    Public Function _act_(ByVal licenseId As String, ByVal passwd As String, ByVal productKey As String, _
                          ByVal useProxy As Boolean, ByVal useMachineProxy As Boolean, _
                          ByVal proxyAddress As String, ByVal proxyPort As Integer, _
                          ByVal proxyUser As String, ByVal proxyPasswd As String, ByRef errmsg As String) As Boolean
        Dim values As New NameValueCollection From {{"license", licenseId}, {"password", passwd}, {"product", productKey}}
        Dim reply As String() = Send("activate", values, useProxy, useMachineProxy, proxyAddress, proxyPort, proxyUser, proxyPasswd, errmsg)
        If reply Is Nothing Then Return False
        RegManager.WriteLicenseKey(reply(1), Now, productKey, licenseId, Date.ParseExact(reply(2), "yyyyMMdd", Nothing))
        Return True
    End Function

    ''' <summary>
    ''' Deactivation: on the server's acceptance the stored licence is removed.
    ''' </summary>
    Public Function _dct_(ByVal activationId As String, _
                          ByVal useProxy As Boolean, ByVal useMachineProxy As Boolean, _
                          ByVal proxyAddress As String, ByVal proxyPort As Integer, _
                          ByVal proxyUser As String, ByVal proxyPasswd As String, ByRef errmsg As String) As Boolean
        Dim values As New NameValueCollection From {{"activation", activationId}}
        If Send("deactivate", values, useProxy, useMachineProxy, proxyAddress, proxyPort, proxyUser, proxyPasswd, errmsg) Is Nothing Then Return False
        RegManager.RemoveLicenseKey()
        Return True
    End Function

    ''' <summary>
    ''' Sends one request: with no proxy, through the system's proxy, or through address:port, with
    ''' the proxy user and password when a user is given. Returns the reply's lines after OK, or
    ''' Nothing with the message in errmsg.
    ''' </summary>
    Private Function Send(ByVal command As String, ByVal values As NameValueCollection, _
                          ByVal useProxy As Boolean, ByVal useMachineProxy As Boolean, _
                          ByVal proxyAddress As String, ByVal proxyPort As Integer, _
                          ByVal proxyUser As String, ByVal proxyPasswd As String, ByRef errmsg As String) As String()
        Try
            Using client As New WebClient()
                If Not useProxy Then
                    client.Proxy = Nothing
                ElseIf useMachineProxy Then
                    client.Proxy = WebRequest.GetSystemWebProxy()
                Else
                    client.Proxy = New WebProxy(proxyAddress, proxyPort)
                End If
                If useProxy AndAlso Not String.IsNullOrEmpty(proxyUser) Then
                    client.Proxy.Credentials = New NetworkCredential(proxyUser, proxyPasswd)
                End If
                Dim reply As String() = Encoding.UTF8.GetString(client.UploadValues(My.MySettings.Default.LicenseServerUrl & command, values)).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                If reply(0) = "OK" Then Return reply
                errmsg = String.Join(vbCrLf, reply, 1, reply.Length - 1)
            End Using
        Catch ex As Exception
            errmsg = ex.Message
        End Try
        Return Nothing
    End Function

End Class
