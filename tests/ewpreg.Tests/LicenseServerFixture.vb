Imports System.Diagnostics

''' <summary>
''' Starts the licence server stand-in on the port of ewpreg's LicenseServerUrl setting, and stops
''' it after the tests.
''' </summary>
Public Class LicenseServerFixture
    Implements IDisposable

    Private ReadOnly _server As Process

    Public Sub New()
        Dim port As Integer = New Uri(Global.ewpreg.My.MySettings.Default.LicenseServerUrl).Port
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LicenseServer.exe")
        _server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1}", exe, port)) _
                                With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The stand-in prints one line once it listens.
        _server.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Kill()
        _server.WaitForExit()
    End Sub

End Class
