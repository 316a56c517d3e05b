' Client proxy for a SOAP search service, built on SoapHttpClientProtocol. Each blocking method
' packs its arguments into an object array in wire order and passes it to Invoke. It then copies
' bState and sMessage back from result slots 1 and 2 and returns slot 0. Each Async method lazily
' creates one cached SendOrPostCallback per operation and starts InvokeAsync; that callback wraps
' the InvokeCompletedEventArgs in a typed args object and raises the matching Completed event. The
' shadowed Url and UseDefaultCredentials properties share one flag, so default credentials stay on
' only for an implicitly configured localhost endpoint. SearchAttributes and SearchLiveResult are
' the plain data shapes that cross the wire.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace local.alvedor.searchproxy

    ''' <summary>
    ''' Every operation below is bound as document/literal with wrapped parameters under the same
    ''' namespace, so argument order and names must match the service contract exactly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://archive-search.example/search")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion callbacks, one per operation, stay Nothing until the first async call of that
        ''' operation and are then reused for every later call.
        ''' </summary>
        Private TestServiceConnectionOperationCompleted As System.Threading.SendOrPostCallback

        Private SearchArchivOperationCompleted As System.Threading.SendOrPostCallback

        Private SearchLiveArchivEinfachOperationCompleted As System.Threading.SendOrPostCallback

        Private SearchLiveArchivMehrfachOperationCompleted As System.Threading.SendOrPostCallback

        Private SearchArtikelOperationCompleted As System.Threading.SendOrPostCallback

        Private SearchLiveArtikelEinfachOperationCompleted As System.Threading.SendOrPostCallback

        Private SearchLiveArtikelMehrfachOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Records whether the caller (or the constructor, for non-local endpoints) has chosen the
        ''' credential setting; while False, the Url setter may switch default credentials off
        ''' again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The endpoint comes from application settings. Only a localhost endpoint on port 1024 or
        ''' higher gets default credentials automatically.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.bnNETArchivSrv_local_alvedor_searchproxy_Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowed property marks the setting explicit, so the next
                ' line must run after it to record that this choice was automatic.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint nothing is switched on, but the flag is set so a later
                ' Url change never touches credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base Url so that leaving a local endpoint also drops the automatically
        ''' enabled default credentials.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' MyBase.Url still holds the old address here, so this compares old against new.
                ' Example: built with localhost port 8080 (local, flag False), then set to a
                ' remote host on port 80 (not local), so default credentials are cleared. Setting
                ' the same localhost address again leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base property only to record that the caller made an explicit choice, which
        ''' stops the Url setter from overriding it.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        Public Event TestServiceConnectionCompleted As TestServiceConnectionCompletedEventHandler

        Public Event SearchArchivCompleted As SearchArchivCompletedEventHandler

        Public Event SearchLiveArchivEinfachCompleted As SearchLiveArchivEinfachCompletedEventHandler

        Public Event SearchLiveArchivMehrfachCompleted As SearchLiveArchivMehrfachCompletedEventHandler

        Public Event SearchArtikelCompleted As SearchArtikelCompletedEventHandler

        Public Event SearchLiveArtikelEinfachCompleted As SearchLiveArtikelEinfachCompletedEventHandler

        Public Event SearchLiveArtikelMehrfachCompleted As SearchLiveArtikelMehrfachCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://archive-search.example/search/TestServiceConnection", RequestNamespace:="http://archive-search.example/search", ResponseNamespace:="http://archive-search.example/search", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TestServiceConnection() As String
            ' New Object(-1) {} is a zero-length argument array because the operation takes no
            ' parameters; slot 0 of the results holds the returned string.
            Dim results() As Object = Me.Invoke("TestServiceConnection", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub TestServiceConnectionAsync()
            Me.TestServiceConnectionAsync(Nothing)
        End Sub

        Public Overloads Sub TestServiceConnectionAsync(ByVal userState As Object)
            If (Me.TestServiceConnectionOperationCompleted Is Nothing) Then
                Me.TestServiceConnectionOperationCompleted = AddressOf Me.OnTestServiceConnectionOperationCompleted
            End If
            Me.InvokeAsync("TestServiceConnection", New Object(-1) {}, Me.TestServiceConnectionOperationCompleted, userState)
        End Sub

        Private Sub OnTestServiceConnectionOperationCompleted(ByVal arg As Object)
            If (Not (Me.TestServiceConnectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TestServiceConnectionCompleted(Me, New TestServiceConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' bState and sMessage are sent to the service and also read back, so their incoming values
        ''' reach the server. If Invoke throws, for example on a SOAP fault, neither is reassigned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://archive-search.example/search/SearchArchiv", RequestNamespace:="http://archive-search.example/search", ResponseNamespace:="http://archive-search.example/search", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchArchiv(ByVal attributes As SearchAttributes, ByRef bState As Boolean, ByRef sMessage As String) As ResultSet
            ' The array order (attributes, bState, sMessage) must follow the declared parameter
            ' order, because Invoke maps entries by position.
            Dim results() As Object = Me.Invoke("SearchArchiv", New Object() {attributes, bState, sMessage})
            ' Result slots after 0 hold the ByRef outputs in the order they appear in the
            ' signature: 1 is bState, 2 is sMessage.
            bState = CType(results(1),Boolean)
            sMessage = CType(results(2),String)
            Return CType(results(0),ResultSet)
        End Function

        ''' <summary>
        ''' Convenience overload with no userState, so this call cannot be singled out later by
        ''' CancelAsync.
        ''' </summary>
        Public Overloads Sub SearchArchivAsync(ByVal attributes As SearchAttributes, ByVal bState As Boolean, ByVal sMessage As String)
            Me.SearchArchivAsync(attributes, bState, sMessage, Nothing)
        End Sub

        ''' <summary>
        ''' In the async form bState and sMessage are ByVal. Their returned values reach the caller
        ''' only through the Results array carried into the completed event.
        ''' </summary>
        Public Overloads Sub SearchArchivAsync(ByVal attributes As SearchAttributes, ByVal bState As Boolean, ByVal sMessage As String, ByVal userState As Object)
            ' Creates the callback once on first use; later calls reuse the same delegate.
            If (Me.SearchArchivOperationCompleted Is Nothing) Then
                Me.SearchArchivOperationCompleted = AddressOf Me.OnSearchArchivOperationCompleted
            End If
            Me.InvokeAsync("SearchArchiv", New Object() {attributes, bState, sMessage}, Me.SearchArchivOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs when InvokeAsync finishes, whether it succeeded, failed or was cancelled; arg is
        ''' always the InvokeCompletedEventArgs supplied by the base class.
        ''' </summary>
        Private Sub OnSearchArchivOperationCompleted(ByVal arg As Object)
            ' SearchArchivCompletedEvent is the event's hidden backing delegate. Checking it skips
            ' building the args when no handler is attached, so an unobserved result or error is
            ' simply dropped.
            If (Not (Me.SearchArchivCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed through unchanged, so handlers must
                ' check Error and Cancelled before reading results.
                RaiseEvent SearchArchivCompleted(Me, New SearchArchivCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes a single searchMetaField string, unlike the Mehrfach variant, which takes an
        ''' array. The seven arguments are sent in exactly this order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://archive-search.example/search/SearchLiveArchivEinfach", RequestNamespace:="http://archive-search.example/search", ResponseNamespace:="http://archive-search.example/search", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchLiveArchivEinfach(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaField As String, ByRef bState As Boolean, ByRef sMessage As String) As SearchLiveResult()
            ' Positions 0 to 6 of this array must stay aligned with the parameter list; reordering
            ' silently sends values under the wrong elements.
            Dim results() As Object = Me.Invoke("SearchLiveArchivEinfach", New Object() {query, maxCountValue, metaFields, searchedWords, searchMetaField, bState, sMessage})
            bState = CType(results(1),Boolean)
            sMessage = CType(results(2),String)
            ' The return is an array of SearchLiveResult, deserialized from slot 0; the ByRef
            ' outputs again occupy slots 1 and 2.
            Return CType(results(0),SearchLiveResult())
        End Function

        ''' <summary>
        ''' Same as the overload below with a Nothing userState.
        ''' </summary>
        Public Overloads Sub SearchLiveArchivEinfachAsync(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaField As String, ByVal bState As Boolean, ByVal sMessage As String)
            Me.SearchLiveArchivEinfachAsync(query, maxCountValue, metaFields, searchedWords, searchMetaField, bState, sMessage, Nothing)
        End Sub

        ''' <summary>
        ''' Shares the completion pattern of the other async methods: lazy callback, then
        ''' InvokeAsync with the same argument order as the blocking call.
        ''' </summary>
        Public Overloads Sub SearchLiveArchivEinfachAsync(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaField As String, ByVal bState As Boolean, ByVal sMessage As String, ByVal userState As Object)
            If (Me.SearchLiveArchivEinfachOperationCompleted Is Nothing) Then
                Me.SearchLiveArchivEinfachOperationCompleted = AddressOf Me.OnSearchLiveArchivEinfachOperationCompleted
            End If
            Me.InvokeAsync("SearchLiveArchivEinfach", New Object() {query, maxCountValue, metaFields, searchedWords, searchMetaField, bState, sMessage}, Me.SearchLiveArchivEinfachOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises SearchLiveArchivEinfachCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnSearchLiveArchivEinfachOperationCompleted(ByVal arg As Object)
            If (Not (Me.SearchLiveArchivEinfachCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchLiveArchivEinfachCompleted(Me, New SearchLiveArchivEinfachCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Identical in shape to SearchLiveArchivEinfach except that searchMetaFields is a String
        ''' array sent in position 4.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://archive-search.example/search/SearchLiveArchivMehrfach", RequestNamespace:="http://archive-search.example/search", ResponseNamespace:="http://archive-search.example/search", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchLiveArchivMehrfach(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaFields() As String, ByRef bState As Boolean, ByRef sMessage As String) As SearchLiveResult()
            ' maxCountValue is sent as given; no range check happens on this side.
            Dim results() As Object = Me.Invoke("SearchLiveArchivMehrfach", New Object() {query, maxCountValue, metaFields, searchedWords, searchMetaFields, bState, sMessage})
            bState = CType(results(1),Boolean)
            sMessage = CType(results(2),String)
            Return CType(results(0),SearchLiveResult())
        End Function

        ''' <summary>
        ''' Same as the overload below with a Nothing userState.
        ''' </summary>
        Public Overloads Sub SearchLiveArchivMehrfachAsync(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaFields() As String, ByVal bState As Boolean, ByVal sMessage As String)
            Me.SearchLiveArchivMehrfachAsync(query, maxCountValue, metaFields, searchedWords, searchMetaFields, bState, sMessage, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the call without blocking; results arrive through
        ''' SearchLiveArchivMehrfachCompleted.
        ''' </summary>
        Public Overloads Sub SearchLiveArchivMehrfachAsync(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaFields() As String, ByVal bState As Boolean, ByVal sMessage As String, ByVal userState As Object)
            If (Me.SearchLiveArchivMehrfachOperationCompleted Is Nothing) Then
                Me.SearchLiveArchivMehrfachOperationCompleted = AddressOf Me.OnSearchLiveArchivMehrfachOperationCompleted
            End If
            Me.InvokeAsync("SearchLiveArchivMehrfach", New Object() {query, maxCountValue, metaFields, searchedWords, searchMetaFields, bState, sMessage}, Me.SearchLiveArchivMehrfachOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Converts the base completion args into the typed args for this operation.
        ''' </summary>
        Private Sub OnSearchLiveArchivMehrfachOperationCompleted(ByVal arg As Object)
            If (Not (Me.SearchLiveArchivMehrfachCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchLiveArchivMehrfachCompleted(Me, New SearchLiveArchivMehrfachCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same parameters and result layout as SearchArchiv, but posted under its own SOAP action,
        ''' so the service treats it as a separate operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://archive-search.example/search/SearchArtikel", RequestNamespace:="http://archive-search.example/search", ResponseNamespace:="http://archive-search.example/search", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchArtikel(ByVal attributes As SearchAttributes, ByRef bState As Boolean, ByRef sMessage As String) As ResultSet
            ' Slot 0 is the ResultSet; slots 1 and 2 are written back to bState and sMessage
            ' below.
            Dim results() As Object = Me.Invoke("SearchArtikel", New Object() {attributes, bState, sMessage})
            bState = CType(results(1),Boolean)
            sMessage = CType(results(2),String)
            Return CType(results(0),ResultSet)
        End Function

        ''' <summary>
        ''' Same as the overload below with a Nothing userState.
        ''' </summary>
        Public Overloads Sub SearchArtikelAsync(ByVal attributes As SearchAttributes, ByVal bState As Boolean, ByVal sMessage As String)
            Me.SearchArtikelAsync(attributes, bState, sMessage, Nothing)
        End Sub

        ''' <summary>
        ''' bState and sMessage are passed by value, so the caller's variables are not updated when
        ''' the call completes.
        ''' </summary>
        Public Overloads Sub SearchArtikelAsync(ByVal attributes As SearchAttributes, ByVal bState As Boolean, ByVal sMessage As String, ByVal userState As Object)
            If (Me.SearchArtikelOperationCompleted Is Nothing) Then
                Me.SearchArtikelOperationCompleted = AddressOf Me.OnSearchArtikelOperationCompleted
            End If
            Me.InvokeAsync("SearchArtikel", New Object() {attributes, bState, sMessage}, Me.SearchArtikelOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises SearchArtikelCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnSearchArtikelOperationCompleted(ByVal arg As Object)
            If (Not (Me.SearchArtikelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchArtikelCompleted(Me, New SearchArtikelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same signature and result layout as SearchLiveArchivEinfach, posted under its own SOAP
        ''' action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://archive-search.example/search/SearchLiveArtikelEinfach", RequestNamespace:="http://archive-search.example/search", ResponseNamespace:="http://archive-search.example/search", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchLiveArtikelEinfach(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaField As String, ByRef bState As Boolean, ByRef sMessage As String) As SearchLiveResult()
            ' Positional argument array; order must match the parameter list.
            Dim results() As Object = Me.Invoke("SearchLiveArtikelEinfach", New Object() {query, maxCountValue, metaFields, searchedWords, searchMetaField, bState, sMessage})
            bState = CType(results(1),Boolean)
            sMessage = CType(results(2),String)
            Return CType(results(0),SearchLiveResult())
        End Function

        ''' <summary>
        ''' Same as the overload below with a Nothing userState.
        ''' </summary>
        Public Overloads Sub SearchLiveArtikelEinfachAsync(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaField As String, ByVal bState As Boolean, ByVal sMessage As String)
            Me.SearchLiveArtikelEinfachAsync(query, maxCountValue, metaFields, searchedWords, searchMetaField, bState, sMessage, Nothing)
        End Sub

        ''' <summary>
        ''' Lazily creates this operation's callback, then starts the call.
        ''' </summary>
        Public Overloads Sub SearchLiveArtikelEinfachAsync(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaField As String, ByVal bState As Boolean, ByVal sMessage As String, ByVal userState As Object)
            If (Me.SearchLiveArtikelEinfachOperationCompleted Is Nothing) Then
                Me.SearchLiveArtikelEinfachOperationCompleted = AddressOf Me.OnSearchLiveArtikelEinfachOperationCompleted
            End If
            Me.InvokeAsync("SearchLiveArtikelEinfach", New Object() {query, maxCountValue, metaFields, searchedWords, searchMetaField, bState, sMessage}, Me.SearchLiveArtikelEinfachOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises SearchLiveArtikelEinfachCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnSearchLiveArtikelEinfachOperationCompleted(ByVal arg As Object)
            If (Not (Me.SearchLiveArtikelEinfachCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchLiveArtikelEinfachCompleted(Me, New SearchLiveArtikelEinfachCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same signature and result layout as SearchLiveArchivMehrfach, posted under its own SOAP
        ''' action; searchMetaFields is an array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://archive-search.example/search/SearchLiveArtikelMehrfach", RequestNamespace:="http://archive-search.example/search", ResponseNamespace:="http://archive-search.example/search", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchLiveArtikelMehrfach(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaFields() As String, ByRef bState As Boolean, ByRef sMessage As String) As SearchLiveResult()
            ' Positional argument array; order must match the parameter list.
            Dim results() As Object = Me.Invoke("SearchLiveArtikelMehrfach", New Object() {query, maxCountValue, metaFields, searchedWords, searchMetaFields, bState, sMessage})
            bState = CType(results(1),Boolean)
            sMessage = CType(results(2),String)
            Return CType(results(0),SearchLiveResult())
        End Function

        ''' <summary>
        ''' Same as the overload below with a Nothing userState.
        ''' </summary>
        Public Overloads Sub SearchLiveArtikelMehrfachAsync(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaFields() As String, ByVal bState As Boolean, ByVal sMessage As String)
            Me.SearchLiveArtikelMehrfachAsync(query, maxCountValue, metaFields, searchedWords, searchMetaFields, bState, sMessage, Nothing)
        End Sub

        ''' <summary>
        ''' Lazily creates this operation's callback, then starts the call.
        ''' </summary>
        Public Overloads Sub SearchLiveArtikelMehrfachAsync(ByVal query As String, ByVal maxCountValue As Integer, ByVal metaFields() As String, ByVal searchedWords() As String, ByVal searchMetaFields() As String, ByVal bState As Boolean, ByVal sMessage As String, ByVal userState As Object)
            If (Me.SearchLiveArtikelMehrfachOperationCompleted Is Nothing) Then
                Me.SearchLiveArtikelMehrfachOperationCompleted = AddressOf Me.OnSearchLiveArtikelMehrfachOperationCompleted
            End If
            Me.InvokeAsync("SearchLiveArtikelMehrfach", New Object() {query, maxCountValue, metaFields, searchedWords, searchMetaFields, bState, sMessage}, Me.SearchLiveArtikelMehrfachOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises SearchLiveArtikelMehrfachCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnSearchLiveArtikelMehrfachOperationCompleted(ByVal arg As Object)
            If (Not (Me.SearchLiveArtikelMehrfachCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchLiveArtikelMehrfachCompleted(Me, New SearchLiveArtikelMehrfachCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancellation is matched by userState. A call started through an overload without
        ''' userState passed Nothing, so give each call a distinct state object if it must be
        ''' cancelled alone.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Decides whether the endpoint counts as local for the credential logic. A Nothing URL
        ''' returns False before any parsing.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException,
            ' which propagates to the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions are required. Example: localhost port 8080 gives True; localhost
            ' port 80 gives False because 80 is below 1024; a loopback IP address gives False
            ' because its Host text differs. The host comparison ignores case.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Request payload for SearchArchiv and SearchArtikel. XmlSerializer writes its public
    ''' properties as elements in the service namespace. No values are checked here, so unset
    ''' integers go out as 0 and unset strings or arrays as Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://archive-search.example/search")>  _
    Public Class SearchAttributes

        ''' <summary>
        ''' Backing fields for the properties below; each property is a plain pass-through with no
        ''' validation.
        ''' </summary>
        Private loadedMetaFieldsField() As String

        Private sortMetaFieldField As String

        Private pageNummerField As Integer

        Private itemsProPageField As Integer

        Private searchQueryField As String

        ''' <summary>
        ''' The setter stores the given array reference itself, so changes made to that array before
        ''' the call is sent are included in the request.
        ''' </summary>
        Public Property LoadedMetaFields() As String()
            Get
                Return Me.loadedMetaFieldsField
            End Get
            Set
                Me.loadedMetaFieldsField = value
            End Set
        End Property

        Public Property SortMetaField() As String
            Get
                Return Me.sortMetaFieldField
            End Get
            Set
                Me.sortMetaFieldField = value
            End Set
        End Property

        ''' <summary>
        ''' Sent as given; this class enforces no lower bound and no relation to ItemsProPage.
        ''' </summary>
        Public Property PageNummer() As Integer
            Get
                Return Me.pageNummerField
            End Get
            Set
                Me.pageNummerField = value
            End Set
        End Property

        ''' <summary>
        ''' Sent as given; 0 when never set.
        ''' </summary>
        Public Property ItemsProPage() As Integer
            Get
                Return Me.itemsProPageField
            End Get
            Set
                Me.itemsProPageField = value
            End Set
        End Property

        ''' <summary>
        ''' Query text sent as given.
        ''' </summary>
        Public Property SearchQuery() As String
            Get
                Return Me.searchQueryField
            End Get
            Set
                Me.searchQueryField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Element type of the arrays returned by the four SearchLive operations. Instances are
    ''' normally filled by the XML deserializer from the response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://archive-search.example/search")>  _
    Public Class SearchLiveResult

        ''' <summary>
        ''' Backing fields for the pass-through properties below.
        ''' </summary>
        Private countField As Integer

        Private metaFieldField As String

        Private queryField As String

        Private valueField As String

        ''' <summary>
        ''' Integer count as reported by the service; stays 0 if the response omits the element.
        ''' </summary>
        Public Property Count() As Integer
            Get
                Return Me.countField
            End Get
            Set
                Me.countField = value
            End Set
        End Property

        ''' <summary>
        ''' Names the meta field this entry belongs to, as reported by the service.
        ''' </summary>
        Public Property MetaField() As String
            Get
                Return Me.metaFieldField
            End Get
            Set
                Me.metaFieldField = value
            End Set
        End Property

        ''' <summary>
        ''' Query text echoed back in the response.
        ''' </summary>
        Public Property Query() As String
            Get
                Return Me.queryField
            End Get
            Set
                Me.queryField = value
            End Set
        End Property

        ''' <summary>
        ''' Value text for this entry.
        ''' </summary>
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class

End Namespace
