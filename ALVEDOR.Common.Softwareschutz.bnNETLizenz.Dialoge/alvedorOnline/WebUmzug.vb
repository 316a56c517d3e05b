Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace alvedorOnline.WebUmzug

    ''' <summary>
    ''' Proxy des Umzugsdienstes: lagert eine Lizenz mit Passwort auf dem Server aus, ruft sie wieder ab
    ''' und nimmt die letzte Änderung zurück. Die Adresse steht in den Einstellungen.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="clsLicenceMoverSoap", [Namespace]:="http://www.alvedor.example/webservice/LicenceMover")>
    Public Class clsLicenceMover
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Every SOAP action and both namespaces of the three operations are built from this one
        ''' constant, so all of them move together if it changes.
        ''' </summary>
        Private Const NS As String = "http://www.alvedor.example/webservice/LicenceMover"

        Public Sub New()
            MyBase.New()
            ' The endpoint comes from the application settings, read once per instance when it is
            ' created.
            Me.Url = My.MySettings.Default.bnNETLizenzDialoge_alvedorOnline_WebUmzug_clsLicenceMover
        End Sub

        <SoapDocumentMethodAttribute(NS & "/saveLicence", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function saveLicence(ByVal lizenznehmer As String, ByVal seriennummer As Long, ByVal benutzer As Integer, ByVal updatenummer As Integer, ByVal [module]() As String, ByVal passwort As String) As Boolean
            ' The parameter order in this array defines the order of the wrapped request elements
            ' and must match the operation's signature.
            Dim results() As Object = Me.Invoke("saveLicence", New Object() {lizenznehmer, seriennummer, benutzer, updatenummer, [module], passwort})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethodAttribute(NS & "/getLic", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub getLic(ByVal seriennummer As String, ByVal passwort As String, ByRef lizenznehmer As String, ByRef updatenummer As Integer, ByRef benutzer As Integer, ByRef [module] As String)
            ' The ByRef values are sent with their contents from before the call. The response
            ' parts then come back in the order lizenznehmer, updatenummer, benutzer, module and
            ' overwrite the caller's variables.
            Dim results() As Object = Me.Invoke("getLic", New Object() {seriennummer, passwort, lizenznehmer, updatenummer, benutzer, [module]})
            lizenznehmer = CType(results(0), String)
            updatenummer = CType(results(1), Integer)
            benutzer = CType(results(2), Integer)
            [module] = CType(results(3), String)
        End Sub

        <SoapDocumentMethodAttribute(NS & "/undoLastChange", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub undoLastChange(ByVal seriennummer As String, ByVal passwort As String)
            ' There is no return value. A server fault surfaces from Invoke as a SoapException, so
            ' a caller learns of failure only through an exception.
            Me.Invoke("undoLastChange", New Object() {seriennummer, passwort})
        End Sub

    End Class

End Namespace
