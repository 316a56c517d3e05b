' Stores a file as a new revision of an existing archive document inside one database transaction,
' then packs the file into the active archive and optionally feeds it to the full-text index. The
' main overload parses a semicolon-separated "KEY=VALUE" parameter string, opens the archive
' database, numbers and inserts the revision row, and links it to the external document store when
' a store path is configured. It then packs the file into a ZIP file or the SQL store and updates
' the Lucene index with plain or OCR text. Whether the transaction commits depends only on the
' result's state flag, which every failing step clears. The second overload looks up an existing
' revision by ID, can copy the incoming file to a temp path under that revision's stored file
' name, and then calls the main overload.
Imports ALVEDOR.Basis.clsBasics
Imports ALVEDOR.Basis.clsConst
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Basics.bnNETDbConn
Imports com.independentsoft.msg
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO


Partial Public Class clsbnNETArchivSrv
	Implements IBnInit


#Region "Properties"
#End Region

    ''' <summary>
    ''' Takes the target document and item directly; sParam may carry "DELETE=1" to remove the
    ''' source file after a successful archive. Returns a clsArchiveResult whose state and sMessage
    ''' report the outcome; an index failure is reported apart through stateLuceneUpdate.
    ''' </summary>
    Public Function archiveFileExtNewRevision(objArchivFile As clsArchivFile, objArchivItem As clsArchivItem, ByVal sFile As String, ByVal sBemerkung As String, ByVal bUnterdrückeAnzeige As Boolean, ByVal sParam As String) As clsArchiveResult
        Dim objArchivResult As New clsArchiveResult
        Dim sSplitParam As String()
        Dim sValues As String()
        Dim sValue As String
        Dim SplitValues As String()
        Dim objFileInfo As FileInfo
        Dim objArchiv As clsArchiv
        Dim objArchivFileRevision As clsArchivFileRevision
        Dim lstArchivFileRevision As List(Of clsArchivFileRevision)
        Dim sExtension As String
        Dim objArchivFileRevisionInserted As clsArchivFileRevision
        Dim objALVEDOR2DWMapping As clsALVEDOR2DWMapping
        Dim brArchive As Boolean
        Dim lAktiveStrukID As Integer
        Dim objLucene As clsLucene
        Dim sOCRText As String
        Dim sPlainText As String
        Dim sSource As String
        Dim objOCRResultCheck As frmOCRResultcheck
        Dim sLuceneErrMessage As String


        ' The manipulation check runs before any parsing or database work, so a flagged archive
        ' never opens a connection.
        If IsRevisionsSicherheitManipuliert Then
            objArchivResult.sMessage = My.Resources.txtNachrichten.RevisionssicherheitManipuliert
            objArchivResult.state = False
            Return objArchivResult
        End If

        Dim iFilesDelete As Integer = 0

        ' Pairs are split on ";" and then on "=", and the key is compared in upper case while the
        ' value is not trimmed. A pair such as "a=b=c" yields three parts and is skipped. With
        ' repeated keys the last wins, so "DELETE=1;DELETE=0" leaves deletion off.
        If sParam <> "" Then
            sSplitParam = sParam.Split(";"c)
            If sSplitParam.Length > 0 Then

                For Each sValue In sSplitParam
                    If sValue.Contains("=") Then
                        SplitValues = sValue.Split("="c)
                        If SplitValues.Length = 2 Then
                            Select Case SplitValues(0).ToUpper
                                Case "DELETE"
                                    If SplitValues(1) = "1" Then
                                        iFilesDelete = 1
                                    Else
                                        iFilesDelete = 0
                                    End If
                            End Select
                        End If
                    End If
                Next
            End If
        End If


        Dim iFehler As Short = 0
        Dim bFehler As Boolean = False
        Dim sFehler As String = ""
        Dim sFehlerStatus As String = ""
        ' Receives paths of files written by the export and packing helpers; the Finally block
        ' deletes them again if the run fails.
        Dim lstDeleteFile As New List(Of String)


        Dim conndb As New clsConnDB

        ' The error outputs are ByRef-style out values; only iFehler is checked, and a non-zero
        ' code ends the call before any transaction is started.
        conndb.OpenDatabase(Path2ArchiveDB, iFehler, bFehler, sFehlerStatus, sFehler)

        If iFehler <> 0 Then
            objArchivResult.sMessage = My.Resources.txtNachrichten.clsArchivSrvErr20
            objArchivResult.state = False
            conndb.Dispose()
            Return objArchivResult
        End If

        ' Everything from here, including the revision insert and the store link, joins this
        ' transaction; the helpers that take conndb are the ones that write inside it.
        conndb.Begintrans()

        Try

            If Not objArchivFile Is Nothing Then

                objArchiv = New clsArchiv

                If objArchivResult.state Then
                    ' aktives schreibbares Archiv holen

                    objArchiv = getArchivAktiv()
                    ' An ID of -1 or lower means no writable archive is active, and state is
                    ' cleared so every later step is skipped.
                    If objArchiv.ID > -1 Then
                    Else
                        objArchivResult.sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv008, vbNewLine & vbNewLine, vbNewLine)
                        objArchivResult.state = False
                    End If
                End If

                Dim FileInfo As FileInfo = New FileInfo(sFile)
                ' The missing-file message is set but execution continues; the cleared state skips
                ' the insert, packing and indexing below.
                If Not FileInfo.Exists Then
                    objArchivResult.sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv006, sFile) & vbNewLine
                    objArchivResult.sMessage = objArchivResult.sMessage & My.Resources.txtNachrichten.clsArchivSrv007
                    objArchivResult.state = False
                End If

                objArchivFileRevision = New clsArchivFileRevision
                If objArchivResult.state Then
                    ' neue Revision initieren
                    objArchivFileRevision.fkArchivFiles = objArchivFile.ID
                    objArchivFileRevision.fkArchive = objArchiv.ID

                    lstArchivFileRevision = New List(Of clsArchivFileRevision)
                    ' The next revision number is the first returned entry's Revision plus one,
                    ' for example a last revision 3 gives 4. A Nothing or empty list starts the
                    ' numbering at 0.
                    lstArchivFileRevision = getArchivFilesRevisionLast(objArchivFile.ID)
                    If Not lstArchivFileRevision Is Nothing Then
                        If lstArchivFileRevision.Count > 0 Then
                            objArchivFileRevision.Revision = lstArchivFileRevision(0).Revision + 1
                        Else
                            objArchivFileRevision.Revision = 0
                        End If
                    Else
                        objArchivFileRevision.Revision = 0
                    End If
                    lstArchivFileRevision = Nothing


                    objArchivFileRevision.Dateiname = FileInfo.Name
                    ' The leading dot is stripped, so "Bericht.pdf" stores "pdf", and a name
                    ' without an extension stores an empty string.
                    sExtension = FileInfo.Extension
                    If FileInfo.Extension.Length > 0 Then
                        If FileInfo.Extension.StartsWith(".") Then
                            sExtension = FileInfo.Extension.Remove(0, 1)
                        End If
                    End If
                    objArchivFileRevision.Dateiendung = sExtension
                    objArchivFileRevision.ZipLocked = True
                    objArchivFileRevision.Bemerkung = sBemerkung
                    objArchivFileRevision.ErstelltAm = Date.Now
                    objArchivFileRevision.ErstelltVon = clsBnNETInit.BenutzerID

                    ' insert neue Datei
                    objArchivFileRevisionInserted = insertArchivFilesRevisionTransactionSafe(objArchivFileRevision, conndb)

                    ' A DateiLfdNr of 0 or less from the insert is taken as a failed insert.
                    If objArchivFileRevisionInserted.DateiLfdNr > 0 Then


                        'neue Verrelationierung vom Item anlegen ###########
                        If clsALVEDOR2DWMapping.DokuwarePfad.Length > 0 Then
                            ' Only runs when a store path is configured; the export gets the new
                            ' revision ID and the source path, and may add files to lstDeleteFile.
                            objALVEDOR2DWMapping = New clsALVEDOR2DWMapping

                            ' A failed DW link only shows a message, unless display is suppressed.
                            ' It does not clear state, so the revision is still stored and committed.
                            If Not objALVEDOR2DWMapping.ExportDWArchivDateienTransactionSafe(objArchivFileRevisionInserted.ID, FileInfo.FullName, objArchivItem, Me, conndb, lstDeleteFile) Then
                                ' Fehlermeldung, dass die Relationierung der Datei auf ein Dokuware Dokument nicht erfolgreich war
                                If Not bUnterdrückeAnzeige Then MsgBox(My.Resources.txtNachrichten.DokuwareKeineRelations2)

                            End If
                        End If

                        ' für weiteres verarbeiten in der Aufrufenden Klasse
                        objArchivFileRevision = objArchivFileRevisionInserted
                    Else
                        ' Vorgang abbrechen, da die Datenbank einen eindeutigen Index verstößt
                        objArchivResult.sMessage = My.Resources.txtNachrichten.clsArchivSrv012
                        ' Clearing state here makes the Finally block roll back and skip packing
                        ' and indexing.
                        objArchivResult.state = False
                    End If
                End If

                If objArchivResult.state Then
                    ' Typ 0 packs into a ZIP file at a path built from the archive and revision,
                    ' and Typ 1 writes to the SQL store. Any other Typ packs nothing and leaves
                    ' state unchanged.
                    If objArchiv.Typ = 0 Then
                        ' File to ZIP File packen
                        Dim sZipPath As String = zipGetPath(objArchiv, objArchivFileRevision)
                        ' The helper appends its own text to sMessage, and the generic packing
                        ' error is added after it on failure.
                        If zipDateiPacken(FileInfo.FullName, sZipPath, objArchivFileRevision, objArchivResult.sMessage, lstDeleteFile) Then

                        Else
                            objArchivResult.sMessage &= My.Resources.txtNachrichten.clsArchivSrv013
                            objArchivResult.state = False
                        End If

                    ElseIf objArchiv.Typ = 1 Then
                        ' file to sql store
                        If zipDateiPackenSQL(FileInfo.FullName, objArchiv, objArchivFileRevision, objArchivResult.sMessage, lstDeleteFile) Then

                        Else
                            objArchivResult.sMessage &= My.Resources.txtNachrichten.clsArchivSrv013 & " (SQL)"
                            objArchivResult.state = False
                        End If
                    End If

                End If

                If objArchivResult.state Then
                    ' Indexing only runs after a successful insert and pack; a VolltextSuche
                    ' setting of 0 or less skips it entirely.
                    If objSettings.VolltextSuche > 0 Then
                        ' Volltextindexerstellung
                        objLucene = Nothing
                        If objLucene Is Nothing Then objLucene = New clsLucene(objSettings.VolltextIndexpfad, Nothing, Me)

                        sPlainText = ""

                        ' The structure ID for the index prefers a fixed structure below -1, for
                        ' example StrukturFix -5 gives "-5". Otherwise a positive VerzeichnisId is
                        ' used, such as 12, and it falls back to -1.
                        Dim iStrucID As Integer = -1
                        If objArchivItem.StrukturFix < -1 Then
                            iStrucID = objArchivItem.StrukturFix
                        ElseIf objArchivItem.VerzeichnisId > 0 Then
                            iStrucID = objArchivItem.VerzeichnisId
                        End If

                        ' zu indexierende Datei lesen
                        If objSettings.VolltextOCR = 1 And checkDateiEndungOCR(FileInfo.Extension) Then
                            'OCR 
                            sSource = ""
                            sOCRText = ""

                            If FileInfo.Exists Then
                                ' Splashscreen es handelt sich um eine eingescannte Datei ist also lt. Dokumentation des Tesseract OCR Interface "temporär"
                                If Not bUnterdrückeAnzeige Then openSplashscreen(FileInfo.Name)

                                ' sPlainText is what reaches the index. The splash screen is
                                ' closed whether or not extraction succeeds.
                                If objLucene.ocrExtractDokument(FileInfo.FullName, FileInfo.Extension, sPlainText, sOCRText) Then

                                Else
                                    closeSplash()
                                End If

                                closeSplash()

                                ' Abfrage nach OCR Ergebniskontrolle.
                                If Not bUnterdrückeAnzeige And objSettingsPersoenlich.OCRErgebnisKontrolle Then
                                    objOCRResultCheck = New frmOCRResultcheck
                                    objOCRResultCheck.OCRText = sPlainText
                                    objOCRResultCheck.ShowDialog()
                                    sPlainText = objOCRResultCheck.OCRText
                                    objOCRResultCheck.Dispose()
                                    objOCRResultCheck = Nothing

                                End If

                            End If
                        Else
                            ' The handover copy is named by revision ID plus the original
                            ' extension, for example ID 57 with ".tif" gives "57.tif" in the
                            ' handover path. An existing file of that name is deleted first,
                            ' because CopyTo does not overwrite.
                            If objSettings.VolltextOCR = 2 And checkDateiEndungOCR(FileInfo.Extension) Then
                                ' strategich:  Die Dateien werden von einem Voll funktionellen Profi OCR gelesen und in einem Verzeichnis gesichert
                                If System.IO.File.Exists(objSettings.VolltextOCRUebergabepfad & "\" & objArchivFileRevision.ID.ToString & FileInfo.Extension) Then System.IO.File.Delete(objSettings.VolltextOCRUebergabepfad & "\" & objArchivFileRevision.ID.ToString & FileInfo.Extension)
                                FileInfo.CopyTo(objSettings.VolltextOCRUebergabepfad & "\" & objArchivFileRevision.ID.ToString() & FileInfo.Extension)
                            End If
                        End If


                        ' Index erstellen
                        objLucene.index(objArchiv, objArchivItem, objArchivFileRevision, iStrucID.ToString, sPlainText, True, 0)

                        If Not objLucene Is Nothing Then
                            sLuceneErrMessage = ""
                            ' A failed index commit does not clear state, so the archive itself is
                            ' still committed; the error is kept on the result and shown in a
                            ' message box.
                            If objLucene.commit(True, sLuceneErrMessage) = False Then
                                objArchivResult.stateLuceneUpdate = False
                                objArchivResult.sLuceneUpdateExMessage = sLuceneErrMessage
                                ' Anpassung mit Ticket ALVEDOR-1432
                                System.Windows.Forms.MessageBox.Show("Die Archivierung des Dokumentes war erfolgreich, allerdings trat beim Update des Schnellsuche-Indexes folgender Fehler auf: " & vbNewLine & vbNewLine & sLuceneErrMessage & vbNewLine & vbNewLine & "Bitte prüfen Sie Ihren Schnellsuche-Index des Archivs und führen ggf. eine Reparatur des Indexes durch.", "Archiv Such-Index-Update fehlgeschlagen", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, Windows.Forms.MessageBoxDefaultButton.Button1)
                            End If
                            objLucene.Dispose()
                            objLucene = Nothing
                        End If
                    End If
                End If


                ' Runs regardless of state. The key joins the header ID, "_", the previous
                ' revision number and the company ID, so header 10 with new revision 4 gives
                ' "10_3" followed by the company ID.
                SetRegistry(objArchivFile.fkArchivHeader.ToString & "_" & (objArchivFileRevision.Revision - 1).ToString & clsBnNETInit.FirmenID)

                If objArchivResult.state Then
                    ' The source is deleted only after success with DELETE=1. Delete errors are
                    ' swallowed so a locked source cannot clear state and roll back an archive
                    ' that has already been stored.
                    If iFilesDelete = 1 Then
                        Try
                            FileInfo.Delete()
                        Catch ex As Exception

                        End Try
                    End If
                End If

            Else
                ' A Nothing document means nothing is opened or written beyond the transaction,
                ' which rolls back.
                objArchivResult.sMessage = My.Resources.txtNachrichten.clsArchivSrv014
                objArchivResult.state = False
            End If

        Catch ex As Exception
            ' State is cleared before rethrowing so the Finally block rolls back.
            objArchivResult.state = False
            Throw ex

        Finally
            ' Commit or rollback depends only on state, so every failing step must set state to
            ' False before this point; an exception sets it as well.
            If Not conndb Is Nothing Then
                If Not objArchivResult.state Then
                    conndb.RollBack()
                Else
                    conndb.CommitTrans()
                End If

                ' CloseDatabase is only called while the connection still reports itself open.
                If conndb.SQLOpend Then conndb.CloseDatabase()

                conndb.Dispose()
            End If

            ' Disposes the index object if an exception left it alive; the normal path has already
            ' disposed it and set it to Nothing.
            If Not objLucene Is Nothing Then
                objLucene.Dispose()
                objLucene = Nothing
            End If

            ' On failure the files written by the helpers are removed, so a rolled-back revision
            ' leaves no packed copy behind.
            If objArchivResult.state = False Then
                For Each DeletefileName As String In lstDeleteFile
                    If System.IO.File.Exists(DeletefileName) Then System.IO.File.Delete(DeletefileName)
                Next
            End If
        End Try

        Return objArchivResult
    End Function

    ''' <summary>
    ''' Reads all entries, marks the one under sKey as set, and writes the whole set back. An
    ''' unknown key leaves the stored entries untouched and writes nothing.
    ''' </summary>
    Public Function SetRegistry(sKey As String) As Boolean
        Dim dicWordRegistry As Dictionary(Of String, clsWordRegistryEntry) = clsWordRegistryEntry.ReadEntries()
        If dicWordRegistry.ContainsKey(sKey) Then
            dicWordRegistry(sKey).isSet = True

            clsWordRegistryEntry.WriteEntries(dicWordRegistry)
        End If
    End Function

    ''' <summary>
    ''' Overload that starts from an existing revision ID. It resolves the document and item through
    ''' that revision and then delegates to the main overload.
    ''' </summary>
    Public Function archiveFileExtNewRevision(ByVal iExistingArchivFileRevisionID As Integer, ByVal sFile As String, ByVal sBemerkung As String, ByVal bUnterdrückeAnzeige As Boolean, ByVal sParam As String) As clsArchiveResult
        Dim objArchivFileRevisionContainer As clsArchivFileRevisionContainer
        Dim objArchivResult As New clsArchiveResult
        Dim sTempCopy As String = ""

        If IsRevisionsSicherheitManipuliert Then
            objArchivResult.sMessage = My.Resources.txtNachrichten.RevisionssicherheitManipuliert
            objArchivResult.state = False
            Return objArchivResult
        End If

        ' The container bundles the revision with its document and item; both failure branches
        ' below add a hint to the shared message.
        objArchivFileRevisionContainer = getArchivFilesRevisionFull(iExistingArchivFileRevisionID)

        If Not objArchivFileRevisionContainer Is Nothing Then

            ' Guards against a container for a different revision, so only an exact ID match
            ' proceeds.
            If objArchivFileRevisionContainer.objArchivFileRevision.ID = iExistingArchivFileRevisionID Then

                If sParam <> "" Then
                    Dim sSplitParam As String() = sParam.Split(";"c)
                    If sSplitParam.Length > 0 Then
                        Dim sValues As String()
                        For Each sValue As String In sSplitParam
                            If sValue.Contains("=") Then
                                sValues = sValue.Split("="c)
                                If sValues.Length = 2 Then
                                    Select Case sValues(0).ToUpper
                                        ' The value of USEORIGINALNAME is ignored; only the key
                                        ' matters. The incoming file is copied to the temp folder
                                        ' under the stored revision's name, so the new revision
                                        ' keeps the old file name.
                                        Case "USEORIGINALNAME"

                                            Dim iCounter As Long = 1

                                            Dim sTempPath As String = System.IO.Path.GetTempPath
                                            Dim sTempFileName As String = sTempPath & objArchivFileRevisionContainer.objArchivFileRevision.Dateiname

                                            While iCounter < Long.MaxValue
                                                If System.IO.File.Exists(sTempFileName) = False Then
                                                    ' The parameter string is replaced rather than
                                                    ' extended, so any other keys passed in are dropped.
                                                    ' The main overload will then delete this temp copy
                                                    ' after a successful archive.
                                                    sParam = "DELETE=1"
                                                    System.IO.File.Copy(sFile, sTempFileName)
                                                    ' sFile is only redirected when the copy really
                                                    ' exists, otherwise the original path is archived.
                                                    If System.IO.File.Exists(sTempFileName) Then
                                                        sFile = sTempFileName
                                                        sTempCopy = sTempFileName
                                                    End If
                                                    Exit While
                                                Else

                                                End If

                                                ' On a name clash a counter is put before the
                                                ' extension: Dateiname "Bericht.pdf" with
                                                ' Dateiendung "pdf" gives length 11 minus 4, so the
                                                ' next try is "Bericht(1).pdf", then
                                                ' "Bericht(2).pdf".
                                                Dim iFileNameLength As Integer = objArchivFileRevisionContainer.objArchivFileRevision.Dateiname.Length
                                                If objArchivFileRevisionContainer.objArchivFileRevision.Dateiendung.Length > 0 Then
                                                    iFileNameLength = iFileNameLength - (objArchivFileRevisionContainer.objArchivFileRevision.Dateiendung.Length + 1)
                                                End If

                                                sTempFileName = sTempPath & objArchivFileRevisionContainer.objArchivFileRevision.Dateiname.Substring(0, iFileNameLength) & "(" & iCounter.ToString & ")"

                                                If objArchivFileRevisionContainer.objArchivFileRevision.Dateiendung.Length > 0 Then
                                                    sTempFileName = sTempFileName & "." & objArchivFileRevisionContainer.objArchivFileRevision.Dateiendung
                                                End If

                                                iCounter += 1
                                            End While


                                    End Select


                                End If
                            End If
                        Next


                    End If
                End If


                ' bArchiviert stays False if the call throws, so the Finally block also removes
                ' the temp copy in that case; on success the main overload's DELETE=1 handling
                ' removes it.
                Dim bArchiviert As Boolean = False
                Try
                    objArchivResult = archiveFileExtNewRevision(objArchivFileRevisionContainer.objArchivFile, objArchivFileRevisionContainer.objArchivItem, sFile, sBemerkung, bUnterdrückeAnzeige, sParam)
                    bArchiviert = objArchivResult.state
                Finally
                    If Not bArchiviert AndAlso sTempCopy <> "" AndAlso System.IO.File.Exists(sTempCopy) Then System.IO.File.Delete(sTempCopy)
                End Try

            Else
                ' This branch and the one below return without touching the database, so no
                ' transaction is opened.
                objArchivResult.state = False
                objArchivResult.sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv015, iExistingArchivFileRevisionID.ToString) & "(IDs not matching)"
            End If

        Else
            objArchivResult.state = False
            objArchivResult.sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv015, iExistingArchivFileRevisionID.ToString) & "(Object nothing)"

        End If


        Return objArchivResult
    End Function

End Class
