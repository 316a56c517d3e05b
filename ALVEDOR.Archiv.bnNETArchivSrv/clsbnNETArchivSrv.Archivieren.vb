' Archives a set of files as one new archive item, giving each file revision 0, in one database
' transaction. Guard checks run first: settings integrity, the auto-archiving filter, the demo
' limit, write rights and file access. The first guard that fails returns a failed result. Next
' the code may convert .LL files to PDF, parses the option string, resolves the active archive and
' fills the item from oNeuanlageInfos. Inside the transaction it inserts the item, folder link and
' relations, then for each file a file row, a revision, the packed content and a full-text index
' entry. The result's state flag gates every later step, and the Finally block uses it to commit
' or roll back and to delete either source files or keyword files.
Imports System.IO
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsEnums
Imports Independentsoft.Msg
Imports System.Windows.Forms

Partial Public Class clsbnNETArchivSrv
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit


    ''' <summary>
    ''' Daten einer Datei archivieren, z.B.Print2Archiv, Dragn Drop
    ''' Im Gegensatz zu archiveFiles kann hier auf einen Schlag ein OE gepackt werden
    ''' Es gibt das Dokument im Archiv und erzeugt Revision 0
    ''' </summary>
    ''' <param name="oNeuanlageInfos">Steuerung, ob manuell archivieren ist oder nicht</param>
    ''' <param name="bLinkOnly">Dateiverknüpfung als Doku oder das File selbst archivieren</param>
    ''' <param name="bManuell">manuell oder BS Archivierung</param>
    ''' <param name="bUnterdrückeAnzeige">do not show additional form or message</param>
    ''' <returns></returns>
    Public Function archiveFilesExt(ByVal oNeuanlageInfos As clsNeuanlageInfos, _
                                    ByVal aFiles As String(), _
                                    ByVal bLinkOnly As Boolean, _
                                    ByVal bManuell As Boolean, _
                                    ByVal bUnterdrückeAnzeige As Boolean, _
                                    ByVal sParam As String) As clsArchiveResult

        ' The function's own result object carries the running state: later steps run only while
        ' its state is True, and each failure sets it False and writes sMessage.
        archiveFilesExt = New clsArchiveResult

        ' Guards run before anything is read or written, and each early exit returns a fresh
        ' result object rather than archiveFilesExt.
        If IsRevisionsSicherheitManipuliert Then
            'Dokumente können nicht hinzugefügt werden, weil die Datei objSettings manipuliert wurde
            Dim oRet As New clsArchiveResult
            oRet.sMessage = My.Resources.txtNachrichten.RevisionssicherheitManipuliert
            oRet.state = False
            Return oRet
        End If

        ' lDeleteFiles is set only from the DELETE option in sParam; the value 1 means source
        ' files are removed after a successful commit.
        Dim lDeleteFiles As Integer = 0
        Dim bfoundMailThanArchiv As Boolean = False
        Dim dtArchivMailDate As Date
        ' A relation with BezugsArt _n1_Keine and BezugsNr "@@@EMAIL" is a marker, not a real
        ' relation. Its ErstelltAm becomes the creation date of the item and of every revision,
        ' and it is taken out of the list so it is not inserted with the other relations. Only the
        ' first marker is used, and the loop ends right after removing it from the list it
        ' iterates.
        If oNeuanlageInfos.WeitereBezuege.Count > 0 Then
            For Each oLink As clsArchivRelation In oNeuanlageInfos.WeitereBezuege.ItemList
                If oLink.BezugsArt = enuBezugsArt._n1_Keine AndAlso oLink.BezugsNr = "@@@EMAIL" Then
                    bfoundMailThanArchiv = True
                    dtArchivMailDate = oLink.ErstelltAm
                    oNeuanlageInfos.WeitereBezuege.ItemList.Remove(oLink)
                    Exit For
                End If
            Next
        End If
        ' Automatic archiving that checkAutoArchivierung rejects is not an error: the result
        ' reports state True although nothing was archived.
        If Not (bManuell) Then
            If Not (checkAutoArchivierung(oNeuanlageInfos)) Then
                Dim oRet As New clsArchiveResult
                oRet.state = True
                Return oRet
            End If
        End If

        '-----------------------------------------------------------------------------------------'
        'wenn Demoversion, dann maximal 100 Archivierungen durchführen
        '-----------------------------------------------------------------------------------------'
        If IsDemoVersion And Not ((oNeuanlageInfos.HBezugsArt1 = enuBezugsArt._n110_Rechnung Or oNeuanlageInfos.HBezugsArt1 = enuBezugsArt._n100_Angebot Or oNeuanlageInfos.HBezugsArt1 = enuBezugsArt._n130_Gutschrift) And Not bManuell) Then
            ' In a demo version the limit applies to everything except automatic archiving with
            ' HBezugsArt1 _n110_Rechnung, _n100_Angebot or _n130_Gutschrift, so a manual
            ' _n110_Rechnung is still counted. More than 100 existing items blocks the new one.
            If getArchivItemsCount("") > 100 Then
                ' bUnterdrückeAnzeige only hides the message box, and the same text is still
                ' returned in sMessage; every guard below follows this pattern.
                If Not bUnterdrückeAnzeige Then
                    MessageBox.Show(My.Resources.txtNachrichten.clsArchivSrv003, My.Resources.txtNachrichten.clsArchivSrv004, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If
                Dim oRet As New clsArchiveResult
                oRet.state = False
                oRet.sMessage = My.Resources.txtNachrichten.clsArchivSrv003
                Return oRet
            End If
        End If
        ' HVorgangsNr is normalised to an empty string because the rights checks below call
        ' StartsWith on it.
        If oNeuanlageInfos.HVorgangsNr Is Nothing Then oNeuanlageInfos.HVorgangsNr = ""

        '-----------------------------------------------------------------------------------------'
        'Rechteprüfung
        '-----------------------------------------------------------------------------------------'
        'AllgRecht
        If bManuell And Not (objSettings.RechtevergabeAktiv) And RechtAllgArchiv < 2 And Not (oNeuanlageInfos.HBezugsArt1 = enuBezugsArt._n200_Kassenbeleg) And Not (oNeuanlageInfos.HVorgangsNr.StartsWith("KASSE")) Then
            ' This check applies only when rights assignment is off. A manual archive with
            ' RechtAllgArchiv below 2 (0 or 1) is refused unless HBezugsArt1 is _n200_Kassenbeleg
            ' or HVorgangsNr starts with "KASSE".
            If Not bUnterdrückeAnzeige Then
                MessageBox.Show(My.Resources.txtNachrichten.RechtAllgSchreiben, My.Resources.txtNachrichten.RechtAllgFehlt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If
            Dim oRet As New clsArchiveResult
            oRet.state = False
            oRet.sMessage = My.Resources.txtNachrichten.RechtAllgSchreiben
            Return oRet

        End If

        ' With rights assignment on, the folder's effective right is checked when a folder is
        ' given (OrdnerId > 0) or RechtevergabeAktiv20Scharf is set; otherwise the general right
        ' is checked. If getArchivVz returns Nothing, no rights check happens at all.
        If objSettings.RechtevergabeAktiv Then
            If oNeuanlageInfos.OrdnerId > 0 Or objSettings.RechtevergabeAktiv20Scharf Then
                Dim oVZ As New clsArchivVerzeichnis
                oVZ = getArchivVz(oNeuanlageInfos.OrdnerId)
                If Not (oVZ Is Nothing) Then
                    ' GetRechtVZEffektiv is given RechteGruppen and RechtAllgArchiv. A result
                    ' below 2 blocks manual archiving, with the same _n200_Kassenbeleg and "KASSE"
                    ' exemptions as above.
                    If bManuell And oVZ.GetRechtVZEffektiv(RechteGruppen, RechtAllgArchiv) < 2 And Not (oNeuanlageInfos.HBezugsArt1 = enuBezugsArt._n200_Kassenbeleg) And Not (oNeuanlageInfos.HVorgangsNr.StartsWith("KASSE")) Then
                        If Not bUnterdrückeAnzeige Then
                            MessageBox.Show(My.Resources.txtNachrichten.RechtVzSchreiben, My.Resources.txtNachrichten.RechtVzFehlt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        End If
                        Dim oRet As New clsArchiveResult
                        oRet.state = False
                        oRet.sMessage = My.Resources.txtNachrichten.RechtVzSchreiben
                        Return oRet
                    End If
                End If
            Else
                'Fallback, keine VZ-Zuordnung vorhanden, alte AllgRechte durchSetzen
                If bManuell And RechtAllgArchiv < 2 And Not (oNeuanlageInfos.HBezugsArt1 = enuBezugsArt._n200_Kassenbeleg) And Not (oNeuanlageInfos.HVorgangsNr.StartsWith("KASSE")) Then
                    If Not bUnterdrückeAnzeige Then
                        MessageBox.Show(My.Resources.txtNachrichten.RechtAllgSchreiben, My.Resources.txtNachrichten.RechtAllgFehlt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    End If
                    Dim oRet As New clsArchiveResult
                    oRet.state = False
                    oRet.sMessage = My.Resources.txtNachrichten.RechtAllgSchreiben
                    Return oRet

                End If
            End If
        End If

        'Sichtbarkeit der Dateien überprüfen
        For Each File As String In aFiles
            ' Every file is checked with checkFileAccessOK before anything is converted or
            ' written. The first failing file aborts the whole call, with its error text appended
            ' to the message.
            Dim sError As String = ""
            If Not checkFileAccessOK(File, sError) Then
                If Not bUnterdrückeAnzeige Then
                    MessageBox.Show(sError, My.Resources.txtNachrichten.clsArchivSrv005, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If
                Dim oRet As New clsArchiveResult
                oRet.state = False
                oRet.sMessage = My.Resources.txtNachrichten.clsArchivSrv005 & ": " & sError
                Return oRet

            End If
        Next

        Dim bConvertLL2PDF As Boolean = False
        If Not (oNeuanlageInfos Is Nothing) Then
            ' OrdnerId -10 is treated as 0 from here on, so it reaches neither the folder-link
            ' insert nor the folder value used for indexing.
            If oNeuanlageInfos.OrdnerId = -10 Then oNeuanlageInfos.OrdnerId = 0

            ' Conversion is tried only when ConvertLL2PDF is set and the first file name ends in
            ' "LL" (any case). The loop then converts each file whose name ends in ".LL", and
            ' other files in the array pass through unchanged.
            If ConvertLL2PDF And (aFiles.Length > 0 AndAlso aFiles(0).Substring(aFiles(0).Length - 2, 2).ToUpper = "LL") Then
                If ConvertLL2PDF And oNeuanlageInfos.DokumentTyp = "LL" Then
                    oNeuanlageInfos.DokumentTyp = "PDF"
                End If
                ' ConvertLL2PDFN picks which user field, 1 to 5, receives ConvertLL2PDFString; any
                ' other value leaves all user fields as they are.
                Select Case ConvertLL2PDFN
                    Case 1 : oNeuanlageInfos.Benutzerfeld1 = ConvertLL2PDFString
                    Case 2 : oNeuanlageInfos.Benutzerfeld2 = ConvertLL2PDFString
                    Case 3 : oNeuanlageInfos.Benutzerfeld3 = ConvertLL2PDFString
                    Case 4 : oNeuanlageInfos.Benutzerfeld4 = ConvertLL2PDFString
                    Case 5 : oNeuanlageInfos.Benutzerfeld5 = ConvertLL2PDFString
                End Select
                For i As Integer = 0 To aFiles.Length - 1

                    If aFiles(i).Substring(aFiles(i).Length - 3, 3).ToUpper = ".LL" Then
                        'ListLabel Datei archivieren, konvertieren in PDF und PDF archivieren
                        Dim sLLFile As String = aFiles(i)
                        Dim sPDFFile As String
                        Dim strDesc As String = ""
                        Dim oLLPreview As New combit.ListLabel19.PreviewFile(sLLFile)
                        ' The PDF path replaces the last two characters of the source path, e.g.
                        ' C:\Temp\Beleg.LL becomes C:\Temp\Beleg.pdf, so the PDF is written next
                        ' to the source.
                        sPDFFile = sLLFile.Substring(0, sLLFile.Length - 2) & "pdf"
                        Try
                            oLLPreview.ConvertTo(sPDFFile, "PDF")
                        Finally
                            oLLPreview.Dispose()
                        End Try
                        oLLPreview = Nothing

                        ' The array entry is swapped only when the PDF really exists, so a failed
                        ' conversion archives the original .LL file. bConvertLL2PDF then tells the
                        ' cleanup to delete the .LL file as well.
                        If System.IO.File.Exists(sPDFFile) Then
                            aFiles(i) = sPDFFile
                            bConvertLL2PDF = True
                        End If
                    End If
                Next
            End If
        End If

        ' A missing file does not return at once: it sets state False and ends the loop. The later
        ' steps are skipped through that flag, although the database is still opened and rolled
        ' back.
        Dim arrFileInfos As New List(Of FileInfo)
        For Each sFile As String In aFiles
            Dim oEF As New FileInfo(sFile)
            If oEF.Exists Then
                arrFileInfos.Add(oEF)
            Else
                With archiveFilesExt
                    .sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv006, sFile) & vbNewLine & My.Resources.txtNachrichten.clsArchivSrv007
                    .state = False
                End With
                Exit For
            End If
        Next

        'Parameter auswerten
        If Not (sParam = "") Then
            ' sParam is a list of NAME=VALUE pairs separated by ";", e.g. "DELETE=1;X=2" sets
            ' lDeleteFiles to 1. Keys are compared in upper case and values literally, and unknown
            ' keys or parts with more than one "=" are ignored.
            Dim aParams As String() = sParam.Split(";"c)
            If aParams.Length > 0 Then
                For Each sParam1 As String In aParams
                    If sParam1.Contains("=") Then
                        Dim aParam As String() = sParam1.Split("="c)
                        If aParam.Length = 2 Then
                            Dim sParamUpper As String = aParam(0).ToUpper()
                            Select Case sParamUpper

                                Case "DELETE"
                                    '1= löschen
                                    If aParam(1) = "1" Then
                                        lDeleteFiles = 1
                                    Else
                                        lDeleteFiles = 0
                                    End If

                            End Select
                        End If
                    End If
                Next
            End If
        End If

        ' getArchivAktiv supplies the archive whose ID goes into each revision and whose Typ
        ' selects packing into a path (0) or into SQL (1). An ID below 0 means no active archive
        ' and stops the run.
        Dim oArchiv As New clsArchiv
        If archiveFilesExt.state Then
            oArchiv = getArchivAktiv()
            If oArchiv.ID > -1 Then
            Else
                With archiveFilesExt
                    .sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv008, vbNewLine & vbNewLine, vbNewLine)
                    .state = False
                End With
            End If
        End If

        Dim oArchivItem As New clsArchivItem
        'Archiv-Items anlegen
        If archiveFilesExt.state Then
            ' setNeuanlageInfos fills the item and may write an error into sMessage; on False the
            ' generic text is appended to that error.
            If oArchivItem.setNeuanlageInfos(oNeuanlageInfos, archiveFilesExt.sMessage) Then
                ' StrukturFix keeps a negative OrdnerId, so -5 stays -5, except -1000, which gives
                ' 0; zero or positive ids also give 0.
                If oNeuanlageInfos.OrdnerId < 0 Then
                    If Not (oNeuanlageInfos.OrdnerId = -1000) Then
                        oArchivItem.StrukturFix = oNeuanlageInfos.OrdnerId
                    Else
                        oArchivItem.StrukturFix = 0
                    End If
                Else
                    oArchivItem.StrukturFix = 0
                End If
                oArchivItem.ManuellArchiviert = bManuell
                ' A mail marker found earlier makes the item carry the mail's date instead of the
                ' current time.
                If bfoundMailThanArchiv Then
                    oArchivItem.ErstelltAm = dtArchivMailDate
                Else
                    oArchivItem.ErstelltAm = Date.Now
                End If
                oArchivItem.ErstelltVon = ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID
            Else
                archiveFilesExt.sMessage &= vbNewLine & My.Resources.txtNachrichten.clsArchivSrv009
                archiveFilesExt.state = False
            End If
        End If

        Dim lTmp As Int16 = 0
        Dim bkeineTransaction As Boolean = False
        Dim sMsg As String = ""
        Dim sTmp As String = ""
        Dim arrPDFKeywords As New List(Of String)
        Dim connDB As New clsConnDB
        ' One transaction covers the item, folder link, relations, file rows and revisions, and
        ' Finally decides commit or rollback. Files already written to the store or copied for
        ' OCR are not part of it; source files are deleted only after the commit. Only the keyword
        ' files in arrPDFKeywords are removed on failure.
        Dim arrDeleteFiles As New List(Of FileInfo)
        ' A non-zero lTmp from OpenDatabase means the archive database could not be opened. This
        ' return happens before Begintrans, so there is nothing to roll back.
        connDB.OpenDatabase(Path2ArchiveDB, lTmp, bkeineTransaction, sTmp, sMsg)
        If lTmp <> 0 Then
            archiveFilesExt.sMessage = My.Resources.txtNachrichten.clsArchivSrvErr20
            archiveFilesExt.state = False
            connDB.Dispose()
            Return archiveFilesExt
        End If
        connDB.Begintrans()
        Try
            If archiveFilesExt.state Then
                Dim lErg As Integer = -1
                ' The item must be inserted first because its new ID is the foreign key for the
                ' folder link, the relations and every file row.
                lErg = insertArchivItemTransactionSafe(oArchivItem, connDB)
                If lErg > -1 Then
                    oArchivItem.ID = lErg
                Else
                    archiveFilesExt.sMessage = My.Resources.txtNachrichten.clsArchivSrv010
                    archiveFilesExt.state = False
                End If
            End If

            'Archivverzeichnis-Links anlegen
            If archiveFilesExt.state AndAlso oNeuanlageInfos.OrdnerId > 0 Then
                Dim lNewArchivVZLinks As New List(Of Integer)
                lNewArchivVZLinks.Add(oArchivItem.ID)
                Dim sTmpIns As String = ""
                ' The folder-link insert reports its own error text in sTmpIns, which replaces
                ' sMessage only on failure.
                archiveFilesExt.state = insertArchivVzLinksTransactionSafe(lNewArchivVZLinks, oNeuanlageInfos.OrdnerId, connDB, bUnterdrückeAnzeige, sTmpIns)
                If Not archiveFilesExt.state Then archiveFilesExt.sMessage = sTmpIns

            End If

            'weitere Verknüpfungen to Items anlegen, falls vorhanden
            If archiveFilesExt.state AndAlso oNeuanlageInfos.WeitereBezuege.Count > 0 Then
                ' Relations are inserted against the new item ID on the same connection and
                ' transaction, and SetRelations is then given that connection as well.
                archiveFilesExt.state = insertArchivRelationsTransactionSafe(oNeuanlageInfos.WeitereBezuege.ItemList, oArchivItem.ID, connDB)
                oArchivItem.SetRelations(Me, connDB)
            End If

            If archiveFilesExt.state Then
                'Für alle zu archivierenden Dateien: 
                Dim oLucene As clsLucene = Nothing
                ' iDeleteCountFiles counts every file the loop has passed, including failed ones,
                ' and is handed to each index call.
                Dim iDeleteCountFiles As Integer = 0

                ' Once state turns False inside the loop, the remaining files are still iterated
                ' but every step is skipped, so no further rows are written.
                For Each oFile As FileInfo In arrFileInfos
                    'Datei-DB-Eintrag anlegen
                    If archiveFilesExt.state Then
                        Dim oArchivFile As New clsArchivFile
                        oArchivFile.fkArchivHeader = oArchivItem.ID
                        If bLinkOnly Then
                            oArchivFile.NurLink = True
                        Else
                            oArchivFile.NurLink = False
                        End If
                        Dim lTmpNewArchivFileID As Integer = -1

                        lTmpNewArchivFileID = insertArchivFileTransactionSafe(oArchivFile, connDB)
                        If lTmpNewArchivFileID > -1 Then
                            oArchivFile.ID = lTmpNewArchivFileID
                        Else
                            archiveFilesExt.sMessage = My.Resources.txtNachrichten.clsArchivSrv011
                            archiveFilesExt.state = False
                        End If


                        ' Each file gets revision 0 with its name and its extension without the
                        ' leading dot, e.g. Beleg.pdf gives Dateiendung "pdf"; a file without
                        ' extension gets an empty Dateiendung.
                        Dim oARevision As New clsArchivFileRevision

                        If archiveFilesExt.state Then
                            oARevision.fkArchivFiles = oArchivFile.ID
                            oARevision.fkArchive = oArchiv.ID
                            oARevision.Revision = 0
                            oARevision.Dateiname = oFile.Name
                            Dim sEndung As String = oFile.Extension
                            If oFile.Extension.Length > 0 Then
                                If oFile.Extension.StartsWith(".") Then
                                    sEndung = oFile.Extension.Remove(0, 1)
                                End If
                            End If

                            oARevision.Dateiendung = sEndung
                            oARevision.ZipLocked = True
                            ' For link-only archiving the revision stores the full source path in
                            ' NurLinkURL, and the packing step below is skipped.
                            If bLinkOnly Then
                                oARevision.NurLinkURL = oFile.FullName
                            End If
                            If bfoundMailThanArchiv Then
                                oARevision.ErstelltAm = dtArchivMailDate
                            Else
                                oARevision.ErstelltAm = Date.Now
                            End If
                            oARevision.ErstelltVon = ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID

                            Dim oNewARevision As clsArchivFileRevision

                            oNewARevision = insertArchivFilesRevisionTransactionSafe(oARevision, connDB)
                            ' While the run is still successful, sMessage carries the new revision
                            ' ID as "@@@ARCHIVREVID=123@@@" for revision 123. With several files
                            ' it is overwritten, so the last file's revision is the one reported.
                            If archiveFilesExt.state Then archiveFilesExt.sMessage = "@@@ARCHIVREVID=" & oNewARevision.ID.ToString & "@@@"

                            ' A DateiLfdNr of 0 or less from the insert counts as failure. On
                            ' success the returned object replaces oARevision, so packing and
                            ' indexing use the stored ID.
                            If oNewARevision.DateiLfdNr > 0 Then
                                oARevision = oNewARevision
                                ' The mapping export runs only when
                                ' clsALVEDOR2DWMapping.DokuwarePfad is non-empty. It can add file
                                ' paths to arrPDFKeywords, which are deleted if the run later
                                ' fails.
                                If clsALVEDOR2DWMapping.DokuwarePfad.Length > 0 Then
                                    Dim oDehaMap As New clsALVEDOR2DWMapping
                                    ' A failed export only shows a message, unless display is
                                    ' suppressed. The archiving still succeeds.
                                    If Not oDehaMap.ExportDWArchivDateienTransactionSafe(oARevision.ID, oFile.FullName, oArchivItem, Me, connDB, arrPDFKeywords) Then
                                        If Not bUnterdrückeAnzeige Then MessageBox.Show(My.Resources.txtNachrichten.DokuwareKeineRelations2)
                                    End If
                                End If

                            Else
                                archiveFilesExt.sMessage = My.Resources.txtNachrichten.clsArchivSrv012
                                archiveFilesExt.state = False
                            End If
                        End If

                        'Datei verpacken und archivieren
                        If archiveFilesExt.state Then
                            If Not bLinkOnly Then

                                ' Keeps the revision-id message. If packing fails and it was set,
                                ' it is taken out of the message, and the SQL branch then appends its
                                ' own error text.
                                Dim sMSGOld As String = archiveFilesExt.sMessage
                                ' Storage depends on oArchiv.Typ: 0 packs into the path from
                                ' zipGetPath, and 1 packs through zipDateiPackenSQL. Any other Typ
                                ' packs nothing and leaves state unchanged.
                                If oArchiv.Typ = 0 Then
                                    'FileIO
                                    Dim sSpeicherpfad As String = zipGetPath(oArchiv, oARevision)
                                    If zipDateiPacken(oFile.FullName, sSpeicherpfad, oARevision, archiveFilesExt.sMessage, arrPDFKeywords) Then
                                        'success
                                    Else
                                        If Not String.IsNullOrEmpty(sMSGOld) Then archiveFilesExt.sMessage = archiveFilesExt.sMessage.Replace(sMSGOld, "")
                                        archiveFilesExt.state = False
                                    End If
                                ElseIf oArchiv.Typ = 1 Then
                                    'SQL

                                    If Not zipDateiPackenSQL(oFile.FullName, oArchiv, oARevision, archiveFilesExt.sMessage, arrPDFKeywords) Then
                                        If Not String.IsNullOrEmpty(sMSGOld) Then archiveFilesExt.sMessage = archiveFilesExt.sMessage.Replace(sMSGOld, "")
                                        archiveFilesExt.sMessage &= My.Resources.txtNachrichten.clsArchivSrv013 & " (SQL)"
                                        archiveFilesExt.state = False
                                    End If
                                End If
                            End If
                        End If

                        If archiveFilesExt.state Then
                            ' Full-text indexing runs only when VolltextSuche is above 0. One
                            ' index object is created for the first file that reaches this point,
                            ' reused for the rest, and committed once after the loop.
                            If objSettings.VolltextSuche > 0 Then
                                If oLucene Is Nothing Then
                                    oLucene = New clsLucene(objSettings.VolltextIndexpfad, Nothing, Me)
                                End If
                                Dim sText As String = ""
                                Dim lStrukturFix As Integer = -1

                                ' The folder value for the index is StrukturFix when that is below
                                ' -1, else OrdnerId when positive, else -1. For example,
                                ' StrukturFix -5 gives "-5", and StrukturFix 0 with OrdnerId 12
                                ' gives "12".
                                If oArchivItem.StrukturFix < -1 Then
                                    lStrukturFix = oArchivItem.StrukturFix
                                Else
                                    If oNeuanlageInfos.OrdnerId > 0 Then
                                        lStrukturFix = oNeuanlageInfos.OrdnerId
                                    End If
                                End If

                                ' Only extensions accepted by checkDateiEndungOCR take either OCR
                                ' path. VolltextOCR 1 extracts the text here, may let the user
                                ' edit it, and indexes it. VolltextOCR 2 only hands over a copy
                                ' named by revision ID, e.g. revision 123 of a .pdf becomes
                                ' 123.pdf, and indexes with empty text. Other values index without
                                ' text.
                                If objSettings.VolltextOCR = 1 And checkDateiEndungOCR(oFile.Extension) Then
                                    'OCR Inhalt des Dokumentes auslesen und Lucene indexieren
                                    'OCR into Lucene 
                                    Dim sOCR As String = ""
                                    Dim sMessage As String = ""

                                    If oFile.Exists Then
                                        If Not bUnterdrückeAnzeige Then
                                            openSplashscreen(oFile.Name)
                                        End If

                                        If oLucene.ocrExtractDokument(oFile.FullName, oFile.Extension, sText, sMessage) Then
                                            'ok
                                        Else
                                            closeSplash()
                                        End If
                                        closeSplash()
                                        ' The result check dialog appears only when display is
                                        ' allowed and the personal setting OCRErgebnisKontrolle is
                                        ' on, and the text edited there replaces the extracted
                                        ' text.
                                        If Not bUnterdrückeAnzeige And objSettingsPersoenlich.OCRErgebnisKontrolle Then
                                            Dim frmOCRTextControl As New frmOCRResultcheck
                                            frmOCRTextControl.OCRText = sText
                                            frmOCRTextControl.ShowDialog()
                                            sText = frmOCRTextControl.OCRText
                                            frmOCRTextControl.Dispose()
                                            frmOCRTextControl = Nothing
                                        End If
                                    End If
                                ElseIf objSettings.VolltextOCR = 2 And checkDateiEndungOCR(oFile.Extension) Then
                                    'Die File wird in den Tempordner kopiert um dort mittels Abbyy OCR-basiert indeziert zu werden.
                                    If File.Exists(objSettings.VolltextOCRUebergabepfad & "\" & oARevision.ID.ToString & oFile.Extension) Then
                                        File.Delete(objSettings.VolltextOCRUebergabepfad & "\" & oARevision.ID.ToString & oFile.Extension)
                                    End If
                                    oFile.CopyTo(objSettings.VolltextOCRUebergabepfad & "\" & oARevision.ID.ToString & oFile.Extension)
                                End If
                                ' Every file that reaches this point is indexed, with empty text
                                ' when OCR did not run for it.
                                oLucene.index(oArchiv, oArchivItem, oARevision, lStrukturFix.ToString, sText, False, iDeleteCountFiles)
                            End If
                        End If
                    End If
                    'löschen der lokalen OE
                    If archiveFilesExt.state Then
                        ' Deletion happens after the transaction is committed, and deletion
                        ' errors are ignored.
                        If lDeleteFiles = 1 Then arrDeleteFiles.Add(oFile)
                    End If

                    iDeleteCountFiles = iDeleteCountFiles + 1
                Next
                If oLucene IsNot Nothing Then
                    Dim exMsgText As String = ""
                    ' A failed index commit does not change state, so the database transaction is
                    ' still committed. The failure is reported only through stateLuceneUpdate and
                    ' sLuceneUpdateExMessage, plus a message box unless display is suppressed.
                    If Not oLucene.commit(True, exMsgText) Then
                        'Lucene commit Exception
                        archiveFilesExt.stateLuceneUpdate = False
                        archiveFilesExt.sLuceneUpdateExMessage = exMsgText
                        If Not bUnterdrückeAnzeige Then
                            MessageBox.Show("Die Archivierung des Dokumentes war erfolgreich, allerdings trat beim Update des Schnellsuche-Indexes folgender Fehler auf: " & vbNewLine & vbNewLine & exMsgText & vbNewLine & vbNewLine & "Bitte prüfen Sie Ihren Schnellsuche-Index des Archivs und führen ggf. eine Reparatur des Indexes durch.", "Archiv Such-Index-Update fehlgeschlagen", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                        End If
                    End If

                    oLucene.Dispose()
                    oLucene = Nothing
                End If

            End If
        Catch ex As Exception
            ' An exception sets state False so that the Finally block rolls back, and the
            ' exception is then passed on to the caller.
            archiveFilesExt.state = False
            Throw ex
        Finally
            If Not (connDB Is Nothing) Then
                ' Commit or rollback is decided only from state, so a step that failed without an
                ' exception also rolls back every row written since Begintrans.
                If Not (archiveFilesExt.state) Then connDB.RollBack() Else connDB.CommitTrans()
                If connDB.SQLOpend Then connDB.CloseDatabase()
                connDB.Dispose()
            End If
            ' Keyword files are removed only after a failure. On success, arrDeleteFiles holds
            ' source files only when DELETE=1 was given.
            If Not (archiveFilesExt.state) Then
                'Archivieren nicht geglückt
                'löschen der Content-Keyword Datein der Revisionen
                For Each oFile As String In arrPDFKeywords
                    If System.IO.File.Exists(oFile) Then
                        System.IO.File.Delete(oFile)
                    End If
                Next
            Else
                For Each oFile As FileInfo In arrDeleteFiles
                    Try
                        oFile.Delete()
                        ' After conversion oFile is the PDF, so its last three characters are
                        ' swapped for "LL" to find the original file, e.g. Beleg.pdf gives
                        ' Beleg.LL.
                        If bConvertLL2PDF Then
                            'auch die LL Datei löschen, da wir nur PDF archivieren
                            If System.IO.File.Exists(oFile.FullName.Substring(0, oFile.FullName.Length - 3) & "LL") Then
                                System.IO.File.Delete(oFile.FullName.Substring(0, oFile.FullName.Length - 3) & "LL")
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        End Try 'langer Transaktionsblock

        ' Every path after the database was opened returns this same object, with sMessage holding
        ' either an error text or the revision-id marker.
        Return archiveFilesExt
    End Function

End Class
