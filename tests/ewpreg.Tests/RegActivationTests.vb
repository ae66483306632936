Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' ewpreg as the launcher calls it: RegManager and RegActivationManager. Every test starts with
''' no licence data, and afterwards the key holds again the values it had before the test (no key
''' when there was none), so this machine's licence and trial count stay as they were.
''' </summary>
Public Class RegActivationTests
    Implements IClassFixture(Of LicenseServerFixture), IDisposable

    ' RegManager's key (the path the code keeps, under HKEY_CLASSES_ROOT)
    Private Const AuthKey As String = "wtptpyk3e1W2XmZ/45Cmap24r4ql4e98fQ2ZotUl8DK="

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test gets its own manager
    ''' and runs the constructor and Dispose around it.
    ''' </summary>
    Private ReadOnly _req As New RegActivationManager()
    ' The key's values before the test; Nothing when there was no key.
    Private ReadOnly _saved As Dictionary(Of String, Object)

    ''' <summary>
    ''' Runs before each test: it snapshots the key's values and then deletes the key, so the test
    ''' starts with no licence data. With False, DeleteSubKeyTree does not throw when the key is
    ''' absent.
    ''' </summary>
    Public Sub New()
        Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(AuthKey)
            ' Each value is kept as the object GetValue returns, so Dispose can write it back
            ' unchanged.
            If key IsNot Nothing Then _saved = key.GetValueNames().ToDictionary(Function(n) n, Function(n) key.GetValue(n))
        End Using
        Registry.ClassesRoot.DeleteSubKeyTree(AuthKey, False)
    End Sub

    ''' <summary>
    ''' Runs after each test: it deletes whatever the test wrote and recreates the key only when one
    ''' existed before.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.ClassesRoot.DeleteSubKeyTree(AuthKey, False)
        If _saved Is Nothing Then Return
        Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(AuthKey)
            For Each value In _saved
                ' SetValue without a value kind picks the kind from the value's .NET type.
                key.SetValue(value.Key, value.Value)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Calls _rir_ with its by-reference outputs and packs the five results into one array, so a
    ''' single Assert.Equal checks them all.
    ''' </summary>
    Private Function ReadInfo() As Object()
        Dim id As String = Nothing, acttime As Date, product As String = Nothing, license As String = Nothing, kigen As Date
        _req._rir_(id, acttime, product, license, kigen)
        Return {id, acttime, product, license, kigen}
    End Function

    <Fact>
    Public Sub LicenceInformationIsStoredReadAndRemoved()
        ' Never stored: empty text and empty dates.
        Assert.Equal(New Object() {"", Date.MinValue, "", "", Date.MinValue}, ReadInfo())

        ' The time carries seconds, so the round trip must keep the value down to the second.
        Dim acttime As New Date(2026, 12, 1, 9, 30, 15)
        RegManager.WriteLicenseKey("ACT-0001", acttime, "PRODUCT-KEY", "LIC-01", New Date(2027, 3, 31))
        Dim id As String = Nothing, t As Date, product As String = Nothing, license As String = Nothing, kigen As Date
        RegManager.ReadLicenseKey(id, t, product, license, kigen)
        Assert.Equal(New Object() {"ACT-0001", acttime, "PRODUCT-KEY", "LIC-01", New Date(2027, 3, 31)}, {id, t, product, license, kigen})
        ' Stored encrypted: the plain ID is nowhere in the key.
        Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(AuthKey)
            ' Reads every value as text and requires that none of them is the plain ID.
            Assert.DoesNotContain("ACT-0001", key.GetValueNames().Select(Function(n) CStr(key.GetValue(n))))
        End Using

        RegManager.RemoveLicenseKey()
        ' After removal the ID reads back empty, as it did before any write.
        Assert.Equal("", ReadInfo()(0))
    End Sub

    <Fact>
    Public Sub TrialUseIsCounted()
        ' A fresh key starts the count at zero, and each WriteTrialCount call adds one.
        Assert.Equal(0, RegManager.ReadTrialCount())
        RegManager.WriteTrialCount()
        RegManager.WriteTrialCount()
        Assert.Equal(2, RegManager.ReadTrialCount())
    End Sub

    <Fact>
    Public Sub TrialUsesLeftFallWithEachUseAndStopAtZero()
        ' With no data, 30 uses are left and one call to _itc_ leaves 29. After 31 calls in all,
        ' the count is 0 rather than negative.
        Assert.Equal(30, _req._tzc_())
        _req._itc_()
        Assert.Equal(29, _req._tzc_())
        For i As Integer = 1 To 30
            _req._itc_()
        Next
        Assert.Equal(0, _req._tzc_())
    End Sub

    <Fact>
    Public Sub LicenceCheckNeedsAStoredIdBeforeItsExpiry()
        ' Without a key, the check fails. An expiry of today still passes and yesterday fails. An
        ' empty ID fails even when the expiry is weeks away.
        Assert.False(_req._clk_())
        RegManager.WriteLicenseKey("ACT-0001", Now, "PRODUCT-KEY", "LIC-01", Date.Today)
        Assert.True(_req._clk_())
        RegManager.WriteLicenseKey("ACT-0001", Now, "PRODUCT-KEY", "LIC-01", Date.Today.AddDays(-1))
        Assert.False(_req._clk_())
        RegManager.WriteLicenseKey("", Now, "PRODUCT-KEY", "LIC-01", Date.Today.AddDays(30))
        Assert.False(_req._clk_())
    End Sub

    <Fact>
    Public Sub ServerRefusalGivesItsMessageAndChangesNothing()
        Dim errmsg As String = ""
        Assert.False(_req._act_("LIC-01", "secret", "PRODUCT-KEY", False, False, "", 0, "", "", errmsg))
        Assert.Contains("activate", errmsg)
        Assert.Equal("", ReadInfo()(0))

        RegManager.WriteLicenseKey("ACT-0001", Now, "PRODUCT-KEY", "LIC-01", Date.Today.AddDays(30))
        errmsg = ""
        Assert.False(_req._dct_("ACT-0001", False, False, "", 0, "", "", errmsg))
        Assert.Contains("deactivate", errmsg)
        ' A refused deactivation leaves the stored ID in place.
        Assert.Equal("ACT-0001", ReadInfo()(0))
    End Sub

    <Fact>
    Public Sub UnreachableServerGivesTheFailure()
        Dim settings = Global.ewpreg.My.MySettings.Default
        Dim url As String = settings.LicenseServerUrl
        settings("LicenseServerUrl") = "http://localhost:1/"
        Try
            Dim errmsg As String = ""
            Assert.False(_req._act_("LIC-01", "secret", "PRODUCT-KEY", False, False, "", 0, "", "", errmsg))
            ' Only requires that some failure message comes back.
            Assert.NotEqual("", errmsg)
            Assert.Equal("", ReadInfo()(0))
        Finally
            settings("LicenseServerUrl") = url
        End Try
    End Sub

End Class
