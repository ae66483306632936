Namespace My

    ''' <summary>
    ''' ewpreg's settings. LicenseServerUrl is the licence server's base address; the program's
    ''' .config can override it in applicationSettings/ewpreg.My.MySettings.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8731/")> _
        Public ReadOnly Property LicenseServerUrl() As String
            Get
                Return CType(Me("LicenseServerUrl"), String)
            End Get
        End Property
    End Class
End Namespace
