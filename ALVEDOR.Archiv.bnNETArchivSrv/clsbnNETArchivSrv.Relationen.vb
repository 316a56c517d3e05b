Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports System.Web.Hosting

Partial Public Class clsbnNETArchivSrv
    Implements IBnInit


#Region "DokumentTyp Liste"
    'Dokumenttypen als Liste nach Hauptbezug
    Private Function getArchivItemsDokumentTypList(sQuery As String, ByRef state As Boolean) As List(Of String)
        ' Runs the query built by the public overload against Path2ArchiveDB and collects the
        ' DokumentTyp value of each row in result order, skipping NULL values. On any exception it
        ' logs the error, sets state to False and returns whatever was collected up to that point,
        ' often an empty list. state is never set to True here, so the caller must initialise it.
        Dim lDokumentTypListRet As New List(Of String)
        Dim sPWD, sConnStr As String
        Dim Rows As Short

        Rows = 0
        sPWD = "HalloWelt"
        sConnStr = ""
        Using objConnDB As New clsConnDB
            Using objConnRS As New clsConnRS
                Try
                    ' Opens a fresh connection for this one read. The Using blocks dispose both
                    ' objects when the method leaves, and the catch first closes the database if
                    ' it was opened.
                    objConnDB.OpenDatabase(Path2ArchiveDB, Rows, True, sPWD, sConnStr)
                    objConnRS.Database = objConnDB
                    objConnRS.SQL(sQuery, "ArchItemsDokTyp", Rows)
                    If objConnRS.RecordCount > 0 Then
                        objConnRS.MoveFirst()
                        Do While Not (objConnRS.EOF)
                            ' The field is read by the name DokumentTyp, so any query passed in
                            ' has to return a column with that name.
                            If Not objConnRS.Field("DokumentTyp") Is DBNull.Value Then lDokumentTypListRet.Add(objConnRS.Field("DokumentTyp").ToString)
                            objConnRS.MoveNext()
                        Loop
                    End If

                Catch ex As Exception
                    state = False
                    If objConnDB.SQLOpend = True Then objConnDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr38, MessageBoxIcon.Error)
                Finally
                End Try
            End Using 'ConnRs
        End Using 'objConnDB
        Return lDokumentTypListRet
    End Function

    Public Function getArchivItemsDokumentTypList(oAnzeigeFilter As clsInitAnzeigefilter, _
                                                  sVerzeichnisId As String) As List(Of String)
        Dim SqlSt As String
        Dim state As Boolean = True
        Dim iVerzeichnisId As Integer = 0
        'Bezugsfilter immer nach Hauptbezug, ansonsten kommt es oft zu doppelten Nennungen
        Int32.TryParse(sVerzeichnisId, iVerzeichnisId)
        ' The LEFT JOIN keeps headers that have no relations, but it repeats a header once for
        ' each of its relations. DISTINCT is what returns each document type only once.
        SqlSt = "SELECT DISTINCT ArchivHeader.DokumentTyp FROM (ArchivHeader " & _
                "LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) "
        ' The link table is joined only for a positive id, because only that case filters on
        ' ArchivVerzeichnisLink.
        If iVerzeichnisId > 0 Then SqlSt &= "INNER JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
        ' WHERE is added only when at least one condition follows. With no filter object and an id
        ' of 0, the query returns every distinct document type in the archive.
        If oAnzeigeFilter Is Nothing = False Or _
            iVerzeichnisId <> 0 Then
            SqlSt &= "WHERE "
        End If

        If oAnzeigeFilter Is Nothing = False Then
            Dim lBezugsArt As Long = -9999
            Dim sBezugsOp As String = ""
            lBezugsArt = oAnzeigeFilter.Bezugsart
            ' Single quotes are doubled so the number stays inside the SQL literal. For example,
            ' O'Neil becomes O''Neil.
            Dim sBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
            ' A project number ending in a dot is treated as a prefix. For example, Projekt with
            ' BezugsNr "4711." drops the dot and gives HVorgangsNr like '4711%', which matches
            ' 4711.1 and 4711.20 and also 47110. Any other input gives an exact ='4711'
            ' comparison. The Length check comes first, so an empty BezugsNr never reaches
            ' Substring.
            If lBezugsArt = clsEnums.enuBezugsArt._01_Projekt And _
                (Not oAnzeigeFilter.BezugsNr.Length <= 0 AndAlso oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then
                Dim sNewBezug As String = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1).Replace("'", "''")
                sBezugsOp = " like '" & sNewBezug & "%"
            Else
                ' sBezugsOp has no closing quote. The next statement appends "')" after it, so
                ' both variants end as a complete literal.
                sBezugsOp = " ='" & sBezugsNr
            End If
            ' A header matches when the type and number match its main reference, either of its
            ' two extra references, or any of its rows in ArchivRelations. Only the main reference
            ' can use the prefix form; the other three always compare exactly with sBezugsNr.
            SqlSt &= "(((ArchivHeader.HVorgangsArt = " & lBezugsArt.ToString & ") " & _
                        "AND ( ArchivHeader.HVorgangsNr" & sBezugsOp & "')) " & _
                        "OR ((ArchivHeader.HBezugsArt1 = " & lBezugsArt.ToString & ") " & _
                        "AND (ArchivHeader.HBezugsNr1='" & sBezugsNr & "')) " & _
                        "OR ((ArchivHeader.HBezugsArt2 = " & lBezugsArt.ToString & ") " & _
                        "AND (ArchivHeader.HBezugsNr2='" & sBezugsNr & "')) " & _
                        "OR ((ArchivRelations.BezugsArt = " & lBezugsArt.ToString & ") " & _
                        "AND (ArchivRelations.BezugsNr='" & sBezugsNr & "')) "
            ' For address references, the three HAdrNrGes columns are also compared with the
            ' number, without any check on the reference type.
            If oAnzeigeFilter.Bezugsart = clsEnums.enuBezugsArt._04_Adresse Then
                SqlSt &= "OR (ArchivHeader.HAdrNrGes1 = '" & sBezugsNr & "') " & _
                            "OR (ArchivHeader.HAdrNrGes2 = '" & sBezugsNr & "') " & _
                            "OR (ArchivHeader.HAdrNrGes3 = '" & sBezugsNr & "') "
            End If
            ' Closes the parenthesis opened at the start of the filter block, so the whole OR
            ' chain stays grouped before a directory condition is joined with AND.
            SqlSt &= ") "
            If iVerzeichnisId <> 0 Then
                SqlSt &= "AND "
            End If
        End If
        ' For example, id 12 filters on fkArchivVerzeichnis = 12 through the joined link table,
        ' while id -3 filters on StrukturFix = -3 in the header itself.
        If iVerzeichnisId > 0 Then
            SqlSt &= "ArchivVerzeichnisLink.fkArchivVerzeichnis = " & sVerzeichnisId
        ElseIf iVerzeichnisId < 0 Then
            SqlSt &= "ArchivHeader.StrukturFix = " & sVerzeichnisId
        End If
        SqlSt &= " ORDER BY ArchivHeader.DokumentTyp ASC"

        ' The state flag is passed but not checked afterwards, so to callers a failed read looks
        ' the same as an empty list.
        Return getArchivItemsDokumentTypList(SqlSt, state)
    End Function
#End Region

    'Benutzerfelder als Liste
    Public Function getArchivItemsBenutzerfelderList(oAnzeigeFilter As clsInitAnzeigefilter, _
                                                       ByRef BF1List As List(Of String), _
                                                       ByRef BF2List As List(Of String), _
                                                       ByRef BF3List As List(Of String), _
                                                       ByRef BF4List As List(Of String), _
                                                       ByRef BF5List As List(Of String)) As Boolean
        Dim sPWD, sConnStr, sSql As String
        Dim state As Boolean = True
        Dim Rows As Short

        sSql = ""
        ' Each ByRef list is either cleared or replaced by a new one. After these lines the
        ' caller's variables refer to lists that hold only this call's results, even when Nothing
        ' was passed in.
        If BF1List Is Nothing = False Then BF1List.Clear() Else BF1List = New List(Of String)
        If BF2List Is Nothing = False Then BF2List.Clear() Else BF2List = New List(Of String)
        If BF3List Is Nothing = False Then BF3List.Clear() Else BF3List = New List(Of String)
        If BF4List Is Nothing = False Then BF4List.Clear() Else BF4List = New List(Of String)
        If BF5List Is Nothing = False Then BF5List.Clear() Else BF5List = New List(Of String)
        Rows = 0
        sPWD = "HalloWelt"
        sConnStr = ""
        Using objConnDB As New clsConnDB
            Using objConnRS As New clsConnRS
                Try
                    objConnDB.OpenDatabase(Path2ArchiveDB, Rows, True, sPWD, sConnStr)
                    objConnRS.Database = objConnDB

                    ' One query runs for each user field, 1 to 5. Each query aliases its column as
                    ' Benutzerfeld, so the loop reads the same field name every time, and the
                    ' Select Case below routes each value to the matching list.
                    For i As Integer = 1 To 5
                        sSql = "SELECT DISTINCT ArchivHeader.Benutzerfeld" & i.ToString & " As Benutzerfeld FROM ArchivHeader "
                        sSql &= "ORDER BY ArchivHeader.Benutzerfeld" & i.ToString & " ASC"
                        objConnRS.SQL(sSql, "ArchItemsBF" & i.ToString, Rows)
                        If objConnRS.RecordCount > 0 Then
                            objConnRS.MoveFirst()
                            Do While Not (objConnRS.EOF)
                                ' NULL values are skipped, so a field that is never filled gives
                                ' an empty list. The values arrive distinct and sorted ascending
                                ' by the query.
                                If Not objConnRS.Field("Benutzerfeld") Is DBNull.Value Then
                                    Select Case i
                                        Case 1
                                            BF1List.Add(objConnRS.Field("Benutzerfeld").ToString)
                                        Case 2
                                            BF2List.Add(objConnRS.Field("Benutzerfeld").ToString)
                                        Case 3
                                            BF3List.Add(objConnRS.Field("Benutzerfeld").ToString)
                                        Case 4
                                            BF4List.Add(objConnRS.Field("Benutzerfeld").ToString)
                                        Case 5
                                            BF5List.Add(objConnRS.Field("Benutzerfeld").ToString)
                                    End Select
                                End If
                                objConnRS.MoveNext()
                            Loop
                        End If
                    Next

                Catch ex As Exception
                    ' On failure, lists filled before the error keep their values and the later
                    ' ones stay empty. Only the False return tells the caller that the data is
                    ' incomplete.
                    state = False
                    If objConnDB.SQLOpend = True Then objConnDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr39, MessageBoxIcon.Error)
                Finally
                End Try
            End Using 'ConnRs
        End Using 'objConnDB
        Return state
    End Function
    Friend Function getArchivRelationsList(sQuery As String, ByRef state As Boolean, Optional objConnDB As clsConnDB = Nothing) As List(Of clsArchivRelation)
        Dim oRetList As New List(Of clsArchivRelation)
        Dim sPWD, sConnStr As String
        Dim Rows As Short
        ' bCloseDB False means this method created the connection and must open and close it
        ' itself. True means the caller passed a connection, which must already be open and is
        ' left open.
        Dim bCloseDB As Boolean = True
        Rows = 0
        sPWD = "HalloWelt"
        sConnStr = ""
        If objConnDB Is Nothing = True Then
            objConnDB = New clsConnDB
            bCloseDB = False
        End If

        Using objConnRs As New clsConnRS
            Try
                If bCloseDB = False Then objConnDB.OpenDatabase(Path2ArchiveDB, Rows, True, sPWD, sConnStr)
                objConnRs.Database = objConnDB
                objConnRs.SQL(sQuery, "ArchRelations", Rows)
                If objConnRs.RecordCount > 0 Then
                    objConnRs.MoveFirst()
                    Do While Not (objConnRs.EOF)
                        Dim oArchivRelation As New clsArchivRelation

                        ' ID and fkArchivHeader use Int32.Parse, so a non-numeric value throws.
                        ' The catch then returns only the rows read before that point.
                        If objConnRs.Field("ID") Is DBNull.Value = False Then
                            oArchivRelation.ID = Int32.Parse(objConnRs.Field("ID").ToString)
                        End If

                        If objConnRs.Field("fkArchivHeader") Is DBNull.Value = False Then
                            oArchivRelation.fkArchivHeader = Int32.Parse(objConnRs.Field("fkArchivHeader").ToString)
                        End If

                        If objConnRs.Field("BezugsArt") Is DBNull.Value = False Then
                            ' If the text cannot be parsed, TryParse writes 0 into iBezugsArt, so
                            ' the -1 start value does not survive. Only a NULL column leaves the
                            ' property untouched.
                            Dim iBezugsArt As Integer = -1
                            Int32.TryParse(objConnRs.Field("BezugsArt").ToString, iBezugsArt)
                            oArchivRelation.BezugsArt = iBezugsArt
                        End If


                        If objConnRs.Field("BezugsNr") Is DBNull.Value = False Then
                            oArchivRelation.BezugsNr = objConnRs.Field("BezugsNr").ToString
                        End If

                        If objConnRs.Field("BezugsBemerkung") Is DBNull.Value = False Then
                            oArchivRelation.BezugsBemerkung = objConnRs.Field("BezugsBemerkung").ToString
                        End If

                        If objConnRs.Field("GeaendertVon") Is DBNull.Value = False Then
                            oArchivRelation.GeaendertVon = objConnRs.Field("GeaendertVon").ToString
                        End If

                        If objConnRs.Field("GeaendertAm") Is DBNull.Value = False Then
                            ' The date property is passed ByRef to TryParse, so the parsed value
                            ' is copied back into it. Text that cannot be parsed leaves
                            ' DateTime.MinValue.
                            DateTime.TryParse(objConnRs.Field("GeaendertAm").ToString, oArchivRelation.GeaendertAm)
                        End If

                        If objConnRs.Field("ErstelltVon") Is DBNull.Value = False Then
                            oArchivRelation.ErstelltVon = objConnRs.Field("ErstelltVon").ToString
                        End If

                        If objConnRs.Field("ErstelltAm") Is DBNull.Value = False Then
                            DateTime.TryParse(objConnRs.Field("ErstelltAm").ToString, oArchivRelation.ErstelltAm)
                        End If

                        oRetList.Add(oArchivRelation)
                        objConnRs.MoveNext()
                    Loop
                End If
            Catch ex As Exception
                state = False
                If bCloseDB = False AndAlso objConnDB.SQLOpend = True Then objConnDB.CloseDatabase()
                Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr40, MessageBoxIcon.Error)
            Finally
            End Try
        End Using 'ConnRs
        ' Runs after the recordset is disposed. It closes and disposes only a connection that this
        ' method created, and never one passed in by the caller.
        If bCloseDB = False AndAlso objConnDB Is Nothing = False Then
            objConnDB.CloseDatabase()
            objConnDB.Dispose()
            objConnDB = Nothing
        End If
        Return oRetList
    End Function

    Public Function getArchivRelations(ifkArchivHeader As Integer) As List(Of clsArchivRelation)
        Dim state As Boolean = True
        Dim sQuery As String

        ' Returns all relations of one archive header. The query has no ORDER BY, so the rows come
        ' back in whatever order the database returns them. A failure is logged and gives an empty
        ' list.
        sQuery = "SELECT ArchivRelations.* FROM ArchivRelations WHERE ArchivRelations.fkArchivHeader = " & _
                 ifkArchivHeader.ToString
        Return getArchivRelationsList(sQuery, state)
    End Function

    Public Function insertArchivRelations(lArchivRelations As List(Of clsArchivRelation), _
                                          iArchivItemID As Integer) As Boolean
        Dim state As Boolean = True

        Dim sPWD, sConnStr As String
        Dim Rows As Short

        Rows = 0
        sPWD = "HalloWelt"
        sConnStr = ""
        ' The TOP 1 query only serves to open an updatable recordset on ArchivRelations, and the
        ' new rows are then appended with AddNew.
        Dim SqlSt As String = "SELECT TOP 1 ArchivRelations.* FROM ArchivRelations ORDER BY ArchivRelations.ID DESC"
        Using objConnDB As New clsConnDB
            Using objConnRs As New clsConnRS
                Try
                    objConnDB.OpenDatabase(Path2ArchiveDB, Rows, False, sPWD, sConnStr)
                    objConnRs.Database = objConnDB
                    objConnRs.SQL(SqlSt, "ArchVzRelationsInsert", Rows)
                    With objConnRs
                        For Each oArchivRelation As clsArchivRelation In lArchivRelations
                            .AddNew()
                            ' Every relation is written with iArchivItemID, whatever
                            ' fkArchivHeader the object holds. GeaendertVon and GeaendertAm are
                            ' not written.
                            .Field("fkArchivHeader") = iArchivItemID
                            .Field("BezugsArt") = oArchivRelation.BezugsArt
                            .Field("BezugsNr") = oArchivRelation.BezugsNr
                            .Field("BezugsBemerkung") = oArchivRelation.BezugsBemerkung
                            .Field("ErstelltVon") = oArchivRelation.ErstelltVon
                            ' An unset date equals DateTime.MinValue, which compares equal to
                            ' Nothing. Such a date is replaced by the current time, and that value
                            ' is also written back to the caller's object.
                            If oArchivRelation.ErstelltAm = Nothing Then oArchivRelation.ErstelltAm = Now
                            .Field("ErstelltAm") = oArchivRelation.ErstelltAm
                        Next
                        ' Update runs once, after the loop. With an empty list no row is added,
                        ' but Update is still called.
                        .Update()
                    End With
                Catch ex As Exception
                    state = False
                    If objConnDB.SQLOpend = True Then objConnDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr41, MessageBoxIcon.Error)
                Finally
                End Try
            End Using 'ConnRs
        End Using 'objConnDB
        Return state
    End Function
    Public Function insertArchivRelationsTransactionSafe(lArchivRelations As List(Of clsArchivRelation),
                                                         iArchivItemID As Integer,
                                                         ByRef objConnDB As clsConnDB) As Boolean
        Dim state As Boolean = True

        Dim sPWD, sConnStr As String
        Dim Rows As Short

        Rows = 0
        sPWD = "HalloWelt"
        sConnStr = ""
        ' The condition where 1=2 returns no rows, so the recordset holds only the rows added
        ' below. The connection belongs to the caller and must already be open; it is neither
        ' opened nor closed here, not even on failure.
        Dim SqlSt As String = "SELECT TOP 1 ArchivRelations.* FROM ArchivRelations where 1=2 ORDER BY ArchivRelations.ID DESC"
        Using objConnRs As New clsConnRS
            Try
                objConnRs.Database = objConnDB
                objConnRs.SQL(SqlSt, "ArchVzRelationsInsert", Rows)
                With objConnRs
                    For Each oArchivRelation As clsArchivRelation In lArchivRelations
                        .AddNew()
                        .Field("fkArchivHeader") = iArchivItemID
                        .Field("BezugsArt") = oArchivRelation.BezugsArt
                        .Field("BezugsNr") = oArchivRelation.BezugsNr
                        .Field("BezugsBemerkung") = oArchivRelation.BezugsBemerkung
                        .Field("ErstelltVon") = oArchivRelation.ErstelltVon
                        If oArchivRelation.ErstelltAm = Nothing Then oArchivRelation.ErstelltAm = Now
                        .Field("ErstelltAm") = oArchivRelation.ErstelltAm
                    Next
                    .Update()
                End With
            Catch ex As Exception
                state = False
                Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr41, MessageBoxIcon.Error)
            Finally
            End Try
        End Using 'ConnRs

        Return state
    End Function

    Public Function insertArchivRelations(lArchivRelations As List(Of clsArchivRelation)) As Boolean
        Dim state As Boolean = True

        Dim sPWD, sConnStr As String
        Dim Rows As Short

        Rows = 0
        sPWD = "HalloWelt"
        sConnStr = ""
        Dim SqlSt As String = "SELECT TOP 1 ArchivRelations.* FROM ArchivRelations ORDER BY ArchivRelations.ID DESC"
        Using objConnDB As New clsConnDB
            Using objConnRs As New clsConnRS
                Try
                    objConnDB.OpenDatabase(Path2ArchiveDB, Rows, False, sPWD, sConnStr)
                    objConnRs.Database = objConnDB
                    objConnRs.SQL(SqlSt, "ArchVzRelationsInsert", Rows)
                    With objConnRs
                        For Each oArchivRelation As clsArchivRelation In lArchivRelations
                            .AddNew()
                            .MoveLast()
                            ' This overload takes fkArchivHeader from each relation object, so
                            ' callers must fill it. ErstelltAm is written unchanged, without the
                            ' Now default that two other overloads apply.
                            .Field("fkArchivHeader") = oArchivRelation.fkArchivHeader
                            .Field("BezugsArt") = oArchivRelation.BezugsArt
                            .Field("BezugsNr") = oArchivRelation.BezugsNr
                            .Field("BezugsBemerkung") = oArchivRelation.BezugsBemerkung
                            .Field("ErstelltVon") = oArchivRelation.ErstelltVon
                            .Field("ErstelltAm") = oArchivRelation.ErstelltAm
                        Next
                        .Update()
                    End With
                Catch ex As Exception
                    state = False
                    If objConnDB.SQLOpend = True Then objConnDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr41, MessageBoxIcon.Error)
                Finally
                End Try
            End Using 'ConnRs
        End Using 'objConnDB
        Return state
    End Function

    Public Function insertArchivRelation(oArchivRelation As clsArchivRelation) As Boolean
        Dim lArchivRelations As New List(Of clsArchivRelation)
        ' Wraps the single relation in a list so it takes the same path, with its own connection
        ' and the object's own fkArchivHeader.
        lArchivRelations.Add(oArchivRelation)
        Return insertArchivRelations(lArchivRelations)
    End Function

    Public Function insertArchivRelationsDBIsOpen(lArchivRelations As List(Of clsArchivRelation), _
                                          iArchivItemID As Integer, _
                                          ByRef objRefConnDB As clsConnDB, _
                                          ByRef objRefConnRS As clsConnRS) As Boolean
        Dim state As Boolean = True

        Dim Rows As Short

        Rows = 0
        Dim SqlSt As String = "SELECT TOP 1 ArchivRelations.* FROM ArchivRelations ORDER BY ArchivRelations.ID DESC"
        Try
            ' Runs the query on the caller's recordset, which must already be bound to an open
            ' database. Neither the database nor the recordset is closed here, and ErstelltAm is
            ' written unchanged.
            objRefConnRS.SQL(SqlSt, "ArchVzRelationsInsert", Rows)
            With objRefConnRS
                For Each oArchivRelation As clsArchivRelation In lArchivRelations
                    .AddNew()
                    .MoveLast()
                    .Field("fkArchivHeader") = iArchivItemID
                    .Field("BezugsArt") = oArchivRelation.BezugsArt
                    .Field("BezugsNr") = oArchivRelation.BezugsNr
                    .Field("BezugsBemerkung") = oArchivRelation.BezugsBemerkung
                    .Field("ErstelltVon") = oArchivRelation.ErstelltVon
                    .Field("ErstelltAm") = oArchivRelation.ErstelltAm
                Next
                .Update()
            End With
        Catch ex As Exception
            state = False
            Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr41, MessageBoxIcon.Error)
        Finally
        End Try
        Return state
    End Function

    'löschen einer Liste von Relationen
    Public Function deleteArchivRelations(lArchivRelationIDs As List(Of Integer)) As Boolean
        Dim state As Boolean = True

        Dim sPWD, sConnStr, sSql, sLstIDs As String
        Dim Rows As Short

        Rows = 0
        sPWD = "HalloWelt"
        sConnStr = ""
        ' An empty list returns True without opening the database. A Nothing list throws here,
        ' before the Try block, straight to the caller.
        If lArchivRelationIDs.Count = 0 Then Return state
        sLstIDs = "("
        ' iVorher counts the ids already written, so a separator goes before every id except the
        ' first. For example, ids 3, 7 and 12 give the clause IN (3, 7, 12).
        Dim iVorher As Integer = 0
        For Each iArchivRelationsID As Integer In lArchivRelationIDs
            If iVorher > 0 Then sLstIDs &= ", "
            sLstIDs &= iArchivRelationsID.ToString
            iVorher += 1
        Next
        sLstIDs &= ")"
        sSql = "DELETE FROM ArchivRelations WHERE ArchivRelations.ID IN "
        sSql &= sLstIDs
        Using objConnDB As New clsConnDB
            Using objConnRs As New clsConnRS
                Try
                    objConnDB.OpenDatabase(Path2ArchiveDB, Rows, False, sPWD, sConnStr)
                    objConnRs.Database = objConnDB
                    ' The DELETE runs through the recordset's SQL call. The method returns True
                    ' whenever no exception is raised, even if none of the ids existed.
                    objConnRs.SQL(sSql, "ArchRelDel", Rows)
                Catch ex As Exception
                    state = False
                    If objConnDB.SQLOpend = True Then objConnDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr42, MessageBoxIcon.Error)
                Finally
                End Try
            End Using 'ConnRs
        End Using 'objConnDB
        Return state
    End Function

    'für alle selektierten ArchivItems dem Bezug oToInitAnzeigefilter (Verzeichnis) eine Relation zuordnen
    Public Function addArchivRelationForCopy(oFromInitAnzeigefilter As clsInitAnzeigefilter, _
                                             oToInitAnzeigefilter As clsInitAnzeigefilter, _
                                             sBemerkung As String, _
                                             sParam As String) As Boolean
        Dim state As Boolean = True

        ' If either filter is Nothing, the method does nothing and returns True.
        If oFromInitAnzeigefilter Is Nothing = False AndAlso _
            oToInitAnzeigefilter Is Nothing = False Then
            Dim lArchivRelations As New List(Of clsArchivRelation)
            ' The dictionary keeps each archive item once by ID, so the index update below runs
            ' once per item even if the list returns that item more than once. The relation list
            ' still gets one entry for each returned item.
            Dim hArchivItemsUpdate As New Dictionary(Of Integer, clsArchivItem)
            For Each oArchivItem As clsArchivItem In getArchivItemsListAlle(oFromInitAnzeigefilter, -1)
                If hArchivItemsUpdate.ContainsKey(oArchivItem.ID) = False Then
                    hArchivItemsUpdate.Add(oArchivItem.ID, oArchivItem)
                End If
                Dim oArchivRelation As New clsArchivRelation
                oArchivRelation.BezugsArt = oToInitAnzeigefilter.Bezugsart
                oArchivRelation.BezugsNr = oToInitAnzeigefilter.BezugsNr
                ' A remark of 250 characters or more is not shortened but dropped, so
                ' BezugsBemerkung stays unset for every relation.
                If sBemerkung.Length < 250 Then oArchivRelation.BezugsBemerkung = sBemerkung
                oArchivRelation.ErstelltAm = System.DateTime.Now
                oArchivRelation.ErstelltVon = clsBnNETInit.BenutzerID
                ' The list-only insert overload reads fkArchivHeader from each object, so it must
                ' be set here.
                oArchivRelation.fkArchivHeader = oArchivItem.ID
                lArchivRelations.Add(oArchivRelation)
            Next
            If lArchivRelations.Count > 0 Then
                ' All relations are inserted through one connection. The items are re-indexed only
                ' when that insert reports success, so after a failed insert no item is passed to
                ' luceneUpdateArchivItem.
                state = insertArchivRelations(lArchivRelations)
                If state Then
                    For Each oKeyValuePair As KeyValuePair(Of Integer, clsArchivItem) In hArchivItemsUpdate
                        luceneUpdateArchivItem(oKeyValuePair.Value)
                    Next
                End If
            End If
        End If

        ' Also returns True when the source filter matched no items, because nothing is inserted
        ' in that case.
        Return state
    End Function


End Class
