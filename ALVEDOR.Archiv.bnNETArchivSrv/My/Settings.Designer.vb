Namespace My

    ''' <summary>
    ''' Die Anwendungseinstellungen des Archivservers: die Adresse des Suchproxy-Webdienstes, die der
    ''' Dienst-Client beim Anlegen übernimmt (clsLucene setzt danach VolltextProxyAdresse).
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0")>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/searchproxy/Service.asmx")>  _
        Public ReadOnly Property bnNETArchivSrv_local_alvedor_searchproxy_Service() As String
            Get
                Return CType(Me("bnNETArchivSrv_local_alvedor_searchproxy_Service"), String)
            End Get
        End Property
    End Class
End Namespace
