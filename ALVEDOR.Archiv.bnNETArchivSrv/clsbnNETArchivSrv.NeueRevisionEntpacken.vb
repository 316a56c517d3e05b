' Archives a file as a new revision of a matching archive file, or as a new archive entry when no
' match exists, and returns the local path of an archived revision by unpacking it from its zip
' container. archiveFileExtNewRevision first checks the manipulation flag and, for automatic runs,
' checkAutoArchivierung. It can convert a List & Label preview file ending in "LL" to PDF. It then
' searches the archive items returned for the creation info for a file with the same name. On a
' match it stores a revision through the file-and-item overload and adds any new relations and the
' new subject; otherwise it hands everything to archiveFilesExt. Both getFileRevisionPathUnzipped
' overloads run a read-rights check, return the URL for link-only files, locate the zip through
' the archive type and then extract it. Failures come back as an empty string with the reason in
' sMessage.
#Region "Imports"

Imports System.IO
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis.clsEinheit
Imports System.Math
Imports System.Xml.Serialization



#End Region  'Imports


Partial Public Class clsbnNETArchivSrv
    Implements Common.bnNETBasis.clsBnNETInit.IBnInit

#Region "Public Methods"

    ''' <summary>
    ''' The result's state is False only when manipulation is detected. When automatic checks reject
    ''' the call, state is True and nothing is stored, so the caller does not treat it as an error.
    ''' After a stored revision, sMessage carries the new revision ID instead of a text.
    ''' </summary>
    Public Function archiveFileExtNewRevision(ByVal oNeuanlageInfos As clsNeuanlageInfos, ByVal sFile As String, ByVal sBemerkung As String, ByVal bManuell As Boolean, ByVal bUnterdrückeAnzeige As Boolean, sParam As String) As clsArchiveResult
        Dim objResult As New clsArchiveResult
        ' The preview object exists only during the LL-to-PDF conversion and is disposed in the
        ' Finally block below.
        Dim tmpPrv As combit.ListLabel19.PreviewFile
        Dim tmpPdfFile As String

        'Abbruch wegen erkannter Manipulation?
        If IsRevisionsSicherheitManipuliert Then
            ' This guard runs before any other work, so a manipulated archive never gets a new
            ' revision or a new entry.
            objResult.sMessage = My.Resources.txtNachrichten.RevisionssicherheitManipuliert
            objResult.state = False
            Return objResult
        End If

        ' Manual archiving skips checkAutoArchivierung entirely; only automatic calls can be
        ' turned away by it.
        If Not bManuell Then
            'Prüfungen nur bei automatischer Archivierung erforderlich
            Dim bOK As Boolean = checkAutoArchivierung(oNeuanlageInfos)
            If Not bOK Then
                objResult.state = True
                Return objResult
            End If
        End If

        ' The Length > 1 test keeps Substring from throwing on names shorter than two characters.
        ' The suffix test ignores case, so "druck.ll" and "druck.LL" both qualify.
        If ConvertLL2PDF And (sFile.Length > 1 AndAlso sFile.Substring(sFile.Length - 2, 2).ToUpper = "LL") Then
            '############# Anhang verarbeiten ###########
            'in DMS Druckdatei anlegen
            If oNeuanlageInfos.DokumentTyp = "LL" Then oNeuanlageInfos.DokumentTyp = "PDF"
            ' ConvertLL2PDFN picks which of the five user fields receives ConvertLL2PDFString. Any
            ' value outside 1 to 5 leaves every user field unchanged.
            Select Case ConvertLL2PDFN
                Case 1
                    oNeuanlageInfos.Benutzerfeld1 = ConvertLL2PDFString
                Case 2
                    oNeuanlageInfos.Benutzerfeld2 = ConvertLL2PDFString
                Case 3
                    oNeuanlageInfos.Benutzerfeld3 = ConvertLL2PDFString
                Case 4
                    oNeuanlageInfos.Benutzerfeld4 = ConvertLL2PDFString
                Case 5
                    oNeuanlageInfos.Benutzerfeld5 = ConvertLL2PDFString
            End Select
            Dim sNachricht As String = ""
            tmpPrv = New combit.ListLabel19.PreviewFile(sFile)
            ' The last two characters are replaced, so "C:\tmp\beleg.LL" becomes
            ' "C:\tmp\beleg.pdf" in the same folder.
            tmpPdfFile = sFile.Substring(0, sFile.Length - 2) & "pdf"
            ' If ConvertTo throws, the preview file is still disposed and the exception leaves
            ' this method before any archive lookup.
            Try
                tmpPrv.ConvertTo(tmpPdfFile, "PDF")
            Finally
                tmpPrv.Dispose()
                tmpPrv = Nothing
            End Try
            ' If no PDF was produced, sFile keeps the LL path and the original file is archived
            ' instead.
            If System.IO.File.Exists(tmpPdfFile) Then
                sFile = tmpPdfFile
            End If
        End If

        '#######################################################
        ' Prüfung ob Datei schon im System vorhanden und ggf. erweitern, das ist der Revisionsfall bei Schaltern o.ä.
        Dim oArchivItem As clsArchivItem = Nothing
        Dim oArchivFile As clsArchivFile = Nothing
        Dim bSuByKopfvorhanden As Boolean = False
        ' The flag is True only for automatic archiving of an invoice or a credit note, and it is
        ' passed on to the item lookup.
        If (oNeuanlageInfos.HBezugsArt1 = clsEnums.enuBezugsArt._n110_Rechnung Or oNeuanlageInfos.HBezugsArt1 = clsEnums.enuBezugsArt._n130_Gutschrift) And bManuell = False Then
            bSuByKopfvorhanden = True
        End If

        ' The outer loop walks items and the inner loop walks their files. The first item holding
        ' a name match wins, and later items are not examined.
        Dim oAiList As List(Of clsArchivItem) = Me.getArchivItemsListByNeuanlageInfos(oNeuanlageInfos, bSuByKopfvorhanden)
        For Each oAi As clsArchivItem In oAiList
            Dim bOK As Boolean = False
            Dim oAfList As List(Of clsArchivFile) = Me.getArchivFiles(oAi.ID)

            'versuche file zu finden, das den selben/neuen Namen hat dann versioniere es
            For Each oAf As clsArchivFile In oAfList
                If oAf._FileRevisions IsNot Nothing Then
                    If oAf._FileRevisions.Count > 0 Then
                        ' Only the entry at index 0 of each file's revision list is compared, by
                        ' file name without folder and ignoring case. After a conversion, the PDF
                        ' name is the one compared, e.g. "Beleg.PDF" matches "beleg.pdf".
                        If oAf._FileRevisions(0).Dateiname.ToUpper = New IO.FileInfo(sFile).Name.ToUpper Then
                            oArchivFile = oAf
                            bOK = True
                            Exit For
                        End If
                    End If
                End If
            Next

            ' bOK is set only when a file matched, so oArchivItem and oArchivFile are either both
            ' set or both left Nothing.
            If bOK Then
                oArchivItem = oAi
                Exit For
            End If
        Next

        '#######################################################
        If (oArchivItem IsNot Nothing) And (oArchivFile IsNot Nothing) Then
            'Aktuelle Datei in die Datenbank aufnehmen (als neue Revision)
            Dim sNachricht As String = ""
            ' The remark lists each difference between the stored item and the new data, separated
            ' by ", ". It covers the subject and each of the three address numbers, and each
            ' address entry shows the old and the new number.
            If oArchivItem.Betreff <> oNeuanlageInfos.Betreff Or
                            (oArchivItem.HAdrNrGes1 <> oNeuanlageInfos.HAdrNrGes1) Or
                            (oArchivItem.HAdrNrGes2 <> oNeuanlageInfos.HAdrNrGes2) Or
                            (oArchivItem.HAdrNrGes3 <> oNeuanlageInfos.HAdrNrGes3) Then
                If oArchivItem.Betreff <> oNeuanlageInfos.Betreff Then
                    If sNachricht <> "" Then sNachricht &= ", "
                    sNachricht &= My.Resources.txtNachrichten.clsArchivSrv022
                End If
                If oArchivItem.HAdrNrGes1 <> oNeuanlageInfos.HAdrNrGes1 Then
                    If sNachricht <> "" Then sNachricht &= ", "
                    sNachricht &= My.Resources.txtNachrichten.clsArchivSrv023 & "(1) " &
                                My.Resources.txtNachrichten.clsArchivSrv024 & oArchivItem.HAdrNrGes1 & " " &
                                My.Resources.txtNachrichten.clsArchivSrv025 & oNeuanlageInfos.HAdrNrGes1
                End If
                If oArchivItem.HAdrNrGes2 <> oNeuanlageInfos.HAdrNrGes2 Then
                    If sNachricht <> "" Then sNachricht &= ", "
                    sNachricht &= My.Resources.txtNachrichten.clsArchivSrv023 & "(2) " &
                                My.Resources.txtNachrichten.clsArchivSrv024 & oArchivItem.HAdrNrGes2 & " " &
                                My.Resources.txtNachrichten.clsArchivSrv025 & oNeuanlageInfos.HAdrNrGes2
                End If
                If oArchivItem.HAdrNrGes3 <> oNeuanlageInfos.HAdrNrGes3 Then
                    If sNachricht <> "" Then sNachricht &= ", "
                    sNachricht &= My.Resources.txtNachrichten.clsArchivSrv023 & "(3) " &
                                My.Resources.txtNachrichten.clsArchivSrv024 & oArchivItem.HAdrNrGes3 & " " &
                                My.Resources.txtNachrichten.clsArchivSrv025 & oNeuanlageInfos.HAdrNrGes3
                End If
            End If
            ' The remark is cut to 250 characters before it is stored with the revision.
            If sNachricht.Length > 250 Then sNachricht = sNachricht.Substring(0, 250)

            ' The revision ID before archiving is read only when a relation number starts with
            ' "@@@GUID". Otherwise it stays -1, and the later GUID loop has nothing to do anyway.
            Dim archivRevIdVor As Integer = -1
            For Each oWb As clsArchivRelation In oNeuanlageInfos.WeitereBezuege.ItemList
                If oWb.BezugsNr.StartsWith("@@@GUID") Then
                    archivRevIdVor = oArchivFile.LastFileRevision(Me, False).ID
                End If
            Next

            ' The overload taking the archive file and item writes the actual revision; its result
            ' replaces objResult.
            objResult = archiveFileExtNewRevision(oArchivFile, oArchivItem, sFile, sNachricht, bUnterdrückeAnzeige, sParam)
            If objResult.state Then
                Dim archivRevId As Integer = -1
                Dim isWeitereBezugeInserted As Boolean = False
                ' The last revision is read again after archiving, e.g. ID 512 gives the message
                ' "@@@ARCHIVREVID=512@@@". This overwrites whatever message the overload returned.
                archivRevId = oArchivFile.LastFileRevision(Me, True).ID
                objResult.sMessage = "@@@ARCHIVREVID=" & archivRevId.ToString & "@@@"

                ' Each GUID relation is inserted on its own only if the revision ID changed, so a
                ' call that created no new revision adds no GUID relation. Its remark field
                ' carries the new revision ID.
                For Each oWb As clsArchivRelation In oNeuanlageInfos.WeitereBezuege.ItemList
                    If oWb.BezugsNr.StartsWith("@@@GUID") Then
                        Dim lstWb As New List(Of clsArchivRelation)
                        If archivRevId <> archivRevIdVor Then
                            oWb.BezugsBemerkung = archivRevId.ToString
                            lstWb.Add(oWb)
                            insertArchivRelations(lstWb, oArchivItem.ID)
                        End If
                    End If
                Next

                ' The outer test also reacts to a changed subject. The inner test ignores the
                ' subject but adds the main reference numbers and the process fields, so a pure
                ' subject change skips the relation work.
                If (oArchivItem.Betreff <> oNeuanlageInfos.Betreff) Or
                    (oArchivItem.HAdrNrGes1 <> oNeuanlageInfos.HAdrNrGes1) Or
                    (oArchivItem.HAdrNrGes2 <> oNeuanlageInfos.HAdrNrGes2) Or
                    (oArchivItem.HAdrNrGes3 <> oNeuanlageInfos.HAdrNrGes3) Or
                    (oArchivItem.HBezugsArt1 <> oNeuanlageInfos.HBezugsArt1) Or
                    (oArchivItem.HBezugsArt2 <> oNeuanlageInfos.HBezugsArt2) Then
                    'Soweit die existierenden Verweise im gleichen Vorgang enthalten sind, d.h. kopiert werden können. 
                    'Das gilt jetzt immer
                    If (oArchivItem.HAdrNrGes1 <> oNeuanlageInfos.HAdrNrGes1) Or
                    (oArchivItem.HAdrNrGes2 <> oNeuanlageInfos.HAdrNrGes2) Or
                    (oArchivItem.HAdrNrGes3 <> oNeuanlageInfos.HAdrNrGes3) Or
                    (oArchivItem.HBezugsArt1 <> oNeuanlageInfos.HBezugsArt1) Or
                    (oArchivItem.HBezugsArt2 <> oNeuanlageInfos.HBezugsArt2) Or
                    (oArchivItem.HBezugsNr1 <> oNeuanlageInfos.HBezugsNr1) Or
                    (oArchivItem.HBezugsNr2 <> oNeuanlageInfos.HBezugsNr2) Or
                    (oArchivItem.HVorgangsArt <> oNeuanlageInfos.HVorgangsArt) Or
                    (oArchivItem.HVorgangsNr <> oNeuanlageInfos.HVorgangsNr) Then

                        ' Keys have the form "<art>|!|<number>", with the same separator used for
                        ' every lookup below. The three address keys use the address relation
                        ' type.
                        Dim lstBezuegeVorhanden As New List(Of String)
                        lstBezuegeVorhanden.Add(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oArchivItem.HAdrNrGes1)
                        lstBezuegeVorhanden.Add(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oArchivItem.HAdrNrGes2)
                        lstBezuegeVorhanden.Add(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oArchivItem.HAdrNrGes3)
                        lstBezuegeVorhanden.Add(oArchivItem.HBezugsArt1.ToString & "|!|" & oArchivItem.HBezugsNr1)
                        lstBezuegeVorhanden.Add(oArchivItem.HBezugsArt2.ToString & "|!|" & oArchivItem.HBezugsNr2)
                        lstBezuegeVorhanden.Add(oArchivItem.HVorgangsArt.ToString & "|!|" & oArchivItem.HVorgangsNr)

                        Dim objRelation As clsArchivRelation = Nothing
                        ' The item's already stored relations join the key list, so a number that
                        ' is already linked through a relation is not inserted again.
                        For Each objRelation In oArchivItem.Relations(Me, False)
                            lstBezuegeVorhanden.Add(CInt(objRelation.BezugsArt).ToString & "|!|" & objRelation.BezugsNr)
                        Next

                        ' Each candidate is added only if its key is missing, and its key is then
                        ' recorded. If the same address stands in two address fields, only one
                        ' relation is created.
                        Dim lstNeueBezuege As New List(Of clsArchivRelation)
                        If Not lstBezuegeVorhanden.Contains(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oNeuanlageInfos.HAdrNrGes1) Then
                            Dim objAdr As New clsArchivRelation(clsEnums.enuBezugsArt._04_Adresse, oNeuanlageInfos.HAdrNrGes1, "")
                            objAdr.ErstelltAm = Now
                            lstNeueBezuege.Add(objAdr)
                            lstBezuegeVorhanden.Add(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oNeuanlageInfos.HAdrNrGes1)
                        End If
                        If Not lstBezuegeVorhanden.Contains(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oNeuanlageInfos.HAdrNrGes2) Then
                            Dim objAdr As New clsArchivRelation(clsEnums.enuBezugsArt._04_Adresse, oNeuanlageInfos.HAdrNrGes2, "")
                            objAdr.ErstelltAm = Now
                            lstNeueBezuege.Add(objAdr)
                            lstBezuegeVorhanden.Add(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oNeuanlageInfos.HAdrNrGes2)
                        End If
                        If Not lstBezuegeVorhanden.Contains(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oNeuanlageInfos.HAdrNrGes3) Then
                            Dim objAdr As New clsArchivRelation(clsEnums.enuBezugsArt._04_Adresse, oNeuanlageInfos.HAdrNrGes3, "")
                            objAdr.ErstelltAm = Now
                            lstNeueBezuege.Add(objAdr)
                            lstBezuegeVorhanden.Add(CInt(clsEnums.enuBezugsArt._04_Adresse).ToString & "|!|" & oNeuanlageInfos.HAdrNrGes3)
                        End If
                        If Not lstBezuegeVorhanden.Contains(CInt(oNeuanlageInfos.HBezugsArt1).ToString & "|!|" & oNeuanlageInfos.HBezugsNr1) Then
                            Dim objBez As New clsArchivRelation(oNeuanlageInfos.HBezugsArt1, oNeuanlageInfos.HBezugsNr1, "")
                            objBez.ErstelltAm = Now
                            lstNeueBezuege.Add(objBez)
                            lstBezuegeVorhanden.Add(CInt(oNeuanlageInfos.HBezugsArt1).ToString & "|!|" & oNeuanlageInfos.HBezugsNr1)
                        End If
                        If Not lstBezuegeVorhanden.Contains(CInt(oNeuanlageInfos.HBezugsArt2).ToString & "|!|" & oNeuanlageInfos.HBezugsNr2) Then
                            Dim objBez As New clsArchivRelation(oNeuanlageInfos.HBezugsArt2, oNeuanlageInfos.HBezugsNr2, "")
                            objBez.ErstelltAm = Now
                            lstNeueBezuege.Add(objBez)
                            lstBezuegeVorhanden.Add(CInt(oNeuanlageInfos.HBezugsArt2).ToString & "|!|" & oNeuanlageInfos.HBezugsNr2)
                        End If
                        ' The process relation is the last candidate, so its key is not recorded
                        ' afterwards.
                        If Not lstBezuegeVorhanden.Contains(CInt(oNeuanlageInfos.HVorgangsArt).ToString & "|!|" & oNeuanlageInfos.HVorgangsNr) Then
                            Dim objVorgang As New clsArchivRelation(oNeuanlageInfos.HVorgangsArt, oNeuanlageInfos.HVorgangsNr, "")
                            objVorgang.ErstelltAm = Now
                            lstNeueBezuege.Add(objVorgang)
                        End If
                        ' The relations are inserted in one call and only when there is at least
                        ' one; the flag then triggers the index update below.
                        If lstNeueBezuege.Count > 0 Then
                            insertArchivRelations(lstNeueBezuege, oArchivItem.ID)
                            isWeitereBezugeInserted = True
                        End If
                    End If

                    ' The subject change also sets the flag, so the index update runs even when no
                    ' relation was added. The boolean result of updateArchivItem is not acted on.
                    If oArchivItem.Betreff <> oNeuanlageInfos.Betreff Then
                        oArchivItem.Betreff = oNeuanlageInfos.Betreff
                        isWeitereBezugeInserted = True
                        If updateArchivItem(oArchivItem) Then
                        End If
                    End If
                    ' This runs once, after both the relation insert and the subject update.
                    If isWeitereBezugeInserted Then
                        luceneUpdateArchivItem(oArchivItem) 'kann auch vor dem update
                    End If
                End If

            End If

        Else
            '#######################################################
            Return archiveFilesExt(oNeuanlageInfos, New String() {sFile}, False, bManuell, bUnterdrückeAnzeige, sParam)
        End If

        '#######################################################

        Return objResult

    End Function

    Public Sub opendirectArchivItem(ByVal iArchivItemID As Integer)

    End Sub

    Public Sub opendirectArchivFile(ByVal iArchivFileID As Integer)

    End Sub

    Public Sub opendirectArchivFileRevision(ByVal iArchivFileRevisionID As Integer)

    End Sub

    ''' <summary>
    ''' Pfad, in dem die Datei entpackt vorliegt
    ''' </summary>
    Public Function getFileRevisionPathUnzipped(ByVal objArchiv As clsArchiv, ByVal objArchivItem As clsArchivItem, ByVal objArchivFile As clsArchivFile, ByVal objArchivFileRevision As clsArchivFileRevision,
                                                    ByRef sMessage As String, bPreviewPath As Boolean, bCreateReadOnly As Boolean) As String


        ' bOK gates every later step; once it is False, sPathFile stays empty and sMessage holds
        ' the first reason.
        Dim bOK As Boolean = True : Dim sPath As String = "" : Dim sPathFile As String = ""

        '###############################################################################
        '################# Rechte: Lesen ################################################
        '###############################################################################
        If Not objSettings.RechtevergabeAktiv Then
            ' Without rights assignment, either the general archive right or the process-related
            ' right of at least 1 is enough to read.
            If RechtAllgArchiv < 1 And RechtVorgangsbezogen < 1 Then
                bOK = False
                sMessage = My.Resources.txtNachrichten.RechtAllgLesen
            End If
        Else
            ' With rights assignment, an item without a folder (VerzeichnisId of 0 or less) falls
            ' back to the general check unless strict mode is on. Otherwise the folder's effective
            ' right decides.
            If objArchivItem.VerzeichnisId <= 0 And Not objSettings.RechtevergabeAktiv20Scharf Then
                If RechtAllgArchiv < 1 And RechtVorgangsbezogen < 1 Then
                    bOK = False
                    sMessage = My.Resources.txtNachrichten.RechtAllgLesen
                End If
            Else
                Dim oVz As clsArchivVerzeichnis = Me.getArchivVz(objArchivItem.VerzeichnisId)
                If oVz IsNot Nothing Then


                    ' The effective folder right is computed from the user's right groups and
                    ' general archive right; a value below 1 denies reading.
                    If oVz.GetRechtVZEffektiv(Me.RechteGruppen, Me.RechtAllgArchiv) < 1 Then
                        bOK = False
                        sMessage = My.Resources.txtNachrichten.RechtVzLesen
                    End If

                End If
            End If
        End If


        '###############################################################################
        If objArchivFile.NurLink And objArchivFileRevision.NurLinkURL <> "" Then
            ' Link-only files with a URL are never unpacked; the URL itself is returned, or an
            ' empty string when reading was denied.
            If bOK Then
                sPathFile = objArchivFileRevision.NurLinkURL
            End If
        Else
            If bOK Then

                ' Each revision gets its own temp folder named by its ID, e.g. revision 87 uses
                ' "<temp>bnNETArchiv\87\". Preview requests use the subfolder "Preview\", so
                ' preview copies and working copies do not overwrite each other.
                sPath = System.IO.Path.GetTempPath() & "bnNETArchiv\" & objArchivFileRevision.ID.ToString & "\"
                '#################
                If bPreviewPath Then
                    sPath = sPath & "Preview\"
                End If
                '################
                Try
                    ' A folder that cannot be created ends the call with a message naming the path
                    ' and the system error.
                    Dim objDI As New DirectoryInfo(sPath)
                    If Not objDI.Exists Then objDI.Create()
                Catch ex As Exception
                    bOK = False
                    sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv019, sPath) & vbNewLine & vbNewLine & ex.Message
                End Try
            End If

            Dim sZipPathFile As String = ""
            If bOK Then
                ' Typ 0 reads the zip from the file system and Typ 1 from SQL. For any other Typ
                ' the path stays empty, and the FileInfo check below fails into its Catch with
                ' message clsArchivSrv018.
                If objArchiv.Typ = 0 Then
                    'bei Filesystem ...
                    sZipPathFile = zipGetPath(objArchiv, objArchivFileRevision)
                    If sZipPathFile = "" Then
                        bOK = False : sMessage = My.Resources.txtNachrichten.clsArchivSrv016
                    End If
                ElseIf objArchiv.Typ = 1 Then
                    'bei SQL-Archiv... 
                    sZipPathFile = Me.zipGetPathFromSQL(objArchiv, objArchivFileRevision, bOK, sMessage)
                End If
            End If

            If bOK Then
                Try
                    Dim objFI As New FileInfo(sZipPathFile)
                    If Not objFI.Exists Then
                        bOK = False : sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv017, sZipPathFile)
                    End If
                Catch ex As Exception
                    bOK = False : sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv018, sZipPathFile) & vbNewLine & vbNewLine & ex.Message
                End Try
            End If

            If bOK Then
                '###############################################################
                '############ entpacken oder Bearbeitungspfad checken ##########
                Dim sPathFileFolder As String = zipDateiEntpackenGetPathOnly(sZipPathFile, sPath, objArchivFileRevision.Dateiname, objArchivFileRevision, sMessage)
                Dim objFI As FileInfo = Nothing
                If sPathFileFolder <> "" Then
                    Try
                        objFI = New FileInfo(sPathFileFolder)
                        If objFI.Exists Then
                            ' Both branches use -60 seconds. A copy written at 10:00:30 is reused
                            ' at 10:01:00 (30 s old) but extracted again at 10:02:00.
                            Dim sekDiffAkt As Integer = -1
                            If bPreviewPath Then
                                sekDiffAkt = -60
                            Else
                                sekDiffAkt = -60
                            End If

                            If objFI.LastWriteTime > Now.AddSeconds(sekDiffAkt) Then
                                sPathFile = sPathFileFolder
                                Return sPathFile
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                '###############################################################
                Try
                    ' sMessage is appended to, not replaced, so text set by zipDateiEntpacken
                    ' stays in front of the generic failure message.
                    sPathFile = zipDateiEntpacken(sZipPathFile, sPath, objArchivFileRevision.Dateiname, objArchivFileRevision, sMessage)
                    If sPathFile <> "" Then
                        objFI = Nothing
                        objFI = New FileInfo(sPathFile)
                    Else
                        bOK = False
                        sMessage &= vbNewLine & My.Resources.txtNachrichten.clsArchivSrv020
                        sPathFile = ""
                    End If
                Catch ex As Exception
                    bOK = False
                    sMessage &= vbNewLine & String.Format(My.Resources.txtNachrichten.clsArchivSrv021, sPathFile) & vbNewLine & vbNewLine & ex.Message
                    sPathFile = ""
                End Try
            End If '#################################################
        End If
        ' An empty return always means failure or denial, except for a link-only file, where the
        ' return is its URL.
        Return sPathFile

    End Function

    ''' <summary>
    ''' Unlike the other overload, this one extracts into the caller's folder and never reuses a
    ''' recent copy. Without rights assignment it accepts only the general archive right, not the
    ''' process-related one.
    ''' </summary>
    Public Function getFileRevisionPathUnzipped(ByVal objArchiv As clsArchiv, ByVal objArchivItem As clsArchivItem, ByVal objArchivFile As clsArchivFile, ByVal objArchivFileRevision As clsArchivFileRevision,
                                                ByVal sDestinationPath As String, ByRef sMessage As String) As String


        Dim bOK As Boolean = True : Dim sPath As String = "" : Dim sPathFile As String = ""

        '###############################################################################
        '################# Rechte: Lesen ################################################
        '###############################################################################
        If Not objSettings.RechtevergabeAktiv Then
            If RechtAllgArchiv < 1 Then
                bOK = False
                sMessage = My.Resources.txtNachrichten.RechtAllgLesen
            End If
        Else
            If objArchivItem.VerzeichnisId <= 0 And Not objSettings.RechtevergabeAktiv20Scharf Then
                If RechtAllgArchiv < 1 Then
                    bOK = False
                    sMessage = My.Resources.txtNachrichten.RechtAllgLesen
                End If
            Else
                Dim oVz As clsArchivVerzeichnis = Me.getArchivVz(objArchivItem.VerzeichnisId)
                If oVz IsNot Nothing Then
                    If oVz.GetRechtVZEffektiv(Me.RechteGruppen, Me.RechtAllgArchiv) < 1 Then
                        bOK = False
                        sMessage = My.Resources.txtNachrichten.RechtVzLesen
                    End If

                End If
            End If
        End If


        '###############################################################################
        If (objArchivFile.NurLink And objArchivFileRevision.NurLinkURL <> "") Then
            ' Link-only files return immediately with the URL, or with an empty string when
            ' reading was denied, before any zip lookup.
            If bOK Then
                sPathFile = objArchivFileRevision.NurLinkURL
            End If
            Return sPathFile
        End If

        Dim sZipPathFile As String = ""
        ' The file-system branch checks bOK, while the SQL branch is always called with the
        ' current bOK and sMessage.
        If objArchiv.Typ = 0 Then
            'bei Filesystem ...
            If bOK Then
                sZipPathFile = zipGetPath(objArchiv, objArchivFileRevision)
                If sZipPathFile = "" Then
                    bOK = False : sMessage = My.Resources.txtNachrichten.clsArchivSrv016
                End If
            End If
        ElseIf objArchiv.Typ = 1 Then
            'bei SQL-Archiv... 
            sZipPathFile = Me.zipGetPathFromSQL(objArchiv, objArchivFileRevision, bOK, sMessage)
        End If

        If bOK Then
            ' Unlike the other overload, FileInfo and folder errors here are not caught and reach
            ' the caller as exceptions.
            Dim objFI As New System.IO.FileInfo(sZipPathFile)
            If Not objFI.Exists Then
                bOK = False : sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrv017, sZipPathFile)
            End If

        End If

        If bOK Then
            '###############################################################
            '############ entpacken bnDMSBuf und Bearbeitungspfad checken ##########
            sPath = sDestinationPath
            ' The destination folder is created if missing; it is not tied to the revision ID, so
            ' files of the same name are placed in the same location.
            Dim objPathDI As New System.IO.DirectoryInfo(sPath)
            If Not objPathDI.Exists Then objPathDI.Create()

            sPathFile = zipDateiEntpacken(sZipPathFile, sPath, objArchivFileRevision.Dateiname, objArchivFileRevision, sMessage)
            If sPathFile <> "" Then

            Else
                bOK = False
                sMessage &= vbNewLine & My.Resources.txtNachrichten.clsArchivSrv020
                ' sPathFile is already empty here, so the caller gets an empty string and the
                ' appended failure text.
                sPath = ""
            End If
        End If
        Return sPathFile

    End Function

#End Region

End Class
