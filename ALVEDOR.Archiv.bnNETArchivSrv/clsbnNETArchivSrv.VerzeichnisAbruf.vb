' Reads archive directory data for display: it builds the directory tree from a cached table,
' loads a single directory record from the archive database, and counts documents per directory
' under an optional reference filter. The tree method reads only ArchivVzDataTable. It fills that
' table through loadArchivVerzeichnis while the ArchivVzGeladen flag is false, then walks it by
' recursing on each row's ID. The other two methods each open their own connection to
' Path2ArchiveDB through clsConnDB and clsConnRS, build SQL text, and copy every field that is not
' DBNull into the result. Errors in those two methods are logged via clsBnNETErrorLog, and
' whatever result was filled so far is still returned.
Imports System.Windows.Forms

Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasics
Imports ALVEDOR.Basics.bnNETBasics.CConvert
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsEnums
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.alvedor.Lucene
Imports ALVEDOR.Lizenzierung.bnNETLizenz
Imports ALVEDOR.Lizenzierung.bnNETLizenz.Contracts
Imports ALVEDOR.Adressen.bnNETAdrSrv
Imports ALVEDOR.Administration.bnNETBenVerwSrv

Imports Independentsoft.Msg


''' <summary>
''' ALVEDOR Archiv Server Funktionen
''' </summary>
Partial Public Class clsbnNETArchivSrv
	Implements Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

#Region "Location-Abruf ArchivVerzeichnis"

	''' <summary>
	''' Returns the directories whose ParentID equals iParentID, each carrying its whole subtree in
	''' ArchivVzChildItems. Int32.MinValue is the root request: it searches ParentID=0 and also
	''' keeps rows whose ID is 0 or negative, which every other call skips. With bErzwingeNeuladen
	''' True the cached table is reloaded before searching.
	''' </summary>
	Public Function getArchivVzDynamicItems(ByVal bErzwingeNeuladen As Boolean, ByVal iParentID As Integer) As List(Of clsArchivVerzeichnis)
		Dim oAVzRootItemsRet As New List(Of clsArchivVerzeichnis)
		Dim bFetchRootItems As Boolean = False
		Dim stSearchString As String = "ParentID=" & iParentID.ToString

		' The search string was built from the original value, so it is rebuilt here;
		' Int32.MinValue becomes "ParentID=0".
		If iParentID = Int32.MinValue Then
			iParentID = 0
			bFetchRootItems = True
			stSearchString = "ParentID=" & iParentID.ToString
		End If
		' Resetting the flag and the root list makes the next block refill ArchivVzDataTable
		' before any row is read.
		If bErzwingeNeuladen = True Then
			ArchivVzGeladen = False
			ArchivVzRootItems.Clear()
		End If
		If ArchivVzGeladen = False Then
			loadArchivVerzeichnis()
			ArchivVzGeladen = True
		End If

		' DataTable.Select filters the cached table in memory; no database access happens in this
		' method apart from the reload.
		Dim aDRVzItems() As DataRow = ArchivVzDataTable.Select(stSearchString)
		For i As Integer = 0 To aDRVzItems.Length - 1
			Dim aDRVzItem As DataRow = aDRVzItems(i)
			Dim ArchivVerzeichnis As clsArchivVerzeichnis = New clsArchivVerzeichnis
			' ID is parsed from its text, and a non-numeric value throws out of the whole call
			' because there is no Try here. A DBNull ID becomes 0, which drops the row unless this
			' is the root request.
			If aDRVzItem("ID") IsNot DBNull.Value Then
				ArchivVerzeichnis.ID = Integer.Parse(CStr(aDRVzItem("ID")))
			Else
				ArchivVerzeichnis.ID = 0
			End If
			' For example, a row with ID -2 and ParentID 0 is returned for Int32.MinValue but
			' skipped for a call with 0.
			If bFetchRootItems = False And ArchivVerzeichnis.ID <= 0 Then
				Continue For
			End If
			If aDRVzItem("ParentID") IsNot DBNull.Value Then ArchivVerzeichnis.ParentID = Integer.Parse(CStr(aDRVzItem("ParentID")))

			If aDRVzItem("Bezeichnung") IsNot DBNull.Value Then ArchivVerzeichnis.Bezeichnung = aDRVzItem("Bezeichnung").ToString()
			If aDRVzItem("Beschreibung") IsNot DBNull.Value Then ArchivVerzeichnis.Beschreibung = aDRVzItem("Beschreibung").ToString()

			If aDRVzItem("Rechte") IsNot DBNull.Value Then ArchivVerzeichnis.SetRechte(aDRVzItem("Rechte").ToString())
			If aDRVzItem("GeaendertVon") IsNot DBNull.Value Then ArchivVerzeichnis.GeaendertVon = aDRVzItem("GeaendertVon").ToString()
			' Date.TryParse writes DateTime.MinValue into the field when the text cannot be
			' parsed.
			If aDRVzItem("GeaendertAm") IsNot DBNull.Value Then Date.TryParse(aDRVzItem("GeaendertAm").ToString(), ArchivVerzeichnis.GeaendertAm)
			If aDRVzItem("ErstelltVon") IsNot DBNull.Value Then ArchivVerzeichnis.ErstelltVon = aDRVzItem("ErstelltVon").ToString()
			If aDRVzItem("ErstelltAm") IsNot DBNull.Value Then Date.TryParse(aDRVzItem("ErstelltAm").ToString(), ArchivVerzeichnis.ErstelltAm)
			' Recursion always passes False. This means the table is loaded at most once per outer
			' call, nested calls never replace ArchivVzRootItems, and nested levels skip IDs of 0
			' or below.
			ArchivVerzeichnis.ArchivVzChildItems = getArchivVzDynamicItems(False, ArchivVerzeichnis.ID)
			oAVzRootItemsRet.Add(ArchivVerzeichnis)
		Next
		' Only a forced call for the root (0, or Int32.MinValue after it was set to 0 above)
		' stores the result as ArchivVzRootItems; all other calls leave that list as it was.
		If iParentID = 0 And bErzwingeNeuladen = True Then ArchivVzRootItems = oAVzRootItemsRet
		Return oAVzRootItemsRet
	End Function

	''' <summary>
	''' Loads one directory by ID directly from the database, not from the cached table, and fills
	''' no child items. If no row matches or an error occurs, the caller gets a freshly constructed
	''' clsArchivVerzeichnis with only the fields read before that point set.
	''' </summary>
	Public Function getArchivVz(ByVal iID As Integer) As clsArchivVerzeichnis
		Dim bOK As Boolean = False
		Dim ArchivVerzeichnis As clsArchivVerzeichnis = New clsArchivVerzeichnis
		Dim ist As Int16 = 0
		Dim match As Boolean = True
		Dim stError As String = ""
		Dim stPWD As String = ""
		' iID is an Integer, so its ToString contributes only digits and an optional sign to the
		' SQL text.
		Dim stSQL As String = "SELECT ArchivVerzeichnis.* FROM ArchivVerzeichnis WHERE ArchivVerzeichnis.ID = " & iID.ToString()
		Using CDB As clsConnDB = New clsConnDB
			Using CRS As New clsConnRS
				Try
					CDB.OpenDatabase(Me.Path2ArchiveDB, ist, match, stPWD, stError)
					CRS.Database = CDB
					CRS.SQL(stSQL, "ArchVerzeichnis", ist, 0)
					If CRS.RecordCount > 0 Then
						' Only the first returned row is copied.
						CRS.MoveFirst()
						If CRS.Field("ID") IsNot DBNull.Value Then ArchivVerzeichnis.ID = Integer.Parse(CRS.Field("ID").ToString)
						If CRS.Field("ParentID") IsNot DBNull.Value Then ArchivVerzeichnis.ParentID = Integer.Parse(CRS.Field("ParentID").ToString())
						If CRS.Field("Bezeichnung") IsNot DBNull.Value Then ArchivVerzeichnis.Bezeichnung = CRS.Field("Bezeichnung").ToString()
						If CRS.Field("Beschreibung") IsNot DBNull.Value Then ArchivVerzeichnis.Beschreibung = CRS.Field("Beschreibung").ToString()
						If CRS.Field("Rechte") IsNot DBNull.Value Then ArchivVerzeichnis.SetRechte(CRS.Field("Rechte").ToString())
						If CRS.Field("GeaendertVon") IsNot DBNull.Value Then ArchivVerzeichnis.GeaendertVon = CRS.Field("GeaendertVon").ToString()
						If CRS.Field("GeaendertAm") IsNot DBNull.Value Then Date.TryParse(CRS.Field("GeaendertAm").ToString(), ArchivVerzeichnis.GeaendertAm)
						If CRS.Field("ErstelltVon") IsNot DBNull.Value Then ArchivVerzeichnis.ErstelltVon = CRS.Field("ErstelltVon").ToString()
						If CRS.Field("ErstelltAm") IsNot DBNull.Value Then Date.TryParse(CRS.Field("ErstelltAm").ToString(), ArchivVerzeichnis.ErstelltAm)
					End If
				Catch ex As Exception
					bOK = False
					' The connection is closed explicitly on error, before the Using blocks
					' dispose CDB and CRS.
					If CDB.SQLOpend = True Then CDB.CloseDatabase()
					Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr10, MessageBoxIcon.Error)
				End Try
			End Using
		End Using
		Return ArchivVerzeichnis
	End Function

	''' <summary>
	''' Ermittelt die Anzahl der Dokumente je Archivverzeichnis.
	''' Der Vorteil dieses Algorithmus ist, dass keine temporären Tabellen verwendet werden.
	''' </summary>
	Public Function getArchivVzAnzahlItems(ByVal oAnzeigeFilter As clsInitAnzeigefilter) As Dictionary(Of String, Integer)
		' Maps directory IDs, as text, to document counts. Keys come from StrukturFix values below
		' -1, from linked directory IDs, and from two fixed keys: "-10" for all documents and
		' "-1000" for unlinked documents with StrukturFix of 0 or more. Zero counts are never
		' added, so a missing key means no documents. All four queries run on one connection with
		' the same filter.
		Dim bOK As Boolean = True
		Dim Ergebnis As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
		Dim ist As Int16 = 0
		Dim match As Boolean = True
		Dim stError As String = ""
		Dim stPWD As String = ""
		Dim stSQL As String = ""
		Using CDB As clsConnDB = New clsConnDB
			Using CRS As New clsConnRS
				Try
					CDB.OpenDatabase(Path2ArchiveDB, ist, match, stPWD, stError)
					CRS.Database = CDB
					' The inner SELECT DISTINCT removes duplicates created by the LEFT JOIN to
					' ArchivRelations. For example, a header with three relations yields three
					' joined rows but is counted once.
					stSQL = "SELECT subtable1.StrukturFix AS VerzeichnisID, COUNT(subtable1.ID) AS Anzahl " _
					& "FROM (SELECT DISTINCT ArchivHeader.StrukturFix, ArchivHeader.ID FROM ArchivHeader LEFT JOIN ArchivRelations ON ArchivHeader.ID=ArchivRelations.fkArchivHeader "

					' WHERE is written before the optional filter, and the filter ends in " AND ",
					' so the fixed conditions follow in either case; the ")" after them closes the
					' subquery.
					stSQL &= "WHERE "
					If oAnzeigeFilter IsNot Nothing Then
						Dim stBooleanOp1 As String
						Dim lBezugsArt As Long = -9999
						lBezugsArt = oAnzeigeFilter.Bezugsart
						stBooleanOp1 = ""
						' BezugsNr must not be Nothing, since Replace is called on it. Single
						' quotes are doubled for the SQL literal, so O'Neil becomes O''Neil.
						Dim stBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
						' For projects, a number ending in a dot selects sub-processes: "4711."
						' yields HVorgangsNr like '4711%', with the closing quote supplied by the
						' "')" appended below. Only HVorgangsNr uses the prefix match; the other
						' columns still compare against the full escaped text, including the dot.
						If lBezugsArt = enuBezugsArt._01_Projekt And (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then	  'Sub-Vorgänge abrufen
							Dim oBezugsNr As String
							oBezugsNr = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
							stBooleanOp1 = " like '" + oBezugsNr.Replace("'", "''") + "%"
						Else
							' The plain case produces HVorgangsNr ='4711' once the "')" is
							' appended.
							stBooleanOp1 = " ='" + stBezugsNr
						End If
						' A document matches if any of four places carries the reference type and
						' number: the process fields, reference pair 1, reference pair 2, or any
						' joined ArchivRelations row.
						stSQL &= "(((ArchivHeader.HVorgangsArt = " & lBezugsArt.ToString() & ") AND ( ArchivHeader.HVorgangsNr" & stBooleanOp1 & "')) OR ((ArchivHeader.HBezugsArt1 = " & lBezugsArt.ToString() & ") AND (ArchivHeader.HBezugsNr1='" & stBezugsNr & "')) OR ((ArchivHeader.HBezugsArt2 = " & lBezugsArt.ToString() & ") AND (ArchivHeader.HBezugsNr2='" & stBezugsNr & "')) OR ((ArchivRelations.BezugsArt = " & lBezugsArt.ToString() & ") AND (ArchivRelations.BezugsNr='" & stBezugsNr & "')) "
						' For addresses, the three address-number columns also match, and they are
						' compared without any type check.
						If oAnzeigeFilter.Bezugsart = enuBezugsArt._04_Adresse Then stSQL &= "OR (ArchivHeader.HAdrNrGes1 = '" & stBezugsNr & "') OR (ArchivHeader.HAdrNrGes2 = '" & stBezugsNr & "') OR (ArchivHeader.HAdrNrGes3 = '" & stBezugsNr & "') "
						stSQL &= ") AND "
					End If
					' Only headers with StrukturFix below -1 are grouped here, each under its own
					' StrukturFix value.
					stSQL &= "ArchivHeader.Geloescht = 0 AND ArchivHeader.StrukturFix < -1) AS subtable1 "
					stSQL &= "GROUP BY subtable1.StrukturFix"
					CRS.SQL(stSQL, "ArchVzAnzFest", ist, 0)
					If CRS.RecordCount > 0 Then
						CRS.MoveFirst()
						Do Until CRS.EOF()
							Dim stKey As String = ""
							Dim iAnzahlTemp As Integer = 0
							If CRS.Field("VerzeichnisID") IsNot DBNull.Value Then stKey = CRS.Field("VerzeichnisID").ToString()
							If CRS.Field("Anzahl") IsNot DBNull.Value Then Integer.TryParse(CRS.Field("Anzahl").ToString(), iAnzahlTemp)
							' Dictionary.Add throws if the key is already present; the catch then
							' logs the error and the method returns the counts gathered so far. A
							' repeat occurs, for example, when a StrukturFix value equals a linked
							' directory ID from the next query.
							If stKey <> "" And iAnzahlTemp > 0 Then Ergebnis.Add(stKey, iAnzahlTemp)
							CRS.MoveNext(1)
						Loop
					End If

					' Counts distinct link rows per linked directory, so a document linked to two
					' directories adds one to each of them.
					stSQL = "SELECT subtable1.fkArchivVerzeichnis AS VerzeichnisID, COUNT(subtable1.ID) AS Anzahl "
					stSQL &= "FROM (SELECT DISTINCT ArchivVerzeichnisLink.fkArchivVerzeichnis, ArchivVerzeichnisLink.ID FROM (ArchivHeader LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) INNER JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
					' Here WHERE begins with the deletion test, so the filter is prefixed with AND
					' and closed by its own ")", with the subquery's ")" added afterwards.
					stSQL &= "WHERE ArchivHeader.Geloescht = 0 "
					If oAnzeigeFilter IsNot Nothing Then
						Dim stBooleanOp1 As String
						Dim lBezugsArt As Long = -9999
						lBezugsArt = oAnzeigeFilter.Bezugsart
						stBooleanOp1 = ""
						Dim stBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
						If lBezugsArt = enuBezugsArt._01_Projekt And (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then	  'Sub-Vorgänge abrufen
							Dim oBezugsNr As String
							oBezugsNr = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
							stBooleanOp1 = " like '" + oBezugsNr.Replace("'", "''") + "%"
						Else
							stBooleanOp1 = " ='" + stBezugsNr
						End If
						stSQL &= "AND (((ArchivHeader.HVorgangsArt = " & lBezugsArt.ToString() & ") AND ( ArchivHeader.HVorgangsNr" & stBooleanOp1 & "')) OR ((ArchivHeader.HBezugsArt1 = " & lBezugsArt.ToString() & ") AND (ArchivHeader.HBezugsNr1='" & stBezugsNr & "')) OR ((ArchivHeader.HBezugsArt2 = " & lBezugsArt.ToString() & ") AND (ArchivHeader.HBezugsNr2='" & stBezugsNr & "')) OR ((ArchivRelations.BezugsArt = " & lBezugsArt.ToString() & ") AND (ArchivRelations.BezugsNr='" & stBezugsNr & "')) "
						If oAnzeigeFilter.Bezugsart = enuBezugsArt._04_Adresse Then stSQL &= "OR (ArchivHeader.HAdrNrGes1 = '" & stBezugsNr & "') OR (ArchivHeader.HAdrNrGes2 = '" & stBezugsNr & "') OR (ArchivHeader.HAdrNrGes3 = '" & stBezugsNr & "') "
						stSQL &= ")"
					End If
					stSQL &= ") AS subtable1 "
					stSQL &= "GROUP BY subtable1.fkArchivVerzeichnis"
					CRS.SQL(stSQL, "ArchVzAnz", ist, 0)
					If CRS.RecordCount > 0 Then
						CRS.MoveFirst()
						Do Until CRS.EOF()
							Dim stKey As String = ""
							Dim iAnzahlTemp As Integer = 0
							If CRS.Field("VerzeichnisID") IsNot DBNull.Value Then stKey = CRS.Field("VerzeichnisID").ToString()
							If CRS.Field("Anzahl") IsNot DBNull.Value Then Integer.TryParse(CRS.Field("Anzahl").ToString(), iAnzahlTemp)
							If stKey <> "" And iAnzahlTemp > 0 Then Ergebnis.Add(stKey, iAnzahlTemp)
							CRS.MoveNext(1)
						Loop
					End If

					' Counts all non-deleted documents matching the filter, whatever their
					' directory, and stores the total under key "-10".
					stSQL = "SELECT COUNT(*) AS Anzahl FROM (SELECT DISTINCT ArchivHeader.ID FROM ArchivHeader LEFT JOIN ArchivRelations ON ArchivHeader.ID=ArchivRelations.fkArchivHeader "
					stSQL &= "WHERE ArchivHeader.Geloescht = 0 "
					If oAnzeigeFilter IsNot Nothing Then
						Dim stBooleanOp1 As String
						Dim lBezugsArt As Long = -9999
						lBezugsArt = oAnzeigeFilter.Bezugsart
						stBooleanOp1 = ""
						Dim stBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
						If lBezugsArt = enuBezugsArt._01_Projekt And (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then	  'Sub-Vorgänge abrufen
							Dim oBezugsNr As String
							oBezugsNr = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
							stBooleanOp1 = " like '" + oBezugsNr.Replace("'", "''") + "%"
						Else
							stBooleanOp1 = " ='" + stBezugsNr
						End If
						stSQL &= "AND (((ArchivHeader.HVorgangsArt = " & lBezugsArt.ToString() & ") AND ( ArchivHeader.HVorgangsNr" & stBooleanOp1 & "')) OR ((ArchivHeader.HBezugsArt1 = " & lBezugsArt.ToString() & ") AND (ArchivHeader.HBezugsNr1='" & stBezugsNr & "')) OR ((ArchivHeader.HBezugsArt2 = " & lBezugsArt.ToString() & ") AND (ArchivHeader.HBezugsNr2='" & stBezugsNr & "')) OR ((ArchivRelations.BezugsArt = " & lBezugsArt.ToString() & ") AND (ArchivRelations.BezugsNr='" & stBezugsNr & "')) "
						If oAnzeigeFilter.Bezugsart = enuBezugsArt._04_Adresse Then stSQL &= "OR (ArchivHeader.HAdrNrGes1 = '" & stBezugsNr & "') OR (ArchivHeader.HAdrNrGes2 = '" & stBezugsNr & "') OR (ArchivHeader.HAdrNrGes3 = '" & stBezugsNr & "') "
						stSQL &= ")"
					End If
					stSQL &= ") AS subtable1"
					CRS.SQL(stSQL, "ArchVzAnzGes", ist, 0)
					If CRS.RecordCount > 0 Then
						CRS.MoveFirst()
						' The key is fixed, so the empty-string check always passes and only a
						' zero count is skipped.
						Dim stKey As String = "-10"
						Dim iAnzahlTemp As Integer = 0
						If CRS.Field("Anzahl") IsNot DBNull.Value Then Integer.TryParse(CRS.Field("Anzahl").ToString(), iAnzahlTemp)
						If stKey <> "" And iAnzahlTemp > 0 Then Ergebnis.Add(stKey, iAnzahlTemp)
					End If

					' Counts documents that have no directory link (the LEFT JOIN leaves the link
					' ID null) and a StrukturFix of 0 or more, stored under key "-1000".
					stSQL = "SELECT COUNT(*) AS Anzahl FROM (SELECT DISTINCT ArchivHeader.ID FROM (ArchivHeader LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
					stSQL &= "WHERE (ArchivVerzeichnisLink.ID Is Null) "
					stSQL &= "AND (ArchivHeader.Geloescht = 0) "
					stSQL &= "AND (ArchivHeader.StrukturFix >= 0) "
					If oAnzeigeFilter IsNot Nothing Then
						Dim stBooleanOp1 As String
						Dim lBezugsArt As Long = -9999
						lBezugsArt = oAnzeigeFilter.Bezugsart
						stBooleanOp1 = ""
						Dim stBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
						If lBezugsArt = enuBezugsArt._01_Projekt And (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then	  'Sub-Vorgänge abrufen
							Dim oBezugsNr As String
							oBezugsNr = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
							stBooleanOp1 = " like '" + oBezugsNr.Replace("'", "''") + "%"
						Else
							stBooleanOp1 = " ='" + stBezugsNr
						End If
						stSQL &= "AND (((ArchivHeader.HVorgangsArt = " & lBezugsArt.ToString() & ") AND ( ArchivHeader.HVorgangsNr" & stBooleanOp1 & "')) OR ((ArchivHeader.HBezugsArt1 = " & lBezugsArt.ToString() & ") AND (ArchivHeader.HBezugsNr1='" & stBezugsNr & "')) OR ((ArchivHeader.HBezugsArt2 = " & lBezugsArt.ToString() & ") AND (ArchivHeader.HBezugsNr2='" & stBezugsNr & "')) OR ((ArchivRelations.BezugsArt = " & lBezugsArt.ToString() & ") AND (ArchivRelations.BezugsNr='" & stBezugsNr & "')) "
						If oAnzeigeFilter.Bezugsart = enuBezugsArt._04_Adresse Then stSQL &= "OR (ArchivHeader.HAdrNrGes1 = '" & stBezugsNr & "') OR (ArchivHeader.HAdrNrGes2 = '" & stBezugsNr & "') OR (ArchivHeader.HAdrNrGes3 = '" & stBezugsNr & "') "
						stSQL &= ")"
					End If
					stSQL &= ") AS subtable1"
					CRS.SQL(stSQL, "ArchVzAnzSon", ist, 0)
					If CRS.RecordCount > 0 Then
						CRS.MoveFirst()
						Dim stKey As String = "-1000"
						Dim iAnzahlTemp As Integer = 0
						If CRS.Field("Anzahl") IsNot DBNull.Value Then Integer.TryParse(CRS.Field("Anzahl").ToString(), iAnzahlTemp)
						If stKey <> "" And iAnzahlTemp > 0 Then Ergebnis.Add(stKey, iAnzahlTemp)
					End If
				Catch ex As Exception
					bOK = False
					If CDB.SQLOpend = True Then CDB.CloseDatabase()
					Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr11, MessageBoxIcon.Error)
				End Try
			End Using
		End Using
		' After an error, the dictionary holds only the counts from queries that completed before
		' the failure.
		Return Ergebnis
	End Function

#End Region

End Class
