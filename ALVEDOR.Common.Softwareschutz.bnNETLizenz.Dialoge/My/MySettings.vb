Namespace My

    ''' <summary>
    ''' Die Einstellungen der Lizenzdialoge: die Adressen der Webdienste für Aktivierung und Umzug.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' One shared instance, wrapped by ApplicationSettingsBase.Synchronized so concurrent
        ''' threads can read it.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Application-scoped and read-only: the value comes from the configuration file, or the
        ''' default in the attribute when no entry exists; the indexer key must match the property
        ''' name exactly.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8093/KWPMCust.asmx")>
        Public ReadOnly Property bnNETLizenzDialoge_alvedorOnline_WebAktivierung_clsKWPMCust() As String
            Get
                Return CType(Me("bnNETLizenzDialoge_alvedorOnline_WebAktivierung_clsKWPMCust"), String)
            End Get
        End Property

        ''' <summary>
        ''' Same lookup for the relocation service address; a configured entry overrides the
        ''' attribute default.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8093/LicenceMover.asmx")>
        Public ReadOnly Property bnNETLizenzDialoge_alvedorOnline_WebUmzug_clsLicenceMover() As String
            Get
                Return CType(Me("bnNETLizenzDialoge_alvedorOnline_WebUmzug_clsLicenceMover"), String)
            End Get
        End Property
    End Class

End Namespace
