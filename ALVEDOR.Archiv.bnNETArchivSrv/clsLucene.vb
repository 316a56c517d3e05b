' Maintains a Lucene full-text index of archived file revisions, with one index document per
' revision built from archive, item and revision metadata plus extracted document text. It also
' runs prefix and live searches over that index, either directly or through a web service proxy
' chosen by a setting. Writer, searcher, proxy client and field schema are created lazily in
' properties and cached in fields, so public methods just reach for IndexImpl, Searcher or
' SearcherProxy. Write methods share one sequence: on the first call of a loop, wait out or remove
' a leftover write.lock; change the documents keyed on archivfilerevision_id; log the elapsed
' time; then commit if asked. Extraction helpers turn mails, .LL preview files and HTML into plain
' text that callers then pass to index.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis
Imports Lucene.Net.Index
Imports combit.ListLabel19

Public Class clsLucene

#Region "Declarations"
    ''' <summary>
    ''' Folder holding the index. It is also used to build the write.lock path in
    ''' indexUpdateAktionBefore, and check reports an error when it is empty.
    ''' </summary>
    Private _IndexPath As String = ""
    ''' <summary>
    ''' Configuration for the writer only. The searcher gets its own configuration in
    ''' _IndexConfigSearcher, built without the special character list.
    ''' </summary>
    Private _IndexConfig As com.shi.alvedor.lucene.core.Index
    Private _IndexConfigSearcher As com.shi.alvedor.lucene.core.Index
    Private _IndexImpl As com.shi.alvedor.lucene.index.impl.IndexerImpl
    ''' <summary>
    ''' Holds the Boolean returned by IndexImpl.init on the last successful creation of the writer.
    ''' </summary>
    Private _IndexDB As Boolean
    ''' <summary>
    ''' Cached field schema from initList. Every index and update call passes it alongside the
    ''' values.
    ''' </summary>
    Private _allInfos As List(Of com.shi.alvedor.lucene.index.core.IndexFieldInfo)
    Private _searcher As com.shi.alvedor.lucene.search.core.ISearcher
    Private _searcherProxy As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.Service

    ''' <summary>
    ''' Unique key of each index document. delete and every update method match documents on this
    ''' field, so it is indexed UN_TOKENIZED in initList to keep the revision ID as one exact term.
    ''' </summary>
    Private Const LuceneKeyFieldName As String = "archivfilerevision_id"

    ''' <summary>
    ''' Provides the settings read by searches (VolltextProxyBenutzen, VolltextProxyAdresse), the
    ''' item relations, and the labels used in archivitem_alle_bezuege_ausgeschrieben.
    ''' </summary>
    Private objSrvArchiv As clsbnNETArchivSrv
    ''' <summary>
    ''' Display filter applied to both search kinds. When it is Nothing, or its Bezugsart is
    ''' _n1_Keine, no reference clause is added.
    ''' </summary>
    Private oInitAnzeigefilter As clsInitAnzeigefilter
#End Region

#Region "Properties"
    Friend ReadOnly Property IndexPath As String
        Get
            Return _IndexPath
        End Get
    End Property

    ''' <summary>
    ''' Built once per instance and shared by every writer created later. The VB literal "\""" is
    ''' two characters, a backslash followed by a quote. The two l_ fields registered in
    ''' LeftTrunckFieldsNames are the ones the query builders search with a trailing wildcard.
    ''' </summary>
    Private ReadOnly Property IndexConfig As com.shi.alvedor.lucene.core.Index
        Get
            If _IndexConfig Is Nothing Then
                _IndexConfig = New com.shi.alvedor.lucene.core.Index(_IndexPath)
                _IndexConfig.SpecialCharacterList.Add("-")
                _IndexConfig.SpecialCharacterList.Add("&")
                _IndexConfig.SpecialCharacterList.Add("\""")
                _IndexConfig.SpecialCharacterList.Add(":")
                _IndexConfig.RefreshIndexBeforeAction = True
                _IndexConfig.LeftTrunckFieldsNames.Add("l_text_metadaten")
                _IndexConfig.LeftTrunckFieldsNames.Add("l_text_ocr_dokument")
            End If
            Return _IndexConfig
        End Get
    End Property

    ''' <summary>
    ''' Same path, refresh flag and LeftTrunckFieldsNames as the writer configuration, but without
    ''' the special character list.
    ''' </summary>
    Private ReadOnly Property IndexConfigSearcher As com.shi.alvedor.lucene.core.Index
        Get
            If _IndexConfigSearcher Is Nothing Then
                _IndexConfigSearcher = New com.shi.alvedor.lucene.core.Index(_IndexPath)
                _IndexConfigSearcher.RefreshIndexBeforeAction = True
                _IndexConfigSearcher.LeftTrunckFieldsNames.Add("l_text_metadaten")
                _IndexConfigSearcher.LeftTrunckFieldsNames.Add("l_text_ocr_dokument")
            End If
            Return _IndexConfigSearcher
        End Get
    End Property

    ''' <summary>
    ''' The writer is created on first use. If init throws, one repairIndex is tried. If that throws
    ''' too, the error is logged, the field is reset and the exception is passed on, so the next
    ''' access tries again. Otherwise the instance is cached until Dispose clears it.
    ''' </summary>
    Private ReadOnly Property IndexImpl As com.shi.alvedor.lucene.index.impl.IndexerImpl
        Get
            If _IndexImpl Is Nothing Then
                _IndexImpl = New com.shi.alvedor.lucene.index.impl.IndexerImpl
                Try
                    _IndexDB = _IndexImpl.init(IndexConfig)
                Catch ex As Exception
                    Try
                        _IndexImpl.repairIndex()
                    Catch exNest As Exception
                        logFileAppendLine("Exception ... - IndexImpl(init/repair): " & exNest.Message, True)
                        _IndexImpl = Nothing
                        Throw
                    End Try
                End Try
            End If
            Return _IndexImpl
        End Get
    End Property

    ''' <summary>
    ''' Built from initList on first access and kept until Dispose clears it, so the schema reflects
    ''' initList exactly as it stands.
    ''' </summary>
    Friend ReadOnly Property allInfos As List(Of com.shi.alvedor.lucene.index.core.IndexFieldInfo)
        Get
            If _allInfos Is Nothing Then
                _allInfos = New List(Of com.shi.alvedor.lucene.index.core.IndexFieldInfo)
                _allInfos = initList()
            End If
            Return _allInfos
        End Get
    End Property

    ''' <summary>
    ''' If Init throws, the exception is swallowed and the field is reset, so this returns Nothing.
    ''' Search callers test for that and return empty results, and the next access tries Init again.
    ''' </summary>
    Private ReadOnly Property Searcher As com.shi.alvedor.lucene.search.core.ISearcher
        Get
            If _searcher Is Nothing Then
                _searcher = New com.shi.alvedor.lucene.search.impl.LuceneSearcherImpl()
                Try
                    _searcher.Init(IndexConfigSearcher)
                Catch
                    _searcher = Nothing
                End Try
            End If
            Return _searcher
        End Get
    End Property

    ''' <summary>
    ''' The URL is read from the settings only when the client is first created. A changed
    ''' VolltextProxyAdresse takes effect only for a new clsLucene instance.
    ''' </summary>
    Private ReadOnly Property SearcherProxy As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.Service
        Get
            If _searcherProxy Is Nothing Then
                _searcherProxy = New ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.Service
                _searcherProxy.Url = objSrvArchiv.objSettings.VolltextProxyAdresse
            End If
            Return _searcherProxy
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Only stores its arguments. Nothing touches the index folder until a property is first read.
    ''' objArchivSrv is passed ByRef but only kept as a reference.
    ''' </summary>
    Public Sub New(ByVal sPathToIndex As String, ByVal objInitAnzeigefilter As clsInitAnzeigefilter, ByRef objArchivSrv As clsbnNETArchivSrv)
        MyBase.New()
        _IndexPath = sPathToIndex
        oInitAnzeigefilter = objInitAnzeigefilter
        objSrvArchiv = objArchivSrv
    End Sub

#Region "Index Public Methods"
    ''' <summary>
    ''' Drops the writer, write configuration, schema and init result, so the next write access
    ''' creates and inits a new writer. The searcher, its configuration and the proxy client stay
    ''' cached.
    ''' </summary>
    Public Sub Dispose()
        _IndexConfig = Nothing
        _IndexImpl = Nothing
        _IndexDB = Nothing
        _allInfos = Nothing
    End Sub

    ''' <summary>
    ''' The While True block runs exactly once; Exit While ends it. The directory test only runs
    ''' when the path is set, so sMessage holds the first failing reason. It is left untouched when
    ''' both tests pass.
    ''' </summary>
    Public Function check(ByRef sMessage As String) As Boolean
        Dim bReturn As Boolean = True
        While True
            If bReturn = True Then
                If IndexPath = "" Then
                    bReturn = False
                    sMessage = "Es wurde kein Pfad zum Suchindex eingestellt. Bitte treffen Sie diese Einstellung bevor Sie mit der Suchfunktion arbeiten."
                End If
            End If
            If bReturn = True Then
                If Not Directory.Exists(IndexPath) Then
                    bReturn = False
                    sMessage = "Der eingestellte Indexpfad '" & IndexPath & "' existiert nicht oder es kann nicht darauf zugegriffen werden. Bitte prüfen Sie diese Einstellung."
                End If
            End If

            Exit While
        End While

        Return bReturn
    End Function

    ''' <summary>
    ''' Removes the documents whose key field equals sKeyValue. Callers that loop pass
    ''' iSchleifenindex 0 on the first pass only, so the write.lock wait happens once per batch.
    ''' Failures are logged and reported as False, never thrown.
    ''' </summary>
    Public Function delete(ByVal sKeyValue As String, ByVal commit As Boolean, ByVal iSchleifenindex As Integer) As Boolean
        Dim bReturn As Boolean = True
        Try
            If iSchleifenindex = 0 Then
                indexUpdateAktionBefore()
            End If
            Dim tstmp1 As DateTime = DateTime.Now
            IndexImpl.delete(LuceneKeyFieldName, sKeyValue, commit)
            Dim tstmp2 As DateTime = DateTime.Now
            Dim ts As TimeSpan = tstmp2 - tstmp1
            ' ts.Seconds and ts.Milliseconds are components, not totals. A delete taking 75.25
            ' seconds logs "15 sec. 250 millisec." because the minute is dropped.
            indexUpdateAktionAfter("indexDelete: " & sKeyValue & ", Timespan: " & ts.Seconds.ToString & " sec. " & ts.Milliseconds.ToString & " millisec.")
            ' indexCommitPossible always returns True, so this commit depends only on the commit
            ' flag, which is also handed to IndexImpl.delete itself.
            If commit And indexCommitPossible() Then
                IndexImpl.commit()
            End If
        Catch exLuc As CorruptIndexException
            logFileAppendLine("Exception Luc - delete(1): " & exLuc.Message, True)
            bReturn = False
        Catch ex As Exception
            logFileAppendLine("Exception ... - delete(1): " & ex.Message, True)
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Container overload for adding a revision. With bStapelverarbeitung True, both the write.lock
    ''' wait and the timing log line are skipped. Unlike the other write methods, errors are
    ''' rethrown when clsBnNETErrorLog.BubbleUp is True; otherwise they come back as False.
    ''' </summary>
    Public Function index(ByVal oArchivFileRevisionContainer As clsArchivFileRevisionContainer, ByVal sArchivVerzeichnisId As String, ByRef sOCRText As String, ByVal commit As Boolean, ByVal bStapelverarbeitung As Boolean) As Boolean
        Dim bReturn As Boolean = True
        Try
            If bStapelverarbeitung = False Then
                indexUpdateAktionBefore()
            End If
            Dim tstmp1 As DateTime = DateTime.Now
            ' The value list is built before the writer call. Any null property it dereferences
            ' fails here and lands in the generic Catch.
            IndexImpl.index(allInfos, getIndexValueList(oArchivFileRevisionContainer, sArchivVerzeichnisId, sOCRText))
            Dim tstmp2 As DateTime = DateTime.Now
            Dim ts As TimeSpan = tstmp2 - tstmp1
            If bStapelverarbeitung = False Then
                indexUpdateAktionAfter("index01: ArchivItemID: " & oArchivFileRevisionContainer.objArchivItem.ID.ToString & ", Filename: " & oArchivFileRevisionContainer.objArchivFileRevision.Dateiname & ", OCR-Length: " & sOCRText.Length.ToString & ", Timespan: " & ts.Seconds.ToString & " sec. " & ts.Milliseconds.ToString & " millisec.")
            End If
            If commit = True And indexCommitPossible() = True Then
                ' The events written before and after the commit name item, revision and file IDs,
                ' so objArchivFile must be set whenever commit is requested.
                clsEventLogger.logEvent("INDEX/BEFORECOMMIT: (objArchivItem.ID): " & oArchivFileRevisionContainer.objArchivItem.ID.ToString & vbCrLf & "(objArchivFileRevision.ID): " & oArchivFileRevisionContainer.objArchivFileRevision.ID.ToString & vbCrLf & "INDEX: objArchivFile.ID: " & oArchivFileRevisionContainer.objArchivFile.ID.ToString, "bnNETARCHIV")
                IndexImpl.commit()
                clsEventLogger.logEvent("INDEX/AFTERCOMMIT: (objArchivItem.ID): " & oArchivFileRevisionContainer.objArchivItem.ID.ToString & vbCrLf & "(objArchivFileRevision.ID): " & oArchivFileRevisionContainer.objArchivFileRevision.ID.ToString & vbCrLf & "INDEX: objArchivFile.ID: " & oArchivFileRevisionContainer.objArchivFile.ID.ToString, "bnNETARCHIV")
            End If
        Catch exLuc As CorruptIndexException
            logFileAppendLine("Exception Luc - index(1): " & exLuc.Message, True)
            bReturn = False
            If clsBnNETErrorLog.BubbleUp = True Then
                Throw exLuc
            End If
        Catch ex As Exception
            logFileAppendLine("Exception ... - index(1): " & ex.Message, True)
            bReturn = False
            If clsBnNETErrorLog.BubbleUp = True Then
                Throw ex
            End If
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Separate-objects overload. Only here is the timing line written after the commit, so it can
    ''' report the commit status.
    ''' </summary>
    Public Function index(ByVal oArchiv As clsArchiv, ByVal oArchivItem As clsArchivItem, ByVal oArchivFileRevision As clsArchivFileRevision, ByVal sArchivVerzeichnisId As String, ByRef sOCRText As String, ByVal commit As Boolean, ByVal iSchleifenindex As Integer) As Boolean
        Dim bReturn As Boolean = True
        Dim sCommitStatus As String
        Try
            If iSchleifenindex = 0 Then
                indexUpdateAktionBefore()
            End If
            Dim tstmp1 As DateTime = DateTime.Now
            IndexImpl.index(allInfos, getIndexValueList(oArchiv, oArchivItem, oArchivFileRevision, sArchivVerzeichnisId, sOCRText))
            Dim tstmp2 As DateTime = DateTime.Now
            Dim ts As TimeSpan = tstmp2 - tstmp1
            ' sCommitStatus stays "-" when no commit was asked for and becomes "OK" only after
            ' commit returns. A failing commit skips the log line and goes to the Catch.
            sCommitStatus = "-"
            If commit = True And indexCommitPossible() = True Then
                IndexImpl.commit()
                sCommitStatus = "OK"
            End If
            indexUpdateAktionAfter("index02: ArchivItemID: " & oArchivItem.ID.ToString & ", Filename: " & oArchivFileRevision.Dateiname & ", OCR-Length: " & sOCRText.Length.ToString & ", Timespan: " & ts.Seconds.ToString & " sec. " & ts.Milliseconds.ToString & " millisec., Commit: " & sCommitStatus)
        Catch exLuc As CorruptIndexException
            logFileAppendLine("Exception Luc - index(2): " & exLuc.Message, True)
            bReturn = False
        Catch ex As Exception
            logFileAppendLine("Exception ... - index(2): " & ex.Message, True)
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Rewrites the metadata fields of one revision, matched on its ID in the key field. The value
    ''' list leaves out the OCR fields and archivverzeichnis_id. A missing index file is logged
    ''' under its own FileNotFoundException branch.
    ''' </summary>
    Public Function indexUpdate(ByVal oArchivItem As clsArchivItem, ByVal oArchivFileRevision As clsArchivFileRevision, ByVal commit As Boolean, ByVal iSchleifenindex As Integer) As Boolean
        Dim bReturn As Boolean = True
        Try
            If iSchleifenindex = 0 Then
                indexUpdateAktionBefore()
            End If
            Dim tstmp1 As DateTime = DateTime.Now
            IndexImpl.update(allInfos, getIndexValueListUpdateAllMetadaten(oArchivItem, oArchivFileRevision), LuceneKeyFieldName, oArchivFileRevision.ID.ToString)
            Dim tstmp2 As DateTime = DateTime.Now
            Dim ts As TimeSpan = tstmp2 - tstmp1
            indexUpdateAktionAfter("indexUpdate: ArchivItemID: " & oArchivItem.ID.ToString & ", Filename: " & oArchivFileRevision.Dateiname & ", Timespan: " & ts.Seconds.ToString & " sec. " & ts.Milliseconds.ToString & " millisec.")
            If commit = True And indexCommitPossible() = True Then
                IndexImpl.commit()
            End If
        Catch exLuc As CorruptIndexException
            logFileAppendLine("Exception Luc - indexUpdate(1): " & exLuc.Message, True)
            bReturn = False
        Catch exFNF As FileNotFoundException
            logFileAppendLine("Exception FNF - indexUpdate(1): " & exFNF.Message, True)
            bReturn = False
        Catch ex As Exception
            logFileAppendLine("Exception ... - indexUpdate(1): " & ex.Message, True)
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Replaces only the two OCR text fields. sKey is used both as the match value and as the key
    ''' field entry inside the value list.
    ''' </summary>
    Public Function indexUpdateOCR(ByVal sOCRText As String, ByVal sKey As String, ByVal commit As Boolean, ByVal iSchleifenindex As Integer) As Boolean
        Dim bReturn As Boolean = True
        Try
            If iSchleifenindex = 0 Then
                indexUpdateAktionBefore()
            End If
            Dim tstmp1 As DateTime = DateTime.Now
            IndexImpl.update(allInfos, getIndexValueListUpdateOCRText(sOCRText, sKey), LuceneKeyFieldName, sKey)
            Dim tstmp2 As DateTime = DateTime.Now
            Dim ts As TimeSpan = tstmp2 - tstmp1
            indexUpdateAktionAfter("indexUpdateOCR: key: " & sKey & ", OCR-Length: " & sOCRText.Length.ToString & ", Timespan: " & ts.Seconds.ToString & " sec. " & ts.Milliseconds.ToString & " millisec.")
            If commit = True And indexCommitPossible() = True Then
                IndexImpl.commit()
            End If
        Catch exLuc As CorruptIndexException
            logFileAppendLine("Exception Luc - indexUpdateOCR(1): " & exLuc.Message, True)
            bReturn = False
        Catch ex As Exception
            logFileAppendLine("Exception ... - indexUpdateOCR(1): " & ex.Message, True)
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Moves one revision to another directory by updating archivverzeichnis_id alone, keyed on the
    ''' revision ID. The value list is built before the write.lock wait, which only runs when
    ''' iSchleifenindex is 0.
    ''' </summary>
    Public Function indexUpdateArchivVerzeichnis(ByVal sArchivFileRevisionID As String, ByVal sArchivVerzeichnisId As String, ByVal commit As Boolean, ByVal iSchleifenindex As Integer) As Boolean
        Dim bReturn As Boolean = True
        Try
            Dim oFieldValue As New List(Of com.shi.alvedor.lucene.index.core.IndexValue)
            oFieldValue.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivverzeichnis_id", sArchivVerzeichnisId))
            If iSchleifenindex = 0 Then
                indexUpdateAktionBefore()
            End If
            Dim tstmp1 As DateTime = DateTime.Now
            IndexImpl.update(allInfos, oFieldValue, LuceneKeyFieldName, sArchivFileRevisionID)
            Dim tstmp2 As DateTime = DateTime.Now
            Dim ts As TimeSpan = tstmp2 - tstmp1
            indexUpdateAktionAfter("indexUpdateArchivVz: sArchivFileRevisionID: " & sArchivFileRevisionID & ", newVzID: " & sArchivVerzeichnisId & ", Timespan: " & ts.Seconds.ToString & " sec. " & ts.Milliseconds.ToString & " millisec.")
            If commit = True And indexCommitPossible() = True Then
                IndexImpl.commit()
            End If
        Catch exLuc As CorruptIndexException
            logFileAppendLine("Exception Luc - indexUpdateArchivVerzeichnis(1): " & exLuc.Message, True)
            bReturn = False
        Catch ex As Exception
            logFileAppendLine("Exception ... - indexUpdateArchivVerzeichnis(1): " & ex.Message, True)
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Explicit commit for the end of a batch, optionally followed by close. sExceptionMessage
    ''' receives the message of whichever step failed, and the log line is written only when both
    ''' steps succeed.
    ''' </summary>
    Public Function commit(ByVal bClose As Boolean, ByRef sExceptionMessage As String) As Boolean
        Dim bReturn As Boolean = True
        Try
            Dim tstmp1 As DateTime = DateTime.Now
            Dim sCommit As String = "-"
            IndexImpl.commit()
            sCommit = "OK"
            Dim sClose As String = "-"
            If bClose = True Then
                IndexImpl.close()
                sClose = "OK"
            End If
            Dim tstmp2 As DateTime = DateTime.Now
            Dim ts As TimeSpan = tstmp2 - tstmp1
            indexUpdateAktionAfter("commitExt: Commit: " & sCommit & ", Close: " & sClose & ", Timespan: " & ts.Seconds.ToString & " sec. " & ts.Milliseconds.ToString & " millisec.")
        Catch exLuc As CorruptIndexException
            logFileAppendLine("Exception Luc - commit(1): " & exLuc.Message, True)
            sExceptionMessage = exLuc.Message
            bReturn = False
        Catch exFNF As FileNotFoundException
            logFileAppendLine("Exception FnF - commit(1): " & exFNF.Message, True)
            sExceptionMessage = exFNF.Message
            bReturn = False
        Catch ex As Exception
            logFileAppendLine("Exception ... - commit(1): " & ex.Message, True)
            sExceptionMessage = ex.Message
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Runs optimize, commit and close in that order with no log line. Any failure only sets
    ''' sExceptionMessage and returns False.
    ''' </summary>
    Public Function optimize(ByRef sExceptionMessage As String) As Boolean
        Dim bReturn As Boolean = True
        Try
            IndexImpl.optimize()
            IndexImpl.commit()
            IndexImpl.close()
        Catch ex As Exception
            sExceptionMessage = ex.Message
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' sRepairProtokoll records each finished step. If commit fails, the message becomes the
    ''' exception text, then "RepairIndex - OK", then "CommitIndex - ERROR" on separate lines.
    ''' Reading IndexImpl here can itself trigger a repair when the writer's init fails.
    ''' </summary>
    Public Function repair(ByRef sExceptionMessage As String) As Boolean
        Dim sRepairProtokoll As String = ""
        Dim bReturn As Boolean = True
        Try
            sRepairProtokoll = "RepairIndex - "
            IndexImpl.repairIndex()
            sRepairProtokoll &= "OK" & vbCrLf
            sRepairProtokoll &= "CommitIndex - "
            IndexImpl.commit()
            sRepairProtokoll &= "OK" & vbCrLf
            sRepairProtokoll &= "CloseIndex  - "
            IndexImpl.close()
            sRepairProtokoll &= "OK" & vbCrLf
        Catch ex As Exception
            sExceptionMessage = ex.Message & vbCrLf & sRepairProtokoll & "ERROR"
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Returns the matching archive items, counted per directory. The query ANDs the display filter
    ''' with prefix terms on metadata, and optionally ORs in the OCR text. Any error is logged
    ''' through ErrorLog, and whatever was collected so far is returned.
    ''' </summary>
    Public Function searchQuick(ByVal sSearchString As String, ByVal bInclDokumententext As Boolean) As clsLuceneSearchResults
        ' Replace is not recursive, so one pass turns three spaces into two; the loop repeats
        ' until no double space remains. Trimming then leaves single-space-separated words, or an
        ' empty string.
        While sSearchString.Contains("  ")
            sSearchString = sSearchString.Replace("  ", " ")
        End While
        While sSearchString.StartsWith(" ")
            sSearchString = sSearchString.TrimStart(" "c)
        End While
        While sSearchString.EndsWith(" ")
            sSearchString = sSearchString.TrimEnd(" "c)
        End While

        ' A colon would otherwise be read as a field separator by the query parser. "vertrag:x"
        ' becomes "vertrag\:x".
        If sSearchString.Contains(":") Then
            sSearchString = sSearchString.Replace(":", "\:")
        End If
        Dim searchattributes As com.shi.alvedor.lucene.search.core.SearchAttributes = initSearchAttributes()

        Dim oReturn As New clsLuceneSearchResults
        'SchnellView
        '-Nutzerfilter-----------------------------------
        Dim sBezugsFilter As String = ""
        ' The filter matches the Art_Nr tokens written by archivitem_alle_bezuege. A negative kind
        ' gets a backslash before its minus sign. Kind 2 with number 123 gives
        ' "(archivitem_alle_bezuege: 2_123)", and kind -3 gives "(archivitem_alle_bezuege:
        ' \-3_123)".
        If oInitAnzeigefilter IsNot Nothing Then
            Dim iTBezugsArt As Integer = -1
            iTBezugsArt = oInitAnzeigefilter.Bezugsart
            If oInitAnzeigefilter.Bezugsart <> clsEnums.enuBezugsArt._n1_Keine And oInitAnzeigefilter.BezugsNr <> "" Then
                sBezugsFilter = "(archivitem_alle_bezuege: "
                If iTBezugsArt < 0 Then sBezugsFilter &= "\"
                sBezugsFilter &= iTBezugsArt.ToString & "_" & oInitAnzeigefilter.BezugsNr & ")"
            End If
        End If
        '------------------------------------------------

        If sSearchString <> "" Then
            If sBezugsFilter <> "" Then sBezugsFilter &= " AND "
            sBezugsFilter &= "((" & getSearchQueryMetadaten(sSearchString) & ")"
        End If

        ' With a filter, "Müller" and text search on, the query becomes "(filter) AND
        ' ((l_text_metadaten: Mueller*) OR (l_text_ocr_dokument: Mueller*))". Without text search
        ' it ends "((...))". An empty search string leaves only the filter, or an empty query when
        ' there is no filter.
        If sSearchString <> "" AndAlso bInclDokumententext = True Then
            If sBezugsFilter <> "" Then sBezugsFilter &= " OR "
            sBezugsFilter &= "(" & getSearchQueryOCRText(sSearchString) & "))"
        ElseIf sSearchString <> "" Then
            sBezugsFilter &= ")"
        End If

        searchattributes.SearchQuery = sBezugsFilter
        Dim resultset As com.shi.alvedor.lucene.search.core.ResultSet = Nothing
        Try
            ' 0 searches the local index and 1 calls the proxy. Any other value leaves resultset
            ' as Nothing, so the result stays empty. A proxy that reports ok False is turned into
            ' an exception and logged by the Catch below.
            If objSrvArchiv.objSettings.VolltextProxyBenutzen = 0 Then
                If Searcher Is Nothing Then Return oReturn
                resultset = Searcher.Search(searchattributes)
            ElseIf objSrvArchiv.objSettings.VolltextProxyBenutzen = 1 Then
                Dim ok As Boolean = True
                Dim sExceptionMsg As String = ""
                Dim oSearchAttributes As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.SearchAttributes
                oSearchAttributes = CastSearchAttributes(searchattributes)
                Dim oResultSet As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.ResultSet
                oResultSet = SearcherProxy.SearchArchiv(oSearchAttributes, ok, sExceptionMsg)
                If ok = True Then
                    resultset = CastResultSet(oResultSet)
                Else
                    Throw New Exception("SearchProxy meldet Fehler: " & sExceptionMsg)
                End If
            End If
            ' Hits are per file revision, so one item can appear several times. The directory
            ' count and directory item list are updated only when ArchivItemIDs_Add returns True.
            ' A non-numeric ID makes Integer.Parse throw, which ends the loop in the Catch.
            If resultset IsNot Nothing Then
                oReturn._LuceneCount = resultset.Count
                For Each oResultRes As com.shi.alvedor.lucene.search.core.Result In resultset.Results
                    If oReturn.ArchivItemIDs_Add(Integer.Parse(oResultRes.getMetaFieldValue("archivitem_id"))) = True Then
                        oReturn.DicVerzAnzahl_CountPlus(Integer.Parse(oResultRes.getMetaFieldValue("archivverzeichnis_id")))
                        oReturn.DicVerzArchivItemIDs_Add(Integer.Parse(oResultRes.getMetaFieldValue("archivverzeichnis_id")), Integer.Parse(oResultRes.getMetaFieldValue("archivitem_id")))
                    End If
                Next
                ' Adds the overall item count and list under key "-10", and copies the entries of
                ' directory "0" under "-1000". These keys are only added when there are items or a
                ' "0" entry.
                If oReturn.ArchivItemIDs.Count > 0 Then oReturn.DicVerzAnzahl.Add("-10", oReturn.ArchivItemIDs.Count)
                If oReturn.DicVerzAnzahl.ContainsKey("0") = True Then oReturn.DicVerzAnzahl.Add("-1000", oReturn.DicVerzAnzahl("0"))
                If oReturn.ArchivItemIDs.Count <> 0 Then oReturn.DicVerzArchivItemIDs.Add("-10", oReturn.ArchivItemIDs)
                If oReturn.DicVerzArchivItemIDs.ContainsKey("0") = True Then oReturn.DicVerzArchivItemIDs.Add("-1000", oReturn.DicVerzArchivItemIDs("0"))
            End If
        Catch ex As Exception
            Dim sSearchfelder As String = "Searchquery: " & sBezugsFilter & vbCrLf
            clsBnNETErrorLog.ErrorLog(ex, "clsLucene", "Fehler bei Schnellsuche im Index." & vbCrLf & vbCrLf & sSearchfelder, MessageBoxIcon.Error)
        End Try

        Return oReturn
    End Function

    ''' <summary>
    ''' The result object keeps the search string as passed in, before the spaces are collapsed.
    ''' Live search looks up term suggestions over the non-l text fields and returns each value with
    ''' its count.
    ''' </summary>
    Public Function searchLive(ByVal sSearchString As String, ByVal bInclDokumententext As Boolean) As clsLuceneLiveSearchResultsEventArgs
        Dim oReturn As New clsLuceneLiveSearchResultsEventArgs(sSearchString)

        While sSearchString.Contains("  ")
            sSearchString = sSearchString.Replace("  ", " ")
        End While
        While sSearchString.StartsWith(" ")
            sSearchString = sSearchString.TrimStart(" "c)
        End While
        While sSearchString.EndsWith(" ")
            sSearchString = sSearchString.TrimEnd(" "c)
        End While

        ' The live search terms come from the key field and the two text fields without the l_
        ' prefix. orgSearchMetaFields below passes the l_ variants separately.
        Dim sSearchMetaFields() As String = initSearchMetafieldsLIVESearch()
        ' Live-search words get the same umlaut replacement as the indexed text and are then
        ' lower-cased.
        Dim sSearchWords() As String = getSearchWordsLIVESearch(luceneNormalize(sSearchString))

        'AnzeigeFilter
        '-Nutzerfilter-----------------------------------
        Dim sCypherBezug As String = ""
        ' Built the same way as the filter in searchQuick, but passed as a separate first argument
        ' instead of being ANDed into a query string.
        If oInitAnzeigefilter IsNot Nothing Then
            Dim iTBezugsArt As Integer = -1
            iTBezugsArt = oInitAnzeigefilter.Bezugsart
            If oInitAnzeigefilter.Bezugsart <> clsEnums.enuBezugsArt._n1_Keine And oInitAnzeigefilter.BezugsNr <> "" Then
                sCypherBezug = "(archivitem_alle_bezuege: "
                If iTBezugsArt < 0 Then sCypherBezug &= "\"
                sCypherBezug &= iTBezugsArt.ToString & "_" & oInitAnzeigefilter.BezugsNr & ")"
            End If
        End If
        '------------------------------------------------

        Dim orgSearchMetaFields() As String = {"l_text_metadaten", "l_text_ocr_dokument"}
        ' Stays Nothing when the searcher cannot be created, the proxy flag is neither 0 nor 1, or
        ' an error occurs. In those cases the result has no entries.
        Dim au() As com.shi.alvedor.lucene.search.core.SearchLiveResult = Nothing
        Try
            If objSrvArchiv.objSettings.VolltextProxyBenutzen = 0 Then
                If Searcher Is Nothing Then Return oReturn
                ' The local searcher and the proxy receive the same five arguments, including the
                ' literal 15, so both paths stay interchangeable.
                au = Searcher.SearchLive(sCypherBezug, 15, sSearchMetaFields, sSearchWords, orgSearchMetaFields)
            ElseIf objSrvArchiv.objSettings.VolltextProxyBenutzen = 1 Then
                Dim ok As Boolean = True
                Dim sExceptionMsg As String = ""
                Dim oSearchLiveResults As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.SearchLiveResult()
                oSearchLiveResults = SearcherProxy.SearchLiveArchivMehrfach(sCypherBezug, 15, sSearchMetaFields, sSearchWords, orgSearchMetaFields, ok, sExceptionMsg)
                If ok = True Then
                    au = CastSearchLiveResult(oSearchLiveResults)
                Else
                    Throw New Exception("SearchProxy meldet Fehler: " & sExceptionMsg)
                End If
            End If
        Catch ex As Exception
            Dim sSearchfelder As String
            sSearchfelder = "Metafields: "
            ' The error text lists the live fields, the normalized search words and the l_ fields,
            ' each followed by ", ", so the failing request can be rebuilt from the log.
            For Each sFieldname As String In sSearchMetaFields
                sSearchfelder &= sFieldname & ", "
            Next
            sSearchfelder &= vbCrLf
            sSearchfelder &= "Searchwords: "
            For Each sSearchWord As String In sSearchWords
                sSearchfelder &= sSearchWord & ", "
            Next
            sSearchfelder &= vbCrLf
            sSearchfelder &= "SearchMetaFields: "
            For Each orgSearchMetaField As String In orgSearchMetaFields
                sSearchfelder &= orgSearchMetaField & ", "
            Next
            sSearchfelder &= vbCrLf
            sSearchfelder &= vbCrLf
            clsBnNETErrorLog.ErrorLog(ex, "clsLucene", "Fehler bei Livesuche im Index." & vbCrLf & vbCrLf & sSearchfelder, MessageBoxIcon.Error)
        End Try

        If au IsNot Nothing Then
            ' Only Value and Count of each live result are carried into the returned event
            ' arguments.
            For i As Integer = 0 To au.GetUpperBound(0)
                oReturn.Suchergebnisse.Add(New clsLuceneLiveSearchResult(au(i).Value, au(i).Count))
            Next
        End If


        Return oReturn
    End Function

    ''' <summary>
    ''' Reads one stored field of the revision whose key equals sKey. It returns "" when nothing
    ''' matches or when the local searcher cannot be created. There is no Catch here, so search and
    ''' proxy errors reach the caller.
    ''' </summary>
    Public Function getFieldFromIndex(ByVal sKey As String, ByVal sFieldname As String) As String
        Dim sRueckgabe As String = ""
        Dim searchattributes As com.shi.alvedor.lucene.search.core.SearchAttributes = initSearchAttributesOCROnly()

        Dim sSearchstring As String = "archivfilerevision_id: " & sKey
        searchattributes.SearchQuery = sSearchstring
        Dim resultset As com.shi.alvedor.lucene.search.core.ResultSet = Nothing
        If objSrvArchiv.objSettings.VolltextProxyBenutzen = 0 Then
            If Searcher Is Nothing Then Return ""
            resultset = Searcher.Search(searchattributes)
        ElseIf objSrvArchiv.objSettings.VolltextProxyBenutzen = 1 Then
            Dim ok As Boolean = True
            Dim sExceptionMsg As String = ""
            Dim oSearchAttributes As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.SearchAttributes
            oSearchAttributes = CastSearchAttributes(searchattributes)
            Dim oResultSet As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.ResultSet
            oResultSet = SearcherProxy.SearchArchiv(oSearchAttributes, ok, sExceptionMsg)
            If ok = True Then
                resultset = CastResultSet(oResultSet)
            Else
                Throw New Exception("SearchProxy meldet Fehler: " & sExceptionMsg)
            End If
        End If
        If resultset IsNot Nothing Then
            If resultset.Count > 0 Then sRueckgabe = resultset.Results(0).getMetaFieldValue(sFieldname)
        End If

        Return sRueckgabe
    End Function

#End Region

#Region "Index Extract-Methodens"
    ''' <summary>
    ''' Never returns the bare path. For "C:\x\doc.ll.txt" it tries "doc.ll(1).txt", then
    ''' "doc.ll(2).txt", and so on, returning the first name that does not exist yet.
    ''' </summary>
    Private Function GetNewPathForDupes(ByVal path__1 As String) As String
        Dim directoryName As String = Path.GetDirectoryName(path__1)
        Dim newFileName As String = Path.GetFileNameWithoutExtension(path__1)
        Dim fileExtension As String = Path.GetExtension(path__1)
        Dim copyNumber As Integer = 1
        Dim pathCandiate As String
        Do
            Dim nameCandidate As String = String.Format("{0}({1}){2}", newFileName, copyNumber, fileExtension)
            pathCandiate = Path.Combine(directoryName, nameCandidate)
            copyNumber += 1
        Loop While File.Exists(pathCandiate)

        Return pathCandiate
    End Function

    ''' <summary>
    ''' Chooses the extraction route by the upper-cased sFileExtension. Mails go through the mail
    ''' reader, .LL files through a text conversion, HTML through tag stripping, and everything else
    ''' straight to CTextExtractor. Any failure puts the message in sExceptionText and returns
    ''' False, leaving sOCRText as it was.
    ''' </summary>
    Public Function ocrExtractDokument(ByVal sPath2Dok As String, ByVal sFileExtension As String, ByRef sOCRText As String, ByRef sExceptionText As String) As Boolean
        Dim bReturn As Boolean = True

        Dim sPath2TextDok As String
        Try
            If sFileExtension.ToUpper = ".EML" Or sFileExtension.ToUpper = ".MSG" Then
                bReturn = ocrExtractEMLMSG(sPath2Dok, sFileExtension, sOCRText, sExceptionText)
            ElseIf sFileExtension.ToUpper = ".LL" Then
                ' The converted text goes to a fresh temporary file next to the source. pf is set
                ' to Nothing after its normal Dispose, so the Finally disposes it only when an
                ' exception came first.
                Dim pf As New PreviewFile(sPath2Dok)
                sPath2TextDok = Nothing
                Try
                    sPath2TextDok = GetNewPathForDupes(sPath2Dok & ".txt")
                    pf.ConvertTo(sPath2TextDok, "TXT")
                    pf.Dispose()
                    pf = Nothing
                    If File.Exists(sPath2TextDok) Then
                        ' Any run of two or more whitespace characters, line breaks included,
                        ' becomes one space, so "a \r\n  b" becomes "a b".
                        sOCRText = Regex.Replace(com.shi.alvedor.lucene.util.CTextExtractor.extract(sPath2TextDok), "\s{2,}", " ") 'Mehrfache Leerzeichen durch einfache ersetzen.
                        File.Delete(sPath2TextDok)
                    End If
                Finally
                    If pf IsNot Nothing Then pf.Dispose()
                    ' Removes the temporary text file even when conversion or extraction failed.
                    ' sPath2TextDok stays Nothing if GetNewPathForDupes did not return.
                    If sPath2TextDok IsNot Nothing AndAlso File.Exists(sPath2TextDok) Then File.Delete(sPath2TextDok)
                End Try
            ElseIf sFileExtension.ToUpper = ".HTML" Or sFileExtension.ToUpper = ".HTM" Then
                ' The HTML is copied to a temporary file, reduced to text in place, read back
                ' through CTextExtractor, then deleted.
                Dim sHtmlString As String
                sPath2TextDok = GetNewPathForDupes(sPath2Dok & ".txt")
                File.Copy(sPath2Dok, sPath2TextDok)
                If File.Exists(sPath2TextDok) Then
                    Using reader As StreamReader = New StreamReader(sPath2TextDok)
                        sHtmlString = reader.ReadToEnd
                        ' Everything before "</HEAD>" is dropped so the head content is not
                        ' indexed. The cut only happens when the tag starts after position 1. The
                        ' kept "</HEAD>" is removed by the tag regex next.
                        Dim iPos As Integer = sHtmlString.ToUpper.IndexOf("</HEAD>")
                        If iPos > 1 Then
                            sHtmlString = sHtmlString.Substring(iPos)
                        End If
                        ' The lazy pattern removes each tag, even one spanning line breaks.
                        ' HtmlDecode then turns entities such as "&amp;" into characters.
                        sHtmlString = Regex.Replace(sHtmlString, "<(.|\n)*?>", String.Empty)
                        sHtmlString = HttpUtility.HtmlDecode(sHtmlString)
                        reader.Close()
                    End Using
                    Using writer As StreamWriter = New StreamWriter(sPath2TextDok)
                        writer.WriteLine(sHtmlString)
                        writer.Close()
                    End Using
                    sOCRText = com.shi.alvedor.lucene.util.CTextExtractor.extract(sPath2TextDok)
                    File.Delete(sPath2TextDok)
                End If
            Else
                sOCRText = com.shi.alvedor.lucene.util.CTextExtractor.extract(sPath2Dok)
            End If
        Catch ex As Exception
            sExceptionText = ex.Message
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Appends the mail text to sOCRText. A missing file returns True with nothing added.
    ''' </summary>
    Private Function ocrExtractEMLMSG(ByVal sPath2Dok As String, ByVal sFileExtension As String, ByRef sOCRText As String, ByRef sExceptionText As String) As Boolean
        Dim bReturn As Boolean = True

        Try
            Dim fiMailFile As New System.IO.FileInfo(sPath2Dok)
            If fiMailFile.Exists = True Then
                ' The branch follows the file's real extension rather than sFileExtension. A path
                ' whose own extension is neither .EML nor .MSG adds nothing and returns True.
                Select Case (fiMailFile.Extension.ToUpper)
                    Case ".EML"
                        Dim mailmime As New Independentsoft.Email.Mime.Message(sPath2Dok)
                        bReturn = ocrExtractMailtext(mailmime, sOCRText, sExceptionText)
                    Case ".MSG"
                        Dim mailolmsg As New Independentsoft.Msg.Message(sPath2Dok)
                        bReturn = ocrExtractMailtext(mailolmsg, sOCRText, sExceptionText)
                End Select
            End If
        Catch ex As Exception
            sExceptionText = ex.Message
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' One entry per index field, all stored. The key and ID fields are UN_TOKENIZED so they match
    ''' as whole values, and free-text fields are TOKENIZED. text_ and l_text_ carry the same
    ''' content, but only the l_ fields are registered in LeftTrunckFieldsNames.
    ''' </summary>
    Private Function initList() As List(Of com.shi.alvedor.lucene.index.core.IndexFieldInfo)
        Dim Field As List(Of com.shi.alvedor.lucene.index.core.IndexFieldInfo) = New _
                     List(Of com.shi.alvedor.lucene.index.core.IndexFieldInfo)
        Field.Add(getIndexFieldInfo(LuceneKeyFieldName, "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archiv_id", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_id", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_betreff", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_bemerkung", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_dokumenttyp", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_strukturfix", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_alle_bezuege", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_benutzerfeld1", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_benutzerfeld2", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_benutzerfeld3", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_benutzerfeld4", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_benutzerfeld5", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_kategorie", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_erstelltam", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivitem_geaendertam", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivfilerevision_revision", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivfilerevision_dateiname", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivfilerevision_dateiendung", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivfilerevision_bemerkung", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivfilerevision_nurlinkurl", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("archivverzeichnis_id", "YES", "UN_TOKENIZED", True))
        Field.Add(getIndexFieldInfo("text_metadaten", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("l_text_metadaten", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("text_ocr_dokument", "YES", "TOKENIZED", True))
        Field.Add(getIndexFieldInfo("l_text_ocr_dokument", "YES", "TOKENIZED", True))
        Return Field
    End Function

    ''' <summary>
    ''' Store and Index are passed as the library's string options, for example "YES" and
    ''' "TOKENIZED".
    ''' </summary>
    Private Function getIndexFieldInfo(ByVal Name As String, ByVal store As String, ByVal Index As String, ByVal IsIndex As Boolean) As com.shi.alvedor.lucene.index.core.IndexFieldInfo
        Dim field As com.shi.alvedor.lucene.index.core.IndexFieldInfo = New com.shi.alvedor.lucene.index.core.IndexFieldInfo
        field.Store = store
        field.Index = Index
        field.IsIndex = IsIndex
        field.Name = Name
        Return field
    End Function

    ''' <summary>
    ''' Builds the complete document for one revision. Archive and item fields are added only when
    ''' those objects are set, while the key, the directory ID and the text fields are always added.
    ''' Free-text values go through luceneNormalize so that umlauts match normalized search words.
    ''' </summary>
    Private Function getIndexValueList(ByRef oArchiv As clsArchiv, ByRef oArchivItem As clsArchivItem, ByRef oArchivFileRevision As clsArchivFileRevision, ByVal sArchivVerzeichnisId As String, ByRef sOCRText As String) As List(Of com.shi.alvedor.lucene.index.core.IndexValue)
        Dim Values As List(Of com.shi.alvedor.lucene.index.core.IndexValue) = New List(Of com.shi.alvedor.lucene.index.core.IndexValue)
        ' The key reads oArchivFileRevision.ID before any null test, so a revision object is
        ' required even though its other fields are guarded below.
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue(LuceneKeyFieldName, oArchivFileRevision.ID.ToString))
        If Not oArchiv Is Nothing Then
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archiv_id", oArchiv.ID.ToString))
        End If
        If Not oArchivItem Is Nothing Then
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_id", oArchivItem.ID.ToString))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_betreff", luceneNormalize(oArchivItem.Betreff)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_bemerkung", luceneNormalize(oArchivItem.Bemerkung)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_dokumenttyp", luceneNormalize(oArchivItem.DokumentTyp)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_strukturfix", oArchivItem.StrukturFix.ToString))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld1", luceneNormalize(oArchivItem.Benutzerfeld1)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld2", luceneNormalize(oArchivItem.Benutzerfeld2)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld3", luceneNormalize(oArchivItem.Benutzerfeld3)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld4", luceneNormalize(oArchivItem.Benutzerfeld4)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld5", luceneNormalize(oArchivItem.Benutzerfeld5)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_kategorie", luceneNormalize(oArchivItem.Kategorie)))
            ' Both dates are stored as day.month.year text with two-digit day and month, as
            ' untokenized values.
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_erstelltam", oArchivItem.ErstelltAm.ToString("dd.MM.yyyy")))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_geaendertam", oArchivItem.GeaendertAm.ToString("dd.MM.yyyy")))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_alle_bezuege", luceneNormalize(archivitem_alle_bezuege(oArchivItem))))
        End If
        If Not oArchivFileRevision Is Nothing Then
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_revision", oArchivFileRevision.Revision.ToString))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_dateiname", luceneNormalize(oArchivFileRevision.Dateiname)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_dateiendung", luceneNormalize(oArchivFileRevision.Dateiendung)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_bemerkung", luceneNormalize(oArchivFileRevision.Bemerkung)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_nurlinkurl", luceneNormalize(oArchivFileRevision.NurLinkURL)))
        End If
        ' Always written, even when the item is missing, so directory counts in searchQuick can
        ' read archivverzeichnis_id from every hit.
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivverzeichnis_id", sArchivVerzeichnisId))

        ' The same metadata text goes into both fields, and the same OCR text into both OCR
        ' fields, matching the pairs declared in initList.
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("text_metadaten", luceneNormalize(archivitemrevision_metadaten(oArchivItem, oArchivFileRevision))))
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("l_text_metadaten", luceneNormalize(archivitemrevision_metadaten(oArchivItem, oArchivFileRevision))))
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("text_ocr_dokument", luceneNormalize(sOCRText)))
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("l_text_ocr_dokument", luceneNormalize(sOCRText)))
        Return Values
    End Function

    ''' <summary>
    ''' Unpacks the container and delegates, so both index overloads build identical documents.
    ''' </summary>
    Private Function getIndexValueList(ByRef oAFRC As clsArchivFileRevisionContainer, ByVal sArchivVerzeichnisId As String, ByRef sOCRText As String) As List(Of com.shi.alvedor.lucene.index.core.IndexValue)
        Return getIndexValueList(oAFRC.objArchiv, oAFRC.objArchivItem, oAFRC.objArchivFileRevision, sArchivVerzeichnisId, sOCRText)
    End Function

    ''' <summary>
    ''' Same metadata values as getIndexValueList, minus archiv_id, archivverzeichnis_id and the OCR
    ''' fields. An update keyed on the revision ID therefore sends no new text or directory values.
    ''' </summary>
    Private Function getIndexValueListUpdateAllMetadaten(ByRef oArchivItem As clsArchivItem, ByRef oArchivFileRevision As clsArchivFileRevision) As List(Of com.shi.alvedor.lucene.index.core.IndexValue)
        Dim Values As List(Of com.shi.alvedor.lucene.index.core.IndexValue) = New List(Of com.shi.alvedor.lucene.index.core.IndexValue)
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue(LuceneKeyFieldName, oArchivFileRevision.ID.ToString))

        If Not oArchivItem Is Nothing Then
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_id", oArchivItem.ID.ToString))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_betreff", luceneNormalize(oArchivItem.Betreff)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_bemerkung", luceneNormalize(oArchivItem.Bemerkung)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_dokumenttyp", luceneNormalize(oArchivItem.DokumentTyp)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_strukturfix", oArchivItem.StrukturFix.ToString))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld1", luceneNormalize(oArchivItem.Benutzerfeld1)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld2", luceneNormalize(oArchivItem.Benutzerfeld2)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld3", luceneNormalize(oArchivItem.Benutzerfeld3)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld4", luceneNormalize(oArchivItem.Benutzerfeld4)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_benutzerfeld5", luceneNormalize(oArchivItem.Benutzerfeld5)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_kategorie", luceneNormalize(oArchivItem.Kategorie)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_erstelltam", oArchivItem.ErstelltAm.ToString("dd.MM.yyyy")))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_geaendertam", oArchivItem.GeaendertAm.ToString("dd.MM.yyyy")))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivitem_alle_bezuege", luceneNormalize(archivitem_alle_bezuege(oArchivItem))))
        End If
        If Not oArchivFileRevision Is Nothing Then
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_revision", oArchivFileRevision.Revision.ToString))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_dateiname", luceneNormalize(oArchivFileRevision.Dateiname)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_dateiendung", luceneNormalize(oArchivFileRevision.Dateiendung)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_bemerkung", luceneNormalize(oArchivFileRevision.Bemerkung)))
            Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("archivfilerevision_nurlinkurl", luceneNormalize(oArchivFileRevision.NurLinkURL)))
        End If

        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("text_metadaten", luceneNormalize(archivitemrevision_metadaten(oArchivItem, oArchivFileRevision))))
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("l_text_metadaten", luceneNormalize(archivitemrevision_metadaten(oArchivItem, oArchivFileRevision))))

        Return Values
    End Function

    ''' <summary>
    ''' Only the key and the two OCR fields, both filled with the same normalized text.
    ''' </summary>
    Private Function getIndexValueListUpdateOCRText(ByRef sOCRText As String, ByRef sArchivFileRevisionID As String) As List(Of com.shi.alvedor.lucene.index.core.IndexValue)
        Dim Values As List(Of com.shi.alvedor.lucene.index.core.IndexValue) = New List(Of com.shi.alvedor.lucene.index.core.IndexValue)
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue(LuceneKeyFieldName, sArchivFileRevisionID))
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("text_ocr_dokument", luceneNormalize(sOCRText)))
        Values.Add(New com.shi.alvedor.lucene.index.core.IndexValue("l_text_ocr_dokument", luceneNormalize(sOCRText)))
        Return Values
    End Function

    ''' <summary>
    ''' Replaces German umlauts and ß with two-letter forms, so "Größe" becomes "Groesse". It is
    ''' applied both when indexing and when building search terms, so either spelling finds the same
    ''' documents. A Nothing input throws on Replace.
    ''' </summary>
    Private Function luceneNormalize(ByRef myString As String) As String
        Dim sReturn As String = myString
        sReturn = sReturn.Replace("ä", "ae")
        sReturn = sReturn.Replace("ö", "oe")
        sReturn = sReturn.Replace("ü", "ue")
        sReturn = sReturn.Replace("Ä", "Ae")
        sReturn = sReturn.Replace("Ö", "Oe")
        sReturn = sReturn.Replace("Ü", "Ue")
        sReturn = sReturn.Replace("ß", "ss")
        Return sReturn
    End Function

    ''' <summary>
    ''' Writes each reference as a space-separated Art_Nr token. A process of kind 2 with number
    ''' "A1" plus address "77" gives "2_A1 4_77". A kind of -1 or an empty number is skipped. When
    ''' the first part is absent, the string starts with a space.
    ''' </summary>
    Private Function archivitem_alle_bezuege(ByRef objArchivItem As clsArchivItem) As String
        Dim sReturn As String = ""
        If objArchivItem.HVorgangsArt <> -1 And objArchivItem.HVorgangsNr <> "" Then
            sReturn &= objArchivItem.HVorgangsArt.ToString & "_" & objArchivItem.HVorgangsNr

        End If
        If objArchivItem.HBezugsArt1 <> -1 And objArchivItem.HBezugsNr1 <> "" Then
            sReturn &= " " & objArchivItem.HBezugsArt1.ToString & "_" & objArchivItem.HBezugsNr1

        End If
        If objArchivItem.HBezugsArt2 <> -1 And objArchivItem.HBezugsNr2 <> "" Then
            sReturn &= " " & objArchivItem.HBezugsArt2.ToString & "_" & objArchivItem.HBezugsNr2


        End If
        If objArchivItem.HAdrNrGes1 <> "" Then
            ' Address numbers always get kind 4. At the same spots,
            ' archivitem_alle_bezuege_ausgeschrieben labels them with enuBezugsArt._04_Adresse.
            sReturn &= " " & "4_" & objArchivItem.HAdrNrGes1
        End If
        If objArchivItem.HAdrNrGes2 <> "" Then
            sReturn &= " " & "4_" & objArchivItem.HAdrNrGes2
        End If
        If objArchivItem.HAdrNrGes3 <> "" Then
            sReturn &= " " & "4_" & objArchivItem.HAdrNrGes3
        End If
        ' Relations can carry a negative kind, which produces a token such as "-3_x". The search
        ' filters escape that leading minus.
        For Each rel As clsArchivRelation In objArchivItem.Relations(objSrvArchiv)
            Dim iT As Integer = rel.BezugsArt
            sReturn &= " " & iT.ToString & "_" & rel.BezugsNr
        Next

        Return sReturn
    End Function

    ''' <summary>
    ''' Same references as archivitem_alle_bezuege, but with readable labels from objSrvArchiv in
    ''' place of numeric kinds. Searching for a label word can then match through text_metadaten.
    ''' </summary>
    Private Function archivitem_alle_bezuege_ausgeschrieben(ByRef objArchivItem As clsArchivItem) As String
        Dim sReturn As String = ""
        If objArchivItem.HVorgangsArt <> -1 And objArchivItem.HVorgangsNr <> "" Then
            sReturn &= objSrvArchiv.enum_GetLabelVorgangsArt(objArchivItem.HVorgangsArt) & " " & objArchivItem.HVorgangsNr
        End If
        If objArchivItem.HBezugsArt1 <> -1 And objArchivItem.HBezugsNr1 <> "" Then
            sReturn &= " " & objSrvArchiv.enum_GetLabelBezugsArt(objArchivItem.HBezugsArt1) & " " & objArchivItem.HBezugsNr1
        End If
        If objArchivItem.HBezugsArt2 <> -1 And objArchivItem.HBezugsNr2 <> "" Then
            sReturn &= " " & objSrvArchiv.enum_GetLabelBezugsArt(objArchivItem.HBezugsArt2) & " " & objArchivItem.HBezugsNr2
        End If
        If objArchivItem.HAdrNrGes1 <> "" Then
            sReturn &= " " & objSrvArchiv.enum_GetLabelBezugsArt(clsEnums.enuBezugsArt._04_Adresse) & " " & objArchivItem.HAdrNrGes1
        End If
        If objArchivItem.HAdrNrGes2 <> "" Then
            sReturn &= " " & objSrvArchiv.enum_GetLabelBezugsArt(clsEnums.enuBezugsArt._04_Adresse) & " " & objArchivItem.HAdrNrGes2
        End If
        If objArchivItem.HAdrNrGes3 <> "" Then
            sReturn &= " " & objSrvArchiv.enum_GetLabelBezugsArt(clsEnums.enuBezugsArt._04_Adresse) & " " & objArchivItem.HAdrNrGes3
        End If
        For Each rel As clsArchivRelation In objArchivItem.Relations(objSrvArchiv)
            sReturn &= " " & objSrvArchiv.enum_GetLabelBezugsArt(rel.BezugsArt) & " " & rel.BezugsNr
        Next

        Return sReturn
    End Function

    ''' <summary>
    ''' Joins the item and revision texts, each preceded by a space, into one searchable string.
    ''' Fields that are already normalized are normalized again by the caller, which changes nothing
    ''' because the replacements only produce ASCII letters.
    ''' </summary>
    Private Function archivitemrevision_metadaten(ByRef oArchivItem As clsArchivItem, ByRef oArchivFileRevision As clsArchivFileRevision) As String
        Dim sReturn As String = ""
        If Not oArchivItem Is Nothing Then
            sReturn &= " " & luceneNormalize(oArchivItem.Betreff)
            sReturn &= " " & luceneNormalize(oArchivItem.Bemerkung)
            sReturn &= " " & luceneNormalize(oArchivItem.DokumentTyp)
            sReturn &= " " & luceneNormalize(oArchivItem.Benutzerfeld1)
            sReturn &= " " & luceneNormalize(oArchivItem.Benutzerfeld2)
            sReturn &= " " & luceneNormalize(oArchivItem.Benutzerfeld3)
            sReturn &= " " & luceneNormalize(oArchivItem.Benutzerfeld4)
            sReturn &= " " & luceneNormalize(oArchivItem.Benutzerfeld5)
            sReturn &= " " & luceneNormalize(oArchivItem.Kategorie)
            sReturn &= " " & luceneNormalize(archivitem_alle_bezuege_ausgeschrieben(oArchivItem))
        End If
        If Not oArchivFileRevision Is Nothing Then
            sReturn &= " " & luceneNormalize(oArchivFileRevision.Dateiname)
            sReturn &= " " & luceneNormalize(oArchivFileRevision.Dateiendung)
            sReturn &= " " & luceneNormalize(oArchivFileRevision.Bemerkung)
            sReturn &= " " & luceneNormalize(oArchivFileRevision.NurLinkURL)
        End If
        Return sReturn
    End Function

    ''' <summary>
    ''' Container form of the metadata builder.
    ''' </summary>
    Private Function archivitemrevision_metadaten(ByRef oAFRC As clsArchivFileRevisionContainer) As String
        Return archivitemrevision_metadaten(oAFRC.objArchivItem, oAFRC.objArchivFileRevision)
    End Function

#End Region

#Region "Helfer"
    ''' <summary>
    ''' Loads the fields that searchQuick reads from each hit. Only page 1 with 5000 items is
    ''' requested.
    ''' </summary>
    Private Function initSearchAttributes() As com.shi.alvedor.lucene.search.core.SearchAttributes
        Dim attributes As com.shi.alvedor.lucene.search.core.SearchAttributes = New com.shi.alvedor.lucene.search.core.SearchAttributes
        attributes.LoadedMetaFields.Add(LuceneKeyFieldName)
        attributes.LoadedMetaFields.Add("archivitem_id")
        attributes.LoadedMetaFields.Add("archivfilerevision_revision")
        attributes.LoadedMetaFields.Add("archivverzeichnis_id")
        attributes.PageNummer = 1
        attributes.ItemsProPage = 5000
        Return attributes
    End Function

    ''' <summary>
    ''' Same as initSearchAttributes plus l_text_ocr_dokument, so getFieldFromIndex can read the
    ''' stored OCR text.
    ''' </summary>
    Private Function initSearchAttributesOCROnly() As com.shi.alvedor.lucene.search.core.SearchAttributes
        Dim attributes As com.shi.alvedor.lucene.search.core.SearchAttributes = New com.shi.alvedor.lucene.search.core.SearchAttributes
        attributes.LoadedMetaFields.Add(LuceneKeyFieldName)
        attributes.LoadedMetaFields.Add("archivitem_id")
        attributes.LoadedMetaFields.Add("archivfilerevision_revision")
        attributes.LoadedMetaFields.Add("archivverzeichnis_id")
        attributes.LoadedMetaFields.Add("l_text_ocr_dokument")
        attributes.PageNummer = 1
        attributes.ItemsProPage = 5000
        Return attributes
    End Function

    ''' <summary>
    ''' Term fields for live search. The l_ variants are passed separately as orgSearchMetaFields.
    ''' </summary>
    Private Function initSearchMetafieldsLIVESearch() As String()
        Dim sSearchMetaFields() As String = {LuceneKeyFieldName, "text_metadaten", "text_ocr_dokument"}
        Return sSearchMetaFields
    End Function

    ''' <summary>
    ''' Turns each word into a prefix term and ANDs the terms together. "Müller -x" becomes
    ''' "l_text_metadaten: Mueller* AND l_text_metadaten: \-x*". Empty pieces from repeated spaces
    ''' are skipped and do not count toward the AND joins.
    ''' </summary>
    Private Function getSearchQueryMetadaten(ByVal sSearchString As String) As String
        Dim sReturn As String = ""

        Dim sPartQuery() As String = luceneNormalize(sSearchString).Split(CChar(" "))
        Dim iPartQueryCount As Integer = 0

        For Each sPartQueryItem As String In sPartQuery
            If sPartQueryItem.Replace(" ", "") <> "" Then
                If iPartQueryCount > 0 Then sReturn &= " AND "
                ' Every minus in a word with a leading minus is escaped, so "-a-b" becomes
                ' "\-a\-b". This keeps the query parser from reading it as an exclusion.
                If sPartQueryItem.StartsWith("-") Then sPartQueryItem = sPartQueryItem.Replace("-", "\-")
                sReturn &= "l_text_metadaten: " & sPartQueryItem & "*"

                iPartQueryCount += 1
            End If
        Next

        Return sReturn
    End Function

    ''' <summary>
    ''' Same word-to-prefix-term rule as getSearchQueryMetadaten, but over l_text_ocr_dokument, so
    ''' the two parts of searchQuick stay symmetric.
    ''' </summary>
    Private Function getSearchQueryOCRText(ByVal sSearchString As String) As String
        Dim sReturn As String = ""

        Dim sPartQuery() As String = luceneNormalize(sSearchString).Split(CChar(" "))
        Dim iPartQueryCount As Integer = 0

        For Each sPartQueryItem As String In sPartQuery
            If sPartQueryItem.Replace(" ", "") <> "" Then
                If iPartQueryCount > 0 Then sReturn &= " AND "
                If sPartQueryItem.StartsWith("-") Then sPartQueryItem = sPartQueryItem.Replace("-", "\-")
                sReturn &= "l_text_ocr_dokument: " & sPartQueryItem & "*"

                iPartQueryCount += 1
            End If
        Next

        Return sReturn
    End Function

    ''' <summary>
    ''' Splits on single spaces and lower-cases each word. An empty string yields one empty word.
    ''' </summary>
    Private Function getSearchWordsLIVESearch(ByVal sSuchString As String) As String()
        Dim sReturn As String() = sSuchString.Split(CChar(" "))
        For i As Integer = 0 To sReturn.GetUpperBound(0)
            sReturn(i) = sReturn(i).ToLower
        Next

        Return sReturn
    End Function

    ''' <summary>
    ''' If write.lock exists, the method waits 1.5 seconds, then up to five more 1.5-second waits,
    ''' logging each one. If the lock is still there after about 9 seconds, it is deleted. Any error
    ''' is swallowed so the write itself still runs.
    ''' </summary>
    Private Sub indexUpdateAktionBefore()
        Dim fi As System.IO.FileInfo
        Try
            If System.IO.File.Exists(_IndexPath & "\write.lock") Then
                System.Threading.Thread.Sleep(1500)
            End If
            fi = New System.IO.FileInfo(_IndexPath & "\write.lock")
            If fi.Exists = True Then
                Dim iz As Integer = 0
                Dim slogZ As String
                While fi.Exists = True And iz < 5
                    System.Threading.Thread.Sleep(1500)
                    fi.Refresh()
                    iz += 1
                    slogZ = "write.lock waiting (" & iz.ToString & ")"
                    ' LastWriteTime is compared with the default DateTime before it is formatted
                    ' into the log line.
                    If fi.LastWriteTime <> Nothing Then
                        slogZ &= " (Filedate: " & fi.LastWriteTime.ToString("dd.MM.yyyy HH:mm:ss") & ")"
                    End If
                    logFileAppendLine(slogZ)
                End While
                If fi.Exists = True Then
                    Dim sLog As String = "write.lock deleted"
                    If fi.LastWriteTime <> Nothing Then
                        sLog &= " (Filedate: " & fi.LastWriteTime.ToString("dd.MM.yyyy HH:mm:ss") & ")"
                    End If
                    logFileAppendLine(sLog)
                    fi.Delete()
                End If
            End If
        Catch
        Finally
            fi = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Empty lines are not logged.
    ''' </summary>
    Private Sub indexUpdateAktionAfter(ByVal sLogLine As String)
        If sLogLine <> "" Then
            logFileAppendLine(sLogLine)
        End If
    End Sub

    ''' <summary>
    ''' Always returns True, so every "commit And indexCommitPossible()" test depends only on the
    ''' commit flag.
    ''' </summary>
    Private Function indexCommitPossible() As Boolean
        Dim bReturn As Boolean = True
        Return bReturn
    End Function

    ''' <summary>
    ''' Every line goes to clsEventLogger under the same source, whatever bForceLog says.
    ''' </summary>
    Private Sub logFileAppendLine(ByVal sLine As String, Optional ByVal bForceLog As Boolean = False)
        clsEventLogger.logEvent(sLine, "bnNETARCHIV")
    End Sub

    ''' <summary>
    ''' Copies a proxy result into the library's Result type so both search paths produce the same
    ''' objects. Each meta field's values become a List(Of String) in a new Hashtable under the
    ''' field key.
    ''' </summary>
    Private Function CastResult(ByVal oResult As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.Result) As com.shi.alvedor.lucene.search.core.Result
        Dim dResult As New com.shi.alvedor.lucene.search.core.Result
        dResult.Context = oResult.Context
        Try
            ' An ID that does not parse leaves the Result's default Id instead of aborting the
            ' conversion.
            dResult.Id = Integer.Parse(oResult.Id.ToString)
        Catch
        End Try

        dResult.MetaFieldValues = New Hashtable
        For Each oMetaValue As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.MetaField In oResult.MetaFieldValues
            Dim liItems As New List(Of String)
            For Each sValue As String In oMetaValue.Value
                liItems.Add(sValue)
            Next
            dResult.MetaFieldValues.Add(oMetaValue.Key, liItems)
        Next
        dResult.Relevance = oResult.Relevance
        Return dResult
    End Function

    ''' <summary>
    ''' Count is taken from the converted list, not from a count reported by the proxy.
    ''' </summary>
    Private Function CastResultSet(ByVal oResultSet As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.ResultSet) As com.shi.alvedor.lucene.search.core.ResultSet
        Dim rSet As New com.shi.alvedor.lucene.search.core.ResultSet
        rSet.Results = New List(Of com.shi.alvedor.lucene.search.core.Result)
        For Each oSearchResult As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.Result In oResultSet.Results
            rSet.Results.Add(CastResult(oSearchResult))
        Next

        If rSet.Results IsNot Nothing Then
            rSet.Count = rSet.Results.Count
        End If

        Return rSet
    End Function

    ''' <summary>
    ''' Calls the library constructor with Count, MetaField, Value and Query, in that order.
    ''' </summary>
    Private Function CastSearchLiveResult(ByVal oResult As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.SearchLiveResult()) As com.shi.alvedor.lucene.search.core.SearchLiveResult()
        Dim oReturn As New List(Of com.shi.alvedor.lucene.search.core.SearchLiveResult)
        For Each oResultItem As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.SearchLiveResult In oResult
            Dim oNewItem As New com.shi.alvedor.lucene.search.core.SearchLiveResult(oResultItem.Count, oResultItem.MetaField, oResultItem.Value, oResultItem.Query)
            oReturn.Add(oNewItem)
        Next
        Return oReturn.ToArray
    End Function

    ''' <summary>
    ''' Copies the five attributes the proxy accepts, turning the loaded field list into an array.
    ''' </summary>
    Private Function CastSearchAttributes(ByVal oAttributes As com.shi.alvedor.lucene.search.core.SearchAttributes) As ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.SearchAttributes
        Dim oReturn As New ALVEDOR.Archiv.bnNETArchivSrv.local.alvedor.searchproxy.SearchAttributes
        oReturn.ItemsProPage = oAttributes.ItemsProPage
        oReturn.LoadedMetaFields = oAttributes.LoadedMetaFields.ToArray
        oReturn.PageNummer = oAttributes.PageNummer
        oReturn.SearchQuery = oAttributes.SearchQuery
        oReturn.SortMetaField = oAttributes.SortMetaField
        Return oReturn
    End Function

    ''' <summary>
    ''' Converts a MIME message into an Msg message and reuses the Msg text builder. Any failure
    ''' gets the same conversion prefix in sExceptionText and returns False.
    ''' </summary>
    Private Function ocrExtractMailtext(ByRef oMail As Independentsoft.Email.Mime.Message, ByRef sMailText As String, ByRef sExceptionText As String) As Boolean
        Dim bReturn As Boolean
        Try
            Dim olMail As New Independentsoft.Msg.Message(oMail)
            bReturn = ocrExtractMailtext(olMail, sMailText, sExceptionText)
        Catch exSo As StackOverflowException
            sExceptionText = "Exception bei Umwandlung EML->MSG: " & exSo.Message
            bReturn = False
        Catch ex As Exception
            sExceptionText = "Exception bei Umwandlung EML->MSG: " & ex.Message
            bReturn = False
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Appends, never assigns, so text already in sMailText is kept. The order is sender name and
    ''' address, one recipient address per line, subject, then the HTML body stripped of tags or
    ''' else the plain body, and finally attachment names. Exceptions are left to the calling
    ''' method's Catch.
    ''' </summary>
    Private Function ocrExtractMailtext(ByRef oMail As Independentsoft.Msg.Message, ByRef sMailText As String, ByRef sExceptionText As String) As Boolean
        Dim bReturn As Boolean = True

        If oMail.SenderName <> "" Then
            sMailText = sMailText & oMail.SenderName & " " & oMail.SenderEmailAddress & vbCrLf
        Else
            sMailText = sMailText & oMail.SenderEmailAddress & vbCrLf
        End If
        For Each oRecipient As Independentsoft.Msg.Recipient In oMail.Recipients
            sMailText = sMailText & oRecipient.EmailAddress & vbCrLf
        Next
        If Not oMail.Subject Is Nothing Then
            sMailText = sMailText & oMail.Subject & vbCrLf
        End If
        ' The HTML body is preferred and stripped and decoded like the HTML file branch. The plain
        ' body is used only when there is no HTML.
        If Not oMail.BodyHtmlText Is Nothing Then
            Dim sHTML As String = ""
            sHTML = Regex.Replace(oMail.BodyHtmlText, "<(.|\n)*?>", String.Empty)
            sHTML = HttpUtility.HtmlDecode(sHTML)
            sMailText = sMailText & sHTML & vbCrLf
        ElseIf Not oMail.Body Is Nothing Then
            sMailText = sMailText & oMail.Body & vbCrLf
        End If
        ' Each attachment contributes its DisplayName, or its FileName when no display name is
        ' set. The attachment contents are not read.
        For Each oAttachments As Independentsoft.Msg.Attachment In oMail.Attachments
            If Not oAttachments.DisplayName Is Nothing Then
                sMailText = sMailText & oAttachments.DisplayName & vbCrLf
            ElseIf Not oAttachments.FileName Is Nothing Then
                sMailText = sMailText & oAttachments.FileName & vbCrLf
            End If
        Next
        Return bReturn
    End Function

#End Region
End Class
