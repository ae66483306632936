Namespace My

    ''' <summary>
    ''' The launcher's settings: the folder the update dialog last used (user scope, saved) and the
    ''' online manual's address.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DialogDefaultKouteiFileFolder() As String
            Get
                Return CType(Me("DialogDefaultKouteiFileFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("DialogDefaultKouteiFileFolder") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.example.com/excelworkplan/manual/")> _
        Public ReadOnly Property ManualPageUrl() As String
            Get
                Return CType(Me("ManualPageUrl"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ExcelWorkPlan.My.MySettings
            Get
                Return Global.ExcelWorkPlan.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
