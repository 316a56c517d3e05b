' Keeps the archive database's folder tables in step for clsbnNETArchivSrv. It seeds the standard
' folder rows into ArchivVerzeichnis, adds and removes rows of ArchivVerzeichnisLink that tie
' archive items to folders, and turns the rows of a caller's query into clsArchivItem objects.
' Every method except insertArchivVzLinksTransactionSafe opens its own connection on
' Path2ArchiveDB inside Using blocks and runs its SQL through a clsConnRS bound to that
' connection. On an exception it closes the connection if it is still open and logs a resource
' message through clsBnNETErrorLog. Where a method has a result, a failure shows up as False or in
' the ByRef flag. None of them rethrows.
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsDbConversion
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsArchivSrvData

Partial Public Class clsbnNETArchivSrv : Implements clsBnNETInit.IBnInit

    ''' <summary>
    ''' Für Mandantenanlage, Berechtigungen aufsetzen:
    ''' Die StandardVerzeichnis-Hierarchie (ROOT, Privat, Mein Unternehmern, Mein Vorgang, Gelöschte Dateien)
    ''' wird in ArchivVerzeichnis eingetragen.
    '''
    ''' Grundsätzlich muss Mandant mindestens einen Eintrag im Archiv haben, da in createMandant der
    ''' komplette Archivpfad geprüft wird.
    ''' </summary>
    Private Sub createStandardVErzeichnisseInArchivVerzeichnis()

        Dim iError As Short = 0
        Dim bRights As Boolean = False
        Dim lerror As String = ""
        Dim lname As String = ""
        Dim readwrite As Boolean = True

        Using dbTemp As New clsConnDB

            Using rsDb As New clsConnRS
                Try
                    ' ToUpper makes the "SQL" prefix test case-insensitive. A path starting with
                    ' it takes the SQL Server batch branch, and any other path sends one INSERT
                    ' per item. In both branches every row gets its item's own explicit ID and
                    ' ParentID 0, and items with ID -10 are skipped.
                    If Not Path2ArchiveDB.ToUpper.StartsWith("SQL") Then

                        dbTemp.OpenDatabase(Path2ArchiveDB, iError, bRights, lerror, lname)
                        rsDb.Database = dbTemp

                        ' Each standard item is its own SQL call. An exception on one item jumps
                        ' to the Catch, so the items after it are not inserted.
                        For Each iItem In getArchivVzStandardItems()
                            If Not iItem.ID = -10 Then
                                Dim sSQL As String = "INSERT INTO ArchivVerzeichnis ([ID],[ParentID],[Bezeichnung],[Beschreibung]) VALUES({0} ,0,'{1}','{2}');"
                                Dim lsqlquery2 As String = String.Format(sSQL, iItem.ID, iItem.Bezeichnung, iItem.Beschreibung)
                                rsDb.SQL(lsqlquery2, "ArchVzLinkInsert", iError, 0)
                            End If
                        Next

                    Else
                        'in SQL-Server ist zusätzlich wegen Tabellendefinition ID einzutragen
                        Dim sqlSetIDOn As String = "SET IDENTITY_INSERT ArchivVerzeichnis ON;"
                        ' SQL Server rejects explicit values for an identity column unless
                        ' IDENTITY_INSERT is ON, and only one table per session may have it on.
                        ' That is why it is switched off again at the end of the same batch.
                        Dim sqlSetIDOff As String = "SET IDENTITY_INSERT ArchivVerzeichnis OFF;"
                        Dim sSQL As String = "INSERT INTO ArchivVerzeichnis ([ID],[ParentID],[Bezeichnung],[Beschreibung]) VALUES({0} ,0,'{1}','{2}');"
                        ' The whole batch is built as one string so the SET statements and the
                        ' inserts run in one session. For items with IDs 1 and 2 it reads "SET
                        ' IDENTITY_INSERT ArchivVerzeichnis ON;INSERT … VALUES(1 ,0,…);INSERT …
                        ' VALUES(2 ,0,…);SET IDENTITY_INSERT ArchivVerzeichnis OFF;".
                        Dim lsqlquery As String = sqlSetIDOn
                        For Each iItem In getArchivVzStandardItems()
                            If Not iItem.ID = -10 Then _
                                lsqlquery &= String.Format(sSQL, iItem.ID, iItem.Bezeichnung, iItem.Beschreibung)
                        Next
                        lsqlquery &= sqlSetIDOff

                        ' Here the database is opened only after the batch text is complete, then
                        ' the batch is sent in a single call.
                        dbTemp.OpenDatabase(Path2ArchiveDB, iError, bRights, lerror, lname)
                        rsDb.Database = dbTemp
                        rsDb.SQL(lsqlquery, "ArchVzLinkInsert", iError, 0)

                    End If

                Catch ex As Exception
                    ' The connection is closed only if it actually got opened. The Using blocks
                    ' then dispose the recordset and the connection on every path.
                    If dbTemp.SQLOpend Then dbTemp.CloseDatabase()
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.FehlerBeimEinfügenStandardVerzeichnisse, System.Windows.Forms.MessageBoxIcon.Hand)
                End Try
            End Using

        End Using


    End Sub

#Region "ArchivVzLink/Relation"

    ''' <summary>
    ''' Fügt in die Verweis-Tabelle (ArchivVerzeichnisLink) der Liste von ArchivItemIDs die VerzeichnisID hinzu.
    ''' </summary>
    ''' <param name="lArchivItemIDs">Liste mit Archiv-Datei-IDs, welche ins Verzeichnis abgelegt werden sollen.</param>
    ''' <param name="iVzID">Verzeichnis-ID</param>
    ''' <returns>True: Operation wurde erfolgreich ausgeführt, False: Es ist ein Fehler aufgetreten.</returns>
    Public Function insertArchivVzLinks(lArchivItemIDs As List(Of Integer), iVzID As Integer) As Boolean

        Dim iError As Short = 0
        Dim bRights As Boolean = False
        Dim lerror As String = ""
        Dim lname As String = ""
        ' TOP 1 ordered by ID descending opens the link table as a recordset holding at most one
        ' row. It gives AddNew a place to append to without loading every existing link.
        Dim sSQL As String = "SELECT TOP 1 ArchivVerzeichnisLink.* FROM ArchivVerzeichnisLink ORDER BY ArchivVerzeichnisLink.ID DESC"
        Dim bRet As Boolean = True

        Using dbTemp As New clsConnDB
            Using rsDb As New clsConnRS
                Try
                    dbTemp.OpenDatabase(Path2ArchiveDB, iError, bRights, lerror, lname)
                    rsDb.Database = dbTemp

                    rsDb.SQL(sSQL, "ArchVzLinkInsert", iError, 0)
                    ' Each item ID becomes one new row with LinkTyp 0 in folder iVzID. Nothing
                    ' here filters duplicates, so an ID listed twice gets two link rows.
                    For Each iItemID As Integer In lArchivItemIDs
                        rsDb.AddNew()
                        rsDb.MoveLast()
                        rsDb.Field("fkArchivHeader") = iItemID
                        rsDb.Field("fkArchivVerzeichnis") = iVzID
                        rsDb.Field("LinkTyp") = 0
                    Next
                    ' Update is called once, after all rows have been added. An empty list still
                    ' runs the SELECT and this Update, but adds no row.
                    rsDb.Update()

                Catch ex As Exception
                    bRet = False
                    If dbTemp.SQLOpend Then dbTemp.CloseDatabase()
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr27, System.Windows.Forms.MessageBoxIcon.Hand)
                End Try
            End Using
        End Using
        ' The result is False only when an exception was caught. The iError value from the SQL
        ' calls is not consulted.
        Return bRet

    End Function


    ''' <summary>
    ''' Adds the same link rows as insertArchivVzLinks, but on the caller's objConnDB, which must
    ''' already be open. It never opens or closes that connection, so the caller decides when its
    ''' work ends. With bUnterdrückeAnzeige True, a failure puts the resource message into sMessage
    ''' instead of logging it. Otherwise sMessage is left as the caller passed it.
    ''' </summary>
    Public Function insertArchivVzLinksTransactionSafe(lArchivItemIDs As List(Of Integer), iVzID As Integer,
                                                       ByRef objConnDB As clsConnDB,
                                                       bUnterdrückeAnzeige As Boolean, ByRef sMessage As String) As Boolean

        Dim iError As Short = 0
        Dim bRights As Boolean = False
        Dim lerror As String = ""
        Dim lname As String = ""
        Dim sSQL As String = "SELECT TOP 1 ArchivVerzeichnisLink.* FROM ArchivVerzeichnisLink ORDER BY ArchivVerzeichnisLink.ID DESC"
        Dim bRet As Boolean = True

        Using rsDb As New clsConnRS
            Try
                rsDb.Database = objConnDB

                rsDb.SQL(sSQL, "ArchVzLinkInsert", iError, 0)
                For Each iItemID As Integer In lArchivItemIDs
                    rsDb.AddNew()
                    rsDb.MoveLast()
                    rsDb.Field("fkArchivHeader") = iItemID
                    rsDb.Field("fkArchivVerzeichnis") = iVzID
                    rsDb.Field("LinkTyp") = 0
                Next
                rsDb.Update()

            Catch ex As Exception
                ' Unlike the other methods, the connection is not closed on failure, because it
                ' belongs to the caller.
                bRet = False
                If bUnterdrückeAnzeige Then
                    sMessage = My.Resources.txtNachrichten.clsArchivSrvErr27
                Else
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr27, System.Windows.Forms.MessageBoxIcon.Hand)
                End If
            End Try
        End Using
        Return bRet

    End Function

    ''' <summary>
    ''' Entfernt die ArchivVerzeichnisLinks für alle Verzeichnisse von Mandant und alle Objekte (Privat,Organisation,Prozesse).
    ''' </summary>
    ''' <param name="lVzIDs">Benötigt alle Verzeichnis-IDs vom relevanten Mandanten.</param>
    ''' <returns>True: die Verzeichnis-Verweise (ArchivVerzeichnisLinks) wurden aus dem Archiv entfernt, False: Fehlgeschlagen.</returns>
    Public Function deleteArchivVzLinksByVzIDs(lVzIDs As List(Of Integer)) As Boolean

        Dim bRet As Boolean = True
        Dim iError As Short = 0
        Dim bRights As Boolean = False
        Dim lerror As String = ""
        Dim lname As String = ""

        Dim sSQL As String = "DELETE FROM ArchivVerzeichnisLink "

        ' A single ID uses "=", several build an IN list, e.g. {3,7,9} gives "IN (3,7,9)". An
        ' empty list returns True without touching the database. A Nothing list throws here,
        ' before the Try, instead of returning False.
        If lVzIDs.Count = 0 Then Return bRet
        If lVzIDs.Count = 1 Then
            sSQL &= "WHERE ArchivVerzeichnisLink.fkArchivVerzeichnis = " & lVzIDs(0).ToString
        Else
            sSQL &= "WHERE ArchivVerzeichnisLink.fkArchivVerzeichnis IN ("
            Dim index As Integer = 0
            For Each iVzId In lVzIDs
                If index > 0 Then sSQL &= ","
                sSQL &= iVzId.ToString
                index += 1
            Next
            sSQL &= ")"
        End If

        ' The connection is opened only after the DELETE text is built, so an empty list never
        ' reaches the database.
        Using dbTemp As New clsConnDB
            Using rsDb As New clsConnRS
                Try
                    dbTemp.OpenDatabase(Path2ArchiveDB, iError, bRights, lerror, lname)
                    rsDb.Database = dbTemp

                    ' No check is made on how many rows were deleted. A list of folders without
                    ' links still returns True.
                    rsDb.SQL(sSQL, "ArchVzLinkDelete", iError, 0)

                Catch ex As Exception
                    bRet = False
                    If dbTemp.SQLOpend Then dbTemp.CloseDatabase()
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr28, System.Windows.Forms.MessageBoxIcon.Hand)
                End Try
            End Using
        End Using

        Return bRet

    End Function

    ''' <summary>
    ''' Builds its DELETE the same way as deleteArchivVzLinksByVzIDs, but filters on fkArchivHeader.
    ''' It removes every folder link of the given items, whatever folder they point to. An empty
    ''' list returns True at once, and a Nothing list throws before the Try.
    ''' </summary>
    Public Function deleteArchivVzLinksByArchivItemIDs(lArchivItemIDs As List(Of Integer)) As Boolean

        Dim bRet As Boolean = True
        Dim iError As Short = 0
        Dim bRights As Boolean = False
        Dim lerror As String = ""
        Dim lname As String = ""

        Dim sSQL As String = "DELETE FROM ArchivVerzeichnisLink "

        If lArchivItemIDs.Count = 0 Then Return bRet
        If lArchivItemIDs.Count = 1 Then
            sSQL &= "WHERE ArchivVerzeichnisLink.fkArchivHeader = " & lArchivItemIDs(0).ToString
        Else
            sSQL &= "WHERE ArchivVerzeichnisLink.fkArchivHeader IN ("
            Dim index As Integer = 0

            For Each iItemID In lArchivItemIDs
                If index > 0 Then sSQL &= ","
                sSQL &= iItemID.ToString
                index += 1
            Next
            sSQL &= ")"
        End If

        Using dbTemp As New clsConnDB
            Using rsDb As New clsConnRS
                Try
                    dbTemp.OpenDatabase(Path2ArchiveDB, iError, bRights, lerror, lname)
                    rsDb.Database = dbTemp

                    rsDb.SQL(sSQL, "ArchVzLinkDelete", iError, 0)

                Catch ex As Exception
                    bRet = False
                    If dbTemp.SQLOpend Then dbTemp.CloseDatabase()
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr28, System.Windows.Forms.MessageBoxIcon.Hand)
                End Try
            End Using
        End Using

        Return bRet

    End Function

#End Region

    ''' <summary>
    ''' Runs sQuery on its own connection and maps each row to a clsArchivItem by column name, so
    ''' the query is expected to supply every column read below. state is only ever set to False, on
    ''' an exception, so the caller must set it to True before calling.
    ''' </summary>
    Private Function getArchivItemsList(sQuery As String, ByRef state As Boolean) As List(Of clsArchivItem)
        Dim vItems As New List(Of clsArchivItem)
        Dim file As clsArchivItem
        Dim readwrite As Boolean = True
        Dim iError As Short = 0
        Dim lerror As String = ""
        Dim lname As String = ""
        Using dbTemp As New clsConnDB
            Using rsDb As New clsConnRS
                Try
                    dbTemp.OpenDatabase(Path2ArchiveDB, iError, readwrite, lerror, lname)
                    rsDb.Database = dbTemp
                    rsDb.SQL(sQuery, "ArchItems", iError, 0)

                    ' If the query returns no rows, the loop is skipped and an empty list comes
                    ' back with state unchanged.
                    If rsDb.RecordCount > 0 Then
                        rsDb.MoveFirst()
                        Dim i As Integer = 0
                        Do While Not rsDb.EOF
                            file = New clsArchivItem
                            ' ID and StrukturFix use Parse, so text that is not numeric throws and
                            ' ends the load in the Catch. The other numeric, Boolean and date
                            ' columns use TryParse, which on bad text leaves the default value (0,
                            ' False, Date.MinValue) instead.
                            If Not rsDb.Field("ID") Is DBNull.Value Then file.ID = Int32.Parse(rsDb.Field("ID").ToString())
                            If Not rsDb.Field("Betreff") Is DBNull.Value Then file.Betreff = rsDb.Field("Betreff").ToString()
                            If Not rsDb.Field("Bemerkung") Is DBNull.Value Then file.Bemerkung = rsDb.Field("Bemerkung").ToString()
                            If Not rsDb.Field("DokumentTyp") Is DBNull.Value Then file.DokumentTyp = rsDb.Field("DokumentTyp").ToString()
                            If Not rsDb.Field("StrukturFix") Is DBNull.Value Then file.StrukturFix = Int32.Parse(rsDb.Field("StrukturFix").ToString())
                            If Not rsDb.Field("HVorgangsArt") Is DBNull.Value Then Integer.TryParse(rsDb.Field("HVorgangsArt").ToString, file.HVorgangsArt)
                            If Not rsDb.Field("HVorgangsNr") Is DBNull.Value Then file.HVorgangsNr = rsDb.Field("HVorgangsNr").ToString
                            If Not rsDb.Field("HAdrNrGes1") Is DBNull.Value Then file.HAdrNrGes1 = rsDb.Field("HAdrNrGes1").ToString
                            If Not rsDb.Field("HAdrNrGes2") Is DBNull.Value Then file.HAdrNrGes2 = rsDb.Field("HAdrNrGes2").ToString
                            If Not rsDb.Field("HAdrNrGes3") Is DBNull.Value Then file.HAdrNrGes3 = rsDb.Field("HAdrNrGes3").ToString
                            If Not rsDb.Field("HBezugsArt1") Is DBNull.Value Then Integer.TryParse(rsDb.Field("HBezugsArt1").ToString, file.HBezugsArt1)
                            If Not rsDb.Field("HBezugsNr1") Is DBNull.Value Then file.HBezugsNr1 = rsDb.Field("HBezugsNr1").ToString
                            If Not rsDb.Field("HBezugsArt2") Is DBNull.Value Then Integer.TryParse(rsDb.Field("HBezugsArt2").ToString, file.HBezugsArt2)
                            If Not rsDb.Field("HBezugsNr2") Is DBNull.Value Then file.HBezugsNr2 = rsDb.Field("HBezugsNr2").ToString
                            If Not rsDb.Field("Kategorie") Is DBNull.Value Then file.Kategorie = rsDb.Field("Kategorie").ToString
                            If Not rsDb.Field("Benutzerfeld1") Is DBNull.Value Then file.Benutzerfeld1 = rsDb.Field("Benutzerfeld1").ToString
                            If Not rsDb.Field("Benutzerfeld2") Is DBNull.Value Then file.Benutzerfeld2 = rsDb.Field("Benutzerfeld2").ToString
                            If Not rsDb.Field("Benutzerfeld3") Is DBNull.Value Then file.Benutzerfeld3 = rsDb.Field("Benutzerfeld3").ToString
                            If Not rsDb.Field("Benutzerfeld4") Is DBNull.Value Then file.Benutzerfeld4 = rsDb.Field("Benutzerfeld4").ToString
                            If Not rsDb.Field("Benutzerfeld5") Is DBNull.Value Then file.Benutzerfeld5 = rsDb.Field("Benutzerfeld5").ToString
                            ' Boolean.TryParse accepts only the texts "True" and "False", in any
                            ' case. A column value rendered as "1" or "-1" therefore leaves Privat
                            ' False, and the same holds for ManuellArchiviert and Geloescht.
                            If Not rsDb.Field("Privat") Is DBNull.Value Then Boolean.TryParse(rsDb.Field("Privat").ToString(), file.Privat)
                            If Not rsDb.Field("ManuellArchiviert") Is DBNull.Value Then Boolean.TryParse(rsDb.Field("ManuellArchiviert").ToString, file.ManuellArchiviert)
                            If Not rsDb.Field("Geloescht") Is DBNull.Value Then Boolean.TryParse(rsDb.Field("Geloescht").ToString(), file.Geloescht)
                            If Not rsDb.Field("GeaendertVon") Is DBNull.Value Then file.GeaendertVon = rsDb.Field("GeaendertVon").ToString()
                            ' Date.TryParse reads the value's string form with the current
                            ' culture, so the text produced by ToString must match that culture's
                            ' date format.
                            If Not rsDb.Field("GeaendertAm") Is DBNull.Value Then Date.TryParse(rsDb.Field("GeaendertAm").ToString(), file.GeaendertAm)
                            If Not rsDb.Field("ErstelltVon") Is DBNull.Value Then file.ErstelltVon = rsDb.Field("ErstelltVon").ToString()
                            If Not rsDb.Field("ErstelltAm") Is DBNull.Value Then Date.TryParse(rsDb.Field("ErstelltAm").ToString(), file.ErstelltAm)
                            ' A non-null link column marks the folder ID as loaded, even if its
                            ' value then parses to 0. For example, a link ID of 0 with StrukturFix
                            ' 3 yields _VerzeichnisId 3 when RechtevergabeAktiv20Scharf is set,
                            ' and 0 when it is not.
                            If Not rsDb.Field("ArchivVerzeichnisLinkID") Is DBNull.Value Then
                                file._VerzeichnisIdGeladen = True
                                Integer.TryParse(rsDb.Field("ArchivVerzeichnisLinkID").ToString, file._VerzeichnisId)
                                'anfängliche Objekte (Privat, Meine Organisation, Meine Prozesse) eingefügt, aber noch keinen Verweis zu einem Verzeichnis
                                If file._VerzeichnisId = 0 And objSettings.RechtevergabeAktiv20Scharf Then file._VerzeichnisId = file.StrukturFix
                            End If

                            ' A file count above 1 is copied as it is. Both 0 and 1 give
                            ' _tempCountFiles 1, so 0 becomes 1. The file extension is taken in
                            ' both branches when present, and a null count leaves the count and
                            ' the extension at their defaults.
                            If Not rsDb.Field("AnzArchivFiles") Is DBNull.Value Then
                                If Integer.Parse(rsDb.Field("AnzArchivFiles").ToString()) > 1 Then
                                    file._tempCountFiles = Integer.Parse(rsDb.Field("AnzArchivFiles").ToString())
                                    If Not rsDb.Field("ArchivFileRevisionDateiendung") Is DBNull.Value Then file._tempLastDateiendung = rsDb.Field("ArchivFileRevisionDateiendung").ToString()
                                Else
                                    file._tempCountFiles = 1
                                    If Not rsDb.Field("ArchivFileRevisionDateiendung") Is DBNull.Value Then file._tempLastDateiendung = rsDb.Field("ArchivFileRevisionDateiendung").ToString()
                                End If
                            End If

                            i += 1
                            vItems.Add(file)
                            ' Every row is added to the list before moving on. This lets the loop
                            ' end on EOF and return all rows read so far.
                            rsDb.MoveNext(1)
                        Loop
                    End If


                Catch ex As Exception
                    state = False
                    If dbTemp.SQLOpend Then dbTemp.CloseDatabase()
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr29, System.Windows.Forms.MessageBoxIcon.Hand)
                End Try
            End Using
        End Using

        ' The list is returned even after an exception. It may hold the items read before the
        ' failure, so callers must check state instead of testing for an empty list.
        Return vItems
    End Function

End Class
