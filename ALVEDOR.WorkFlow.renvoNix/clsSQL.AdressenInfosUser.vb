' Reads and writes the workflow tables for addresses, infos, auto-activity addresses and activity
' users through class-level clsConnRS recordsets bound to dbWorkFlow. Query methods build a SQL
' string, open it into the matching recordset field and return only True or False, so callers read
' the rows from that field afterwards. Insert and update methods write onto whichever row the
' matching recordset currently holds, so the corresponding Query call must run first to create and
' open it. Deletes run as single statements inside a transaction, and every failure is logged
' through modErrorLog and reported as False rather than thrown.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDbConn

Partial Friend Class clsSQL

    ''' <summary>
    ''' Returns one page of addresses for an activity: at most nMaxCount rows, ordered by AdrNrGes,
    ''' starting after sAdrNrGesStart. To page through, pass the AdrNrGes of the last row already
    ''' read. For example, nMaxCount 50 with "" gives the first 50 rows, and passing the 50th row's
    ''' AdrNrGes gives rows 51 to 100. The comparison is on the string value, so the order is the
    ''' database's text order, not a numeric one.
    ''' </summary>
    Friend Function QueryAdressen(ByVal nAktivitätenId As Integer, ByVal nMaxCount As Integer, ByVal sAdrNrGesStart As String) As Boolean

        Try

            ' The recordset is created once and kept in the class field, and later calls reuse it.
            ' The database is reassigned on every call so the recordset always points at the
            ' current dbWorkFlow connection.
            If rsAdressen Is Nothing Then rsAdressen = New clsConnRS
            rsAdressen.Database = dbWorkFlow

            ' TOP uses nMaxCount as given, so the caller decides the page size. Both numbers are
            ' integers converted with ToString, so no quoting is needed for them.
            Dim sSQL As String = "SELECT TOP " & nMaxCount.ToString & " * FROM wflowAdressen " _
                                    & "WHERE AktivitaetenId = " & nAktivitätenId.ToString & " "

            ' An empty start value leaves out the lower bound and yields the first page. Single
            ' quotes are doubled so a value such as O'Brien stays inside the SQL literal as
            ' O''Brien.
            If sAdrNrGesStart <> "" Then sSQL = sSQL & "AND AdrNrGes > '" & Replace(sAdrNrGesStart, "'", "''") & "' "

            ' Keeping this ORDER BY on the same column as the lower bound above is what makes
            ' paging by the last AdrNrGes work without skipping or repeating rows.
            sSQL = sSQL & "ORDER BY AdrNrGes "

            Dim nStatus As Short
            ' A non-zero nStatus marks a failed query. The recordset is then not usable, so the
            ' method logs the error and returns False instead of True.
            rsAdressen.SQL(sSQL, "GetAdressenTop", nStatus, 1)
            If nStatus <> 0 Then
                modErrorLog.ErrorLog(Err.GetException, "Fehler beim Abfragen der " & nMaxCount.ToString & " Adressen zur Aktivität '" & nAktivitätenId.ToString & "'!",
                                     modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Exceptions, for example from building the recordset or a lost connection, are logged
            ' with the same message as a status failure, so callers only ever see False.
            modErrorLog.ErrorLog(ex, "Fehler beim Abfragen der " & nMaxCount.ToString & " Adressen zur Aktivität '" & nAktivitätenId.ToString & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

	''' <summary>
	''' Lists each distinct activity id that has the given address number, in ascending order. The
	''' rows go into rsAktivitätenIds, which QueryAktivitätenIdsInfo also fills, so whichever of the
	''' two runs last replaces the other's result.
	''' </summary>
	Friend Function QueryAktivitätenIdsAdresse(ByVal sAdrNrGes As String) As Boolean

		Try
			
			If rsAktivitätenIds Is Nothing Then rsAktivitätenIds = New clsConnRS
			rsAktivitätenIds.Database = dbWorkFlow
			
			' DISTINCT collapses several address rows for the same activity into one id. Quotes
			' are doubled so the address number cannot end the literal early.
			Dim sSQL As String = "SELECT DISTINCT AktivitaetenId " & " FROM wflowAdressen WHERE AdrNrGes = '" & Replace(sAdrNrGes, "'", "''") & "' ORDER BY AktivitaetenId "
			
			Dim nStatus As Short
			rsAktivitätenIds.SQL(sSQL, "GetAktivitätenIds", nStatus, 1)
			If nStatus <> 0 Then
                modErrorLog.ErrorLog(Err.GetException, "Fehler beim Abfragen der AktivitätenIds zur Adresse '" & sAdrNrGes & "'!",
                                     modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
			End If
			
            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Abfragen der AktivitätenIds zur Adresse '" & sAdrNrGes & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
		
	End Function

	''' <summary>
	''' Finds the activities whose infos contain every space-separated word of sInfo anywhere in the
	''' text. For example, "Mahnung offen" becomes (Info Like '%Mahnung%') AND (Info Like
	''' '%offen%').
	''' </summary>
	Friend Function QueryAktivitätenIdsInfo(ByVal sInfo As String) As Boolean

		' Split breaks the text on single spaces only. Two spaces in a row or an empty sInfo give
		' an empty element, which turns into Like '%%' and matches every non-null Info.
		Dim oInfos() As String = sInfo.Split(" ")

		Try
			
			If rsAktivitätenIds Is Nothing Then rsAktivitätenIds = New clsConnRS
			rsAktivitätenIds.Database = dbWorkFlow
			
			Dim sSQL As String = "SELECT DISTINCT AktivitaetenId " & " FROM wflowInfos WHERE ("
			
			Dim i As Integer
			' The first word opens the bracketed condition and each later word is joined with AND,
			' so a row must contain all words, not just one of them.
			For i = 0 To oInfos.GetUpperBound(0)
				If i = 0 Then
					sSQL = sSQL & "(Info Like '%" & Replace(oInfos(i).Trim, "'", "''") & "%') "
				Else
					sSQL = sSQL & "AND (Info Like '%" & Replace(oInfos(i).Trim, "'", "''") & "%') "
				End If
			Next 
			' This closes the bracket opened above. Because the split always returns at least one
			' element, the WHERE clause is never empty.
			sSQL = sSQL & ") ORDER BY AktivitaetenId "
			
			Dim nStatus As Short
			rsAktivitätenIds.SQL(sSQL, "GetAktivitätenIdsInfo", nStatus, 1)
			If nStatus <> 0 Then
                modErrorLog.ErrorLog(Err.GetException, "Fehler beim Abfragen der AktivitätenIds zur Info '" & sInfo & "'!",
                                     modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
			End If
			
            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Abfragen der AktivitätenIds zur Info '" & sInfo & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
		
	End Function

	''' <summary>
	''' Deletes one address row by its id inside a transaction. On any exception the transaction is
	''' rolled back, so nothing half-done is committed, and the method returns False.
	''' </summary>
	Friend Function DeleteAdresse(ByVal nAdressId As Integer) As Boolean
		
		Try
			dbWorkFlow.Begintrans()

			Dim sSQL As String = "DELETE FROM wflowAdressen WHERE AdressId = " & nAdressId & " "
			dbWorkFlow.ExecuteSQL(sSQL, Nothing)

			dbWorkFlow.CommitTrans()
			Return True

        Catch ex As Exception
			dbWorkFlow.RollBack()
            modErrorLog.ErrorLog(ex, "Fehler beim Löschen der Adresse mit der Id'" & nAdressId & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

	End Function

	
	''' <summary>
	''' Appends a new auto-activity address row to rsAutoAktivitaetAdresse. The recordset must
	''' already have been opened by QueryAutoAktivitaetAdresse. If it is Nothing, the With block
	''' throws, and that ends in the Catch.
	''' </summary>
	Friend Function InsertAutoAktivitaetAdresse(ByRef oNewAutoAktivitaetAdresse As AutoAktivitaetAdresse) As Boolean
		
        ' sAction records the step being carried out, so the log names the exact field or the save
        ' that failed.
        Dim sAction As String = ""

		Try
			
            With rsAutoAktivitaetAdresse

                sAction = "Neuen Datensatz hinzufügen"
                .AddNew()

                sAction = "AutoAktivitaetenId füllen"
                .Field("AutoAktivitaetenId") = oNewAutoAktivitaetAdresse.AutoAktivitaetenId

                sAction = "AdrNrGes füllen"
                .Field("AdrNrGes") = oNewAutoAktivitaetAdresse.AdrNrGes

                sAction = "Bemerkung füllen"
                .Field("Bemerkung") = oNewAutoAktivitaetAdresse.Bemerkung

                sAction = "Datensatz speichern"
                ' Update saves the new row with the three fields set here. Any other column is
                ' left to the database.
                .Update()

            End With

            Return True

		Catch ex As Exception
            modErrorLog.ErrorLog(ex, "AutoAktivitaetAdresse '" & oNewAutoAktivitaetAdresse.AdrNrGes & "' konnte nicht gespeichert werden!" & vbCrLf & "Bei: '" & sAction & "'",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
		
	End Function
	
	''' <summary>
	''' Changes only Bemerkung on the row the recordset currently holds, normally the one loaded by
	''' QueryAutoAktivitaetAdresse. AutoAktivitaetenId and AdrNrGes stay as stored.
	''' </summary>
	Friend Function UpdateAutoAktivitaetAdresse(ByRef oNewAutoAktivitaetAdresse As AutoAktivitaetAdresse) As Boolean
		
		Dim sAction As String = ""
		
		Try
			
			With rsAutoAktivitaetAdresse

				sAction = "Bemerkung füllen"
				.Field("Bemerkung") = oNewAutoAktivitaetAdresse.Bemerkung

                sAction = "Datensatz speichern"
                .Update()

            End With

            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "AutoAktivitaetAdresse '" & oNewAutoAktivitaetAdresse.AdrNrGes & "' konnte nicht geändert werden!" & vbCrLf & "Bei: '" & sAction & "'",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
		
	End Function
	
	''' <summary>
	''' Loads the auto-activity address with the given AdressId into rsAutoAktivitaetAdresse. The
	''' insert and update methods above then work on that recordset.
	''' </summary>
	Friend Function QueryAutoAktivitaetAdresse(ByVal nAdressId As Integer) As Boolean
		
		Try
			
            If rsAutoAktivitaetAdresse Is Nothing Then rsAutoAktivitaetAdresse = New clsConnRS
			rsAutoAktivitaetAdresse.Database = dbWorkFlow
			
            Dim sSQL As String = "SELECT *  FROM wflowAutoAktivitaetenAdressen WHERE AdressId = " & nAdressId.ToString

            Dim nStatus As Short
            rsAutoAktivitaetAdresse.SQL(sSQL, "GetAutoAktivitaetAdresse", nStatus, 1)
            If nStatus <> 0 Then
                modErrorLog.ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivitaetAdresse zur Id '" & nAdressId.ToString & "'!",
                                     modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Abfragen der AutoAktivitaetAdressen zur Id '" & nAdressId.ToString & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

	End Function
	
    ''' <summary>
    ''' Loads every address of one auto-activity, ordered by AdrNrGes, into its own recordset field,
    ''' rsAutoAktivitaetAdressen. It is separate from the single-row rsAutoAktivitaetAdresse, so a
    ''' list and an edited row can stay open side by side.
    ''' </summary>
    Friend Function QueryAutoAktivitaetAdressen(ByVal nAutoAktivitaetenId As Integer) As Boolean

        Try

            If rsAutoAktivitaetAdressen Is Nothing Then rsAutoAktivitaetAdressen = New clsConnRS
            rsAutoAktivitaetAdressen.Database = dbWorkFlow

            Dim sSQL As String = "SELECT *  FROM wflowAutoAktivitaetenAdressen WHERE AutoAktivitaetenId = " & nAutoAktivitaetenId.ToString & " " _
                                    & "ORDER BY AdrNrGes "

            Dim nStatus As Short
            rsAutoAktivitaetAdressen.SQL(sSQL, "GetAutoAktivitaetAdressen", nStatus, 1)
            If nStatus <> 0 Then
                modErrorLog.ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivitaetAdressen zur AutoAktivitaet '" & nAutoAktivitaetenId.ToString & "'!",
                                     modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Abfragen der AutoAktivitaetAdressen zur AutoAktivitaet '" & nAutoAktivitaetenId.ToString & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

	''' <summary>
	''' Lists the distinct auto-activity ids linked to an address number, ascending, in
	''' rsAutoAktivitaetenIds. It works like QueryAktivitätenIdsAdresse but on the auto-activity
	''' table.
	''' </summary>
	Friend Function QueryAutoAktivitaetenIds(ByVal sAdrNrGes As String) As Boolean
		
		Try
			
            If rsAutoAktivitaetenIds Is Nothing Then rsAutoAktivitaetenIds = New clsConnRS
            rsAutoAktivitaetenIds.Database = dbWorkFlow
			
            Dim sSQL As String = "SELECT DISTINCT AutoAktivitaetenId " & " FROM wflowAutoAktivitaetenAdressen WHERE AdrNrGes = '" & Replace(sAdrNrGes, "'", "''") & "' ORDER BY AutoAktivitaetenId "
			
            Dim nStatus As Short
            rsAutoAktivitaetenIds.SQL(sSQL, "GetAutoAktivitaetenIds", nStatus, 1)
			If nStatus <> 0 Then
                modErrorLog.ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivitaetenIds zur AutoAktivitaetAdresse '" & sAdrNrGes & "'!",
                                     modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
			End If
			
            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Abfragen der AutoAktivitaetenIds zur AutoAktivitaetAdresse '" & sAdrNrGes & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
		
	End Function
	
	''' <summary>
	''' Deletes an auto-activity address by id inside its own transaction, rolling back and
	''' returning False on any exception.
	''' </summary>
	Friend Function DeleteAutoAktivitaetAdresse(ByVal nAdressId As Integer) As Boolean
		
		Try
            dbWorkFlow.Begintrans()

            Dim sSQL As String = "DELETE FROM wflowAutoAktivitaetenAdressen WHERE AdressId = " & nAdressId.ToString
            dbWorkFlow.ExecuteSQL(sSQL, Nothing)

            dbWorkFlow.CommitTrans()
            Return True
		
        Catch ex As Exception
			dbWorkFlow.RollBack()
            modErrorLog.ErrorLog(ex, "Fehler beim Löschen der AutoAktivitaetAdresse '" & nAdressId & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
		
	End Function
	
	''' <summary>
	''' Stores the WorkItemId on an activity row. When bAlvedorIntern is False, nothing is written
	''' and True is still returned, so a True result does not prove that an update happened.
	''' </summary>
	Friend Function UpdateWorkItemId(ByVal nAktiviätenId As Integer, ByVal WorkItemId As Integer) As Boolean
		
        If Not oWorkFlowSrv.bAlvedorIntern Then Return True

		' There is no Try block and no transaction here, so an error from ExecuteSQL propagates to
		' the caller instead of being logged and turned into False.
		Dim sSQL As String = "UPDATE wflowAktivitaeten SET WorkItemId = " & WorkItemId.ToString & " WHERE AktivitaetenId = " & nAktiviätenId.ToString
        dbWorkFlow.ExecuteSQL(sSQL, Nothing)
        Return True

	End Function

	''' <summary>
	''' Loads all infos of an activity, newest first by InfoDatum, into rsInfos. The single-info
	''' recordset rsInfo is a separate field and is not touched.
	''' </summary>
	Friend Function QueryInfos(ByVal nAktivitätenId As Integer) As Boolean
		
		Try
			
            If rsInfos Is Nothing Then rsInfos = New clsConnRS
			rsInfos.Database = dbWorkFlow
			
            Dim sSQL As String = "SELECT *  FROM wflowInfos WHERE AktivitaetenId = " & nAktivitätenId.ToString & " " _
                                    & "ORDER BY InfoDatum DESC "

            Dim nStatus As Short
            rsInfos.SQL(sSQL, "GetInfos", nStatus, 1)
            If nStatus <> 0 Then
                modErrorLog.ErrorLog(Err.GetException, "Fehler beim Abfragen der Infos zur Aktivität '" & nAktivitätenId.ToString & "'!",
                                     modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Abfragen der Infos zur Aktivität '" & nAktivitätenId.ToString & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
		
	End Function
	
	''' <summary>
	''' Loads one info by id into rsInfo. InsertInfo and UpdateInfo rely on this recordset being
	''' created and bound first.
	''' </summary>
	Friend Function QueryInfo(ByVal nInfoId As Integer) As Boolean
		
		Try
			
			If rsInfo Is Nothing Then rsInfo = New clsConnRS
			rsInfo.Database = dbWorkFlow
			
            Dim sSQL As String = "SELECT *  FROM wflowInfos WHERE InfoId = " & nInfoId.ToString

            Dim nStatus As Short
			rsInfo.SQL(sSQL, "GetInfo", nStatus, 1)
			If nStatus <> 0 Then
                modErrorLog.ErrorLog(Err.GetException, "Fehler beim Abfragen der Info zur Id '" & nInfoId.ToString & "'!",
                                     modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
			End If
			
            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Abfragen der Info zur Id '" & nInfoId.ToString & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

	End Function
	
	''' <summary>
	''' Appends a new info row on rsInfo. The creation stamp fields UserErfasst and DatumErfasst are
	''' set here and nowhere in UpdateInfo, so they keep their first values.
	''' </summary>
	Friend Function InsertInfo(ByRef oNewInfo As Info) As Boolean
		
        Dim sAction As String = ""

		Try
			
            With rsInfo

                sAction = "Neuen Datensatz hinzufügen"
                .AddNew()

                sAction = "AktivitätenId füllen"
                ' Column names are written without umlauts while the Info properties use them, so
                ' each mapping has to be kept in step by hand.
                .Field("AktivitaetenId") = oNewInfo.AktivitätenId

                sAction = "Info füllen"
                .Field("Info") = oNewInfo.Info

                sAction = "InfoUser füllen"
                .Field("InfoUser") = oNewInfo.InfoUser

                sAction = "InfoArt füllen"
                .Field("InfoArt") = oNewInfo.InfoArt

                sAction = "InfoDatum füllen"
                .Field("InfoDatum") = oNewInfo.InfoDatum

                sAction = "UserErfasst füllen"
                .Field("UserErfasst") = oNewInfo.UserErfasst

                sAction = "DatumErfasst füllen"
                .Field("DatumErfasst") = oNewInfo.DatumErfasst

                sAction = "Datensatz speichern"
                ' If this save fails, sAction is "Datensatz speichern", so the log points at the
                ' save rather than at a field.
                .Update()

            End With

            Return True

		Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Info '" & oNewInfo.Info & "' konnte nicht gespeichert werden!" & vbCrLf & "Bei: '" & sAction & "'",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
		
	End Function
	
	''' <summary>
	''' Overwrites the content fields of the row currently in rsInfo, normally the one loaded by
	''' QueryInfo. It sets the change stamps UserAenderung and DatumAenderung and leaves the
	''' creation stamps untouched.
	''' </summary>
	Friend Function UpdateInfo(ByRef oNewInfo As Info) As Boolean
		
		Dim sAction As String = ""
		
		Try
			
            With rsInfo

                sAction = "AktivitätenId füllen"
                .Field("AktivitaetenId") = oNewInfo.AktivitätenId

                sAction = "Info füllen"
                .Field("Info") = oNewInfo.Info

                sAction = "InfoUser füllen"
                .Field("InfoUser") = oNewInfo.InfoUser

                sAction = "InfoArt füllen"
                .Field("InfoArt") = oNewInfo.InfoArt

                sAction = "InfoDatum füllen"
                .Field("InfoDatum") = oNewInfo.InfoDatum

                sAction = "UserAenderung füllen"
                .Field("UserAenderung") = oNewInfo.UserÄnderung

                sAction = "DatumAenderung füllen"
                .Field("DatumAenderung") = oNewInfo.DatumÄnderung

                sAction = "Datensatz speichern"
                .Update()

            End With

            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Info '" & oNewInfo.Info & "' konnte nicht geändert werden!" & vbCrLf & "Bei: '" & sAction & "'",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
				
    End Function

	''' <summary>
	''' Deletes one info by id inside a transaction, rolling back and returning False on any
	''' exception.
	''' </summary>
	Friend Function DeleteInfo(ByVal nInfoId As Integer) As Boolean
		
		Try
			dbWorkFlow.Begintrans()

			Dim sSQL As String = "DELETE FROM wflowInfos WHERE InfoId = " & nInfoId.ToString
			dbWorkFlow.ExecuteSQL(sSQL, Nothing)

            dbWorkFlow.CommitTrans()
            Return True
		
        Catch ex As Exception
			dbWorkFlow.RollBack()
            modErrorLog.ErrorLog(ex, "Fehler beim Löschen der Info mit der Id '" & nInfoId.ToString & "'!",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
	
    End Function

    ''' <summary>
    ''' Adds a user row to rsUser, which must already be open. The field mapping is shared with
    ''' UpdateUser through UserDataToRecordset, so both write the same five columns.
    ''' </summary>
    Friend Function InsertUser(ByRef oNewUser As User) As Boolean

        Dim sAction As String = ""

        Try

            With rsUser

                sAction = "Neuen Datensatz hinzufügen"
                .AddNew()

                ' No sAction is set for the mapping step, so a failure while filling fields is
                ' logged with the previous step's text, "Neuen Datensatz hinzufügen".
                UserDataToRecordset(rsUser, oNewUser)

                sAction = "Datensatz speichern"
                .Update()

            End With

            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Benutzer '" & oNewUser.BenutzerId & "' konnte nicht gespeichert werden!" & vbCrLf & "Bei: '" & sAction & "'",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Puts the current rsUser row into edit mode, writes the five user fields and saves. sAction
    ''' stays empty until the save, so a failure in Edit or in the mapping is logged as "Bei: ''".
    ''' </summary>
    Friend Function UpdateUser(ByRef oNewUser As User) As Boolean

        Dim sAction As String = ""

        Try

            With rsUser

                .Edit()

                UserDataToRecordset(rsUser, oNewUser)

                sAction = "Datensatz speichern"
                .Update()

            End With

            Return True

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Benutzer '" & oNewUser.BenutzerId & "' konnte nicht geändert werden!" & vbCrLf & "Bei: '" & sAction & "'",
                                 modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Warning,
                                 oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies activity id, user id, the OK flag, the appointment flag and the follow-up date onto
    ''' the current row. The With block targets the rsUser field, so the values land on the shared
    ''' user recordset.
    ''' </summary>
    Private Sub UserDataToRecordset(ByRef rs As clsConnRS, oNewUser As User)

        With rsUser
            .Field("AktivitaetenId") = oNewUser.AktivitätenId
            .Field("BenutzerId") = oNewUser.BenutzerId
            .Field("OK") = oNewUser.OK
            .Field("TerminAnlegen") = oNewUser.TerminAnlegen
            .Field("DatumWiedervorlage") = oNewUser.DatumWiederVorlage
        End With

	End Sub

End Class
