Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports ALVEDOR.Archiv.bnNETArchivSrv.Constants
Imports ALVEDOR.Archiv.bnNETArchivSrv.Globals
Imports alvedor.lucene
Imports ALVEDOR.Basics
Imports ALVEDOR.Common.bnNETBasis

Partial Public Class clsbnNETArchivSrv

#Region "Verzeichnis"

    ''' <summary>
    ''' Collects document counts per folder key for the filter in sQueryRestriction, using four
    ''' queries on one connection: counts per fixed structure value, counts per linked folder, a
    ''' total under key "-10" and a count of unlinked headers under key "-1000". Keys are ID values
    ''' as strings, and a key appears only when its count is above zero, so callers should read a
    ''' missing key as zero.
    ''' </summary>
    Public Function getArchivVzAnzahlItemsByQueryRestriction(ByVal sQueryRestriction As String) As Dictionary(Of String, Integer)
        ' The dictionary is created before any database access, so a logged failure returns an
        ' empty or partial dictionary rather than Nothing.
        getArchivVzAnzahlItemsByQueryRestriction = New Dictionary(Of String, Integer)

        Dim bAllesOK As Boolean = True
        Dim iConnErr As Short = 0
        Dim bConnErr As Boolean = True
        Dim sConnErr As String = ""
        Dim sConnErr2 As String = ""

        Dim sSQL As String = ""

        Using alvedorDB As New Basics.bnNETDbConn.clsConnDB()
            Using alvedorRS As New Basics.bnNETDbConn.clsConnRS()

                Try

                    ' All four queries below run through this one connection and recordset, and
                    ' each result is read before the next query is sent.
                    alvedorDB.OpenDatabase(Path2ArchiveDB, iConnErr, bConnErr, sConnErr2, sConnErr)
                    alvedorRS.Database = alvedorDB

                    'erst die fixen bearbeiten, die sind schneller zu ermitteln
                    sSQL = "SELECT subtable1.StrukturFix AS VerzeichnisID, COUNT(subtable1.ID) AS Anzahl "
                    ' The LEFT JOINs repeat a header once per file, revision and relation row, so
                    ' sQueryRestriction can test columns of all four tables. DISTINCT over
                    ' (StrukturFix, ID) folds those repeats back to one row per header before
                    ' COUNT. Example: a header with two files of three revisions each gives six
                    ' joined rows but counts once.
                    sSQL &= "FROM (SELECT DISTINCT ArchivHeader.StrukturFix, ArchivHeader.ID FROM ((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID=ArchivRelations.fkArchivHeader "
                    ' sQueryRestriction is inserted as raw SQL text. When it is empty, "WHERE " is
                    ' followed directly by the fixed conditions; when it is not, " AND " joins the
                    ' two.
                    sSQL &= "WHERE " & sQueryRestriction
                    If sQueryRestriction <> "" Then sSQL &= " AND "
                    ' Only headers that are not deleted and whose StrukturFix is below -1 are
                    ' counted here, and their StrukturFix value becomes the dictionary key.
                    sSQL &= "ArchivHeader.Geloescht = 0 AND ArchivHeader.StrukturFix < -1) AS subtable1 "
                    sSQL &= "GROUP BY subtable1.StrukturFix"
                    alvedorRS.SQL(sSQL, "ArchVzAnzFest", iConnErr, 0)

                    If alvedorRS.RecordCount > 0 Then
                        alvedorRS.MoveFirst()

                        While Not alvedorRS.EOF()
                            Dim sVerzeichnisID As String = ""
                            Dim iAnzahl As Integer = 0

                            If Not alvedorRS.Field("VerzeichnisID") Is DBNull.Value Then sVerzeichnisID = alvedorRS.Field("VerzeichnisID").ToString()
                            If Not alvedorRS.Field("Anzahl") Is DBNull.Value Then Integer.TryParse(alvedorRS.Field("Anzahl").ToString(), iAnzahl)

                            ' Rows with a null key or a count of zero or less are left out, so the
                            ' dictionary never holds such counts.
                            If sVerzeichnisID <> "" And iAnzahl > 0 Then
                                ' Add throws on a key that is already present. The Catch then logs
                                ' the exception and the function returns the entries gathered so
                                ' far.
                                getArchivVzAnzahlItemsByQueryRestriction.Add(sVerzeichnisID, iAnzahl)
                            End If

                            alvedorRS.MoveNext(1)

                        End While
                    End If

                    'dann holen wir uns eine Liste der aktiven Verzeichnisse aus dem Archiv
                    'dann zählen wir in der Datenbank die Dateien, die jeweiligen Verzeichnissen zugeordnet sind
                    sSQL = "SELECT subtable1.fkArchivVerzeichnis AS VerzeichnisID, COUNT(subtable1.ID) AS Anzahl "
                    ' The INNER JOIN on ArchivVerzeichnisLink keeps only headers with at least one
                    ' folder link, and DISTINCT runs over link IDs. The count is therefore of link
                    ' rows per folder: a header linked twice to the same folder counts twice
                    ' there, while a header linked to two folders counts once in each.
                    sSQL &= "FROM (SELECT DISTINCT ArchivVerzeichnisLink.fkArchivVerzeichnis, ArchivVerzeichnisLink.ID FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) INNER JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
                    sSQL &= "WHERE " & sQueryRestriction
                    If sQueryRestriction <> "" Then sSQL &= " AND "
                    sSQL &= "ArchivHeader.Geloescht = 0"
                    sSQL &= ") AS subtable1 "
                    sSQL &= "GROUP BY subtable1.fkArchivVerzeichnis"
                    alvedorRS.SQL(sSQL, "ArchVzAnz", iConnErr, 0)

                    If alvedorRS.RecordCount > 0 Then
                        alvedorRS.MoveFirst()

                        While Not alvedorRS.EOF()
                            Dim sVerzeichnisID As String = ""
                            Dim iAnzahl As Integer = 0

                            If Not alvedorRS.Field("VerzeichnisID") Is DBNull.Value Then sVerzeichnisID = alvedorRS.Field("VerzeichnisID").ToString()
                            If Not alvedorRS.Field("Anzahl") Is DBNull.Value Then Integer.TryParse(alvedorRS.Field("Anzahl").ToString(), iAnzahl)

                            If sVerzeichnisID <> "" And iAnzahl > 0 Then
                                getArchivVzAnzahlItemsByQueryRestriction.Add(sVerzeichnisID, iAnzahl)
                            End If

                            alvedorRS.MoveNext(1)

                        End While
                    End If
                    'jetzt die gesamte Anzahl an Dokumenten im Archiv
                    sSQL = "SELECT COUNT(*) AS Anzahl FROM (SELECT DISTINCT ArchivHeader.ID FROM ((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID=ArchivRelations.fkArchivHeader "
                    sSQL &= "WHERE " & sQueryRestriction
                    If sQueryRestriction <> "" Then sSQL &= " AND "
                    sSQL &= "ArchivHeader.Geloescht = 0"
                    sSQL &= ") AS subtable1"
                    alvedorRS.SQL(sSQL, "ArchVzAnzGes", iConnErr, 0)

                    If alvedorRS.RecordCount > 0 Then
                        alvedorRS.MoveFirst()

                        'die fake VerzeichnisID "-10" enthält alle Dokumente
                        Dim sVerzeichnisID As String = "-10"
                        Dim iAnzahl As Integer = 0

                        ' A null count leaves iAnzahl at 0, and text that does not parse also sets
                        ' it to 0, so either result adds no entry.
                        If Not alvedorRS.Field("Anzahl") Is DBNull.Value Then Integer.TryParse(alvedorRS.Field("Anzahl").ToString(), iAnzahl)

                        ' sVerzeichnisID is a fixed non-empty value in this block, so only a count
                        ' above zero decides whether the entry is added.
                        If sVerzeichnisID <> "" And iAnzahl > 0 Then
                            getArchivVzAnzahlItemsByQueryRestriction.Add(sVerzeichnisID, iAnzahl)
                        End If
                    End If

                    'zuletzt berechnen wir die Anzahl der Dokumente, bei denen wir nicht mehr feststellen können, in welchem Verzeichnis sie Abzulegen sind
                    sSQL = "SELECT COUNT(*) AS Anzahl "
                    ' The LEFT JOIN on ArchivVerzeichnisLink together with the Is Null test below
                    ' selects headers that have no folder link at all.
                    sSQL &= "FROM (SELECT DISTINCT ArchivHeader.ID FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
                    sSQL &= "WHERE (ArchivVerzeichnisLink.ID Is Null) "
                    sSQL &= "AND (ArchivHeader.Geloescht = 0) "
                    ' StrukturFix >= 0 leaves out the headers already counted under their
                    ' StrukturFix in the first query, and also those with -1.
                    sSQL &= "AND (ArchivHeader.StrukturFix >= 0) "
                    ' A header is excluded when HVorgangsArt, HBezugsArt1 or HBezugsArt2 lies in
                    ' -999..-100. The relation test runs per joined row. A header with no relation
                    ' passes through Is Null. A header with several relations still counts if at
                    ' least one of its relation rows lies outside the range, because DISTINCT
                    ' keeps the header ID once any of its rows passes.
                    sSQL &= "AND ((ArchivHeader.HVorgangsArt NOT BETWEEN -999 AND -100) AND (ArchivHeader.HBezugsArt1 NOT BETWEEN -999 AND -100) AND (ArchivHeader.HBezugsArt2 NOT BETWEEN -999 AND -100) AND ((ArchivRelations.BezugsArt Is Null) OR (ArchivRelations.BezugsArt NOT BETWEEN -999 AND -100))) "
                    ' Unlike the three queries above, here the restriction comes after the fixed
                    ' conditions, led by "AND ".
                    If sQueryRestriction <> "" Then sSQL &= "AND " & sQueryRestriction
                    sSQL &= ") AS subtable1"
                    alvedorRS.SQL(sSQL, "ArchVzAnzSon", iConnErr, 0)

                    If alvedorRS.RecordCount > 0 Then
                        alvedorRS.MoveFirst()

                        'die fake VerzeichnisID "-1000" 
                        Dim sVerzeichnisID As String = "-1000"
                        Dim iAnzahl As Integer = 0

                        If Not alvedorRS.Field("Anzahl") Is DBNull.Value Then Integer.TryParse(alvedorRS.Field("Anzahl").ToString(), iAnzahl)

                        If sVerzeichnisID <> "" And iAnzahl > 0 Then
                            getArchivVzAnzahlItemsByQueryRestriction.Add(sVerzeichnisID, iAnzahl)
                        End If
                    End If

                Catch ex As Exception
                    bAllesOK = False

                    ' On failure the connection is closed here when it reports itself open. On
                    ' success it is left to the Using blocks.
                    If alvedorDB.SQLOpend Then
                        alvedorDB.CloseDatabase()
                    End If

                    ' The error is logged, not rethrown, so a caller can tell a failure only by
                    ' entries that are missing.
                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr11, MessageBoxIcon.Error)
                Finally
                    'passt
                End Try

            End Using
        End Using

    End Function

    ''' <summary>
    ''' Runs a query built by the caller and returns the integer in its "Anzahl" column from the
    ''' first row.
    ''' </summary>
    Public Function getArchivVzAnzahlItemsByQuery(ByVal sQuery As String) As Integer

        ' -1 stays in place when the query returns no rows, when Anzahl is DBNull or when an
        ' exception is logged. This lets callers tell these cases apart from a real count of 0.
        getArchivVzAnzahlItemsByQuery = -1

        Dim bAllesOK As Boolean = True
        Dim iConnErr As Short = 0
        Dim bConnErr As Boolean = True
        Dim sConnErr As String = ""
        Dim sConnErr2 As String = ""

        Dim sSQL As String = ""

        Using alvedorDB As New Basics.bnNETDbConn.clsConnDB()
            Using alvedorRS As New Basics.bnNETDbConn.clsConnRS()

                Try

                    alvedorDB.OpenDatabase(Path2ArchiveDB, iConnErr, bConnErr, sConnErr2, sConnErr)
                    alvedorRS.Database = alvedorDB

                    ' sQuery is run exactly as given, so the caller is responsible for its whole
                    ' SQL text, including the Anzahl alias.
                    alvedorRS.SQL(sQuery, "ArchVzAnzSpezial", iConnErr, 0)

                    If alvedorRS.RecordCount > 0 Then
                        alvedorRS.MoveFirst()

                        ' TryParse writes straight into the return value. If the text does not
                        ' parse, it sets that value to 0, not -1.
                        If Not alvedorRS.Field("Anzahl") Is DBNull.Value Then Integer.TryParse(alvedorRS.Field("Anzahl").ToString(), getArchivVzAnzahlItemsByQuery)
                    End If

                Catch ex As Exception
                    bAllesOK = False

                    If alvedorDB.SQLOpend Then
                        alvedorDB.CloseDatabase()
                    End If

                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr12, MessageBoxIcon.Error)
                Finally
                    'passt
                End Try

            End Using
        End Using

    End Function

    ''' <summary>
    ''' Counts non-deleted headers that have at least one file revision stored in archive iArchivID.
    ''' Each header counts once, however many of its revisions are there. Returns -1 when the query
    ''' fails.
    ''' </summary>
    Public Function getArchivVzAnzahlItemsAlleInArchiv(ByVal iArchivID As Integer) As Integer
        Dim sQuery As String = ""

        sQuery = "SELECT COUNT(*) AS Anzahl FROM (SELECT DISTINCT ArchivHeader.ID FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
        ' Testing an ArchivFilesRevision column in WHERE drops the rows where that LEFT JOIN found
        ' nothing, so headers without any revision are not counted.
        sQuery &= "WHERE ArchivFilesRevision.fkArchive = " & iArchivID.ToString & " AND ArchivHeader.Geloescht = 0"
        sQuery &= ") AS subtable1"

        Return getArchivVzAnzahlItemsByQuery(sQuery)

    End Function

    ''' <summary>
    ''' Reloads the whole ArchivVerzeichnis table into ArchivVzDataTable and returns False only when
    ''' an exception was logged. If the recordset yields no table, ArchivVzDataTable keeps its
    ''' previous content and the result is still True.
    ''' </summary>
    Private Function loadArchivVerzeichnis() As Boolean
        Dim bRetVal As Boolean = True

        If True Then
            'hier die Abfrage rein
            Dim bAllesOK As Boolean = True
            Dim iConnErr As Short = 0
            Dim bConnErr As Boolean = True
            Dim sConnErr As String = ""
            Dim sConnErr2 As String = ""

            Dim sSQL As String = ""

            Using alvedorDB As New Basics.bnNETDbConn.clsConnDB()
                Using alvedorRS As New Basics.bnNETDbConn.clsConnRS()

                    Try

                        alvedorDB.OpenDatabase(Path2ArchiveDB, iConnErr, bConnErr, sConnErr2, sConnErr)
                        alvedorRS.Database = alvedorDB

                        ' The first sort key is 0 for positive IDs and -2/|ID| for negative ones.
                        ' Negative IDs therefore come first in the order -1, -2, -3, and positive
                        ' IDs follow, sorted by Bezeichnung. Example: ID -1 gives -(1+1) = -2, ID
                        ' -4 gives -(0.25+0.25) = -0.5, and ID 7 gives -(1/7-1/7) = 0.
                        sSQL = "SELECT * FROM ArchivVerzeichnis ORDER BY - (1.0/Abs(ID)-1.0/ID) ASC,  Bezeichnung ASC"

                        alvedorRS.SQL(sSQL, "ArchVz1", iConnErr, 0)

                        Dim firmadsNeu As DataSet = alvedorRS.Dataset()

                        If firmadsNeu.Tables.Count > 0 Then
                            ArchivVzDataTable = firmadsNeu.Tables(0)
                            ' The table is renamed "ArchivVerzeichnis", the same name that
                            ' defineArchivVerzeichnisDataTable gives its empty table, so both
                            ' sources yield the same table name.
                            ArchivVzDataTable.TableName = "ArchivVerzeichnis"


                        End If

                    Catch ex As Exception
                        bRetVal = False

                        If alvedorDB.SQLOpend Then
                            alvedorDB.CloseDatabase()
                        End If

                        ' The log text adds the database path, user, company, login info, the
                        ' EigeneGrundDaten value and the query. This shows under which login and
                        ' with which statement the load failed.
                        Dim sMsg As String = "Path2ArchiveDB: " & Path2ArchiveDB & vbNewLine
                        sMsg &= "User:      " & clsBnNETInit.BenutzerID & vbNewLine
                        sMsg &= "FirmenID:  " & clsBnNETInit.FirmenID & vbNewLine
                        sMsg &= "LoginInfo: " & clsBnNETInit.LoginInfo & vbNewLine
                        sMsg &= "EigeneGrd: " & clsBnNETInit.EigeneGrundDaten.ToString & vbNewLine
                        sMsg &= "Query:     " & sSQL & vbNewLine

                        Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr13 & vbCrLf & vbCrLf & sMsg, MessageBoxIcon.Error)
                    Finally
                        'passt
                    End Try

                End Using
            End Using
        Else
            bRetVal = False
        End If

        Return bRetVal
    End Function

    ''' <summary>
    ''' Replaces ArchivVzDataTable with an empty table that has the nine ArchivVerzeichnis columns
    ''' and the same name loadArchivVerzeichnis uses. No key, default or auto-increment is set, so
    ''' rows added here carry whatever ID the caller supplies.
    ''' </summary>
    Private Function defineArchivVerzeichnisDataTable() As Boolean
        Dim bRetVal As Boolean = True

        ArchivVzDataTable = Nothing
        ArchivVzDataTable = New DataTable("ArchivVerzeichnis")
        Try

            ArchivVzDataTable.Columns.Add(New DataColumn("ID", Type.GetType("System.Int32")))
            ArchivVzDataTable.Columns.Add(New DataColumn("ParentID", Type.GetType("System.Int32")))
            ArchivVzDataTable.Columns.Add(New DataColumn("Bezeichnung", Type.GetType("System.String")))
            ArchivVzDataTable.Columns.Add(New DataColumn("Beschreibung", Type.GetType("System.String")))
            ArchivVzDataTable.Columns.Add(New DataColumn("Rechte", Type.GetType("System.String")))
            ArchivVzDataTable.Columns.Add(New DataColumn("GeaendertVon", Type.GetType("System.String")))
            ArchivVzDataTable.Columns.Add(New DataColumn("GeaendertAm", Type.GetType("System.DateTime")))
            ArchivVzDataTable.Columns.Add(New DataColumn("ErstelltVon", Type.GetType("System.String")))
            ArchivVzDataTable.Columns.Add(New DataColumn("ErstelltAm", Type.GetType("System.DateTime")))

        Catch ex As Exception
            bRetVal = False
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr14, MessageBoxIcon.Error)
        End Try

        Return bRetVal
    End Function


    ''' <summary>
    ''' Overwrites the stored folder row whose ID equals updArchivVz.ID with the eight fields set
    ''' below and returns True on success. False means either that no row had that ID, which is
    ''' logged as a warning, or that an exception was logged.
    ''' </summary>
    Public Function updateArchivVerzeichnis(ByVal updArchivVz As clsArchivVerzeichnis) As Boolean
        Dim bAllesOK As Boolean = True
        Dim iConnErr As Short = 0
        Dim bConnErr As Boolean = False
        Dim sConnErr As String = ""
        Dim sConnErr2 As String = ""

        Dim sSQL As String = ""

        sSQL = "SELECT ArchivVerzeichnis.* FROM ArchivVerzeichnis WHERE ArchivVerzeichnis.ID = " & updArchivVz.ID.ToString

        Using alvedorDB As New Basics.bnNETDbConn.clsConnDB()
            Using alvedorRS As New Basics.bnNETDbConn.clsConnRS()

                Try

                    alvedorDB.OpenDatabase(Path2ArchiveDB, iConnErr, bConnErr, sConnErr2, sConnErr)
                    alvedorRS.Database = alvedorDB

                    alvedorRS.SQL(sSQL, "ArchVzUpdate", iConnErr, 0)

                    ' The ID is unique per row, so at most one row is expected, and the first one
                    ' is edited.
                    If alvedorRS.RecordCount > 0 Then
                        alvedorRS.MoveFirst()

                        alvedorRS.Field("ParentID") = updArchivVz.ParentID
                        alvedorRS.Field("Bezeichnung") = updArchivVz.Bezeichnung
                        alvedorRS.Field("Beschreibung") = updArchivVz.Beschreibung
                        alvedorRS.Field("Rechte") = updArchivVz.Rechte
                        alvedorRS.Field("GeaendertVon") = updArchivVz.GeaendertVon
                        alvedorRS.Field("GeaendertAm") = updArchivVz.GeaendertAm
                        ' ErstelltVon and ErstelltAm are written as well, so the caller must pass
                        ' the row's original creation values or they are replaced.
                        alvedorRS.Field("ErstelltVon") = updArchivVz.ErstelltVon
                        alvedorRS.Field("ErstelltAm") = updArchivVz.ErstelltAm


                        ' Update writes the edited current row back through the recordset. It runs
                        ' only when the row was found.
                        alvedorRS.Update()
                    Else
                        bAllesOK = False

                        Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr15), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr16, MessageBoxIcon.Warning)
                    End If

                Catch ex As Exception
                    bAllesOK = False

                    If alvedorDB.SQLOpend Then
                        alvedorDB.CloseDatabase()
                    End If

                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr17, MessageBoxIcon.Error)
                Finally
                    'passt
                End Try

            End Using
        End Using

        Return bAllesOK

    End Function

    ''' <summary>
    ''' Inserts a new folder row and returns its ID, or -1 on any failure. GeaendertVon and
    ''' GeaendertAm are not set here, so the new row gets whatever the database fills in for them.
    ''' </summary>
    Public Function insertArchivVerzeichnis(ByVal newArchivVz As clsArchivVerzeichnis) As Integer
        Dim bAllesOK As Boolean = True
        Dim iConnErr As Short = 0
        Dim bConnErr As Boolean = False
        Dim sConnErr As String = ""
        Dim sConnErr2 As String = ""

        insertArchivVerzeichnis = -1

        Dim sSQL As String = ""

        'durch diesen Query wird nie ein Satz selektiert, aber wir brauchen die Tabellenstruktur
        sSQL = "SELECT TOP 1 ArchivVerzeichnis.* FROM ArchivVerzeichnis where 1=2 ORDER BY ArchivVerzeichnis.ID DESC"

        Using alvedorDB As New Basics.bnNETDbConn.clsConnDB()
            Using alvedorRS As New Basics.bnNETDbConn.clsConnRS()

                Try

                    alvedorDB.OpenDatabase(Path2ArchiveDB, iConnErr, bConnErr, sConnErr2, sConnErr)
                    alvedorRS.Database = alvedorDB

                    alvedorRS.SQL(sSQL, "ArchVzInsert", iConnErr, 0)

                    ' The empty result still carries the column layout, so AddNew appends a row to
                    ' it. A RecordCount above zero afterwards shows that the row was added, and
                    ' MoveLast selects it for editing.
                    alvedorRS.AddNew()

                    If alvedorRS.RecordCount > 0 Then
                        alvedorRS.MoveLast()

                        alvedorRS.Field("ParentID") = newArchivVz.ParentID
                        alvedorRS.Field("Bezeichnung") = newArchivVz.Bezeichnung
                        alvedorRS.Field("Beschreibung") = newArchivVz.Beschreibung
                        alvedorRS.Field("Rechte") = newArchivVz.Rechte
                        alvedorRS.Field("ErstelltVon") = newArchivVz.ErstelltVon
                        alvedorRS.Field("ErstelltAm") = newArchivVz.ErstelltAm

                        alvedorRS.Update()

                        ' After Update the new row is the only row in the set, so MoveFirst
                        ' returns to it and its ID is read back. If ID is still DBNull there, a
                        ' warning is logged and -1 is returned.
                        alvedorRS.MoveFirst()
                        If Not alvedorRS.Field("ID") Is DBNull.Value Then
                            insertArchivVerzeichnis = Integer.Parse(CStr(alvedorRS.Field("ID")))
                        Else
                            bAllesOK = False
                            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr18), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr19, MessageBoxIcon.Warning)
                            insertArchivVerzeichnis = -1
                        End If
                    Else
                        bAllesOK = False

                        Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr22), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr23, MessageBoxIcon.Warning)
                    End If

                Catch ex As Exception
                    bAllesOK = False

                    If alvedorDB.SQLOpend Then
                        alvedorDB.CloseDatabase()
                    End If

                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr24, MessageBoxIcon.Error)
                Finally
                    'passt
                End Try

            End Using
        End Using

        ' Any failure flag forces -1, including the case where the Catch runs after the ID was
        ' already read.
        If Not bAllesOK Then
            insertArchivVerzeichnis = -1
        End If

    End Function

    ''' <summary>
    ''' Deletes the folder rows whose IDs are in lVzIDs with a single DELETE and returns False only
    ''' if an exception was logged. Only ArchivVerzeichnis rows are removed; link rows and child
    ''' folders that refer to them are not touched here.
    ''' </summary>
    Public Function deleteArchivVerzeichnis(ByVal lVzIDs As List(Of Integer)) As Boolean
        Dim bAllesOK As Boolean = True
        Dim iConnErr As Short = 0
        Dim bConnErr As Boolean = False
        Dim sConnErr As String = ""
        Dim sConnErr2 As String = ""
        Dim sSQL As String = ""

        sSQL = "DELETE FROM ArchivVerzeichnis "

        ' A single ID uses an equality test, and more IDs become an IN list. Example: {3, 7, 9}
        ' gives "WHERE ArchivVerzeichnis.ID IN (3,7,9)", because iLop puts a comma before every
        ' element except the first.
        If lVzIDs.Count = 1 Then
            sSQL &= "WHERE ArchivVerzeichnis.ID = " & lVzIDs(0).ToString
        Else
            sSQL &= "WHERE ArchivVerzeichnis.ID IN ("
            Dim iLop As Integer = 0
            For Each i As Integer In lVzIDs
                If iLop > 0 Then
                    sSQL &= ","
                End If
                sSQL &= i.ToString
                iLop += 1
            Next
            sSQL &= ")"
        End If

        Using alvedorDB As New Basics.bnNETDbConn.clsConnDB()
            Using alvedorRS As New Basics.bnNETDbConn.clsConnRS()

                Try
                    alvedorDB.OpenDatabase(Path2ArchiveDB, iConnErr, bConnErr, sConnErr2, sConnErr)
                    alvedorRS.Database = alvedorDB

                    ' The DELETE runs through the same SQL call as the SELECTs. No affected-row
                    ' count is checked, so IDs that match no row still return True.
                    alvedorRS.SQL(sSQL, "ArchVzDelete", iConnErr, 0)

                Catch ex As Exception
                    bAllesOK = False

                    If alvedorDB.SQLOpend Then
                        alvedorDB.CloseDatabase()
                    End If

                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr25, MessageBoxIcon.Error)
                Finally
                    'passt
                End Try

            End Using
        End Using

        Return bAllesOK
    End Function

    ''' <summary>
    ''' Moves folder iArchivVzID under newParentID and stamps GeaendertAm and GeaendertVon with the
    ''' current time and user. Returns False only if an exception was logged. The ID is not checked
    ''' for existence, so a missing ID also returns True.
    ''' </summary>
    Public Function moveArchivVerzeichnis(ByVal iArchivVzID As Integer, ByVal newParentID As Integer) As Boolean
        Dim bAllesOK As Boolean = True
        Dim iConnErr As Short = 0
        Dim bConnErr As Boolean = False
        Dim sConnErr As String = ""
        Dim sConnErr2 As String = ""

        Dim sSQL As String = ""

        ' The time goes in as DateTime.Now.ToString text, so its format follows the current
        ' culture, and the database must be able to read that form. A null BenutzerID becomes an
        ' empty string, and single quotes are doubled to keep the literal intact: ab'c becomes
        ' ab''c.
        sSQL = "UPDATE ArchivVerzeichnis SET ArchivVerzeichnis.ParentID = " & newParentID.ToString & ", ArchivVerzeichnis.GeaendertAm = '" & DateTime.Now.ToString & "', ArchivVerzeichnis.GeaendertVon = '" & If(clsBnNETInit.BenutzerID, "").Replace("'", "''") & "' "
        sSQL &= "WHERE ArchivVerzeichnis.ID = " & iArchivVzID.ToString

        Using alvedorDB As New Basics.bnNETDbConn.clsConnDB()
            Using alvedorRS As New Basics.bnNETDbConn.clsConnRS()

                Try

                    alvedorDB.OpenDatabase(Path2ArchiveDB, iConnErr, bConnErr, sConnErr2, sConnErr)
                    alvedorRS.Database = alvedorDB

                    alvedorRS.SQL(sSQL, "ArchVzMove", iConnErr, 0)

                Catch ex As Exception
                    bAllesOK = False

                    If alvedorDB.SQLOpend Then
                        alvedorDB.CloseDatabase()
                    End If

                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr26, MessageBoxIcon.Error)
                Finally
                    'passt
                End Try

            End Using
        End Using

        Return bAllesOK

    End Function

#End Region

End Class
