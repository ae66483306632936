''' <summary>
''' Stores and retrieves licence activation details and a trial counter as encrypted values under
''' one registry key in the classes root hive. Each value name is held encrypted in SystemConst and
''' decrypted once when the shared fields initialise. Each stored value is encrypted by RegEncrypt
''' before RegControler writes it, and decrypted after it is read. The public methods are thin
''' wrappers over Friend counterparts that do the work. Dates travel as their tick counts, and a
''' missing value reads back as DateTime.MinValue or, for the trial count, zero.
''' </summary>
Public Class RegManager
    ''' <summary>
    ''' Single key used by every read and write; its path passes through RegEncrypt._dc_ rather than
    ''' being held as plain text.
    ''' </summary>
    Private Shared RegKey_Auth As New RegKeyPair(RegControler.BaseKey.ClassesRoot, RegEncrypt._dc_("wthqsxi9q5O2GnX/84Vung41u1kk9n81jL6PhaKu7XA="))

    '制御キー
    Private Shared RgActivationId As String = New String(CType(RegEncrypt.DecryptString(SystemConst.ActivationId), Char()))
    Private Shared RgActivationTime As String = New String(CType(RegEncrypt.DecryptString(SystemConst.ActivationTime), Char()))
    Private Shared RgActivationProductKey As String = New String(CType(RegEncrypt.DecryptString(SystemConst.ActivationProductKey), Char()))
    Private Shared RgActivationLicenseId As String = New String(CType(RegEncrypt.DecryptString(SystemConst.ActivationLicenseId), Char()))
    Private Shared RgYukouKigen As String = New String(CType(RegEncrypt.DecryptString(SystemConst.YukouKigen), Char()))
    Private Shared RgTaikeiKaisu As String = New String(CType(RegEncrypt.DecryptString(SystemConst.TaikeiChangeCount), Char()))

    Public Shared Sub WriteLicenseKey(ByVal activationid As String, ByVal activationtime As DateTime, ByVal activationProductKey As String, _
                                      ByVal licenseid As String, ByVal yukoukigen As DateTime)
        WriteLicenseInfo(activationid, activationtime, activationProductKey, licenseid, yukoukigen)
    End Sub

    Friend Shared Sub WriteLicenseInfo(ByVal activationid As String, ByVal activationtime As DateTime, ByVal activationProductKey As String, _
                                       ByVal licenseid As String, ByVal yukoukigen As DateTime)
        ' Times are written as their Ticks, so full precision survives the round trip; the five
        ' values are written one call at a time, so a failure part way leaves the earlier ones
        ' already stored.
        Dim actidenc As String = RegEncrypt.EncryptString(activationid)
        Dim acttimeenc As String = RegEncrypt.EncryptString(activationtime.Ticks)

        Dim prokeyenc As String = RegEncrypt.EncryptString(activationProductKey)
        Dim licenseenc As String = RegEncrypt.EncryptString(licenseid)
        Dim yukouenc As String = RegEncrypt.EncryptString(yukoukigen.Ticks)

        RegControler.SetRegValue(RegKey_Auth, RgActivationId, actidenc)
        RegControler.SetRegValue(RegKey_Auth, RgActivationTime, acttimeenc)
        RegControler.SetRegValue(RegKey_Auth, RgActivationProductKey, prokeyenc)
        RegControler.SetRegValue(RegKey_Auth, RgActivationLicenseId, licenseenc)
        RegControler.SetRegValue(RegKey_Auth, RgYukouKigen, yukouenc)
    End Sub

    Public Shared Sub RemoveLicenseKey()
        RemoveLicenseInfo()
    End Sub

    Friend Shared Sub RemoveLicenseInfo()
        ' Only the activation id value is deleted; the time, product key, licence id, expiry and
        ' trial count stay in the key and ReadLicenseInfo still returns them.
        RegControler.RemoveRegValue(RegKey_Auth, RgActivationId)
    End Sub

    Public Shared Sub ReadLicenseKey(ByRef activationid As String, ByRef activationtime As DateTime, ByRef activationProductKey As String, _
                                     ByRef licenseid As String, ByRef yukoukigen As DateTime)
        ReadLicenseInfo(activationid, activationtime, activationProductKey, licenseid, yukoukigen)
    End Sub

    Friend Shared Sub ReadLicenseInfo(ByRef activationid As String, ByRef activationtime As DateTime, ByRef activationProductKey As String, _
                                      ByRef licenseid As String, ByRef yukoukigen As DateTime)
        Dim actidenc As String = RegControler.GetRegValueString(RegKey_Auth, RgActivationId)
        Dim acttimeenc As String = RegControler.GetRegValueString(RegKey_Auth, RgActivationTime)

        Dim prokeyenc As String = RegControler.GetRegValueString(RegKey_Auth, RgActivationProductKey)
        Dim licenseenc As String = RegControler.GetRegValueString(RegKey_Auth, RgActivationLicenseId)
        Dim yukouenc As String = RegControler.GetRegValueString(RegKey_Auth, RgYukouKigen)

        activationid = RegEncrypt.DecryptString(actidenc)
        ' An absent or empty value yields Nothing, which for DateTime is DateTime.MinValue;
        ' otherwise the decrypted text is converted implicitly to the Long tick count, so a stored
        ' "638000000000000000" rebuilds the same instant it was written from.
        If String.IsNullOrEmpty(acttimeenc) Then
            activationtime = Nothing
        Else
            activationtime = New DateTime(RegEncrypt.DecryptString(acttimeenc))
        End If

        activationProductKey = RegEncrypt.DecryptString(prokeyenc)
        licenseid = RegEncrypt.DecryptString(licenseenc)
        If String.IsNullOrEmpty(yukouenc) Then
            yukoukigen = Nothing
        Else
            yukoukigen = New DateTime(RegEncrypt.DecryptString(yukouenc))
        End If
    End Sub

    Public Shared Sub WriteTrialCount()
        ' Read-then-write increment: with no stored count, ReadTaikenKaisu gives 0, so the first
        ' call stores 1 and the next stores 2.
        WriteTaikenKaisu(ReadTaikenKaisu() + 1)
    End Sub

    ''' <summary>
    ''' 体験回数の書き込み
    ''' </summary>
    Friend Shared Sub WriteTaikenKaisu(ByVal kaisu As Integer)
        ' The Integer is converted implicitly to text before encryption; ReadTaikenKaisu reverses
        ' this on the way back.
        Dim kaisuenc As String = RegEncrypt.EncryptString(kaisu)
        RegControler.SetRegValue(RegKey_Auth, RgTaikeiKaisu, kaisuenc)
    End Sub

    Public Shared Function ReadTrialCount() As Integer
        Return ReadTaikenKaisu()
    End Function

    ''' <summary>
    ''' 体験回数の読み込み
    ''' </summary>
    Friend Shared Function ReadTaikenKaisu() As Integer
        Dim kaisuenc As String = RegControler.GetRegValueString(RegKey_Auth, RgTaikeiKaisu)
        ' No stored count means zero uses; a stored value is decrypted and converted implicitly to
        ' Integer on return.
        If String.IsNullOrEmpty(kaisuenc) Then
            Return 0
        Else
            Return RegEncrypt.DecryptString(kaisuenc)
        End If
    End Function

End Class
