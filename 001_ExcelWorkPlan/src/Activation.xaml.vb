' Runs a WPF window that shows and changes this machine's activation state. On load,
' DispInitialize reads the OS serial number and version through WMI, asks RegActivationManager for
' stored activation details, then fills the labels and switches the buttons and input boxes
' between the activated and unactivated layouts. The activate and release buttons validate input,
' collect proxy settings from the check boxes and text boxes, call RegActivationManager, and on
' success call DispInitialize again so the screen shows the new state. The proxy check box
' handlers enable the address and port boxes only when a manual proxy is in use.
Imports System.Management
Imports System.Windows
Imports ewpreg

''' <summary>
''' Activation.xaml の相互作用ロジック
''' </summary>
Public Partial Class Activation
    Inherits System.Windows.Window

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs)
        DispInitialize()
    End Sub

    ''' <summary>
    ''' DispInitialize fills these cached values; the button handlers read _productKey and
    ''' _activationId from them, so DispInitialize must run before either button is used.
    ''' </summary>
    Private _productKey As String = String.Empty
    Private _osVersion As String = String.Empty
    Private _isActivated As Boolean = False
    Private _activationId As String = String.Empty
    Private _actproductKey As String = String.Empty
    ''' <summary>
    ''' Nothing assigned to a Date gives the default Date value, not a null; only the
    ''' GetActivationState call replaces it.
    ''' </summary>
    Private _acttime As Date = Nothing
    Private _yukoukigen As Date = Nothing
    Private _licenseid As String = String.Empty

    Private Sub DispInitialize()
        Call GetProductID(_productKey, _osVersion)
        ' The product key and OS version are read on every refresh, so they are shown whether or
        ' not the machine is activated.
        _isActivated = GetActivationState(_activationId, _acttime, _actproductKey, _licenseid, _yukoukigen)
        If _isActivated Then
            LblActState.Content = ("認証済み")
            LblActivationId.Content = (_activationId)
            LblActTime.Content = (_acttime)
            LblProductKey.Content = (_productKey)
            LblOsVersion.Content = (_osVersion)
            lblYukoukigen.Content = (_yukoukigen.ToString("yyyy/MM/dd"))
            TxtLicenceId.Text = _licenseid
            TxtPasswd.Password = ""

            ' In the activated layout only release is possible, and the license ID box keeps the
            ' stored ID but is locked.
            BtnActivation.IsEnabled = False
            BtnKaijo.IsEnabled = True
            TxtLicenceId.IsEnabled = False
            TxtPasswd.IsEnabled = False
        Else
            LblActState.Content = ("未認証")
            LblActivationId.Content = ("")
            LblActTime.Content = ("")
            LblProductKey.Content = (_productKey)
            LblOsVersion.Content = (_osVersion)
            lblYukoukigen.Content = ("")
            TxtLicenceId.Text = ""
            TxtPasswd.Password = ""

            ' In the unactivated layout the credential boxes are cleared and unlocked, and release
            ' is disabled.
            BtnActivation.IsEnabled = True
            BtnKaijo.IsEnabled = False
            TxtLicenceId.IsEnabled = True
            TxtPasswd.IsEnabled = True
        End If

    End Sub

    ''' <summary>
    ''' If WMI returns several instances the last one wins; if it returns none, both ByRef arguments
    ''' keep their incoming values.
    ''' </summary>
    Private Sub GetProductID(ByRef productKey As String, ByRef osVersion As String)
        Dim mc As ManagementClass = New ManagementClass("Win32_OperatingSystem")
        For Each moc As System.Management.ManagementObject In mc.GetInstances()
            productKey = CType(moc("SerialNumber"), String)
            osVersion = CType(moc("Version"), String)
        Next
    End Sub

    ''' <summary>
    ''' Activation is judged only by whether activationId is an empty string after the _rir_ call;
    ''' the other ByRef values are passed through to the caller unchanged by this method.
    ''' </summary>
    Private Function GetActivationState(ByRef activationId As String, ByRef acttime As Date, ByRef actproduct As String, ByRef licenseid As String, ByRef yukoukigen As Date) As Boolean
        Dim redreg As RegActivationManager = New RegActivationManager()
        redreg._rir_(activationId, acttime, actproduct, licenseid, yukoukigen)
        If "".Equals(activationId) Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub BtnActivation_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnActivation.Click
        Dim redAc As RegActivationManager = New RegActivationManager()

        Dim licenseId As String = Trim(TxtLicenceId.Text)
        Dim passwd As String = Trim(TxtPasswd.Password)

        Dim useProxy As Boolean = False
        Dim useMachineProxy As Boolean = False

        Dim proxyAddress As String = ""
        Dim proxyPort As Integer = 0
        Dim proxyUser As String = ""
        Dim proxyPasswd As String = ""
        Dim errmsg As String = ""

        ' _productKey stays empty when the WMI query in GetProductID did not set it.
        If "".Equals(_productKey) Then
            MsgBox("プロダクトキーが取得できませんでした。")
            Exit Sub
        End If
        If "".Equals(licenseId) Then
            MsgBox("ライセンスＩＤを入力してください。")
            Exit Sub
        End If
        If "".Equals(passwd) Then
            MsgBox("パスワードを入力してください。")
            Exit Sub
        End If
        ' A blank port is accepted and later becomes 0; any other text must pass IsNumeric before
        ' Integer.Parse runs.
        If Not "".Equals(TxtProxyPort.Text) And Not IsNumeric(TxtProxyPort.Text) Then
            MsgBox("ポートには数値を指定してください。")
            Exit Sub
        End If

        useProxy = ChkUseProxy.IsChecked
        If useProxy Then
            useMachineProxy = ChkUseMacineProxy.IsChecked
            ' With the machine proxy option, the address and port stay "" and 0, but the proxy
            ' user and password are still sent.
            If Not useMachineProxy Then
                proxyAddress = TxtProxyAddress.Text
                If "".Equals(TxtProxyPort.Text) Then
                    proxyPort = 0
                Else
                    proxyPort = Integer.Parse(TxtProxyPort.Text)
                End If
            End If
            proxyUser = TxtProxyUser.Text
            proxyPasswd = TxtProxyPasswd.Password
        End If

        ' On success the window is refreshed before the message, so the new activation ID and date
        ' are already visible behind it.
        If (redAc._act_(licenseId, passwd, _productKey,
                        useProxy, useMachineProxy,
                        proxyAddress, proxyPort, proxyUser, proxyPasswd, errmsg)) Then
            DispInitialize()
            MsgBox("認証されました。")
        Else
            ' In VB "\r\n" is four literal characters, so this turns escaped line breaks in the
            ' returned message into real ones, e.g. "A\r\nB" shows as two lines.
            errmsg = Replace(errmsg, "\r\n", vbNewLine)
            MsgBox(errmsg)
        End If

    End Sub

    Private Sub BtnKaijo_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnKaijo.Click

        Dim msgres As MessageBoxResult
        ' vbDefaultButton2 makes No the default, so pressing Enter cancels the release.
        msgres = MsgBox("解除してよろしいですか？", vbYesNo + vbDefaultButton2, "")
        If msgres = MessageBoxResult.No Then
            Exit Sub
        End If

        If Not "".Equals(TxtProxyPort.Text) And Not IsNumeric(TxtProxyPort.Text) Then
            MsgBox("ポートには数値を指定してください。")
            Exit Sub
        End If
        Dim useProxy As Boolean = False
        Dim useMachineProxy As Boolean = False
        Dim proxyAddress As String = ""
        Dim proxyPort As Integer = 0
        Dim proxyUser As String = ""
        Dim proxyPasswd As String = ""

        useProxy = ChkUseProxy.IsChecked
        If useProxy Then
            useMachineProxy = ChkUseMacineProxy.IsChecked
            If Not useMachineProxy Then
                proxyAddress = TxtProxyAddress.Text
                If "".Equals(TxtProxyPort.Text) Then
                    proxyPort = 0
                Else
                    proxyPort = Integer.Parse(TxtProxyPort.Text)
                End If
            End If
            proxyUser = TxtProxyUser.Text
            proxyPasswd = TxtProxyPasswd.Password
        End If

        Dim redAc As RegActivationManager = New RegActivationManager()
        Dim errmsg As String = ""
        ' Release sends the activation ID cached by the last DispInitialize, not anything typed in
        ' the form.
        If (redAc._dct_(_activationId, useProxy, useMachineProxy,
                        proxyAddress, proxyPort, proxyUser, proxyPasswd, errmsg)) Then
            DispInitialize()
            MsgBox("認証を解除しました。")
        Else
            MsgBox(errmsg)
        End If

    End Sub

    Private Sub BtnEnd_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnEnd.Click
        Me.Close()
    End Sub

    Private Sub ChkUseProxy_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ChkUseMacineProxy.IsEnabled = True
        TxtProxyAddress.IsEnabled = True
        TxtProxyPort.IsEnabled = True
        TxtProxyUser.IsEnabled = True
        TxtProxyPasswd.IsEnabled = True
    End Sub

    Private Sub ChkUseProxy_Unchecked(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' Clearing the machine proxy box first fires its Unchecked handler, which re-enables
        ' address and port; the next lines then disable them, so swapping this order would leave
        ' them enabled.
        ChkUseMacineProxy.IsChecked = False
        ChkUseMacineProxy.IsEnabled = False
        TxtProxyAddress.IsEnabled = False
        TxtProxyPort.IsEnabled = False
        TxtProxyUser.IsEnabled = False
        TxtProxyPasswd.IsEnabled = False

    End Sub

    ''' <summary>
    ''' With the machine proxy chosen, only the address and port are locked; the user and password
    ''' stay editable because they are still sent.
    ''' </summary>
    Private Sub ChkUseMacineProxy_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs)
        TxtProxyAddress.IsEnabled = False
        TxtProxyPort.IsEnabled = False
    End Sub

    Private Sub ChkUseMacineProxy_Unchecked(sender As System.Object, e As System.Windows.RoutedEventArgs)
        TxtProxyAddress.IsEnabled = True
        TxtProxyPort.IsEnabled = True
    End Sub

End Class
