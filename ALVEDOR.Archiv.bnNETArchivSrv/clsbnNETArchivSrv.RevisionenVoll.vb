' Reads one archived file revision, together with its archive, header and file records, from the
' archive database through a single joined query, and lists the distinct file extensions stored
' there. Two public lookups build the SELECT: one matches a revision ID, the other matches an old
' archive ID at the start of AltInfo. Both hand the SELECT to a private worker, which opens
' Path2ArchiveDB, runs the query and maps the aliased columns of the first row into four objects
' on a container. On failure the worker marks the container with a state and a message, closes the
' database and logs the error. The extension list is read on its own connection, and errors there
' are only logged.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETBasis


Imports Independentsoft.Email
Imports Independentsoft.Email.Mime
Imports alvedor.lucene
Imports ALVEDOR.Basics.bnNETBasics

''' <summary>
''' Manager for metadata and files
''' </summary>
Partial Public Class clsbnNETArchivSrv
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

    '------------------------------------------------------------------ getArchivFilesRevisionFull...

    '------------------------------------------------------------------ getArchivFilesRevisionFull...
    Private Function getArchivFilesRevisionFull(ByVal sQuery As String) As clsArchivFileRevisionContainer


        ' Worker shared by both public lookups. The query must return exactly the aliased column
        ' names read below. Only the first row is mapped and any further rows are ignored. If no
        ' row matches, none of the four objects is assigned here and no error is raised, so
        ' callers have to check them.
        Dim objRet As New clsArchivFileRevisionContainer

        Dim blnReturn As Boolean = True
        Dim intLastError As Int16 = 0
        Dim blnNewConnection As Boolean = True

        ' Fehler-Info
        ' ***********
        Dim sError As String = ""
        Dim sForm As String = ""
        Dim sErrInfo As String
        ' sErrInfo advances before each step so that the message and log in the Catch name the
        ' last stage reached. For example, a non-numeric ArchiveID fails inside the block opened
        ' after "10" is set, so the report reads "ID: 10".
        sErrInfo = "01"

        ' Both Using blocks dispose the recordset and then the connection on every exit path,
        ' including after the Catch has run.
        Using objDB As New clsConnDB
            sErrInfo = "02"

            Using objCRS As New clsConnRS

                sErrInfo = "03"

                Try

                    sErrInfo = "04"
                    objDB.OpenDatabase(Path2ArchiveDB, intLastError, blnNewConnection, sError, sForm)

                    sErrInfo = "05"
                    objCRS.Database = objDB

                    sErrInfo = "06"
                    objCRS.SQL(sQuery, "ArchFileRevFull", intLastError)

                    sErrInfo = "07"
                    ' With zero rows the whole mapping is skipped and the container comes back as
                    ' created, with no objects filled in.
                    If objCRS.RecordCount > 0 Then

                        sErrInfo = "08"
                        objCRS.MoveFirst()

                        sErrInfo = "09"
                        objRet.objArchiv = New clsArchiv
                        sErrInfo = "10"
                        With objRet.objArchiv
                            ' Every column is checked with IsDBNull first, so a NULL leaves the
                            ' property at its default. Fields read with Int32.Parse throw on text
                            ' that is not a number, which jumps to the Catch. Fields read with
                            ' TryParse never throw and instead store 0, False or Date.MinValue.
                            If Not IsDBNull(objCRS.Field("ArchiveID")) Then .ID = Int32.Parse(objCRS.Field("ArchiveID").ToString)
                            If Not IsDBNull(objCRS.Field("ArchiveName")) Then .Name = CStr(objCRS.Field("ArchiveName").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivePfad")) Then .Pfad = CStr(objCRS.Field("ArchivePfad").ToString)
                            If Not IsDBNull(objCRS.Field("ArchiveTyp")) Then .Typ = Int32.Parse(objCRS.Field("ArchiveTyp").ToString)
                            If Not IsDBNull(objCRS.Field("ArchiveBemerkung")) Then .Bemerkung = CStr(objCRS.Field("ArchiveBemerkung").ToString)
                            If Not IsDBNull(objCRS.Field("ArchiveAttribut")) Then .Attribut = Int32.Parse(objCRS.Field("ArchiveAttribut").ToString)
                            If Not IsDBNull(objCRS.Field("ArchiveErstelltVon")) Then .ErstelltVon = CStr(objCRS.Field("ArchiveErstelltVon").ToString)
                            ' Date.TryParse uses the current culture. A value it cannot read
                            ' writes Date.MinValue into ErstelltAm rather than leaving the earlier
                            ' value.
                            If Not IsDBNull(objCRS.Field("ArchiveErstelltAm")) Then Date.TryParse(objCRS.Field("ArchiveErstelltAm").ToString, .ErstelltAm)
                            If Not IsDBNull(objCRS.Field("ArchiveGeaendertVon")) Then .GeaendertVon = CStr(objCRS.Field("ArchiveGeaendertVon").ToString)
                            If Not IsDBNull(objCRS.Field("ArchiveGeaendertAm")) Then Date.TryParse(objCRS.Field("ArchiveGeaendertAm").ToString, .GeaendertAm)
                        End With

                        sErrInfo = "11"
                        objRet.objArchivItem = New clsArchivItem
                        With objRet.objArchivItem
                            ' These properties come from the ArchivHeader columns, which are
                            ' aliased with the ArchivHeader prefix. That prefix keeps them apart
                            ' from the same-named Archive and revision columns such as ID,
                            ' Bemerkung and ErstelltVon.
                            If Not IsDBNull(objCRS.Field("ArchivHeaderID")) Then .ID = Int32.Parse(objCRS.Field("ArchivHeaderID").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderBetreff")) Then .Betreff = CStr(objCRS.Field("ArchivHeaderBetreff").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderBemerkung")) Then .Bemerkung = CStr(objCRS.Field("ArchivHeaderBemerkung").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderDokumentTyp")) Then .DokumentTyp = CStr(objCRS.Field("ArchivHeaderDokumentTyp").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderStrukturFix")) Then .StrukturFix = Int32.Parse(objCRS.Field("ArchivHeaderStrukturFix").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHVorgangsArt")) Then Int32.TryParse(objCRS.Field("ArchivHeaderHVorgangsArt").ToString, .HVorgangsArt)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHVorgangsNr")) Then .HVorgangsNr = CStr(objCRS.Field("ArchivHeaderHVorgangsNr").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHAdrNrGes1")) Then .HAdrNrGes1 = CStr(objCRS.Field("ArchivHeaderHAdrNrGes1").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHAdrNrGes2")) Then .HAdrNrGes2 = CStr(objCRS.Field("ArchivHeaderHAdrNrGes2").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHAdrNrGes3")) Then .HAdrNrGes3 = CStr(objCRS.Field("ArchivHeaderHAdrNrGes3").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHBezugsArt1")) Then Int32.TryParse(objCRS.Field("ArchivHeaderHBezugsArt1").ToString, .HBezugsArt1)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHBezugsNr1")) Then .HBezugsNr1 = CStr(objCRS.Field("ArchivHeaderHBezugsNr1").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHBezugsArt2")) Then Int32.TryParse(objCRS.Field("ArchivHeaderHBezugsArt2").ToString, .HBezugsArt2)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderHBezugsNr2")) Then .HBezugsNr2 = CStr(objCRS.Field("ArchivHeaderHBezugsNr2").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderKategorie")) Then .Kategorie = CStr(objCRS.Field("ArchivHeaderKategorie").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderBenutzerfeld1")) Then .Benutzerfeld1 = CStr(objCRS.Field("ArchivHeaderBenutzerfeld1").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderBenutzerfeld2")) Then .Benutzerfeld2 = CStr(objCRS.Field("ArchivHeaderBenutzerfeld2").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderBenutzerfeld3")) Then .Benutzerfeld3 = CStr(objCRS.Field("ArchivHeaderBenutzerfeld3").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderBenutzerfeld4")) Then .Benutzerfeld4 = CStr(objCRS.Field("ArchivHeaderBenutzerfeld4").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderBenutzerfeld5")) Then .Benutzerfeld5 = CStr(objCRS.Field("ArchivHeaderBenutzerfeld5").ToString)
                            ' Boolean.TryParse accepts only the text "True" or "False", in any
                            ' case. A column whose ToString gives "1" or "-1" therefore yields
                            ' False for Privat and ManuellArchiviert.
                            If Not IsDBNull(objCRS.Field("ArchivHeaderPrivat")) Then Boolean.TryParse(objCRS.Field("ArchivHeaderPrivat").ToString, .Privat)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderManuellArchiviert")) Then Boolean.TryParse(objCRS.Field("ArchivHeaderManuellArchiviert").ToString, .ManuellArchiviert)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderGeaendertVon")) Then .GeaendertVon = CStr(objCRS.Field("ArchivHeaderGeaendertVon").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderGeaendertAm")) Then Date.TryParse(objCRS.Field("ArchivHeaderGeaendertAm").ToString, .GeaendertAm)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderErstelltVon")) Then .ErstelltVon = CStr(objCRS.Field("ArchivHeaderErstelltVon").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivHeaderErstelltAm")) Then Date.TryParse(objCRS.Field("ArchivHeaderErstelltAm").ToString, .ErstelltAm)
                            ' This column comes from the LEFT JOIN, so it is NULL when the header
                            ' has no directory link, and then both fields keep their defaults.
                            ' When a link exists, the loaded flag is set before parsing, so a
                            ' value that cannot be parsed still counts as loaded, with an ID of 0.
                            If Not IsDBNull(objCRS.Field("ArchivVerzeichnisLinkID")) Then
                                ._VerzeichnisIdGeladen = True
                                Int32.TryParse(objCRS.Field("ArchivVerzeichnisLinkID").ToString, ._VerzeichnisId)
                            End If
                        End With

                        sErrInfo = "12"
                        ' Only three ArchivFiles columns are selected, so every other property of
                        ' this object stays at its default.
                        objRet.objArchivFile = New clsArchivFile
                        With objRet.objArchivFile
                            If Not IsDBNull(objCRS.Field("ArchivFilesID")) Then .ID = Int32.Parse(objCRS.Field("ArchivFilesID").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesfkArchivHeader")) Then .fkArchivHeader = Int32.Parse(objCRS.Field("ArchivFilesfkArchivHeader").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesNurLink")) Then Boolean.TryParse(objCRS.Field("ArchivFilesNurLink").ToString, .NurLink)
                        End With

                        sErrInfo = "13"
                        objRet.objArchivFileRevision = New clsArchivFileRevision
                        With objRet.objArchivFileRevision
                            ' This is the revision row matched by the WHERE clause of the calling
                            ' lookup. fkArchivFiles and fkArchive are the keys the joins used to
                            ' reach the file and archive rows mapped above.
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionID")) Then .ID = Int32.Parse(objCRS.Field("ArchivFilesRevisionID").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionfkArchivFiles")) Then .fkArchivFiles = Int32.Parse(objCRS.Field("ArchivFilesRevisionfkArchivFiles").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionfkArchive")) Then .fkArchive = Int32.Parse(objCRS.Field("ArchivFilesRevisionfkArchive").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionRevision")) Then .Revision = Int32.Parse(objCRS.Field("ArchivFilesRevisionRevision").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionDateiname")) Then .Dateiname = CStr(objCRS.Field("ArchivFilesRevisionDateiname").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionDateiLfdNr")) Then .DateiLfdNr = Int32.Parse(objCRS.Field("ArchivFilesRevisionDateiLfdNr").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionDateiendung")) Then .Dateiendung = CStr(objCRS.Field("ArchivFilesRevisionDateiendung").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionZipName")) Then .ZipName = CStr(objCRS.Field("ArchivFilesRevisionZipName").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionZipLocked")) Then Boolean.TryParse(objCRS.Field("ArchivFilesRevisionZipLocked").ToString, .ZipLocked)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionBemerkung")) Then .Bemerkung = CStr(objCRS.Field("ArchivFilesRevisionBemerkung").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionNurLinkURL")) Then .NurLinkURL = CStr(objCRS.Field("ArchivFilesRevisionNurLinkURL").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionAlt")) Then Boolean.TryParse(objCRS.Field("ArchivFilesRevisionAlt").ToString, .Alt)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionAltURL")) Then .AltURL = CStr(objCRS.Field("ArchivFilesRevisionAltURL").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionAltInfo")) Then .AltInfo = CStr(objCRS.Field("ArchivFilesRevisionAltInfo").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionErstelltVon")) Then .ErstelltVon = CStr(objCRS.Field("ArchivFilesRevisionErstelltVon").ToString)
                            If Not IsDBNull(objCRS.Field("ArchivFilesRevisionErstelltAm")) Then Date.TryParse(objCRS.Field("ArchivFilesRevisionErstelltAm").ToString, .ErstelltAm)
                        End With

                        ' Reaching stage "14" means all four objects were built from the row
                        ' without an exception.
                        sErrInfo = "14"
                    End If

                Catch ex As Exception
                    ' Any objects created before the exception stay on the container, partly
                    ' filled, so a caller must check state before using them. The message has the
                    ' form "ID: 12", a line break, the resource text, then the exception message.
                    objRet.state = False
                    objRet.sMessage = "ID: " & sErrInfo & vbNewLine & My.Resources.txtNachrichten.clsArchivSrvErr48 & ex.Message

                    blnReturn = False

                    '-----------------
                    ' Datenbank schließen
                    ' **************
                    If Path2ArchiveDB.ToUpper.StartsWith("SQL:=") Then
                        ' The prefix test is case-insensitive because of ToUpper. For "SQL:="
                        ' paths the connection is closed only if SQLOpend reports it open; for any
                        ' other path, CloseDatabase is called unconditionally.
                        If objDB.SQLOpend Then objDB.CloseDatabase()
                    Else
                        objDB.CloseDatabase()
                    End If


                    ' The log entry repeats the stage code and appends the full query text, so the
                    ' exact SELECT that failed can be replayed.
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", "ID: " & sErrInfo & vbNewLine & My.Resources.txtNachrichten.clsArchivSrvErr48 & vbNewLine & vbNewLine & "Query: " & vbNewLine & sQuery, MessageBoxIcon.Error)
                End Try
            End Using
        End Using

        ' The container is returned on success and on failure alike. Failure shows only through
        ' state and sMessage, never as an exception.
        Return objRet
    End Function
    ''' <summary>
    ''' Looks up a single revision by its ID. iID is an Int32, so the concatenated WHERE value can
    ''' only be digits. If the header has several rows in ArchivVerzeichnisLink, the LEFT JOIN
    ''' returns several rows, and the worker keeps only the first.
    ''' </summary>
    Public Function getArchivFilesRevisionFull(ByVal iID As Int32) As clsArchivFileRevisionContainer

        ' The join chain is header to files to revision, with the archive reached from the
        ' revision through fkArchive. A revision missing any of these inner-joined rows returns
        ' nothing. Each alias here must match a name read in the worker, so renaming one means
        ' changing both places.
        Dim sSQL As String = "SELECT " _
            & "Archive.ID AS ArchiveID, Archive.Name AS ArchiveName, Archive.Pfad AS ArchivePfad, Archive.Typ AS ArchiveTyp, Archive.Bemerkung AS ArchiveBemerkung, Archive.Attribut AS ArchiveAttribut, Archive.ErstelltVon AS ArchiveErstelltVon, Archive.ErstelltAm AS ArchiveErstelltAm, Archive.GeaendertVon AS ArchiveGeaendertVon, Archive.GeaendertAm AS ArchiveGeaendertAm, " _
            & "ArchivHeader.ID AS ArchivHeaderID, ArchivHeader.Betreff AS ArchivHeaderBetreff, ArchivHeader.Bemerkung AS ArchivHeaderBemerkung, ArchivHeader.DokumentTyp AS ArchivHeaderDokumentTyp, ArchivHeader.StrukturFix AS ArchivHeaderStrukturFix, ArchivHeader.HVorgangsArt AS ArchivHeaderHVorgangsArt, ArchivHeader.HVorgangsNr AS ArchivHeaderHVorgangsNr, ArchivHeader.HAdrNrGes1 AS ArchivHeaderHAdrNrGes1, ArchivHeader.HAdrNrGes2 AS ArchivHeaderHAdrNrGes2, ArchivHeader.HAdrNrGes3 AS ArchivHeaderHAdrNrGes3, ArchivHeader.HBezugsArt1 AS ArchivHeaderHBezugsArt1, ArchivHeader.HBezugsNr1 AS ArchivHeaderHBezugsNr1, ArchivHeader.HBezugsArt2 AS ArchivHeaderHBezugsArt2, ArchivHeader.HBezugsNr2 AS ArchivHeaderHBezugsNr2, ArchivHeader.Kategorie AS ArchivHeaderKategorie, ArchivHeader.Benutzerfeld1 AS ArchivHeaderBenutzerfeld1, ArchivHeader.Benutzerfeld2 AS ArchivHeaderBenutzerfeld2, ArchivHeader.Benutzerfeld3 AS ArchivHeaderBenutzerfeld3, ArchivHeader.Benutzerfeld4 AS ArchivHeaderBenutzerfeld4, ArchivHeader.Benutzerfeld5 AS ArchivHeaderBenutzerfeld5, ArchivHeader.Privat AS ArchivHeaderPrivat, ArchivHeader.ManuellArchiviert AS ArchivHeaderManuellArchiviert, ArchivHeader.GeaendertVon AS ArchivHeaderGeaendertVon, ArchivHeader.GeaendertAm AS ArchivHeaderGeaendertAm, ArchivHeader.ErstelltVon AS ArchivHeaderErstelltVon, ArchivHeader.ErstelltAm AS ArchivHeaderErstelltAm, " _
            & "ArchivFiles.ID AS ArchivFilesID, ArchivFiles.fkArchivHeader AS ArchivFilesfkArchivHeader, ArchivFiles.NurLink AS ArchivFilesNurLink, " _
            & "ArchivFilesRevision.ID AS ArchivFilesRevisionID, ArchivFilesRevision.fkArchivFiles AS ArchivFilesRevisionfkArchivFiles, ArchivFilesRevision.fkArchive AS ArchivFilesRevisionfkArchive, ArchivFilesRevision.Revision AS ArchivFilesRevisionRevision, ArchivFilesRevision.Dateiname AS ArchivFilesRevisionDateiname, ArchivFilesRevision.DateiLfdNr AS ArchivFilesRevisionDateiLfdNr, ArchivFilesRevision.Dateiendung AS ArchivFilesRevisionDateiendung, ArchivFilesRevision.ZipName AS ArchivFilesRevisionZipName, ArchivFilesRevision.ZipLocked AS ArchivFilesRevisionZipLocked, ArchivFilesRevision.Bemerkung AS ArchivFilesRevisionBemerkung, ArchivFilesRevision.NurLinkURL AS ArchivFilesRevisionNurLinkURL, ArchivFilesRevision.Alt AS ArchivFilesRevisionAlt, ArchivFilesRevision.AltURL AS ArchivFilesRevisionAltURL, ArchivFilesRevision.AltInfo AS ArchivFilesRevisionAltInfo, ArchivFilesRevision.ErstelltVon AS ArchivFilesRevisionErstelltVon, ArchivFilesRevision.ErstelltAm AS ArchivFilesRevisionErstelltAm, " _
            & "ArchivVerzeichnisLink.fkArchivVerzeichnis AS ArchivVerzeichnisLinkID " _
            & "FROM ((ArchivHeader INNER JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) INNER JOIN (Archive INNER JOIN ArchivFilesRevision ON Archive.ID = ArchivFilesRevision.fkArchive) ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader " _
            & "WHERE ArchivFilesRevision.ID = " & iID.ToString()

        ' All reading, error reporting and closing happen in the private overload that takes the
        ' query text.
        Return getArchivFilesRevisionFull(sSQL)
    End Function
    ''' <summary>
    ''' Finds the revision whose AltInfo starts with the old archive ID followed by a pipe. For
    ''' example, 42 builds the pattern "42|%", which matches "42|abc" but not "421|abc", because the
    ''' pipe ends the number. If several revisions match, the query has no ORDER BY, so the worker
    ''' maps whichever row the database returns first.
    ''' </summary>
    Public Function getArchivFilesRevisionFullByOldArchivID(oldArchivID As Int32) As clsArchivFileRevisionContainer

        ' This column list and FROM clause are identical to the ID lookup above, because the
        ' worker reads the same aliases for both, so the two must be changed together.
        Dim sSQL As String = "SELECT " _
            & "Archive.ID AS ArchiveID, Archive.Name AS ArchiveName, Archive.Pfad AS ArchivePfad, Archive.Typ AS ArchiveTyp, Archive.Bemerkung AS ArchiveBemerkung, Archive.Attribut AS ArchiveAttribut, Archive.ErstelltVon AS ArchiveErstelltVon, Archive.ErstelltAm AS ArchiveErstelltAm, Archive.GeaendertVon AS ArchiveGeaendertVon, Archive.GeaendertAm AS ArchiveGeaendertAm, " _
            & "ArchivHeader.ID AS ArchivHeaderID, ArchivHeader.Betreff AS ArchivHeaderBetreff, ArchivHeader.Bemerkung AS ArchivHeaderBemerkung, ArchivHeader.DokumentTyp AS ArchivHeaderDokumentTyp, ArchivHeader.StrukturFix AS ArchivHeaderStrukturFix, ArchivHeader.HVorgangsArt AS ArchivHeaderHVorgangsArt, ArchivHeader.HVorgangsNr AS ArchivHeaderHVorgangsNr, ArchivHeader.HAdrNrGes1 AS ArchivHeaderHAdrNrGes1, ArchivHeader.HAdrNrGes2 AS ArchivHeaderHAdrNrGes2, ArchivHeader.HAdrNrGes3 AS ArchivHeaderHAdrNrGes3, ArchivHeader.HBezugsArt1 AS ArchivHeaderHBezugsArt1, ArchivHeader.HBezugsNr1 AS ArchivHeaderHBezugsNr1, ArchivHeader.HBezugsArt2 AS ArchivHeaderHBezugsArt2, ArchivHeader.HBezugsNr2 AS ArchivHeaderHBezugsNr2, ArchivHeader.Kategorie AS ArchivHeaderKategorie, ArchivHeader.Benutzerfeld1 AS ArchivHeaderBenutzerfeld1, ArchivHeader.Benutzerfeld2 AS ArchivHeaderBenutzerfeld2, ArchivHeader.Benutzerfeld3 AS ArchivHeaderBenutzerfeld3, ArchivHeader.Benutzerfeld4 AS ArchivHeaderBenutzerfeld4, ArchivHeader.Benutzerfeld5 AS ArchivHeaderBenutzerfeld5, ArchivHeader.Privat AS ArchivHeaderPrivat, ArchivHeader.ManuellArchiviert AS ArchivHeaderManuellArchiviert, ArchivHeader.GeaendertVon AS ArchivHeaderGeaendertVon, ArchivHeader.GeaendertAm AS ArchivHeaderGeaendertAm, ArchivHeader.ErstelltVon AS ArchivHeaderErstelltVon, ArchivHeader.ErstelltAm AS ArchivHeaderErstelltAm, " _
            & "ArchivFiles.ID AS ArchivFilesID, ArchivFiles.fkArchivHeader AS ArchivFilesfkArchivHeader, ArchivFiles.NurLink AS ArchivFilesNurLink, " _
            & "ArchivFilesRevision.ID AS ArchivFilesRevisionID, ArchivFilesRevision.fkArchivFiles AS ArchivFilesRevisionfkArchivFiles, ArchivFilesRevision.fkArchive AS ArchivFilesRevisionfkArchive, ArchivFilesRevision.Revision AS ArchivFilesRevisionRevision, ArchivFilesRevision.Dateiname AS ArchivFilesRevisionDateiname, ArchivFilesRevision.DateiLfdNr AS ArchivFilesRevisionDateiLfdNr, ArchivFilesRevision.Dateiendung AS ArchivFilesRevisionDateiendung, ArchivFilesRevision.ZipName AS ArchivFilesRevisionZipName, ArchivFilesRevision.ZipLocked AS ArchivFilesRevisionZipLocked, ArchivFilesRevision.Bemerkung AS ArchivFilesRevisionBemerkung, ArchivFilesRevision.NurLinkURL AS ArchivFilesRevisionNurLinkURL, ArchivFilesRevision.Alt AS ArchivFilesRevisionAlt, ArchivFilesRevision.AltURL AS ArchivFilesRevisionAltURL, ArchivFilesRevision.AltInfo AS ArchivFilesRevisionAltInfo, ArchivFilesRevision.ErstelltVon AS ArchivFilesRevisionErstelltVon, ArchivFilesRevision.ErstelltAm AS ArchivFilesRevisionErstelltAm, " _
            & "ArchivVerzeichnisLink.fkArchivVerzeichnis AS ArchivVerzeichnisLinkID " _
            & "FROM ((ArchivHeader INNER JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) INNER JOIN (Archive INNER JOIN ArchivFilesRevision ON Archive.ID = ArchivFilesRevision.fkArchive) ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader " _
            & "WHERE ArchivFilesRevision.AltInfo LIKE '" & oldArchivID.ToString() & "|%'"

        ' Hands off to the same worker, so failures here are reported through the container in the
        ' same way.
        Return getArchivFilesRevisionFull(sSQL)
    End Function


    '------------------------------------------------------------------ getArchivFilesDateiEndungen
    Public Function getArchivFilesDateiEndungen() As List(Of String)

        ' Returns the distinct file extensions in ascending order, skipping NULL values. On any
        ' error the exception is logged and the list is returned with whatever was collected
        ' before the failure, possibly empty. No error state reaches the caller.
        Dim objRet As New List(Of String)

        Dim intLastError As Int16 = 0
        Dim blnNewConnection As Boolean = True

        Dim sSQL As String

        ' Fehler-Info
        ' ***********
        Dim sError As String = ""
        Dim sForm As String = ""

        Using objDB As New clsConnDB
            Using objCRS As New clsConnRS

                Try
                    objDB.OpenDatabase(Path2ArchiveDB, intLastError, blnNewConnection, sError, sForm)
                    objCRS.Database = objDB

                    ' No alias is used here, so the loop below reads the field by its bare column
                    ' name "Dateiendung".
                    sSQL = "SELECT DISTINCT ArchivFilesRevision.Dateiendung FROM ArchivFilesRevision ORDER BY ArchivFilesRevision.Dateiendung ASC"
                    objCRS.SQL(sSQL, "ArchFileEndungen", intLastError)

                    ' An empty table skips the loop and returns an empty list.
                    If objCRS.RecordCount > 0 Then
                        objCRS.MoveFirst()

                        ' MoveNext(1) steps one row at a time, and the loop ends once EOF reports
                        ' that the last row has been passed.
                        While Not objCRS.EOF
                            If Not IsDBNull(objCRS.Field("Dateiendung")) Then objRet.Add(objCRS.Field("Dateiendung").ToString)

                            objCRS.MoveNext(1)
                        End While
                    End If

                Catch ex As Exception
                    ' Unlike the revision lookups, nothing about the failure is handed back. The
                    ' caller cannot tell an error from an empty result except through the log.
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr49, MessageBoxIcon.Error)
                Finally
                    '-----------------
                    ' Datenbank schließen
                    ' **************
                    If objDB.SQLOpend Then objDB.CloseDatabase()
                End Try
            End Using
        End Using

        ' The database is closed in the Finally, only when SQLOpend reports it open, before the
        ' disposals and this return.
        Return objRet
    End Function

End Class
