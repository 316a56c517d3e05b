' Stand-in for the search-proxy web service (a SOAP service of the product's installation that is
' not available here). It listens on the address it is given (127.0.0.1 only), reads the SOAP
' request the archive's client (local.alvedor.searchproxy.Service) sends, searches the same
' full-text index with the com.shi.alvedor.lucene searcher and answers in the client's own XML form.
' Operations: TestServiceConnection, SearchArchiv, SearchLiveArchivMehrfach.
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization
Imports Proxy = ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy
Imports Wrapper = com.shi.alvedor.lucene

Public Class SearchProxyServer
    Implements IDisposable

    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly _Listener As New HttpListener
    Private ReadOnly _IndexPath As String
    Private _Searcher As Wrapper.search.core.ISearcher

    ''' <summary>sUrl: die Adresse des Dienstes (http://127.0.0.1:port/...); sIndexPath: der Indexordner.</summary>
    Public Sub New(ByVal sUrl As String, ByVal sIndexPath As String)
        Dim oUri As New Uri(sUrl)
        If Not IPAddress.IsLoopback(IPAddress.Parse(If(oUri.Host = "localhost", "127.0.0.1", oUri.Host))) Then
            Throw New ArgumentException("Der Suchproxy-Ersatz antwortet nur auf 127.0.0.1: " & sUrl)
        End If
        _IndexPath = sIndexPath
        _Listener.Prefixes.Add(oUri.GetLeftPart(UriPartial.Authority) & oUri.AbsolutePath.Substring(0, oUri.AbsolutePath.LastIndexOf("/"c) + 1))
    End Sub

    Public Sub Start()
        _Listener.Start()
        Dim t As New Threading.Thread(AddressOf Bedienen)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Bedienen()
        While _Listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = _Listener.GetContext()
            Catch
                Return
            End Try
            Try
                Antworten(ctx)
            Catch ex As Exception
                Try
                    ctx.Response.StatusCode = 500
                    Schreiben(ctx, "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & SecurityElement(ex.Message) & "</faultstring></soap:Fault>")
                Catch
                End Try
            End Try
        End While
    End Sub

    Private Shared Function SecurityElement(ByVal s As String) As String
        Return System.Security.SecurityElement.Escape(s)
    End Function

    Private Sub Antworten(ByVal ctx As HttpListenerContext)
        Dim doc As New XmlDocument
        doc.Load(ctx.Request.InputStream)
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("soap", SoapNs)
        Dim oAufruf As XmlElement = CType(doc.SelectSingleNode("/soap:Envelope/soap:Body/*", ns), XmlElement)
        Dim oMethode As MethodInfo = GetType(Proxy.Service).GetMethod(oAufruf.LocalName)
        Dim sNs As String = oMethode.GetCustomAttribute(Of SoapDocumentMethodAttribute)().RequestNamespace
        Dim parameter = oMethode.GetParameters()

        Dim oImporter As New XmlReflectionImporter()
        Dim anfrage = parameter.Select(Function(p) Mitglied(p.Name, If(p.ParameterType.IsByRef, p.ParameterType.GetElementType(), p.ParameterType))).ToArray()
        Dim antwort As New List(Of XmlReflectionMember)
        If oMethode.ReturnType IsNot GetType(Void) Then antwort.Add(Mitglied(oMethode.Name & "Result", oMethode.ReturnType))
        antwort.AddRange(parameter.Where(Function(p) p.ParameterType.IsByRef).Select(Function(p) Mitglied(p.Name, p.ParameterType.GetElementType())))
        Dim mappings = XmlSerializer.FromMappings({oImporter.ImportMembersMapping(oAufruf.LocalName, sNs, anfrage, True),
                                                   oImporter.ImportMembersMapping(oAufruf.LocalName & "Response", sNs, antwort.ToArray(), True)})

        Dim werte As Object()
        Using r As New XmlNodeReader(oAufruf)
            werte = CType(mappings(0).Deserialize(r), Object())
        End Using
        Dim ergebnis As Object() = Ausfuehren(oAufruf.LocalName, werte)

        Dim sb As New Text.StringBuilder
        Using w = XmlWriter.Create(sb, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            mappings(1).Serialize(w, ergebnis)
        End Using
        Schreiben(ctx, sb.ToString())
    End Sub

    Private Shared Function Mitglied(ByVal sName As String, ByVal oTyp As Type) As XmlReflectionMember
        Return New XmlReflectionMember With {.MemberName = sName, .MemberType = oTyp}
    End Function

    Private Shared Sub Schreiben(ByVal ctx As HttpListenerContext, ByVal sBody As String)
        Dim sXml As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SoapNs & """><soap:Body>" & sBody & "</soap:Body></soap:Envelope>"
        Dim daten As Byte() = Text.Encoding.UTF8.GetBytes(sXml)
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = daten.Length
        ctx.Response.OutputStream.Write(daten, 0, daten.Length)
        ctx.Response.Close()
    End Sub

    Private ReadOnly Property Searcher As Wrapper.search.core.ISearcher
        Get
            If _Searcher Is Nothing Then
                Dim oIndex As New Wrapper.core.Index(_IndexPath)
                oIndex.RefreshIndexBeforeAction = True
                oIndex.LeftTrunckFieldsNames.Add("l_text_metadaten")
                oIndex.LeftTrunckFieldsNames.Add("l_text_ocr_dokument")
                Dim s As New Wrapper.search.impl.LuceneSearcherImpl()
                s.Init(oIndex)
                _Searcher = s
            End If
            Return _Searcher
        End Get
    End Property

    ''' <summary>Führt eine Operation aus; Rückgabe wie die Antwort des Dienstes (Ergebnis, bState, sMessage).</summary>
    Private Function Ausfuehren(ByVal sOperation As String, ByVal werte As Object()) As Object()
        Select Case sOperation
            Case "TestServiceConnection"
                Return {"OK"}
            Case "SearchArchiv"
                Try
                    Dim a As Proxy.SearchAttributes = CType(werte(0), Proxy.SearchAttributes)
                    Dim attr As New Wrapper.search.core.SearchAttributes
                    attr.SearchQuery = a.SearchQuery
                    attr.SortMetaField = a.SortMetaField
                    attr.PageNummer = a.PageNummer
                    attr.ItemsProPage = a.ItemsProPage
                    If a.LoadedMetaFields IsNot Nothing Then attr.LoadedMetaFields.AddRange(a.LoadedMetaFields)
                    Dim rs = Searcher.Search(attr)
                    Dim oErgebnis As New Proxy.ResultSet
                    oErgebnis.Count = rs.Count
                    oErgebnis.Results = rs.Results.Select(Function(r) New Proxy.Result With {
                        .Id = r.Id, .Context = r.Context, .Relevance = r.Relevance,
                        .MetaFieldValues = r.MetaFieldValues.Keys.Cast(Of String)().Select(Function(k) New Proxy.MetaField With {.Key = k, .Value = CType(r.MetaFieldValues(k), List(Of String)).ToArray()}).ToArray()}).ToArray()
                    Return {oErgebnis, True, ""}
                Catch ex As Exception
                    Return {Nothing, False, ex.Message}
                End Try
            Case "SearchLiveArchivMehrfach"
                Try
                    Dim au = Searcher.SearchLive(CStr(werte(0)), CInt(werte(1)), CType(werte(2), String()), CType(werte(3), String()), CType(werte(4), String()))
                    Return {au.Select(Function(v) New Proxy.SearchLiveResult With {.Count = v.Count, .MetaField = v.MetaField, .Value = v.Value, .Query = v.Query}).ToArray(), True, ""}
                Catch ex As Exception
                    Return {Nothing, False, ex.Message}
                End Try
            Case Else
                Throw New NotSupportedException("Der Suchproxy-Ersatz kennt die Operation " & sOperation & " nicht.")
        End Select
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _Listener.IsListening Then _Listener.Stop()
        _Listener.Close()
    End Sub
End Class
