Namespace My

    ''' <summary>
    ''' Die Einstellungen von bnNETHasp: Adresse des Aktivierungsdienstes (EMS) und sein Anmeldedienst.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the single shared instance so concurrent reads take a lock; the
        ''' initializer runs once, on first use of the class.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Application scope makes the value read-only at run time; the default applies only when
        ''' the config file has no emsUrl entry.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8080/ems")>
        Public ReadOnly Property emsUrl() As String
            Get
                ' The indexer key must match the setting name exactly; a mismatch throws instead
                ' of returning Nothing.
                Return CType(Me("emsUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("/v21/ws/loginpk.ws")>
        Public ReadOnly Property targetWS() As String
            Get
                Return CType(Me("targetWS"), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Lets callers write My.Settings without the module name.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
