' Reads and writes archive header records in the archive database and answers whether archive
' entries exist for given reference numbers. Two dictionary methods take reference numbers as keys
' and set the value to True where an undeleted header links to that number, through header slot 1
' or 2 or through ArchivRelations, under one fixed reference type. The filter method builds a
' single-row existence query and hands it to getArchivItemsList. The count and max-ID methods each
' read one aggregate value, and the insert method writes one header row and returns its new ID.
' Every method here that opens a connection itself closes it in a Finally block; the insert method
' uses a connection that the caller passes in and leaves open.
Imports System.Windows.Forms

Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETBasics
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Tools.bnNETTools
Imports ALVEDOR.Ifc.bnNETIfc
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsEnums

Partial Public Class clsbnNETArchivSrv
    Implements Common.bnNETBasis.clsBnNETInit.IBnInit

    ''' <summary>
    ''' The caller's SQL text is passed to getArchivItemsList unchanged, with True as the second
    ''' argument, so it must already be a complete statement.
    ''' </summary>
    Public Function getArchivItemsListBySearchQuery(sQuery As String) As List(Of clsArchivItem)
        Return getArchivItemsList(sQuery, True)
    End Function

    ''' <summary>
    ''' Marks which keys of oDic have an undeleted archive entry linked under reference type -135.
    ''' Returns True for an empty dictionary and after a successful query. If an exception occurs it
    ''' is logged, and the function result stays at its default of False. The dictionary is passed
    ''' ByRef and changed in place; the two branches below change it in different ways.
    ''' </summary>
    Public Function getArchivItemsVorhandenFuerERBuch(ByRef oDic As Dictionary(Of String, Boolean)) As Boolean
        ' With no keys the loop below would leave the IN list as a bare "(", so the method returns
        ' before any database is opened.
        If oDic.Count = 0 Then
            Return True
        End If
        ' Builds an SQL IN list from the keys and doubles single quotes, so the keys A and O'B
        ' become ('A','O''B').
        Dim sBezugsNrs As String = "("

        Dim iCount As Integer = 0
        For Each kvp As KeyValuePair(Of String, Boolean) In oDic
            ' Only the last key (iCount = Count - 1) closes the bracket; every earlier key is
            ' followed by a comma.
            If iCount < (oDic.Count - 1) Then
                sBezugsNrs &= "'" & kvp.Key.Replace("'", "''") & "',"
            Else
                sBezugsNrs &= "'" & kvp.Key.Replace("'", "''") & "')"
            End If
            iCount += 1
        Next

        Dim iZeile As Integer = 0
        Dim iError As Int16 = 0
        Dim bTakeIntoRecordset As Boolean = True
        Dim sErrorAuswertung As String = ""
        Dim sErrorText As String = ""

        Using objConnDB As New clsConnDB
            Using objConnRS As New clsConnRS
                Try
                    ' The error values returned by OpenDatabase are not evaluated here; a failure
                    ' to connect shows up as an exception in the query step.
                    objConnDB.OpenDatabase(Path2ArchiveDB, iError, bTakeIntoRecordset, sErrorText, sErrorAuswertung)
                    objConnRS.Database = objConnDB

                    ' When the archive and the invoice book share one database, the invoice table
                    ' rebEinRechnung can be joined directly, which gives one result row per
                    ' requested invoice ID.
                    If Path2ArchiveDB = Path2ERBuchDB Then

                        Dim sQuery As String

                        ' The query left-joins each invoice ID to undeleted headers that carry it
                        ' in slot 1 or 2 with this type, and to relations that belong to undeleted
                        ' headers. "linked" is the MAX of the first non-null value of HBezugsNr1,
                        ' HBezugsNr2 and BezugsNr, so it is NULL for an ID that has no link.
                        Dim lAlternativBezugsArt As Long = -135

                        'HVorgangsNr entfernt, neue Option für Kreuztabelle auslösen
                        sQuery = "SELECT rebEinRechnung.ID," _
                            & "max(isnull(HBezugsNr1,isnull(HBezugsNr2,isnull(BezugsNr,null)))) as linked" _
                            & " FROM  rebEinRechnung left join ArchivHeader on (ArchivHeader.Geloescht = 0) and ((ArchivHeader.HBezugsNr1=rebEinRechnung.ID and ArchivHeader.HBezugsArt1=" & lAlternativBezugsArt.ToString _
                            & ") or (ArchivHeader.HBezugsNr2=rebEinRechnung.ID and ArchivHeader.HBezugsArt2=" & lAlternativBezugsArt.ToString _
                            & ") )" _
                           & "LEFT JOIN ArchivRelations ON rebEinRechnung.ID=ArchivRelations.BezugsNr and ArchivRelations.BezugsArt=" & lAlternativBezugsArt.ToString _
                           & " and ArchivRelations.fkArchivHeader in (Select ArchivHeader.ID from ArchivHeader where ArchivHeader.Geloescht=0)" _
                           & "WHERE rebEinRechnung.ID in " & sBezugsNrs _
                           & " 	GROUP BY rebEinRechnung.ID order by rebEinRechnung.ID"

                        objConnRS.SQL(sQuery, "ArchItems", iError, eDatabaseTyp.e_ArchivDB)
                        If objConnRS.RecordCount > 0 Then
                            ' The dictionary is cleared and rebuilt only when rows come back.
                            ' Requested keys that are not IDs in rebEinRechnung then disappear.
                            ' With zero rows the caller's entries stay as they were.
                            oDic.Clear()
                            objConnRS.MoveFirst()
                            For i = 0 To objConnRS.RecordCount - 1
                                Dim bErfolg As Boolean = True

                                ' A NULL or empty "linked" value gives False. For example, invoice
                                ' ID 17 with no matching header or relation is added as (17,
                                ' False).
                                If Not objConnRS.Field("linked") Is DBNull.Value Then
                                    If String.IsNullOrEmpty(CStr(objConnRS.Field("linked"))) Then
                                        bErfolg = False
                                    End If
                                Else
                                    bErfolg = False
                                End If
                                ' The key is rebuilt from the database ID through CStr, so its
                                ' text can differ from the caller's original key. GROUP BY returns
                                ' each ID once, which keeps Add from meeting a duplicate key.
                                oDic.Add(CStr(objConnRS.Field("ID")), bErfolg)
                                objConnRS.MoveNext()
                            Next
                        End If
                    Else
                        ' The databases are separate here, so only archive tables are searched.
                        ' The query returns the distinct combinations of the three
                        ' reference-number columns from undeleted headers that match type -135 in
                        ' any of the three places.
                        Dim sQuery As String
                        sQuery = "SELECT HBezugsNr1,HBezugsNr2,BezugsNr "
                        sQuery &= "FROM (ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader "
                        sQuery &= "WHERE (ArchivHeader.Geloescht = 0) "
                            Dim lAlternativBezugsart As Long = -135
                            sQuery &= "AND (((ArchivHeader.HBezugsArt1=" & lAlternativBezugsart.ToString & " AND ArchivHeader.HBezugsNr1 in" & sBezugsNrs & ") " _
                                   & "OR (ArchivHeader.HBezugsArt2=" & lAlternativBezugsart.ToString & " AND ArchivHeader.HBezugsNr2 in " & sBezugsNrs & ") " _
                                   & "OR (ArchivRelations.BezugsArt=" & lAlternativBezugsart.ToString & " AND ArchivRelations.BezugsNr in " & sBezugsNrs & ") "
                            sQuery &= "))"

                        ' GROUP BY collapses the repeated triples that the joins produce, for
                        ' example one per file of the same header.
                        sQuery &= " GROUP BY HBezugsNr1,HBezugsNr2,BezugsNr "

                        objConnRS.SQL(sQuery, "ArchItems", iError, eDatabaseTyp.e_ArchivDB)
                        If objConnRS.RecordCount > 0 Then
                            objConnRS.MoveFirst()
                            For i = 0 To objConnRS.RecordCount - 1
                                iZeile = iZeile + 1
                                ' A column is used only if it holds a value that is already a key.
                                ' Keys are therefore never added or removed, and values only
                                ' change to True. A NULL column gives an empty string from
                                ' ToString and is skipped. Any of the three columns that matches a
                                ' key sets that key, whichever slot caused the row to be selected.
                                If Not String.IsNullOrEmpty(objConnRS.Field("HBezugsNr1").ToString) AndAlso oDic.ContainsKey(objConnRS.Field("HBezugsNr1").ToString) Then
                                    oDic(CStr(objConnRS.Field("HBezugsNr1"))) = True
                                End If
                                If Not String.IsNullOrEmpty(objConnRS.Field("HBezugsNr2").ToString) AndAlso oDic.ContainsKey(objConnRS.Field("HBezugsNr2").ToString) Then
                                    oDic(CStr(objConnRS.Field("HBezugsNr2"))) = True
                                End If
                                If Not String.IsNullOrEmpty(objConnRS.Field("BezugsNr").ToString) AndAlso oDic.ContainsKey(objConnRS.Field("BezugsNr").ToString) Then
                                    oDic(CStr(objConnRS.Field("BezugsNr"))) = True
                                End If
                                objConnRS.MoveNext()
                            Next
                        End If
                    End If
                    ' This point is reached only when no exception was thrown; it is the only
                    ' place that sets the result to True after the database was opened.
                    getArchivItemsVorhandenFuerERBuch = True
                Catch ex As Exception
                    ' The exception is logged and not rethrown, so the caller sees only the False
                    ' result.
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSvrErr100, MessageBoxIcon.Error)
                Finally
                    ' The database is closed only if it actually opened; the Using blocks then
                    ' dispose both objects.
                    If objConnDB.SQLOpend Then
                        objConnDB.CloseDatabase()
                    End If
                End Try
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Works like the separate-database branch of the invoice-book method, but uses reference type
    ''' 30 and never joins rebEinRechnung. Keys are never added or removed, and values only change
    ''' to True. The return values for an empty dictionary, success and a logged exception are the
    ''' same as there.
    ''' </summary>
    Public Function getArchivItemsVorhandenFuerSeriennummer(ByRef oDic As Dictionary(Of String, Boolean)) As Boolean

        If oDic.Count = 0 Then
            Return True
        End If


        Dim sBezugsNrs As String = "("

        Dim iCount As Integer = 0
        For Each kvp As KeyValuePair(Of String, Boolean) In oDic
            If iCount < (oDic.Count - 1) Then
                sBezugsNrs &= "'" & kvp.Key.Replace("'", "''") & "',"
            Else
                sBezugsNrs &= "'" & kvp.Key.Replace("'", "''") & "')"
            End If
            iCount += 1
        Next

        Dim iZeile As Integer = 0
        Dim iError As Int16 = 0
        Dim bTakeIntoRecordset As Boolean = True
        Dim sErrorAuswertung As String = ""
        Dim sErrorText As String = ""

        Using objConnDB As New clsConnDB
            Using objConnRS As New clsConnRS
                Try
                    objConnDB.OpenDatabase(Path2ArchiveDB, iError, bTakeIntoRecordset, sErrorText, sErrorAuswertung)
                    objConnRS.Database = objConnDB


                        Dim sQuery As String
                    sQuery = "SELECT HBezugsNr1,HBezugsNr2,BezugsNr "
                    sQuery &= "FROM (ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader "
                    sQuery &= "WHERE (ArchivHeader.Geloescht = 0) "
                    ' Type 30 replaces the -135 of the invoice-book check. It is used in all three
                    ' places: slot 1, slot 2 and relations.
                    Dim lAlternativBezugsart As Long = 30
                    sQuery &= "AND (((ArchivHeader.HBezugsArt1=" & lAlternativBezugsart.ToString & " AND ArchivHeader.HBezugsNr1 in" & sBezugsNrs & ") " _
                                       & "OR (ArchivHeader.HBezugsArt2=" & lAlternativBezugsart.ToString & " AND ArchivHeader.HBezugsNr2 in " & sBezugsNrs & ") " _
                                       & "OR (ArchivRelations.BezugsArt=" & lAlternativBezugsart.ToString & " AND ArchivRelations.BezugsNr in " & sBezugsNrs & ") "
                    sQuery &= "))"

                    sQuery &= " GROUP BY HBezugsNr1,HBezugsNr2,BezugsNr "

                    objConnRS.SQL(sQuery, "ArchItems", iError, eDatabaseTyp.e_ArchivDB)
                    If objConnRS.RecordCount > 0 Then
                        objConnRS.MoveFirst()
                        For i = 0 To objConnRS.RecordCount - 1
                            iZeile = iZeile + 1
                            If Not String.IsNullOrEmpty(objConnRS.Field("HBezugsNr1").ToString) AndAlso oDic.ContainsKey(objConnRS.Field("HBezugsNr1").ToString) Then
                                oDic(CStr(objConnRS.Field("HBezugsNr1"))) = True
                            End If
                            If Not String.IsNullOrEmpty(objConnRS.Field("HBezugsNr2").ToString) AndAlso oDic.ContainsKey(objConnRS.Field("HBezugsNr2").ToString) Then
                                oDic(CStr(objConnRS.Field("HBezugsNr2"))) = True
                            End If
                            If Not String.IsNullOrEmpty(objConnRS.Field("BezugsNr").ToString) AndAlso oDic.ContainsKey(objConnRS.Field("BezugsNr").ToString) Then
                                oDic(CStr(objConnRS.Field("BezugsNr"))) = True
                            End If
                            objConnRS.MoveNext()
                        Next
                    End If
                    getArchivItemsVorhandenFuerSeriennummer = True

                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSvrErr100, MessageBoxIcon.Error)
                Finally
                    If objConnDB.SQLOpend Then
                        objConnDB.CloseDatabase()
                    End If
                End Try
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Returns True when at least one undeleted header matches the filter's reference type and
    ''' number. An empty BezugsNr returns False without running a query.
    ''' </summary>
    Public Function getArchivItemsVorhanden(oAnzeigeFilter As clsInitAnzeigefilter) As Boolean

        If String.IsNullOrEmpty(oAnzeigeFilter.BezugsNr) Then
            Return False
        End If

        Dim bBezugElementeVorhanden As Boolean = False

        Dim sQuery As String
        Dim lBezugsArt As Long

        ' TOP 1 is enough because the caller only checks whether the list has any entries.
        sQuery = "SELECT TOP 1 "

        sQuery &= "ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, " _
                            & "ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, " _
                            & "ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, " _
                            & "ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, " _
                            & "ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, " _
                            & "ArchivHeader.Kategorie, " _
                            & "ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, " _
                            & "ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, " _
                            & "ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, " _
                            & "ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm, "
        ' The file count comes from a correlated subquery. The revision and directory columns are
        ' wrapped in MAX because the query groups by the header columns.
        sQuery &= "(SELECT COUNT(*) FROM ArchivFiles AS AF WHERE AF.fkArchivHeader = ArchivHeader.ID) AS AnzArchivFiles, " _
                            & "MAX(ArchivFilesRevision.Revision) AS MaxArchivFilesRevision, " _
                            & "MAX(ArchivFilesRevision.Dateiendung) AS ArchivFileRevisionDateiendung, " _
                            & "MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) AS ArchivVerzeichnisLinkID "

        sQuery &= "FROM (((ArchivHeader " _
                            & "LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) " _
                            & "LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) " _
                            & "LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) " _
                            & "LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "

        sQuery &= "WHERE (ArchivHeader.Geloescht = 0) "

        If Not oAnzeigeFilter Is Nothing Then
            ' The -9999 is overwritten on the next line, so the filter's Bezugsart is always the
            ' value used.
            lBezugsArt = -9999
            lBezugsArt = oAnzeigeFilter.Bezugsart

            Dim sIN_HVorgangsNr As String = ""
            Dim sHVorgangsNr As String
            Dim sBezugsNrSQL As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")

            ' For reference type 1, a number ending in a dot searches the process number by
            ' prefix. For example, "4711." becomes HVorgangsNr like '4711%', which matches 4711,
            ' 47110 and 4711-2.
            If (lBezugsArt = 1) And
                (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then
                sHVorgangsNr = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
                'Wieder das Gruppieren der Vorgänge aktiviert
                'Beim Deaktivieren hat es allerlei Probleme mit Verknüpfungen gegeben. Exakt wurden keine weiteren Vorgänge bei
                'den Verknüpfungen gefunden. Zugehörige Aufträge lieferten aber Daten,
                'da die Belege keine zugehörigen Aufträge verknüpft haben.
                sIN_HVorgangsNr = " like '" & sHVorgangsNr.Replace("'", "''") & "%"
            Else
                sIN_HVorgangsNr = " ='" + sBezugsNrSQL

            End If

            ' The process-number test uses the prefix or exact form chosen above. The slot 1, slot
            ' 2 and relation tests always compare with the full, quote-escaped BezugsNr, so they
            ' match "4711." literally, including the dot.
            sQuery &= "AND (((ArchivHeader.HVorgangsArt = " & lBezugsArt.ToString & ") AND ( ArchivHeader.HVorgangsNr" & sIN_HVorgangsNr & "')) " _
                            & "OR ((ArchivHeader.HBezugsArt1 = " & lBezugsArt.ToString & ") AND (ArchivHeader.HBezugsNr1='" & sBezugsNrSQL & "')) " _
                            & "OR ((ArchivHeader.HBezugsArt2 = " & lBezugsArt.ToString & ") AND (ArchivHeader.HBezugsNr2='" & sBezugsNrSQL & "')) " _
                            & "OR ((ArchivRelations.BezugsArt = " & lBezugsArt.ToString & ") AND (ArchivRelations.BezugsNr='" & sBezugsNrSQL & "')) "

            'wenn Filter auf Adresse steht, dann noch auf AdrNrGes prüfen
            If oAnzeigeFilter.Bezugsart = clsEnums.enuBezugsArt._04_Adresse Then
                ' For the address type, any of the three address-number fields also counts as a
                ' match, whatever reference type the header carries.
                sQuery &= "OR (ArchivHeader.HAdrNrGes1 = '" & sBezugsNrSQL & "') " _
                        & "OR (ArchivHeader.HAdrNrGes2 = '" & sBezugsNrSQL & "') " _
                        & "OR (ArchivHeader.HAdrNrGes3 = '" & sBezugsNrSQL & "') "
            End If

            sQuery &= ") "
        End If

        ' Grouping by every selected header column gives one row per header, so the MAX and COUNT
        ' values are computed for each header.
        sQuery &= "GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, " _
                            & "ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, " _
                            & "ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, " _
                            & "ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, " _
                            & "ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, " _
                            & "ArchivHeader.Kategorie, " _
                            & "ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, " _
                            & "ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, " _
                            & "ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, " _
                            & "ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "

        ' getArchivItemsList runs the query; any returned item means at least one match exists.
        If getArchivItemsList(sQuery, True).Count > 0 Then
            bBezugElementeVorhanden = True
        Else
            bBezugElementeVorhanden = False
        End If

        Return bBezugElementeVorhanden
    End Function

    ''' <summary>
    ''' This returns 0 when the table is empty or when no entry belongs to sErstelltVon. Errors are
    ''' passed on to the caller.
    ''' </summary>
    Public Function getArchivItemsMaxID(Optional sPath2TargetArchivDB As String = "", Optional sErstelltVon As String = "") As Integer
        Dim lID As Integer = 0
        Dim iError As Int16
        Dim bTakeIntoRecordset As Boolean
        Dim sErrorAuswertung As String
        Dim sErrorText As String = ""
        Dim sQuery As String = ""

        Dim sUsedPath2ArchivDB As String = ""

        ' An empty path selects the class's Path2ArchiveDB, so the same query can read another
        ' archive database.
        If sPath2TargetArchivDB <> "" Then
            sUsedPath2ArchivDB = sPath2TargetArchivDB
        Else
            sUsedPath2ArchivDB = Path2ArchiveDB
        End If

        sQuery = "SELECT MAX(ArchivHeader.ID) AS MaxID FROM ArchivHeader"

        If sErstelltVon <> "" Then
            ' When a creator is given, MAX covers only that creator's rows; single quotes in the
            ' name are doubled.
            sQuery &= " WHERE ArchivHeader.ErstelltVon = '" & sErstelltVon.Replace("'", "''") & "'"
        End If

        iError = 0
        bTakeIntoRecordset = True
        sErrorAuswertung = ""
        sErrorText = ""

        Using objConnDB As New clsConnDB
            Using objConnRS As New clsConnRS
                Try
                    objConnDB.OpenDatabase(sUsedPath2ArchivDB, iError, bTakeIntoRecordset, sErrorText, sErrorAuswertung)
                    objConnRS.Database = objConnDB

                    objConnRS.SQL(sQuery, "ArchItemsMaxID", iError, eDatabaseTyp.e_ArchivDB)

                    If objConnRS.RecordCount > 0 Then
                        objConnRS.MoveFirst()
                        ' MAX over no matching rows returns one row holding NULL, not zero rows,
                        ' so this NULL check is the path that yields 0.
                        If Not objConnRS.Field("MaxID") Is DBNull.Value Then
                            lID = CInt(objConnRS.Field("MaxID"))
                        Else : lID = 0
                        End If
                    Else
                        lID = 0
                    End If
                Catch
                    ' The exception is rethrown unchanged; the Finally block still closes the
                    ' database before it reaches the caller.
                    Throw
                Finally
                    If objConnDB.SQLOpend Then
                        objConnDB.CloseDatabase()
                    End If
                End Try
            End Using
        End Using

        getArchivItemsMaxID = lID

    End Function
    ''' <summary>
    ''' Counts every ArchivHeader row, including rows with Geloescht set, because the query has no
    ''' filter. An empty path selects Path2ArchiveDB. The Catch is empty, so a failure also returns
    ''' 0, the same value as for an empty table.
    ''' </summary>
    Public Function getArchivItemsCount(Optional sPath2TargetArchivDB As String = "") As Integer
        Dim lAnzahlItems As Integer = 0
        Dim iError As Int16
        Dim bTakeIntoRecordset As Boolean
        Dim sErrorAuswertung As String
        Dim sErrorText As String = ""
        Dim sQuery As String = ""

        Dim sUsedPath2ArchivDB As String = ""

        If sPath2TargetArchivDB <> "" Then
            sUsedPath2ArchivDB = sPath2TargetArchivDB
        Else
            sUsedPath2ArchivDB = Path2ArchiveDB
        End If

        sQuery = "SELECT COUNT(ArchivHeader.ID) As AnzahlItems FROM ArchivHeader "

        iError = 0
        bTakeIntoRecordset = True
        sErrorAuswertung = ""
        sErrorText = ""

        Using objConnDB As New clsConnDB
            Using objConnRS As New clsConnRS
                Try
                    objConnDB.OpenDatabase(sUsedPath2ArchivDB, iError, bTakeIntoRecordset, sErrorText, sErrorAuswertung)
                    objConnRS.Database = objConnDB

                    objConnRS.SQL(sQuery, "ArchItemsAnzahl", iError, eDatabaseTyp.e_ArchivDB)

                    If objConnRS.RecordCount > 0 Then
                        objConnRS.MoveFirst()
                        If Not objConnRS.Field("AnzahlItems") Is DBNull.Value Then
                            lAnzahlItems = CInt(objConnRS.Field("AnzahlItems"))
                        Else : lAnzahlItems = 0
                        End If
                    Else
                        lAnzahlItems = 0
                    End If

                Catch
                Finally
                    If objConnDB.SQLOpend Then
                        objConnDB.CloseDatabase()
                    End If
                End Try
            End Using
        End Using

        getArchivItemsCount = lAnzahlItems

    End Function

    ''' <summary>
    ''' Appends one header row through a recordset on the caller's connection. The caller owns
    ''' opening and closing that connection and any transaction around it; this method never closes
    ''' it. Returns the new ID, or -1 if the ID could not be read or an exception occurred.
    ''' </summary>
    Public Function insertArchivItemTransactionSafe(oArchivItem As clsArchivItem, ByRef objConnDB As clsConnDB) As Integer

        Dim bErfolg As Boolean = True
        Dim lID As Integer = -1
        Dim iError As Int16 = 0
        Dim bTakeIntoRecordset As Boolean = False
        Dim sErrorText As String = ""
        Dim sErrorAuswertung As String = ""

        ' The condition 1=2 returns no rows, which gives an empty recordset with the table's
        ' columns to append to, without loading existing data.
        Dim sQuery As String = "SELECT TOP 1 ArchivHeader.* FROM ArchivHeader where 1=2 ORDER BY ArchivHeader.ID DESC"

        Using objConnRS As New clsConnRS
            Try

                objConnRS.Database = objConnDB
                objConnRS.SQL(sQuery, "ArchItemInsert", iError, eDatabaseTyp.e_ArchivDB)

                ' AddNew creates the row and MoveLast positions on it before the fields are
                ' filled.
                objConnRS.AddNew()
                objConnRS.MoveLast()

                If Not oArchivItem.Betreff Is Nothing Then
                    ' A text shorter than 250 characters is stored as is; longer text is cut to
                    ' its first 250 characters, so a 300-character subject keeps 250. Nothing is
                    ' stored as an empty string.
                    If oArchivItem.Betreff.Length < 250 Then
                        objConnRS.Field("Betreff") = oArchivItem.Betreff
                    Else
                        objConnRS.Field("Betreff") = oArchivItem.Betreff.Substring(0, 250)
                    End If
                Else
                    objConnRS.Field("Betreff") = ""
                End If

                If Not oArchivItem.Bemerkung Is Nothing Then
                    If oArchivItem.Bemerkung.Length < 250 Then
                        objConnRS.Field("Bemerkung") = oArchivItem.Bemerkung
                    Else
                        objConnRS.Field("Bemerkung") = oArchivItem.Bemerkung.Substring(0, 250)
                    End If
                Else
                    objConnRS.Field("Bemerkung") = ""
                End If

                objConnRS.Field("DokumentTyp") = oArchivItem.DokumentTyp
                objConnRS.Field("StrukturFix") = oArchivItem.StrukturFix
                objConnRS.Field("HVorgangsArt") = oArchivItem.HVorgangsArt
                objConnRS.Field("HVorgangsNr") = oArchivItem.HVorgangsNr
                objConnRS.Field("HBezugsArt1") = oArchivItem.HBezugsArt1
                objConnRS.Field("HBezugsNr1") = oArchivItem.HBezugsNr1
                objConnRS.Field("HBezugsArt2") = oArchivItem.HBezugsArt2
                objConnRS.Field("HBezugsNr2") = oArchivItem.HBezugsNr2
                objConnRS.Field("HAdrNrGes1") = oArchivItem.HAdrNrGes1
                objConnRS.Field("HAdrNrGes2") = oArchivItem.HAdrNrGes2
                objConnRS.Field("HAdrNrGes3") = oArchivItem.HAdrNrGes3
                objConnRS.Field("Kategorie") = oArchivItem.Kategorie
                objConnRS.Field("Benutzerfeld1") = oArchivItem.Benutzerfeld1
                objConnRS.Field("Benutzerfeld2") = oArchivItem.Benutzerfeld2
                objConnRS.Field("Benutzerfeld3") = oArchivItem.Benutzerfeld3
                objConnRS.Field("Benutzerfeld4") = oArchivItem.Benutzerfeld4
                objConnRS.Field("Benutzerfeld5") = oArchivItem.Benutzerfeld5
                objConnRS.Field("Privat") = oArchivItem.Privat
                objConnRS.Field("ManuellArchiviert") = oArchivItem.ManuellArchiviert
                objConnRS.Field("Geloescht") = oArchivItem.Geloescht
                objConnRS.Field("GeaendertAm") = oArchivItem.GeaendertAm
                objConnRS.Field("GeaendertVon") = oArchivItem.GeaendertVon
                objConnRS.Field("ErstelltAm") = oArchivItem.ErstelltAm
                objConnRS.Field("ErstelltVon") = oArchivItem.ErstelltVon
                ' Update writes the row. The ID column is not set from oArchivItem, so its value
                ' must come from the database.
                objConnRS.Update()

                ' The recordset started empty, so its first row is the inserted one. The new ID is
                ' taken from it if the recordset exposes it after Update.
                objConnRS.MoveFirst()
                If Not objConnRS.Field("ID") Is DBNull.Value Then
                    lID = CInt(objConnRS.Field("ID"))
                Else
                    bErfolg = False
                    ' A missing ID is logged with a fresh exception, and -1 is returned.
                    clsBnNETErrorLog.ErrorLog(New Exception, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr30, MessageBoxIcon.Error)
                    lID = -1
                End If
            Catch ex As Exception
                bErfolg = False
                ' Any exception leaves lID at -1, because lID is assigned only as the last step of
                ' the Try block.
                clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr32, MessageBoxIcon.Error)
            End Try
        End Using

        insertArchivItemTransactionSafe = lID

    End Function

End Class
