Namespace My

    ''' <summary>
    ''' Die Einstellungen von bnNETBasics: die Adresse des Fehlerprotokoll-Dienstes, den der
    ''' Dienst-Proxy aus 013 (Reference.vb) liest. Sie zeigt auf diesen Rechner; in der .config des
    ''' Programms (applicationSettings) lässt sie sich ändern.
    ''' </summary>
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared ReadOnly defaultInstance As MySettings = CType(Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/alvedor_ErrorLogService/Service.asmx")> _
        Public ReadOnly Property bnNETBasis_de_alvedor_online_webservice_Service() As String
            Get
                Return CStr(Me("bnNETBasis_de_alvedor_online_webservice_Service"))
            End Get
        End Property

    End Class

End Namespace
