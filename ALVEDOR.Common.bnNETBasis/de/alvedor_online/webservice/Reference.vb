' Client proxy for a SOAP error-logging web service: Service sends an error report either
' synchronously through Invoke or asynchronously through InvokeAsync, and each call returns an
' integer errCode. For asynchronous calls, a callback delegate is cached per operation. On
' completion it wraps the framework's InvokeCompletedEventArgs into a typed event-args object,
' whose Result rethrows a failure or cancellation before reading the code. The endpoint URL comes
' from application settings. A private flag records whether UseDefaultCredentials was set
' explicitly, and the shadowed Url setter consults that flag.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.alvedor_online.webservice

    ''' <summary>
    ''' Derives from SoapHttpClientProtocol, so every call sends a SOAP request over HTTP to Url
    ''' using the binding namespace declared here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://www.alvedor.example/webservice/alvedor_ErrorLogService")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Holds the completion callback, created on the first LogErrorAsync call and reused for
        ''' every later asynchronous LogError call.
        ''' </summary>
        Private LogErrorOperationCompleted As System.Threading.SendOrPostCallback

        Private LogError2OperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while default credentials were switched on automatically for a localhost
        ''' endpoint; in that state, moving Url to a non-local address switches them off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below, so the local-endpoint credential rule
            ' also applies to this first assignment.
            Me.Url = My.MySettings.Default.bnNETBasis_de_alvedor_online_webservice_Service
            ' For example, a localhost URL on port 8080 passes the check: default credentials are
            ' enabled, but the flag stays false so a later switch to a remote URL can undo them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, no caller set
                ' credentials, and the new URL is not local. Switching from one localhost port to
                ' another leaves credentials unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned after the check because the check needs the old base URL.
                MyBase.Url = value
            End Set
        End Property

        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Marks the choice as the caller's, so later Url changes never reset it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        Public Event LogErrorCompleted As LogErrorCompletedEventHandler

        Public Event LogError2Completed As LogError2CompletedEventHandler

        ''' <summary>
        ''' Document/literal wrapped binding: the arguments become child elements of one LogError
        ''' request element, and the response's errCode element is read back as the return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.alvedor.example/webservice/alvedor_ErrorLogService/LogError", RequestNamespace:="http://www.alvedor.example/webservice/alvedor_ErrorLogService", ResponseNamespace:="http://www.alvedor.example/webservice/alvedor_ErrorLogService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogError(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String) As <System.Xml.Serialization.XmlElementAttribute("errCode")> Integer
            ' The array's element order must match this method's parameter order, because the
            ' protocol maps values to the parameters by position. results(0) is the errCode.
            Dim results() As Object = Me.Invoke("LogError", New Object() {ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand})
            Return CType(results(0),Integer)
        End Function

        Public Overloads Sub LogErrorAsync(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String)
            ' Passes Nothing as userState, so the completed event cannot tell overlapping calls
            ' apart.
            Me.LogErrorAsync(ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand, Nothing)
        End Sub

        Public Overloads Sub LogErrorAsync(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String, ByVal userState As Object)
            ' Creates the callback lazily, so a proxy that never calls asynchronously allocates no
            ' delegate.
            If (Me.LogErrorOperationCompleted Is Nothing) Then
                Me.LogErrorOperationCompleted = AddressOf Me.OnLogErrorOperationCompleted
            End If
            ' Returns at once. userState travels with the request and comes back in the completed
            ' event; it is also the key that CancelAsync matches on.
            Me.InvokeAsync("LogError", New Object() {ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand}, Me.LogErrorOperationCompleted, userState)
        End Sub

        Private Sub OnLogErrorOperationCompleted(ByVal arg As Object)
            ' LogErrorCompletedEvent is the event's backing field; when no handler is attached,
            ' the result is dropped without building event args.
            If (Not (Me.LogErrorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands over the raw results together with any error and the cancel flag; nothing
                ' is thrown here, and the check is deferred until a handler reads Result.
                RaiseEvent LogErrorCompleted(Me, New LogErrorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same binding as LogError, with six additional text fields sent after Programmstand.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.alvedor.example/webservice/alvedor_ErrorLogService/LogError2", RequestNamespace:="http://www.alvedor.example/webservice/alvedor_ErrorLogService", ResponseNamespace:="http://www.alvedor.example/webservice/alvedor_ErrorLogService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogError2(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String, ByVal LizTyp As String, ByVal Komponente As String, ByVal Prozedur As String, ByVal Info1 As String, ByVal Info2 As String, ByVal Info3 As String) As <System.Xml.Serialization.XmlElementAttribute("errCode")> Integer
            ' The fourteen values must stay in parameter order; results(0) is again the integer
            ' errCode.
            Dim results() As Object = Me.Invoke("LogError2", New Object() {ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand, LizTyp, Komponente, Prozedur, Info1, Info2, Info3})
            Return CType(results(0),Integer)
        End Function

        Public Overloads Sub LogError2Async(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String, ByVal LizTyp As String, ByVal Komponente As String, ByVal Prozedur As String, ByVal Info1 As String, ByVal Info2 As String, ByVal Info3 As String)
            Me.LogError2Async(ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand, LizTyp, Komponente, Prozedur, Info1, Info2, Info3, Nothing)
        End Sub

        Public Overloads Sub LogError2Async(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String, ByVal LizTyp As String, ByVal Komponente As String, ByVal Prozedur As String, ByVal Info1 As String, ByVal Info2 As String, ByVal Info3 As String, ByVal userState As Object)
            ' Uses its own cached callback, so LogError and LogError2 completions raise separate
            ' events.
            If (Me.LogError2OperationCompleted Is Nothing) Then
                Me.LogError2OperationCompleted = AddressOf Me.OnLogError2OperationCompleted
            End If
            Me.InvokeAsync("LogError2", New Object() {ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand, LizTyp, Komponente, Prozedur, Info1, Info2, Info3}, Me.LogError2OperationCompleted, userState)
        End Sub

        Private Sub OnLogError2OperationCompleted(ByVal arg As Object)
            If (Not (Me.LogError2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogError2Completed(Me, New LogError2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels the pending asynchronous call started with the same userState; calls started
        ''' without a state pass Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Returns true only when the host is localhost, compared case-insensitively, and the port
        ''' is 1024 or higher. Any other host, including a numeric loopback address, gives false.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null URL returns false before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws on a relative or malformed string, so such a URL makes
            ' the constructor and the Url setter fail.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' A localhost URL with no explicit port resolves to 80 for HTTP, which is below 1024,
            ' so it counts as not local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LogErrorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Results of the finished asynchronous call; element 0 is the errCode.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only the proxy's completion callback builds these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                ' If the call failed, this throws a TargetInvocationException wrapping Error. If
                ' it was cancelled, it throws InvalidOperationException. In both cases results is
                ' never touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LogError2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Results of the finished asynchronous LogError2 call; element 0 is the errCode.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                ' Same guard as for LogError: failure or cancellation surfaces as an exception
                ' here instead of as a code.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Signature for handlers of LogError2Completed; sender is the Service instance that started
    ''' the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LogError2CompletedEventHandler(ByVal sender As Object, ByVal e As LogError2CompletedEventArgs)

    ''' <summary>
    ''' Signature for handlers of LogErrorCompleted; sender is the Service instance that started the
    ''' call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LogErrorCompletedEventHandler(ByVal sender As Object, ByVal e As LogErrorCompletedEventArgs)

    ''' <summary>
    ''' Sent in the service's XML namespace; XmlSerializer writes the member name, not the number,
    ''' so renaming a member changes what the service receives.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.alvedor.example/webservice/alvedor_ErrorLogService")>  _
    Public Enum eProductCode

        bnWin = 0

        winSOFT = 1
    End Enum

End Namespace
