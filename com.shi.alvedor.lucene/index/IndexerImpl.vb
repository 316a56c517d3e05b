Imports Lucene.Net.Documents
Imports Lucene.Net.Index
Imports Lucene.Net.Search

Namespace index.impl

    ''' <summary>
    ''' Schreibt Dokumente in den Index. Der Writer wird bei Bedarf geöffnet und von commit und close
    ''' wieder geschlossen, so dass die Schreibsperre nur während einer Änderung besteht.
    ''' </summary>
    Public Class IndexerImpl
        Private _Index As Global.com.shi.alvedor.lucene.core.Index
        Private _Directory As Global.Lucene.Net.Store.FSDirectory
        Private _Writer As IndexWriter
        ''' <summary>Vorsilbe des Feldes, unter dem delete ein gesperrtes Dokument ablegt.</summary>
        Private Const GESPERRT As String = "gesperrt_"

        ''' <summary>Öffnet den Index (legt ihn an, wenn es ihn noch nicht gibt).</summary>
        Public Function init(ByVal oIndex As Global.com.shi.alvedor.lucene.core.Index) As Boolean
            _Index = oIndex
            System.IO.Directory.CreateDirectory(oIndex.Path)
            _Directory = oIndex.OpenDirectory()
            Writer.Commit()
            Return True
        End Function

        Private ReadOnly Property Writer As IndexWriter
            Get
                If _Writer Is Nothing Then
                    Dim config As New IndexWriterConfig(Global.Lucene.Net.Util.LuceneVersion.LUCENE_48, Global.com.shi.alvedor.lucene.core.Index.CreateAnalyzer())
                    config.OpenMode = OpenMode.CREATE_OR_APPEND
                    _Writer = New IndexWriter(_Directory, config)
                End If
                Return _Writer
            End Get
        End Property

        Private Function CreateDocument(ByVal infos As List(Of Global.com.shi.alvedor.lucene.index.core.IndexFieldInfo), ByVal values As IEnumerable(Of KeyValuePair(Of String, String))) As Document
            Dim doc As New Document
            For Each kv As KeyValuePair(Of String, String) In values
                Dim info = infos.FirstOrDefault(Function(i) i.Name = kv.Key)
                Dim sValue As String = If(kv.Value, "")
                Dim eStore As Field.Store = If(info Is Nothing OrElse info.Store.ToUpper = "YES", Field.Store.YES, Field.Store.NO)
                If info IsNot Nothing AndAlso Not info.IsIndex Then
                    doc.Add(New StoredField(kv.Key, sValue))
                ElseIf info IsNot Nothing AndAlso info.Index.ToUpper = "UN_TOKENIZED" Then
                    doc.Add(New StringField(kv.Key, sValue, eStore))
                Else
                    ' Die Sonderzeichen des Index trennen Wörter; gespeichert wird der Wert unverändert.
                    Dim sText As String = sValue
                    For Each sZeichen As String In _Index.SpecialCharacterList
                        sText = sText.Replace(sZeichen, " ")
                    Next
                    If eStore = Field.Store.YES Then doc.Add(New StoredField(kv.Key, sValue))
                    doc.Add(New TextField(kv.Key, sText, Field.Store.NO))
                End If
            Next
            Return doc
        End Function

        Public Sub index(ByVal infos As List(Of Global.com.shi.alvedor.lucene.index.core.IndexFieldInfo), ByVal values As List(Of Global.com.shi.alvedor.lucene.index.core.IndexValue))
            Writer.AddDocument(CreateDocument(infos, values.Select(Function(v) New KeyValuePair(Of String, String)(v.Name, v.Value))))
        End Sub

        ''' <summary>
        ''' Ersetzt die genannten Felder des Dokuments mit dem Schlüssel; die übrigen gespeicherten Felder
        ''' bleiben. Ein mit delete gesperrtes Dokument wird so mit all seinen Feldern wieder suchbar.
        ''' Gibt es kein solches Dokument, wird es aus den Werten neu angelegt.
        ''' </summary>
        Public Sub update(ByVal infos As List(Of Global.com.shi.alvedor.lucene.index.core.IndexFieldInfo), ByVal values As List(Of Global.com.shi.alvedor.lucene.index.core.IndexValue), ByVal sKeyField As String, ByVal sKeyValue As String)
            Dim gefunden As List(Of Dictionary(Of String, String)) = GespeicherteFelder(New Term(sKeyField, sKeyValue))
            If gefunden.Count = 0 Then gefunden = GespeicherteFelder(New Term(GESPERRT & sKeyField, sKeyValue))
            Dim felder As Dictionary(Of String, String) = If(gefunden.Count > 0, gefunden(0), New Dictionary(Of String, String))
            For Each v In values
                felder(v.Name) = v.Value
            Next
            felder(sKeyField) = sKeyValue
            Writer.DeleteDocuments(New Term(GESPERRT & sKeyField, sKeyValue))
            Writer.UpdateDocument(New Term(sKeyField, sKeyValue), CreateDocument(infos, felder))
        End Sub

        ''' <summary>
        ''' Nimmt die Dokumente mit dem Wert aus der Suche. Ihre gespeicherten Felder bleiben, nur abgelegt
        ''' und unter GESPERRT &amp; sField zu finden, damit update sie wieder freigibt.
        ''' </summary>
        Public Sub delete(ByVal sField As String, ByVal sValue As String, ByVal bCommit As Boolean)
            Dim gefunden As List(Of Dictionary(Of String, String)) = GespeicherteFelder(New Term(sField, sValue))
            Writer.DeleteDocuments(New Term(sField, sValue))
            For Each felder In gefunden
                Dim doc As New Document
                doc.Add(New StringField(GESPERRT & sField, sValue, Field.Store.NO))
                For Each kv In felder
                    doc.Add(New StoredField(kv.Key, kv.Value))
                Next
                Writer.AddDocument(doc)
            Next
            If bCommit Then commit()
        End Sub

        ''' <summary>Die gespeicherten Felder aller Dokumente mit dem Begriff, auch der noch nicht übernommenen.</summary>
        Private Function GespeicherteFelder(ByVal oTerm As Term) As List(Of Dictionary(Of String, String))
            Dim liste As New List(Of Dictionary(Of String, String))
            Using reader As DirectoryReader = DirectoryReader.Open(Writer, True)
                Dim oSucher As New IndexSearcher(reader)
                Dim hits As TopDocs = oSucher.Search(New TermQuery(oTerm), 1)
                If hits.TotalHits > 1 Then hits = oSucher.Search(New TermQuery(oTerm), hits.TotalHits)
                For Each sd As ScoreDoc In hits.ScoreDocs
                    Dim felder As New Dictionary(Of String, String)
                    For Each f As IIndexableField In reader.Document(sd.Doc).Fields
                        felder(f.Name) = f.GetStringValue()
                    Next
                    liste.Add(felder)
                Next
            End Using
            Return liste
        End Function

        Public Sub commit()
            If _Writer IsNot Nothing Then
                _Writer.Commit()
                close()
            End If
        End Sub

        Public Sub close()
            If _Writer IsNot Nothing Then
                _Writer.Dispose()
                _Writer = Nothing
            End If
        End Sub

        ''' <summary>Führt die Segmente des Index zu einem zusammen.</summary>
        Public Sub optimize()
            Writer.ForceMerge(1)
        End Sub

        ''' <summary>
        ''' Hebt eine liegengebliebene Sperre auf, prüft den Index und entfernt beschädigte Segmente.
        ''' </summary>
        Public Sub repairIndex()
            close()
            If _Directory Is Nothing Then _Directory = _Index.OpenDirectory()
            If IndexWriter.IsLocked(_Directory) Then IndexWriter.Unlock(_Directory)
            If Not DirectoryReader.IndexExists(_Directory) Then Return
            Dim oCheck As New CheckIndex(_Directory)
            Dim oStatus As CheckIndex.Status = oCheck.DoCheckIndex()
            If Not oStatus.Clean Then oCheck.FixIndex(oStatus)
        End Sub
    End Class

End Namespace
