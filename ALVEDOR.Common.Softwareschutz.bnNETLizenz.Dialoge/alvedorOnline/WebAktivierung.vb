Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace alvedorOnline.WebAktivierung

    ''' <summary>
    ''' Proxy des Aktivierungsdienstes: liefert zu einer Seriennummer die bereitliegenden
    ''' Aktivierungsschlüssel. Die Adresse steht in den Einstellungen.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="clsKWPMCustSoap", [Namespace]:="http://www.alvedor.example/webservice/KWPMCust")>
    Public Class clsKWPMCust
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' The endpoint is read from the application settings once, in the constructor, so a
            ' changed setting only affects proxies created afterwards; Url can still be reassigned
            ' on an instance.
            Me.Url = My.MySettings.Default.bnNETLizenzDialoge_alvedorOnline_WebAktivierung_clsKWPMCust
        End Sub

        <SoapDocumentMethodAttribute("http://www.alvedor.example/webservice/KWPMCust/getLics", RequestNamespace:="http://www.alvedor.example/webservice/KWPMCust", ResponseNamespace:="http://www.alvedor.example/webservice/KWPMCust", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function getLics(ByVal sn As String, ByVal trenner As String) As String()
            ' Invoke sends sn and then trenner as one wrapped literal SOAP request named getLics.
            ' It returns the response parts in order, and the first part is the string array.
            Dim results() As Object = Me.Invoke("getLics", New Object() {sn, trenner})
            ' A reply without keys still passes through this cast; an empty array and Nothing both
            ' reach the caller unchanged.
            Return CType(results(0), String())
        End Function

    End Class

End Namespace
