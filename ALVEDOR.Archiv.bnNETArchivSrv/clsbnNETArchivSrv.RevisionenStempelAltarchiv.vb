' Stores archive file revisions and archive stamps in the archive database at Path2ArchiveDB, and
' reads the management table of an older archive database whose path the caller passes. Database
' access goes through the clsConnDB/clsConnRS pair: a connection is opened, a recordset is bound
' to it through Database, SQL loads rows, and rows are added or changed with AddNew, Field and
' Update. The three revision inserts differ in who owns the connection: the first opens, commits
' and closes its own, the second works on a caller's open connection, and the third also reuses a
' recordset the caller keeps across a bulk conversion. Both public getArchivStempel overloads
' share one private reader, and both public old-archive methods share another. Exceptions caught
' in the Try blocks are logged and not rethrown, so callers see failure only as Nothing, -1,
' False, an object with restored values, or a shorter list.
Imports ALVEDOR.Common
Partial Public Class clsbnNETArchivSrv
    Implements Common.bnNETBasis.clsBnNETInit.IBnInit

#Region "Service Interface public function"

    

#Region "Interface public function - ArchivFilesRevision - Table"
    ''' <summary>
    ''' Insert Methode für einen neuen Revision- Datensatz
    ''' Das Feld "DateiLfdNr" wird berechnet und aktualisiert
    ''' </summary>
    ''' <param name="oArchivFilesRevision">Zu Speicherndes ArchivFilesRevision Objekt</param>
    ''' <returns>Neuen primary key in der ArchivFilesRevision Tabelle updated dann auch oArchivFilesRevision.ID</returns>
    Public Function insertArchivFilesRevision(oArchivFilesRevision As clsArchivFileRevision) As clsArchivFileRevision
        ' Opens its own connection to Path2ArchiveDB, reads the highest DateiLfdNr, then inserts
        ' the new row on that same connection in one transaction, so that a concurrent call waits
        ' and reads the new maximum. The passed object is filled in and returned in
        ' every case; a failure is only logged, so an unchanged ID is the caller's only sign that
        ' the insert did not happen.
        Dim bSuccessDB As Boolean = True
        Dim nOldDateiLfdNr As Integer = 0
        Dim strOldZipName As String = Nothing
        ' Holds the next DateiLfdNr. The -1 start value is never stored, because every branch
        ' below sets it to 1 or more before it is used.
        Dim nResCount As Integer = -1
        Dim nTErr As Short = 0
        ' False is passed to OpenDatabase here and in the other write methods, while the two
        ' readers, getArchivStempel and getAltArchive, pass True.
        Dim bDefaultDB As Boolean = False
        Dim strErrMsg As String = ""
        Dim strConnectionstring As String = ""
        Dim strSQL As String

        '--- lese zunächst den letzten Archiveintrag
        strSQL = "SELECT MAX(ArchivFilesRevision.DateiLfdNr) AS MaxDateiLfdNr FROM ArchivFilesRevision "


        ' Both objects are disposed when the Using blocks are left, whether the Try finished or
        ' the Catch ran.
        Using oConnDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Using oConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS

                Try
                    ' A Nothing argument throws here. The Catch then skips the restore, finds no
                    ' open database, logs the error, and the method returns Nothing.
                    nOldDateiLfdNr = oArchivFilesRevision.DateiLfdNr
                    strOldZipName = oArchivFilesRevision.ZipName
                    ' --- öffnet die DB und ein RecordSet
                    oConnDB.OpenDatabase(Path2ArchiveDB, nTErr, bDefaultDB, strConnectionstring, strErrMsg)
                    oConnRS.Database = oConnDB
                    ' BeginTrans runs after the recordset is bound and before the first query, so
                    ' the MAX read and the insert both run inside it. The only CommitTrans is
                    ' reached after the ID has been read back.
                    oConnDB.Begintrans()

                    ' MAX over a table without rows still returns one row holding NULL, and the
                    ' DBNull branch below turns that into 1.
                    oConnRS.SQL(strSQL, "ArchFileRevMAXNr", nTErr, 0)
                    If oConnRS.RecordCount > 0 Then
                        oConnRS.MoveFirst()
                        If oConnRS.Field("MaxDateiLfdNr") IsNot DBNull.Value Then
                            ' Example: if the highest stored DateiLfdNr is 41, the new row gets
                            ' 42.
                            nResCount = CInt(oConnRS.Field("MaxDateiLfdNr")) + 1

                            ' Keeps numbering at 1 or above when the stored maximum is zero or
                            ' negative. Rows written by
                            ' insertArchivFilesRevisionKonvertierungOnlyDBIsOpen carry -1, so if
                            ' only such rows exist, -1 + 1 = 0 becomes 1.
                            If nResCount <= 0 Then
                                nResCount = 1
                            End If
                        Else
                            ' A NULL maximum means no row has a DateiLfdNr, so numbering starts at
                            ' 1.
                            nResCount = 1
                        End If
                    Else
                        ' A result without any row is treated the same way as a NULL maximum.
                        nResCount = 1
                    End If

                    ' DateiLfdNr and ZipName are written to the caller's object before the insert.
                    ' If the insert then fails, the previous values are put back.
                    oArchivFilesRevision.DateiLfdNr = nResCount
                    ' D8 pads to at least eight digits, so 42 gives "00000042.zip". A number above
                    ' 99999999 keeps all its digits and is not cut.
                    oArchivFilesRevision.ZipName = nResCount.ToString("D8") & ".zip"

                    '--- jetzt den neuen Eintrag erzeugen
                    strSQL = "SELECT TOP 1 ArchivFilesRevision.* FROM ArchivFilesRevision where 1=2 ORDER BY ArchivFilesRevision.ID DESC"

                    ' The WHERE 1=2 filter yields a recordset with no rows that still carries the
                    ' table's columns, which AddNew needs. TOP 1 and ORDER BY do not change that
                    ' empty result.
                    oConnRS.SQL(strSQL, "ArchFileRevInsert", nTErr, 0)
                    ' AddNew appends a blank row and MoveLast makes it current, so every Field
                    ' assignment below goes into that new row.
                    oConnRS.AddNew()
                    oConnRS.MoveLast()

                    ' --- die Daten einstellen
                    oConnRS.Field("fkArchivFiles") = oArchivFilesRevision.fkArchivFiles
                    oConnRS.Field("fkArchive") = oArchivFilesRevision.fkArchive
                    oConnRS.Field("Revision") = oArchivFilesRevision.Revision

                    oConnRS.Field("Dateiname") = oArchivFilesRevision.Dateiname
                    ' Takes the number computed above from the object, and ZipName below likewise,
                    ' so the row and the returned object always agree.
                    oConnRS.Field("DateiLfdNr") = oArchivFilesRevision.DateiLfdNr
                    oConnRS.Field("Dateiendung") = oArchivFilesRevision.Dateiendung

                    oConnRS.Field("ZipName") = oArchivFilesRevision.ZipName
                    oConnRS.Field("ZipLocked") = oArchivFilesRevision.ZipLocked
                    oConnRS.Field("Bemerkung") = oArchivFilesRevision.Bemerkung

                    oConnRS.Field("NurLinkURL") = oArchivFilesRevision.NurLinkURL

                    oConnRS.Field("Alt") = oArchivFilesRevision.Alt
                    oConnRS.Field("AltURL") = oArchivFilesRevision.AltURL
                    oConnRS.Field("AltInfo") = oArchivFilesRevision.AltInfo

                    oConnRS.Field("ErstelltVon") = oArchivFilesRevision.ErstelltVon
                    oConnRS.Field("ErstelltAm") = oArchivFilesRevision.ErstelltAm

                    ' Update writes the row. The key is not set by this code; the database assigns
                    ' it, and it is read back next.
                    oConnRS.Update()
                    ' The appended row is the only row in this recordset, so MoveFirst lands on it
                    ' before ID is read.
                    oConnRS.MoveFirst()

                    ' ---ID des erstellen Datensatzes zurückmelden
                    If oConnRS.Field("ID") IsNot DBNull.Value Then
                        ' If ID comes back as DBNull, the object's ID keeps its previous value,
                        ' but the transaction is still committed.
                        oArchivFilesRevision.ID = CInt(oConnRS.Field("ID"))
                    End If
                    ' CommitTrans is reached only when every step above succeeded. Any exception
                    ' jumps to the Catch, which never commits.
                    oConnDB.CommitTrans()

                Catch ex As Exception
                    bSuccessDB = False
                    If oArchivFilesRevision IsNot Nothing Then
                        oArchivFilesRevision.DateiLfdNr = nOldDateiLfdNr
                        oArchivFilesRevision.ZipName = strOldZipName
                    End If

                    ' Closes the database, which discards an open transaction, before the Using
                    ' blocks dispose the objects.
                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If

                    ' Logs the exception with the Err50 resource text. It is not rethrown, so
                    ' execution continues to the Return below.
                    Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr50, MessageBoxIcon.Error)
                    
                End Try

            End Using
        End Using

        ' Returns the same instance that was passed in, so the caller can equally read DateiLfdNr,
        ' ZipName and ID from its own reference.
        Return oArchivFilesRevision


    End Function

    ''' <summary>
    ''' Insert Methode für einen neuen Revision- Datensatz
    ''' Das Feld "DateiLfdNr" wird berechnet und aktualisiert
    ''' Transaktionssicher: Das ConnDB muss bereits geöffnet sein
    ''' </summary>
    ''' <param name="oArchivFilesRevision">Zu Speicherndes ArchivFilesRevision Objekt</param>
    ''' <returns>Neuen primary key in der ArchivFilesRevision Tabelle updated dann auch oArchivFilesRevision.ID</returns>
    Public Function insertArchivFilesRevisionTransactionSafe(oArchivFilesRevision As clsArchivFileRevision, ByRef objConnDB As ALVEDOR.Basics.bnNETDbConn.clsConnDB) As clsArchivFileRevision
        ' Numbers and inserts exactly like insertArchivFilesRevision, but on the caller's
        ' objConnDB. No OpenDatabase, BeginTrans, CommitTrans or CloseDatabase happens here, so
        ' whether the MAX read and the insert form one unit depends on a transaction the caller
        ' began on objConnDB. That connection must already be open; this method neither opens it
        ' nor checks it.
        Dim bSuccessDB As Boolean = True
        Dim nOldDateiLfdNr As Integer = 0
        Dim strOldZipName As String = Nothing
        Dim nResCount As Integer = -1
        Dim nTErr As Short = 0
        Dim bDefaultDB As Boolean = False
        Dim strErrMsg As String = ""
        Dim strConnectionstring As String = ""
        Dim strSQL As String

        '--- lese zunächst den letzten Archiveintrag
        strSQL = "SELECT MAX(ArchivFilesRevision.DateiLfdNr) AS MaxDateiLfdNr FROM ArchivFilesRevision "
        ' Only the recordset is created and disposed here. objConnDB stays open and belongs to the
        ' caller, even though it is passed ByRef; it is never reassigned.
        Using oConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Try
                nOldDateiLfdNr = oArchivFilesRevision.DateiLfdNr
                strOldZipName = oArchivFilesRevision.ZipName
                oConnRS.Database = objConnDB
                ' Reads the current maximum through the caller's connection. Without the
                ' own-connection handling of insertArchivFilesRevision, this query and the insert
                ' below are the only database work the method does.
                oConnRS.SQL(strSQL, "ArchFileRevMAXNr", nTErr, 0)
                If oConnRS.RecordCount > 0 Then
                    oConnRS.MoveFirst()
                    If oConnRS.Field("MaxDateiLfdNr") IsNot DBNull.Value Then
                        ' Same rule as insertArchivFilesRevision: highest DateiLfdNr plus one, at
                        ' least 1. No row or a NULL maximum gives 1.
                        nResCount = CInt(oConnRS.Field("MaxDateiLfdNr")) + 1

                        If nResCount <= 0 Then
                            nResCount = 1
                        End If
                    Else
                        nResCount = 1
                    End If
                Else
                    nResCount = 1
                End If

                oArchivFilesRevision.DateiLfdNr = nResCount
                ' Same file name rule as above, for example 7 gives "00000007.zip".
                oArchivFilesRevision.ZipName = nResCount.ToString("D8") & ".zip"

                '--- jetzt den neuen Eintrag erzeugen
                strSQL = "SELECT TOP 1 ArchivFilesRevision.* FROM ArchivFilesRevision where 1=2 ORDER BY ArchivFilesRevision.ID DESC"

                ' An empty recordset carrying the table's columns, as in
                ' insertArchivFilesRevision.
                oConnRS.SQL(strSQL, "ArchFileRevInsert", nTErr, 0)
                oConnRS.AddNew()
                oConnRS.MoveLast()

                ' --- die Daten einstellen
                oConnRS.Field("fkArchivFiles") = oArchivFilesRevision.fkArchivFiles
                oConnRS.Field("fkArchive") = oArchivFilesRevision.fkArchive
                oConnRS.Field("Revision") = oArchivFilesRevision.Revision

                oConnRS.Field("Dateiname") = oArchivFilesRevision.Dateiname
                oConnRS.Field("DateiLfdNr") = oArchivFilesRevision.DateiLfdNr
                oConnRS.Field("Dateiendung") = oArchivFilesRevision.Dateiendung

                oConnRS.Field("ZipName") = oArchivFilesRevision.ZipName
                oConnRS.Field("ZipLocked") = oArchivFilesRevision.ZipLocked
                oConnRS.Field("Bemerkung") = oArchivFilesRevision.Bemerkung

                oConnRS.Field("NurLinkURL") = oArchivFilesRevision.NurLinkURL

                oConnRS.Field("Alt") = oArchivFilesRevision.Alt
                oConnRS.Field("AltURL") = oArchivFilesRevision.AltURL
                oConnRS.Field("AltInfo") = oArchivFilesRevision.AltInfo

                oConnRS.Field("ErstelltVon") = oArchivFilesRevision.ErstelltVon
                oConnRS.Field("ErstelltAm") = oArchivFilesRevision.ErstelltAm

                oConnRS.Update()
                ' The appended row is the only row, so MoveFirst reaches it and the assigned ID
                ' can be read.
                oConnRS.MoveFirst()

                ' ---ID des erstellen Datensatzes zurückmelden
                If oConnRS.Field("ID") IsNot DBNull.Value Then
                    oArchivFilesRevision.ID = CInt(oConnRS.Field("ID"))
                End If

            Catch ex As Exception
                bSuccessDB = False
                ' Restores the object's previous DateiLfdNr and ZipName. The caller's connection
                ' is left open and no rollback is issued here, so undoing partial work is up to
                ' the caller.
                If oArchivFilesRevision IsNot Nothing Then
                    oArchivFilesRevision.DateiLfdNr = nOldDateiLfdNr
                    oArchivFilesRevision.ZipName = strOldZipName
                End If
                Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr50, MessageBoxIcon.Error)

            End Try
        End Using
        ' Returns the passed instance. If the argument was Nothing, the first read threw, the
        ' error was logged, and Nothing comes back.
        Return oArchivFilesRevision
    End Function


    ''' <summary>
    ''' Insert Methode für einen neuen Revision- Datensatz
    ''' Das Feld "DateiLfdNr" wird NICHT berechnet und aktualisiert
    ''' Konvertierungsmodus:
    ''' Hier wird immer die Verbindung zur Datenbank und das connRS in der aufrufende Methode erzeugt.
    ''' Beim Aufruf der Methode ist nur noch der Recordset zu aktualisieren,
    ''' </summary>
    ''' <param name="oArchivFilesRevision">objekt welches in die DB einzutragen ist</param>
    ''' <param name="objRefConnDB">Geöffnetes Datenbankobjekt (per ByRef mitgegeben)</param>
    ''' <param name="objRefConnRS">Geöffnetes Recordset Objekt (per ByRef mitgegeben)</param>
    ''' <param name="Counter">Konvertierungszähler</param>
    ''' <returns>archivFilesRevision</returns>
    Public Function insertArchivFilesRevisionKonvertierungOnlyDBIsOpen(oArchivFilesRevision As clsArchivFileRevision, ByRef objRefConnDB As ALVEDOR.Basics.bnNETDbConn.clsConnDB, ByRef objRefConnRS As ALVEDOR.Basics.bnNETDbConn.clsConnRS, Counter As Integer) As clsArchivFileRevision
        ' Appends one converted row to a recordset the caller keeps open across many calls. It
        ' computes no DateiLfdNr, does not derive ZipName, starts or ends no transaction, and does
        ' not read the new ID back.
        Dim bSuccessDB As Boolean = True
        Dim nTErr As Short = 0
        Dim strSQL As String = ""
        Try
            ' Every converted row is stored with DateiLfdNr -1, and the caller's object is changed
            ' to match. Because the numbering methods map a maximum of -1 to 1, these rows never
            ' push up the next DateiLfdNr.
            oArchivFilesRevision.DateiLfdNr = -1
            '--- jetzt den neuen Eintrag erzeugen
            strSQL = "SELECT TOP 1 ArchivFilesRevision.* FROM ArchivFilesRevision ORDER BY ArchivFilesRevision.ID DESC"

            ' The recordset is loaded only when Counter Mod 2000 is 1, that is on calls 1, 2001,
            ' 4001 and so on; all other calls append to the recordset as the previous call left
            ' it. A first call with Counter 0, or with a negative Counter (in VB -1 Mod 2000 is
            ' -1), does not load it, so the caller's recordset must already be open. Unlike the
            ' other inserts, this query has no 1=2 filter, so it also loads the row with the
            ' highest ID.
            If Counter Mod 2000 = 1 Then
                objRefConnRS.SQL(strSQL, "ArchFileRevInsert", nTErr, 0)
            End If
            ' AddNew and MoveLast make the new row current, as in the other inserts.
            objRefConnRS.AddNew()
            objRefConnRS.MoveLast()

            ' --- die Daten einstellen
            objRefConnRS.Field("fkArchivFiles") = oArchivFilesRevision.fkArchivFiles
            objRefConnRS.Field("fkArchive") = oArchivFilesRevision.fkArchive
            objRefConnRS.Field("Revision") = oArchivFilesRevision.Revision

            objRefConnRS.Field("Dateiname") = oArchivFilesRevision.Dateiname
            ' Writes the -1 set above, not a computed number.
            objRefConnRS.Field("DateiLfdNr") = oArchivFilesRevision.DateiLfdNr
            objRefConnRS.Field("Dateiendung") = oArchivFilesRevision.Dateiendung

            ' ZipName is stored as the caller supplied it, since nothing here derives it from
            ' DateiLfdNr.
            objRefConnRS.Field("ZipName") = oArchivFilesRevision.ZipName
            objRefConnRS.Field("ZipLocked") = oArchivFilesRevision.ZipLocked
            objRefConnRS.Field("Bemerkung") = oArchivFilesRevision.Bemerkung

            objRefConnRS.Field("NurLinkURL") = oArchivFilesRevision.NurLinkURL

            objRefConnRS.Field("Alt") = oArchivFilesRevision.Alt
            objRefConnRS.Field("AltURL") = oArchivFilesRevision.AltURL
            objRefConnRS.Field("AltInfo") = oArchivFilesRevision.AltInfo

            objRefConnRS.Field("ErstelltVon") = oArchivFilesRevision.ErstelltVon
            objRefConnRS.Field("ErstelltAm") = oArchivFilesRevision.ErstelltAm


            ' Writes the row. The recordset stays with the caller for the next call, and the
            ' returned object's ID is left unchanged.
            objRefConnRS.Update()

        Catch ex As Exception
            bSuccessDB = False
            ' On failure this method returns Nothing rather than the object, unlike the other two
            ' revision inserts. The caller's connection and recordset are left as they are. A
            ' Nothing argument also ends here, after it throws at the first assignment.
            oArchivFilesRevision = Nothing
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr51, MessageBoxIcon.Error)
        End Try
        Return oArchivFilesRevision
    End Function


#End Region

#Region " insert,  update, delete Archivstempel"
    ''' <summary>
    ''' Runs sQuery on its own connection and maps each row to a clsArchivStempel. state is only
    ''' ever set to False, when an exception occurs, so the caller must set it to True beforehand.
    ''' </summary>
    Private Function getArchivStempel(ByVal sQuery As String, ByRef state As Boolean) As List(Of clsArchivStempel)
        Dim lstArchivStempel As New List(Of clsArchivStempel)
        Dim nTErr As Short = 0
        Dim bDefaultDB As Boolean = True
        Dim strErrMsg As String = ""
        Dim strConnectionstring As String = ""

        Using oConnDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Using oConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS

                Try
                    oConnDB.OpenDatabase(Path2ArchiveDB, nTErr, bDefaultDB, strConnectionstring, strErrMsg)

                    oConnRS.Database = oConnDB
                    oConnRS.SQL(sQuery, "ArchStempel", nTErr, 0)
                    ' With no rows, the loop is skipped and an empty list is returned.
                    If oConnRS.RecordCount > 0 Then

                        oConnRS.MoveFirst()
                        Dim oArchivStempel As clsArchivStempel
                        ' Walks the rows until EOF. The MoveNext(1) at the end of the body is the
                        ' only step that advances, so without it the loop would never leave the
                        ' first row.
                        While Not oConnRS.EOF

                            oArchivStempel = New clsArchivStempel


                            ' Each column is copied only when it is not DBNull, so a NULL column
                            ' keeps the property's value from New clsArchivStempel.
                            If oConnRS.Field("ID") IsNot DBNull.Value Then
                                ' Integer.Parse works on the text form of the value, so text that
                                ' is not an integer throws into the Catch. The read then ends with
                                ' the stamps collected so far.
                                oArchivStempel.ID = Integer.Parse(oConnRS.Field("ID").ToString())
                            End If
                            If oConnRS.Field("Bezeichnung") IsNot DBNull.Value Then
                                oArchivStempel.Bezeichnung = oConnRS.Field("Bezeichnung").ToString()
                            End If
                            If oConnRS.Field("Daten") IsNot DBNull.Value Then
                                oArchivStempel.Daten = oConnRS.Field("Daten").ToString()
                            End If
                            If oConnRS.Field("Zugriff") IsNot DBNull.Value Then
                                oArchivStempel.Zugriff = Integer.Parse(oConnRS.Field("Zugriff").ToString())
                            End If
                            If oConnRS.Field("Kennung") IsNot DBNull.Value Then
                                oArchivStempel.Kennung = Integer.Parse(oConnRS.Field("Kennung").ToString())
                            End If
                            If oConnRS.Field("GeaendertVon") IsNot DBNull.Value Then
                                oArchivStempel.GeaendertVon = oConnRS.Field("GeaendertVon").ToString()
                            End If
                            If oConnRS.Field("GeaendertAm") IsNot DBNull.Value Then
                                ' TryParse works on the text form of the value. If the text cannot
                                ' be parsed, GeaendertAm becomes DateTime.MinValue rather than
                                ' keeping its earlier value, because the ByRef result is written
                                ' back in either case. The same holds for ErstelltAm below.
                                DateTime.TryParse(oConnRS.Field("GeaendertAm").ToString(), oArchivStempel.GeaendertAm)
                            End If
                            If oConnRS.Field("ErstelltVon") IsNot DBNull.Value Then
                                oArchivStempel.ErstelltVon = oConnRS.Field("ErstelltVon").ToString()
                            End If
                            If oConnRS.Field("ErstelltAm") IsNot DBNull.Value Then
                                DateTime.TryParse(oConnRS.Field("ErstelltAm").ToString(), oArchivStempel.ErstelltAm)
                            End If
                            lstArchivStempel.Add(oArchivStempel)
                            oConnRS.MoveNext(1)
                        End While
                    End If
                Catch ex As Exception
                    ' The stamps read before the error are still returned; only state tells the
                    ' caller that the list may be incomplete.
                    state = False


                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If
                    Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr51, MessageBoxIcon.Error)

                End Try
            End Using
        End Using
        Return lstArchivStempel
    End Function

  
    ''' <summary>
    ''' rückgabe aller Stempeleinträge einer Benutzerklasse.
    ''' </summary>
    ''' <param name="iZugriff">suche nach featureVergabe</param>
    ''' <returns>listofclsArchivStempel</returns>
    Public Function getArchivStempel(ByVal iZugriff As Integer, ByVal sBenutzerId As String) As List(Of clsArchivStempel)
        ' Lists the stamps with the given Zugriff value, sorted by Bezeichnung. Only for the
        ' personal-stamp value is the list narrowed to stamps whose ErstelltVon equals
        ' sBenutzerId.
        Dim strSQL As String

        ' iState is not returned, so a read error reaches the caller as a shorter or empty list,
        ' just like a normal result.
        Dim iState As Boolean = True
        strSQL = "SELECT ArchivStempel.* FROM ArchivStempel WHERE ArchivStempel.Zugriff = " & iZugriff.ToString()
        ' Im UserModus, Nur eigene Stempel anzeigen
        If iZugriff = bnNETBasis.clsBnNETEnums.EnumAPIArchivStempelZugriff.bnArchivStempelPersoenl Then
            ' Single quotes in the user ID are doubled before it goes into the SQL literal, for
            ' example ab'c becomes 'ab''c'. A Nothing user ID is compared as ''.
            strSQL = strSQL & " AND ArchivStempel.ErstelltVon = '" & If(sBenutzerId, "").Replace("'", "''") & "'"
        End If

        strSQL = strSQL & " ORDER BY ArchivStempel.Bezeichnung ASC"
        Return getArchivStempel(strSQL, iState)
    End Function

    ''' <summary>
    ''' Returns the stamp with this ID. Nothing comes back both when no row matches and when the
    ''' read fails, because the state flag is not passed on.
    ''' </summary>
    Public Function getArchivStempel(ByVal iID As Integer) As clsArchivStempel
        Dim iState As Boolean = True
        Dim strSQL As String
        strSQL = "SELECT ArchivStempel.* FROM ArchivStempel WHERE ArchivStempel.ID = " & iID.ToString()

        Dim res As clsArchivStempel = Nothing
        Dim lstRes As List(Of clsArchivStempel) = getArchivStempel(strSQL, iState)
        If lstRes.Count > 0 Then
            res = lstRes.Item(0)
        End If
        lstRes = Nothing
        Return res
    End Function

    Public Function insertArchivStempel(ByVal newArchivStempel As clsArchivStempel) As Integer
        ' Adds one stamp on its own connection, without a transaction, and returns the ID the
        ' database assigned. It returns -1 when that ID comes back as DBNull or when any step
        ' throws.
        Dim bSuccessDB As Boolean = True
        Dim lastID As Integer = -1
        Dim nTErr As Short = 0
        Dim bDefaultDB As Boolean = False
        Dim strErrMsg As String = ""
        Dim strConnectionstring As String = ""
        Dim strSQL As String

        ' WHERE 1=2 gives an empty recordset that carries the columns, as in the revision inserts.
        strSQL = "SELECT TOP 1 ArchivStempel.* FROM ArchivStempel where 1=2 ORDER BY ArchivStempel.ID DESC"

        Using oConnDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Using oConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS

                Try

                    ' --- öffnet die DB und ein RecordSet
                    oConnDB.OpenDatabase(Path2ArchiveDB, nTErr, bDefaultDB, strConnectionstring, strErrMsg)
                    oConnRS.Database = oConnDB

                    oConnRS.SQL(strSQL, "ArchStempelInsert", nTErr, 0)
                    If newArchivStempel IsNot Nothing Then
                        oConnRS.AddNew()
                        oConnRS.MoveLast()

                        ' --- die Daten einstellen
                        oConnRS.Field("Bezeichnung") = newArchivStempel.Bezeichnung
                        oConnRS.Field("Daten") = newArchivStempel.Daten
                        oConnRS.Field("Zugriff") = newArchivStempel.Zugriff
                        oConnRS.Field("Kennung") = newArchivStempel.Kennung
                        oConnRS.Field("ErstelltVon") = newArchivStempel.ErstelltVon
                        oConnRS.Field("ErstelltAm") = newArchivStempel.ErstelltAm
                        ' The Geaendert fields are written on insert too, from whatever values the
                        ' object carries.
                        oConnRS.Field("GeaendertVon") = newArchivStempel.GeaendertVon
                        oConnRS.Field("GeaendertAm") = newArchivStempel.GeaendertAm
                    End If
                    oConnRS.Update()
                    ' The appended row is the only row in this recordset, so MoveFirst reaches it
                    ' to read the new key.
                    oConnRS.MoveFirst()

                    ' ---ID des erstellen Datensatzes zurückmelden
                    If oConnRS.Field("ID") IsNot DBNull.Value Then
                        lastID = CInt(oConnRS.Field("ID"))
                    Else
                        bSuccessDB = False
                        ' A DBNull ID is logged as a new, empty Exception with the Err53 text. The
                        ' code does not remove the row that Update wrote.
                        Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(New Exception(), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr53, MessageBoxIcon.Error)
                        lastID = -1
                    End If


                Catch ex As Exception
                    bSuccessDB = False

                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If

                    Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr55, MessageBoxIcon.Error)

                End Try
            End Using
        End Using
        Return lastID
    End Function

   
    Public Function updateArchivStempel(ByVal updStempel As clsArchivStempel) As Boolean
        ' Overwrites Bezeichnung, Daten, Zugriff, Kennung and the Geaendert fields of the stamp
        ' whose ID matches; ErstelltVon and ErstelltAm are left untouched. Returns True on
        ' success, and False when no row has that ID or an exception occurs.
        Dim bSuccessDB As Boolean = True
        Dim nTErr As Short = 0
        Dim bDefaultDB As Boolean = False
        Dim strErrMsg As String = ""
        Dim strConnectionstring As String = ""

        ' updStempel.ID is read here, before the Try, so a Nothing argument throws to the caller
        ' instead of being logged.
        Dim strFilter As String = "SELECT ArchivStempel.* FROM ArchivStempel WHERE ArchivStempel.ID = " & updStempel.ID.ToString()


        Using oConnDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Using oConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS

                Try


                    ' --- öffnet die DB und ein RecordSet
                    oConnDB.OpenDatabase(Path2ArchiveDB, nTErr, bDefaultDB, strConnectionstring, strErrMsg)
                    oConnRS.Database = oConnDB

                    oConnRS.SQL(strFilter, "ArchStempelUpdate", nTErr, 0)
                    ' Zero rows means no stamp has this ID. That case is logged as a warning with
                    ' the Err15 message, not as an error.
                    If oConnRS.RecordCount > 0 Then
                        oConnRS.MoveFirst()

                        ' --- die Daten einstellen
                        oConnRS.Field("Bezeichnung") = updStempel.Bezeichnung
                        oConnRS.Field("Daten") = updStempel.Daten
                        oConnRS.Field("Zugriff") = updStempel.Zugriff
                        oConnRS.Field("Kennung") = updStempel.Kennung
                        oConnRS.Field("GeaendertAm") = updStempel.GeaendertAm
                        oConnRS.Field("GeaendertVon") = updStempel.GeaendertVon

                        oConnRS.Update()
                    Else
                        bSuccessDB = False
                        Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr15), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr56, MessageBoxIcon.Warning)
                    End If
                Catch ex As Exception
                    bSuccessDB = False

                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If
                    Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr57, MessageBoxIcon.Error)
                End Try
            End Using
        End Using
        Return bSuccessDB

    End Function

    Public Function deleteArchivStempel(ByVal delStempel As clsArchivStempel) As Boolean
        ' Deletes only by ID; every other field of delStempel is ignored. The result is True
        ' whenever no exception occurs, including when no row had that ID, because the number of
        ' deleted rows is not checked.
        Dim bSuccessDB As Boolean = True
        Dim nTErr As Short = 0
        Dim bDefaultDB As Boolean = False
        Dim strErrMsg As String = ""
        Dim strConnectionstring As String = ""
        Dim strSQL As String

        strSQL = "DELETE FROM ArchivStempel "
        ' delStempel.ID is read before the Try, so a Nothing argument throws to the caller without
        ' being logged.
        strSQL = strSQL & "WHERE ArchivStempel.ID = " & delStempel.ID.ToString()

        Using oConnDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Using oConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS

                Try
                    ' --- öffnet die DB und ein RecordSet
                    oConnDB.OpenDatabase(Path2ArchiveDB, nTErr, bDefaultDB, strConnectionstring, strErrMsg)
                    oConnRS.Database = oConnDB
                    ' The DELETE goes through the same recordset SQL call that the readers use for
                    ' their SELECT statements.
                    oConnRS.SQL(strSQL, "ArchStempelDelete", nTErr, 0)
                Catch ex As Exception
                    bSuccessDB = False

                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If

                    Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr58, MessageBoxIcon.Error)

                End Try
            End Using
        End Using
        Return bSuccessDB

    End Function


#End Region

#Region " lesen des Altdatenarchvies"

    Private Function getAltArchive(ByVal sPathAltArchiv As String, ByVal sQuery As String) As List(Of alt_clsArchiv)
        ' Reads the ArchivVerw table of the old archive database at sPathAltArchiv, not
        ' Path2ArchiveDB, and maps each row to an alt_clsArchiv. A failure is logged and the rows
        ' read so far are returned, with no flag to set them apart from a complete result.
        Dim lstAltArchiv As New List(Of alt_clsArchiv)

        Dim bSuccessDB As Boolean = True
        Dim nTErr As Short = 0
        Dim bDefaultDB As Boolean = True
        Dim strErrMsg As String = ""
        Dim strConnectionstring As String = ""

        Using oConnDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Using oConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS

                Try
                    oConnDB.OpenDatabase(sPathAltArchiv, nTErr, bDefaultDB, strConnectionstring, strErrMsg)
                    oConnRS.Database = oConnDB
                    oConnRS.SQL(sQuery, "AlteArchive", nTErr, 0)
                    If oConnRS.RecordCount > 0 Then

                        oConnRS.MoveFirst()
                        Dim oAlt_Archiv As alt_clsArchiv

                        ' As in getArchivStempel, the MoveNext(1) at the end of the body is what
                        ' advances the loop to EOF.
                        While Not oConnRS.EOF

                            oAlt_Archiv = New alt_clsArchiv


                            ' NULL columns are skipped, so they keep the value the new
                            ' alt_clsArchiv starts with.
                            If oConnRS.Field("ID") IsNot DBNull.Value Then
                                oAlt_Archiv.ID = Integer.Parse(oConnRS.Field("ID").ToString())
                            End If
                            If oConnRS.Field("Name") IsNot DBNull.Value Then
                                oAlt_Archiv.Name = oConnRS.Field("Name").ToString()
                            End If
                            If oConnRS.Field("Pfad") IsNot DBNull.Value Then
                                oAlt_Archiv.Pfad = oConnRS.Field("Pfad").ToString()
                            End If
                            If oConnRS.Field("UserId") IsNot DBNull.Value Then
                                oAlt_Archiv.UserID = oConnRS.Field("UserId").ToString()
                            End If
                            If oConnRS.Field("Datum") IsNot DBNull.Value Then
                                ' An unparsable date leaves Datum at Date.MinValue, since TryParse
                                ' writes its ByRef result on failure too.
                                Date.TryParse(oConnRS.Field("Datum").ToString(), oAlt_Archiv.Datum)
                            End If
                            If oConnRS.Field("Bemerkung") IsNot DBNull.Value Then
                                oAlt_Archiv.Bemerkung = oConnRS.Field("Bemerkung").ToString()
                            End If
                            If oConnRS.Field("Attribut") IsNot DBNull.Value Then
                                oAlt_Archiv.Attribut = oConnRS.Field("Attribut").ToString()
                            End If

                            lstAltArchiv.Add(oAlt_Archiv)
                            oConnRS.MoveNext(1)

                        End While
                    End If
                Catch ex As Exception
                    bSuccessDB = False


                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If

                    Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr59, MessageBoxIcon.Error)

                End Try
            End Using
        End Using

        Return lstAltArchiv
    End Function

    Public Function getAltArchivAktiv(sPathAltArchiv As String) As alt_clsArchiv

        ' Starts from an empty alt_clsArchiv, so the method never returns Nothing. When no row is
        ' marked 'aktiv', or the read fails, callers get this default object and must judge it by
        ' its fields.
        Dim resultArchiv As New alt_clsArchiv

        ' If several rows carry Attribut 'aktiv', the one with the highest ID is taken; TOP 1
        ' keeps only that row.
        Dim strSQL As String = "SELECT TOP 1 ArchivVerw.* FROM ArchivVerw WHERE ArchivVerw.Attribut = 'aktiv' ORDER BY ArchivVerw.ID DESC"
        Dim lstAltArchiv As New List(Of alt_clsArchiv)
        lstAltArchiv = getAltArchive(sPathAltArchiv, strSQL)
        If (lstAltArchiv.Count > 0) Then
            resultArchiv = lstAltArchiv.Item(0)

        End If

        Return resultArchiv
    End Function

    Public Function getAltArchivListe(ByVal sPathAltArchiv As String) As List(Of alt_clsArchiv)
        ' Sorts by Datum and uses ID to order rows that share a date, so the same table contents
        ' always give the same order.
        Dim strSQL As String = "SELECT ArchivVerw.* FROM ArchivVerw ORDER BY ArchivVerw.Datum ASC, ArchivVerw.ID ASC"
        Return getAltArchive(sPathAltArchiv, strSQL)
    End Function

#End Region

#End Region


End Class
