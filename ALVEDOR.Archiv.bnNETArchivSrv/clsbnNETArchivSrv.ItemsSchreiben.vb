Imports ALVEDOR.Archiv.bnNETArchivSrv.clsArchivItem

Imports bnNETBasis = ALVEDOR.Common.bnNETBasis
Imports bnNETDbConn = ALVEDOR.Basics.bnNETDbConn
Imports bnNETErrLog = ALVEDOR.Basics.bnNETBasis

Partial Public Class clsbnNETArchivSrv
    Implements bnNETBasis.clsBnNETInit.IBnInit

#Region "Methods"

#Region "Insert"
    ''' <summary>
    ''' Inserts one ArchivHeader row from oArchivItem and returns the ID stored in the new row, or
    ''' -1 if the ID comes back as DBNull or any step throws.
    ''' </summary>
    Public Function insertArchivItem(oArchivItem As clsArchivItem) As Integer
        Dim SQL As String
        Dim ArchivItemID As Integer = -1
        Dim rc As Short = 0
        Dim bolIsEOF As Boolean = False
        Dim strErrStrings As String = ""
        Dim sNames As String = ""


        Dim bolRetVal As Boolean = True

        ' The condition 1=2 matches no row, so the query loads no existing data, and the recordset
        ' is used only as a template for AddNew; TOP 1 and ORDER BY have no effect on an empty
        ' result.
        SQL = "SELECT TOP 1 ArchivHeader.* FROM ArchivHeader where 1=2 " &
              "ORDER BY ArchivHeader.ID DESC"

        ' On success the connection and recordset are released only by these Using blocks;
        ' CloseDatabase is called explicitly only in the Catch block.
        Using oSrvDB As New bnNETDbConn.clsConnDB()
            Using oSrvRS As New bnNETDbConn.clsConnRS
                Try
                    'Datenbank und Tabelle öffnen                            
                    oSrvDB.OpenDatabase(Path2ArchiveDB, rc, bolIsEOF, sNames, strErrStrings)
                    oSrvRS.Database = oSrvDB
                    oSrvRS.SQL(SQL, "ArchItemInsert", rc)
                    oSrvRS.AddNew()
                    ' MoveLast after AddNew keeps the cursor on the row being added before the
                    ' fields are set.
                    oSrvRS.MoveLast()

                    'Felder befüllen

                    If (Not oArchivItem.Betreff Is Nothing) Then
                        ' Betreff is capped at 250 characters. A 300-character text is cut to its
                        ' first 250 characters, a 249-character text is kept as it is, and a text
                        ' of exactly 250 goes through Substring(0, 250) unchanged. A Nothing value
                        ' is stored as an empty string, not as NULL.
                        If (oArchivItem.Betreff.Length < 250) Then
                            oSrvRS.Field("Betreff") = oArchivItem.Betreff
                        Else
                            oSrvRS.Field("Betreff") = oArchivItem.Betreff.Substring(0, 250)
                        End If
                    Else
                        oSrvRS.Field("Betreff") = ""
                    End If

                    ' Bemerkung follows the same 250-character cap and the same
                    ' Nothing-to-empty-string rule as Betreff.
                    If (Not oArchivItem.Bemerkung Is Nothing) Then
                        If (oArchivItem.Bemerkung.Length < 250) Then
                            oSrvRS.Field("Bemerkung") = oArchivItem.Bemerkung
                        Else
                            oSrvRS.Field("Bemerkung") = oArchivItem.Bemerkung.Substring(0, 250)
                        End If
                    Else
                        oSrvRS.Field("Bemerkung") = ""
                    End If

                    ' Every remaining property is copied as it is, with no null or range check.
                    ' Whatever the item holds for ErstelltAm, ErstelltVon and Geloescht is stored
                    ' as given.
                    oSrvRS.Field("DokumentTyp") = oArchivItem.DokumentTyp
                    oSrvRS.Field("StrukturFix") = oArchivItem.StrukturFix
                    oSrvRS.Field("HVorgangsArt") = oArchivItem.HVorgangsArt
                    oSrvRS.Field("HVorgangsNr") = oArchivItem.HVorgangsNr
                    oSrvRS.Field("HBezugsArt1") = oArchivItem.HBezugsArt1
                    oSrvRS.Field("HBezugsNr1") = oArchivItem.HBezugsNr1
                    oSrvRS.Field("HBezugsArt2") = oArchivItem.HBezugsArt2
                    oSrvRS.Field("HBezugsNr2") = oArchivItem.HBezugsNr2
                    oSrvRS.Field("HAdrNrGes1") = oArchivItem.HAdrNrGes1
                    oSrvRS.Field("HAdrNrGes2") = oArchivItem.HAdrNrGes2
                    oSrvRS.Field("HAdrNrGes3") = oArchivItem.HAdrNrGes3
                    oSrvRS.Field("Kategorie") = oArchivItem.Kategorie
                    oSrvRS.Field("Benutzerfeld1") = oArchivItem.Benutzerfeld1
                    oSrvRS.Field("Benutzerfeld2") = oArchivItem.Benutzerfeld2
                    oSrvRS.Field("Benutzerfeld3") = oArchivItem.Benutzerfeld3
                    oSrvRS.Field("Benutzerfeld4") = oArchivItem.Benutzerfeld4
                    oSrvRS.Field("Benutzerfeld5") = oArchivItem.Benutzerfeld5
                    oSrvRS.Field("Privat") = oArchivItem.Privat
                    oSrvRS.Field("ManuellArchiviert") = oArchivItem.ManuellArchiviert
                    oSrvRS.Field("Geloescht") = oArchivItem.Geloescht
                    oSrvRS.Field("GeaendertAm") = oArchivItem.GeaendertAm
                    oSrvRS.Field("GeaendertVon") = oArchivItem.GeaendertVon
                    oSrvRS.Field("ErstelltAm") = oArchivItem.ErstelltAm
                    oSrvRS.Field("ErstelltVon") = oArchivItem.ErstelltVon
                    ' ID is not set before Update, so its value is taken from whatever the
                    ' database assigns on insert.
                    oSrvRS.Update()

                    ' Because the query loaded no rows, the first row after Update is taken to be
                    ' the one just added, and its ID is read from it.
                    oSrvRS.MoveFirst()

                    If (Not oSrvRS.Field("ID") Is System.DBNull.Value) Then

                        ' The ID is converted to a string with CStr and then parsed, so a value
                        ' that is not a valid Integer throws here and ends in the Catch block,
                        ' which returns -1.
                        ArchivItemID = Integer.Parse(CStr(oSrvRS.Field("ID")))
                    Else
                        'Fehler ausgeben
                        bolRetVal = False

                        ' The exception passed here has no message of its own. The log text comes
                        ' from the resource clsArchivSrvErr30.
                        bnNETErrLog.clsBnNETErrorLog.ErrorLog(New Exception, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr30, MessageBoxIcon.Error)

                        ArchivItemID = -1
                    End If


                Catch ex As Exception
                    bolRetVal = False

                    ' The database is closed only if it reports itself as open, so a failure
                    ' inside OpenDatabase does not lead to a second close attempt.
                    If oSrvDB.SQLOpend Then
                        oSrvDB.CloseDatabase()
                    End If

                    bnNETErrLog.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr32, MessageBoxIcon.Error)
                End Try
            End Using 'oSrvRS
        End Using 'oSrvDB

        Return ArchivItemID
    End Function

    ''' <summary>
    ''' Bulk-insert variant that uses the caller's open connection and the caller's recordset,
    ''' passed ByRef, so consecutive calls keep adding to the same recordset. Counter and
    ''' iArchivHeaderID control when the query is reloaded and where the ID comes from.
    ''' </summary>
    Public Function insertArchivItemDBIsOpen(ByVal oArchivItem As clsArchivItem, ByRef objRefConnDB As Basics.bnNETDbConn.clsConnDB, ByRef objRefConnRS As Basics.bnNETDbConn.clsConnRS, Counter As Integer, iArchivHeaderID As Integer) As Integer
        Dim SQL As String
        Dim ArchivItemID As Integer = -1
        Dim rc As Short = 0
        Dim bolRetVal As Boolean = True


        ' Without the 1=2 condition, this query loads the row with the highest ID, so the
        ' recordset is not empty before the first AddNew.
        SQL = "SELECT TOP 1 ArchivHeader.* FROM ArchivHeader " &
              "ORDER BY ArchivHeader.ID DESC"

        Try
            ' The query is run only when Counter Mod 4000 equals 1. For example, Counter 1, 4001
            ' and 8001 reload the recordset, while 2 to 4000 reuse it. The first call must
            ' therefore pass a Counter such as 1, or the caller must already have run a query on
            ' objRefConnRS. Otherwise AddNew works on a recordset with no query loaded.
            If (Counter Mod 4000 = 1) Then
                objRefConnRS.SQL(SQL, "ArchItemInsert", rc)
            End If

            objRefConnRS.AddNew()
            objRefConnRS.MoveLast()

            'Felder befüllen
            If iArchivHeaderID > 0 Then
                objRefConnRS.Field("ID") = iArchivHeaderID
            End If

            ' Betreff and Bemerkung use the same 250-character cap and the same
            ' Nothing-to-empty-string rule as insertArchivItem.
            If (Not oArchivItem.Betreff Is Nothing) Then
                If (oArchivItem.Betreff.Length < 250) Then
                    objRefConnRS.Field("Betreff") = oArchivItem.Betreff
                Else
                    objRefConnRS.Field("Betreff") = oArchivItem.Betreff.Substring(0, 250)
                End If
            Else
                objRefConnRS.Field("Betreff") = ""
            End If

            If (Not oArchivItem.Bemerkung Is Nothing) Then
                If (oArchivItem.Bemerkung.Length < 250) Then
                    objRefConnRS.Field("Bemerkung") = oArchivItem.Bemerkung
                Else
                    objRefConnRS.Field("Bemerkung") = oArchivItem.Bemerkung.Substring(0, 250)
                End If
            Else
                objRefConnRS.Field("Bemerkung") = ""
            End If

            objRefConnRS.Field("DokumentTyp") = oArchivItem.DokumentTyp
            objRefConnRS.Field("StrukturFix") = oArchivItem.StrukturFix
            objRefConnRS.Field("HVorgangsArt") = oArchivItem.HVorgangsArt
            objRefConnRS.Field("HVorgangsNr") = oArchivItem.HVorgangsNr
            objRefConnRS.Field("HBezugsArt1") = oArchivItem.HBezugsArt1
            objRefConnRS.Field("HBezugsNr1") = oArchivItem.HBezugsNr1
            objRefConnRS.Field("HBezugsArt2") = oArchivItem.HBezugsArt2
            objRefConnRS.Field("HBezugsNr2") = oArchivItem.HBezugsNr2
            objRefConnRS.Field("HAdrNrGes1") = oArchivItem.HAdrNrGes1
            objRefConnRS.Field("HAdrNrGes2") = oArchivItem.HAdrNrGes2
            objRefConnRS.Field("HAdrNrGes3") = oArchivItem.HAdrNrGes3
            objRefConnRS.Field("Kategorie") = oArchivItem.Kategorie
            objRefConnRS.Field("Benutzerfeld1") = oArchivItem.Benutzerfeld1
            objRefConnRS.Field("Benutzerfeld2") = oArchivItem.Benutzerfeld2
            objRefConnRS.Field("Benutzerfeld3") = oArchivItem.Benutzerfeld3
            objRefConnRS.Field("Benutzerfeld4") = oArchivItem.Benutzerfeld4
            objRefConnRS.Field("Benutzerfeld5") = oArchivItem.Benutzerfeld5
            objRefConnRS.Field("Privat") = oArchivItem.Privat
            objRefConnRS.Field("ManuellArchiviert") = oArchivItem.ManuellArchiviert
            objRefConnRS.Field("Geloescht") = oArchivItem.Geloescht
            objRefConnRS.Field("GeaendertAm") = oArchivItem.GeaendertAm
            objRefConnRS.Field("GeaendertVon") = oArchivItem.GeaendertVon
            objRefConnRS.Field("ErstelltAm") = oArchivItem.ErstelltAm
            objRefConnRS.Field("ErstelltVon") = oArchivItem.ErstelltVon
            objRefConnRS.Update()

            ' With an explicit ID, that ID is returned as it is without reading the row back, so
            ' the ID is not checked against the stored row.
            If iArchivHeaderID > 0 Then
                ArchivItemID = iArchivHeaderID
            Else
                ' The new ID is read back from the row just added, which is the last row of
                ' the caller's recordset. The recordset stays as it is, and the next call adds
                ' to it.

                ' An empty recordset after the insert is logged as Err31, and ArchivItemID
                ' stays at -1.
                If objRefConnRS.RecordCount > 0 Then
                    objRefConnRS.MoveLast()

                    If (Not objRefConnRS.Field("ID") Is System.DBNull.Value) Then

                        ArchivItemID = Integer.Parse(CStr(objRefConnRS.Field("ID")))
                    Else
                        'Fehler ausgeben
                        bolRetVal = False

                        bnNETErrLog.clsBnNETErrorLog.ErrorLog(New Exception, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr30, MessageBoxIcon.Error)

                        ArchivItemID = -1
                    End If
                Else
                    'Fehler ausgeben
                    bolRetVal = False

                    ' Err31 is logged with a fresh Exception that has no message. ArchivItemID
                    ' keeps its initial -1.
                    bnNETErrLog.clsBnNETErrorLog.ErrorLog(New Exception, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr31, MessageBoxIcon.Error)
                End If
            End If
        Catch ex As Exception
            ' Unlike the methods that open their own connection, this Catch block does not close
            ' anything, because the connection belongs to the caller.
            bolRetVal = False

            bnNETErrLog.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr32, MessageBoxIcon.Error)
        End Try

        Return ArchivItemID
    End Function
#End Region
#Region "Update"
    ''' <summary>
    ''' Updates the ArchivHeader row whose ID equals oArchivItem.ID. Returns False if no row matches
    ''' or if anything throws, and True otherwise.
    ''' </summary>
    Public Function updateArchivItem(oArchivItem As clsArchivItem) As Boolean
        Dim SQL As String
        Dim rc As Short = 0
        Dim bolIsEOF As Boolean = False
        Dim strErrStrings As String = ""
        Dim sNames As String = ""
        Dim bolRetVal As Boolean = True


        ' The ID is concatenated into the SQL text through ToString. If several rows matched, only
        ' the first would be changed.
        SQL = "SELECT ArchivHeader.* FROM ArchivHeader " &
              "WHERE ArchivHeader.ID = " & oArchivItem.ID.ToString()


        Using oConnDB As New bnNETDbConn.clsConnDB
            Using oConnRs As New bnNETDbConn.clsConnRS

                Try
                    'Datenbank und Tabelle öffnen
                    oConnDB.OpenDatabase(Path2ArchiveDB, rc, bolIsEOF, sNames, strErrStrings)

                    oConnRs.Database = oConnDB

                    oConnRs.SQL(SQL, "ArchItemUpdate", rc)

                    ' An ID with no row is not treated as an exception. It is logged as a warning,
                    ' Err33 with clsArchivSrvErr15 as the exception message, and the method
                    ' returns False.
                    If oConnRs.RecordCount > 0 Then

                        oConnRs.MoveFirst()

                        ' Betreff and Bemerkung use the same 250-character cap and the same
                        ' Nothing-to-empty-string rule as the insert methods.
                        If (Not oArchivItem.Betreff Is Nothing) Then
                            If (oArchivItem.Betreff.Length < 250) Then
                                oConnRs.Field("Betreff") = oArchivItem.Betreff
                            Else
                                oConnRs.Field("Betreff") = oArchivItem.Betreff.Substring(0, 250)
                            End If
                        Else
                            oConnRs.Field("Betreff") = ""
                        End If

                        If (Not oArchivItem.Bemerkung Is Nothing) Then
                            If (oArchivItem.Bemerkung.Length < 250) Then
                                oConnRs.Field("Bemerkung") = oArchivItem.Bemerkung
                            Else
                                oConnRs.Field("Bemerkung") = oArchivItem.Bemerkung.Substring(0, 250)
                            End If
                        Else
                            oConnRs.Field("Bemerkung") = ""
                        End If

                        ' ErstelltAm, ErstelltVon, ManuellArchiviert and Geloescht are not written
                        ' here, so the stored creation data and deletion flag survive an update.
                        ' Use the dedicated methods to change the flag.
                        oConnRs.Field("DokumentTyp") = oArchivItem.DokumentTyp
                        oConnRs.Field("StrukturFix") = oArchivItem.StrukturFix
                        oConnRs.Field("Kategorie") = oArchivItem.Kategorie
                        oConnRs.Field("HVorgangsArt") = oArchivItem.HVorgangsArt
                        oConnRs.Field("HVorgangsNr") = oArchivItem.HVorgangsNr
                        oConnRs.Field("HBezugsArt1") = oArchivItem.HBezugsArt1
                        oConnRs.Field("HBezugsArt2") = oArchivItem.HBezugsArt2
                        oConnRs.Field("HBezugsNr1") = oArchivItem.HBezugsNr1
                        oConnRs.Field("HBezugsNr2") = oArchivItem.HBezugsNr2
                        oConnRs.Field("HAdrNrGes1") = oArchivItem.HAdrNrGes1
                        oConnRs.Field("HAdrNrGes2") = oArchivItem.HAdrNrGes2
                        oConnRs.Field("HAdrNrGes3") = oArchivItem.HAdrNrGes3
                        oConnRs.Field("Benutzerfeld1") = oArchivItem.Benutzerfeld1
                        oConnRs.Field("Benutzerfeld2") = oArchivItem.Benutzerfeld2
                        oConnRs.Field("Benutzerfeld3") = oArchivItem.Benutzerfeld3
                        oConnRs.Field("Benutzerfeld4") = oArchivItem.Benutzerfeld4
                        oConnRs.Field("Benutzerfeld5") = oArchivItem.Benutzerfeld5
                        oConnRs.Field("GeaendertAm") = oArchivItem.GeaendertAm
                        oConnRs.Field("GeaendertVon") = oArchivItem.GeaendertVon
                        oConnRs.Field("Privat") = oArchivItem.Privat
                        oConnRs.Update()

                    Else
                        bolRetVal = False

                        bnNETErrLog.clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr15), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr33, MessageBoxIcon.Warning)
                    End If

                Catch ex As Exception
                    bolRetVal = False

                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If

                    bnNETErrLog.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr34, MessageBoxIcon.Error)
                End Try

            End Using 'oConnRs
        End Using 'oConnDB

        Return bolRetVal
    End Function

    ''' <summary>
    ''' Same update as updateArchivItem, but on the caller's connection, so it takes part in
    ''' whatever the caller has open on objConnDB. Only the recordset is created and disposed here.
    ''' </summary>
    Public Function updateArchivItemTransactionSafe(ByVal oArchivItem As clsArchivItem, ByRef objConnDB As bnNETDbConn.clsConnDB) As Boolean
        Dim SQL As String
        Dim rc As Short = 0
        Dim bolIsEOF As Boolean = False
        Dim strErrStrings As String = ""
        Dim sNames As String = ""
        Dim bolRetVal As Boolean = True


        SQL = "SELECT ArchivHeader.* FROM ArchivHeader " &
              "WHERE ArchivHeader.ID = " & oArchivItem.ID.ToString()

        Using oConnRs As New bnNETDbConn.clsConnRS
            Try
                oConnRs.Database = objConnDB
                oConnRs.SQL(SQL, "ArchItemUpdate", rc)

                If oConnRs.RecordCount > 0 Then

                    oConnRs.MoveFirst()

                    ' Betreff and Bemerkung use the same 250-character cap and the same
                    ' Nothing-to-empty-string rule as updateArchivItem.
                    If (Not oArchivItem.Betreff Is Nothing) Then
                        If (oArchivItem.Betreff.Length < 250) Then
                            oConnRs.Field("Betreff") = oArchivItem.Betreff
                        Else
                            oConnRs.Field("Betreff") = oArchivItem.Betreff.Substring(0, 250)
                        End If
                    Else
                        oConnRs.Field("Betreff") = ""
                    End If

                    If (Not oArchivItem.Bemerkung Is Nothing) Then
                        If (oArchivItem.Bemerkung.Length < 250) Then
                            oConnRs.Field("Bemerkung") = oArchivItem.Bemerkung
                        Else
                            oConnRs.Field("Bemerkung") = oArchivItem.Bemerkung.Substring(0, 250)
                        End If
                    Else
                        oConnRs.Field("Bemerkung") = ""
                    End If

                    ' Unlike updateArchivItem, this list does not write Privat, so the stored
                    ' Privat value stays unchanged when this variant is used.
                    oConnRs.Field("DokumentTyp") = oArchivItem.DokumentTyp
                    oConnRs.Field("StrukturFix") = oArchivItem.StrukturFix
                    oConnRs.Field("Kategorie") = oArchivItem.Kategorie
                    oConnRs.Field("HVorgangsArt") = oArchivItem.HVorgangsArt
                    oConnRs.Field("HVorgangsNr") = oArchivItem.HVorgangsNr
                    oConnRs.Field("HBezugsArt1") = oArchivItem.HBezugsArt1
                    oConnRs.Field("HBezugsArt2") = oArchivItem.HBezugsArt2
                    oConnRs.Field("HBezugsNr1") = oArchivItem.HBezugsNr1
                    oConnRs.Field("HBezugsNr2") = oArchivItem.HBezugsNr2
                    oConnRs.Field("HAdrNrGes1") = oArchivItem.HAdrNrGes1
                    oConnRs.Field("HAdrNrGes2") = oArchivItem.HAdrNrGes2
                    oConnRs.Field("HAdrNrGes3") = oArchivItem.HAdrNrGes3
                    oConnRs.Field("Benutzerfeld1") = oArchivItem.Benutzerfeld1
                    oConnRs.Field("Benutzerfeld2") = oArchivItem.Benutzerfeld2
                    oConnRs.Field("Benutzerfeld3") = oArchivItem.Benutzerfeld3
                    oConnRs.Field("Benutzerfeld4") = oArchivItem.Benutzerfeld4
                    oConnRs.Field("Benutzerfeld5") = oArchivItem.Benutzerfeld5
                    oConnRs.Field("GeaendertAm") = oArchivItem.GeaendertAm
                    oConnRs.Field("GeaendertVon") = oArchivItem.GeaendertVon
                    oConnRs.Update()

                Else
                    bolRetVal = False

                    bnNETErrLog.clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr15), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr33, MessageBoxIcon.Warning)
                End If

            Catch ex As Exception
                ' The caller's connection is left open on error, and no rollback is done here, so
                ' handling the failure is up to the caller.
                bolRetVal = False

                bnNETErrLog.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr34, MessageBoxIcon.Error)
            End Try
        End Using

        Return bolRetVal
    End Function


    ''' <summary>
    ''' Moves the given items to the Vz target iTargetVzID. The target is chosen by its value: a
    ''' positive value adds Vz links, a value from -999 to -1 is stored as StrukturFix, and 0 or
    ''' -1000 only clears the items. A value below -1000 matches no branch and is also treated as a
    ''' clear.
    ''' </summary>
    Public Function moveArchivItemInVz(ByVal lIDs As List(Of Integer), ByVal iTargetVzID As Integer) As Boolean
        Dim bRet As Boolean = True

        ' StrukturFix is reset to 0 and existing links are deleted first, so every target starts
        ' from an unassigned item. Each later step runs only while bRet is still True, and a
        ' failure does not undo the earlier steps.
        bRet = setArchivItemStrukturFix(lIDs, 0)

        If bRet Then
            bRet = deleteArchivVzLinksByArchivItemIDs(lIDs)
        End If

        If bRet Then
            If iTargetVzID > 0 Then
                bRet = insertArchivVzLinks(lIDs, iTargetVzID)
            ElseIf iTargetVzID < 0 And iTargetVzID > -1000 Then
                bRet = setArchivItemStrukturFix(lIDs, iTargetVzID)
            ElseIf iTargetVzID = 0 Or iTargetVzID = -1000 Then
                ' 0 = kein Zuordnung zu Vz oder Vz löschen
                ' -1000 = Zuordnung zu Vz PostEingang
            End If
        End If

        Return bRet
    End Function
#End Region
#Region "Delete"
    ''' <summary>
    ''' Sets Geloescht back to False on every row whose ID is in lIDs, and stamps each row with the
    ''' current time and BenutzerID. Returns False if no ID matches or if anything throws.
    ''' </summary>
    Public Function entsperreArchivItems(ByVal lIDs As List(Of Integer)) As Boolean
        Dim bolRetVal As Boolean = True
        Dim SQL As String
        Dim rc As Short = 0
        Dim bolIsEOF As Boolean = False
        Dim strErrStrings As String = ""
        Dim sNames As String = ""
        Dim strIDs As String = "("
        Dim i As Integer = 0

        ' Builds the IN list, e.g. [3, 7] becomes (3, 7). An empty list returns True without
        ' touching the database, and duplicates are written as given.
        If lIDs.Count = 0 Then Return bolRetVal
        For Each iID As Integer In lIDs
            If i > 0 Then
                strIDs = strIDs & ", "
            End If
            strIDs = strIDs & iID.ToString
            i = i + 1
        Next
        strIDs = strIDs & ")"

        SQL = "SELECT ArchivHeader.* FROM ArchivHeader " &
              "WHERE ArchivHeader.ID IN " & strIDs

        Using oConnDB As New bnNETDbConn.clsConnDB
            Using oConnRS As New bnNETDbConn.clsConnRS
                Try
                    'Datenbank und Tabelle öffnen
                    oConnDB.OpenDatabase(Path2ArchiveDB, rc, bolIsEOF, sNames, strErrStrings)

                    oConnRS.Database = oConnDB

                    oConnRS.SQL(SQL, "ArchItemDel", rc)

                    ' IDs with no row are skipped without notice as long as at least one ID
                    ' matches. Only a result with no rows at all is logged as a warning, Err35.
                    If oConnRS.RecordCount > 0 Then
                        oConnRS.MoveFirst()

                        Dim y As Integer = 0
                        ' The loop counts up to RecordCount and calls MoveNext only while the
                        ' cursor is not on the last row. For example, with 3 rows it writes rows
                        ' 1, 2 and 3 and stops on row 3 instead of moving past the end.
                        While y < oConnRS.RecordCount
                            oConnRS.Field("Geloescht") = False
                            ' GeaendertAm is stored as the string form of DateTime.Now, so its
                            ' format follows the current culture.
                            oConnRS.Field("GeaendertAm") = DateTime.Now.ToString
                            oConnRS.Field("GeaendertVon") = ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID

                            If y < oConnRS.RecordCount - 1 Then
                                oConnRS.MoveNext(1)
                            End If
                            y = y + 1
                        End While 'y
                        ' Update is called once, after the loop, not once per row, while the
                        ' cursor is on the last row.
                        oConnRS.Update()
                    Else
                        bolRetVal = False

                        bnNETErrLog.clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr15), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr35, MessageBoxIcon.Warning)
                    End If

                Catch ex As Exception
                    bolRetVal = False

                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If

                    bnNETErrLog.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr36, MessageBoxIcon.Error)
                End Try
            End Using 'oConnRs
        End Using 'oConnDB

        Return bolRetVal
    End Function


    ''' <summary>
    ''' Soft delete: the rows stay in ArchivHeader, and only Geloescht is set to True, with
    ''' GeaendertAm and GeaendertVon stamped. entsperreArchivItems reverses this.
    ''' </summary>
    Public Function deleteArchivItems(ByVal lIDs As List(Of Integer)) As Boolean
        Dim bolRetVal As Boolean = True
        Dim SQL As String
        Dim rc As Short = 0
        Dim bolIsEOF As Boolean = False
        Dim strErrStrings As String = ""
        Dim sNames As String = ""
        Dim strIDs As String = "("
        Dim i As Integer = 0

        ' Same IN list as in entsperreArchivItems: [3, 7] becomes (3, 7), and an empty list
        ' returns True.
        If lIDs.Count = 0 Then Return bolRetVal
        For Each iID As Integer In lIDs
            If i > 0 Then
                strIDs = strIDs & ", "
            End If
            strIDs = strIDs & iID.ToString
            i = i + 1
        Next
        strIDs = strIDs & ")"

        SQL = "SELECT ArchivHeader.* FROM ArchivHeader " &
              "WHERE ArchivHeader.ID IN " & strIDs

        Using oConnDB As New bnNETDbConn.clsConnDB
            Using oConnRS As New bnNETDbConn.clsConnRS
                Try
                    'Datenbank und Tabelle öffnen
                    oConnDB.OpenDatabase(Path2ArchiveDB, rc, bolIsEOF, sNames, strErrStrings)

                    oConnRS.Database = oConnDB

                    oConnRS.SQL(SQL, "ArchItemDel", rc)

                    If oConnRS.RecordCount > 0 Then
                        oConnRS.MoveFirst()

                        Dim y As Integer = 0
                        ' The loop walks the rows the same way as in entsperreArchivItems, with no
                        ' MoveNext after the last row and a single Update after the loop.
                        While y < oConnRS.RecordCount
                            oConnRS.Field("Geloescht") = True
                            oConnRS.Field("GeaendertAm") = DateTime.Now.ToString
                            oConnRS.Field("GeaendertVon") = ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID

                            If y < oConnRS.RecordCount - 1 Then
                                oConnRS.MoveNext(1)
                            End If
                            y = y + 1
                        End While 'y
                        oConnRS.Update()
                    Else
                        bolRetVal = False

                        bnNETErrLog.clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr15), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr35, MessageBoxIcon.Warning)
                    End If

                Catch ex As Exception
                    bolRetVal = False

                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If

                    bnNETErrLog.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr36, MessageBoxIcon.Error)
                End Try
            End Using 'oConnRS
        End Using 'oConnDB

        Return bolRetVal
    End Function

    ''' <summary>
    ''' Sets StrukturFix to iStrukturFix for all IDs in iIDs with one UPDATE statement. An empty
    ''' list returns True before any connection is opened.
    ''' </summary>
    Private Function setArchivItemStrukturFix(ByVal iIDs As List(Of Integer), ByVal iStrukturFix As Integer) As Boolean
        Dim bolRetVal As Boolean = True

        Dim SQL As String
        Dim rc As Short = 0
        Dim bolIsEOF As Boolean = False
        Dim strErrStrings As String = ""
        Dim sNames As String = ""
        Dim i As Integer = 0

        ' Example: IDs [3, 7] with value 0 give "UPDATE ArchivHeader SET ArchivHeader.StrukturFix
        ' = 0 WHERE ArchivHeader.ID IN (3,7)". Unlike the IN lists of the flag methods, there is
        ' no space after the commas.
        SQL = "UPDATE ArchivHeader SET ArchivHeader.StrukturFix = " & iStrukturFix.ToString() & " " &
              "WHERE ArchivHeader.ID IN ("

        If iIDs.Count = 0 Then Return bolRetVal
        For Each iID In iIDs
            If i > 0 Then SQL = SQL & ","
            SQL = SQL & iID.ToString
            i = i + 1
        Next
        SQL = SQL & ")"

        Using oConnDB As New bnNETDbConn.clsConnDB
            Using oConnRS As New bnNETDbConn.clsConnRS
                Try
                    'Datenbank und Tabelle öffnen
                    oConnDB.OpenDatabase(Path2ArchiveDB, rc, bolIsEOF, sNames, strErrStrings)
                    oConnRS.Database = oConnDB

                    ' The UPDATE is sent through the recordset's SQL method, and rc is not checked
                    ' afterward. The method returns False only when an exception reaches the Catch
                    ' block, so an ID with no row still counts as success.
                    oConnRS.SQL(SQL, "ArchItemUpdate", rc)

                Catch ex As Exception
                    bolRetVal = False

                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If

                    bnNETErrLog.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr37, MessageBoxIcon.Error)
                End Try
            End Using 'ConnRs
        End Using '(oConnDB As New bnNETDbConn.clsConnDB)

        Return bolRetVal
    End Function
#End Region 'Delete
#End Region  'Methods

End Class
