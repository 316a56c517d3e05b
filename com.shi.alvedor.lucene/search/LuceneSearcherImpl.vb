Imports Lucene.Net.Index
Imports Lucene.Net.Search
Imports Lucene.Net.QueryParsers.Classic
Imports com.shi.alvedor.lucene.search.core

Namespace search.impl

    ''' <summary>Sucht im Index mit der Lucene-Abfragesprache.</summary>
    Public Class LuceneSearcherImpl
        Implements ISearcher

        Private _Index As Global.com.shi.alvedor.lucene.core.Index
        Private _Directory As Global.Lucene.Net.Store.FSDirectory
        ''' <summary>
        ''' The reader stays open across searches. Init must run first, or Reader and Parse meet a
        ''' null _Index.
        ''' </summary>
        Private _Reader As DirectoryReader

        ''' <summary>Öffnet den Index zum Lesen; wirft, wenn es ihn nicht gibt.</summary>
        Public Sub Init(ByVal oIndex As Global.com.shi.alvedor.lucene.core.Index) Implements ISearcher.Init
            _Index = oIndex
            _Directory = oIndex.OpenDirectory()
            ' DirectoryReader.Open throws if the folder holds no committed index.
            _Reader = DirectoryReader.Open(_Directory)
        End Sub

        Private ReadOnly Property Reader As DirectoryReader
            Get
                ' Without this flag the reader keeps the snapshot taken in Init, so later commits
                ' stay invisible. OpenIfChanged returns Nothing when nothing changed, and the old
                ' reader is disposed only when it is replaced.
                If _Index.RefreshIndexBeforeAction Then
                    Dim neu As DirectoryReader = DirectoryReader.OpenIfChanged(_Reader)
                    If neu IsNot Nothing Then
                        _Reader.Dispose()
                        _Reader = neu
                    End If
                End If
                Return _Reader
            End Get
        End Property

        Private Function Parse(ByVal sQuery As String) As Query
            ' A blank query matches every document, so paging and sorting still work.
            If String.IsNullOrWhiteSpace(sQuery) Then Return New MatchAllDocsQuery()
            ' Unqualified terms search "text_metadaten", and the analyzer is the same one the
            ' indexer uses, so query terms match indexed terms.
            Dim parser As New QueryParser(Global.Lucene.Net.Util.LuceneVersion.LUCENE_48, "text_metadaten", Global.com.shi.alvedor.lucene.core.Index.CreateAnalyzer())
            ' Leading wildcards are allowed in every field as soon as any left-truncation field is
            ' listed.
            parser.AllowLeadingWildcard = _Index.LeftTrunckFieldsNames.Count > 0
            Return parser.Parse(sQuery)
        End Function

        Public Function Search(ByVal attributes As SearchAttributes) As ResultSet Implements ISearcher.Search
            Dim oSearcher As New IndexSearcher(Reader)
            ' Page and page size are at least 1. Lucene collects the top page × size hits and the
            ' loop skips earlier pages. With page 3 and 20 per page, 60 are fetched and hits 40 to
            ' 59 are returned. With only 45 hits, just 40 to 44 come back, and with fewer than 40
            ' the loop does not run.
            Dim iPage As Integer = Math.Max(1, attributes.PageNummer)
            Dim iAnzahl As Integer = Math.Max(1, attributes.ItemsProPage)
            Dim iBis As Integer = iPage * iAnzahl
            Dim hits As TopDocs
            If String.IsNullOrEmpty(attributes.SortMetaField) Then
                hits = oSearcher.Search(Parse(attributes.SearchQuery), iBis)
            Else
                hits = oSearcher.Search(Parse(attributes.SearchQuery), iBis, New Sort(New SortField(attributes.SortMetaField, SortFieldType.STRING)))
            End If

            Dim oResultSet As New ResultSet
            ' Count is the total number of hits, not the size of the page.
            oResultSet.Count = hits.TotalHits
            For i As Integer = (iPage - 1) * iAnzahl To hits.ScoreDocs.Length - 1
                Dim sd As ScoreDoc = hits.ScoreDocs(i)
                Dim doc = oSearcher.Doc(sd.Doc)
                Dim oResult As New Result
                ' Id is Lucene's internal document number, which can change when segments merge.
                oResult.Id = sd.Doc
                ' Relevance is the score relative to the best hit: 1.5 against 2.0 gives 75.
                ' Sorted searches leave scores as NaN, which gives 100.
                oResult.Relevance = If(Single.IsNaN(sd.Score) OrElse hits.MaxScore <= 0, 100, CInt(100 * sd.Score / hits.MaxScore))
                For Each sFeld As String In attributes.LoadedMetaFields
                    ' All stored values of the field are loaded. A missing field gives an empty
                    ' list, which getMetaFieldValue turns into "".
                    oResult.MetaFieldValues(sFeld) = doc.GetValues(sFeld).ToList()
                Next
                oResultSet.Results.Add(oResult)
            Next
            Return oResultSet
        End Function

        ''' <summary>
        ''' Vorschläge zum letzten, noch unvollständigen Wort: die Begriffe der Felder sMetaFields, die
        ''' mit ihm beginnen, in Dokumenten, die sQuery und die vorigen Wörter (als Präfix in einem der
        ''' Felder sOrgMetaFields) treffen; die iMax häufigsten zuerst.
        ''' </summary>
        Public Function SearchLive(ByVal sQuery As String, ByVal iMax As Integer, ByVal sMetaFields() As String, ByVal sWords() As String, ByVal sOrgMetaFields() As String) As SearchLiveResult() Implements ISearcher.SearchLive
            Dim oReader As DirectoryReader = Reader
            Dim oSearcher As New IndexSearcher(oReader)
            ' Empty words are dropped. For {"haus", "gar"}, the prefix is "gar" and every
            ' suggestion starts with "haus".
            Dim woerter As List(Of String) = sWords.Where(Function(w) w <> "").ToList()
            If woerter.Count = 0 Then Return New SearchLiveResult() {}
            Dim sPraefix As String = woerter.Last()
            Dim sDavor As String = String.Join(" ", woerter.Take(woerter.Count - 1))

            Dim basis As New BooleanQuery()
            If Not String.IsNullOrWhiteSpace(sQuery) Then basis.Add(Parse(sQuery), Occur.MUST)
            ' Each earlier word must match as a prefix in at least one of sOrgMetaFields.
            ' PrefixQuery is not analyzed, so case must match the indexed terms.
            For Each sWort As String In woerter.Take(woerter.Count - 1)
                Dim einesDerFelder As New BooleanQuery()
                For Each sFeld As String In sOrgMetaFields
                    einesDerFelder.Add(New PrefixQuery(New Term(sFeld, sWort)), Occur.SHOULD)
                Next
                basis.Add(einesDerFelder, Occur.MUST)
            Next

            Dim vorschlaege As New Dictionary(Of String, SearchLiveResult)
            For Each sFeld As String In sMetaFields
                Dim terms As Terms = MultiFields.GetTerms(oReader, sFeld)
                If terms Is Nothing Then Continue For
                Dim te As TermsEnum = terms.GetEnumerator()
                ' SeekCeil positions on the first term greater than or equal to the prefix. END
                ' means no such term exists in this field.
                If te.SeekCeil(New Global.Lucene.Net.Util.BytesRef(sPraefix)) = TermsEnum.SeekStatus.END Then Continue For
                Dim iGeprueft As Integer = 0
                Do
                    Dim sTerm As String = te.Term.Utf8ToString()
                    ' Terms come sorted, so the first one without the prefix ends the run. At most
                    ' 200 terms are checked per field, and each costs one count query.
                    If Not sTerm.StartsWith(sPraefix) OrElse iGeprueft >= 200 Then Exit Do
                    iGeprueft += 1
                    ' The base query is cloned so each candidate adds only its own term clause.
                    Dim q As BooleanQuery = CType(basis.Clone(), BooleanQuery)
                    q.Add(New TermQuery(New Term(sFeld, sTerm)), Occur.MUST)
                    Dim zaehler As New TotalHitCountCollector()
                    oSearcher.Search(q, zaehler)
                    Dim sWert As String = (sDavor & " " & sTerm).Trim()
                    ' When several fields yield the same text, the highest count is kept, together
                    ' with the field that produced it.
                    If zaehler.TotalHits > 0 AndAlso (Not vorschlaege.ContainsKey(sWert) OrElse vorschlaege(sWert).Count < zaehler.TotalHits) Then
                        vorschlaege(sWert) = New SearchLiveResult(zaehler.TotalHits, sFeld, sWert, q.ToString())
                    End If
                Loop While te.MoveNext()
            Next
            ' The most frequent suggestions come first, ties go in alphabetical order, and at most
            ' iMax are returned.
            Return vorschlaege.Values.OrderByDescending(Function(v) v.Count).ThenBy(Function(v) v.Value).Take(iMax).ToArray()
        End Function
    End Class

End Namespace
