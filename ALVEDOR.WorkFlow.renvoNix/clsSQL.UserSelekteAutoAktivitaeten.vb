Imports ALVEDOR.Basics.bnNETDbConn
Imports System.Windows.Forms
Partial Friend Class clsSQL
	'ooo Objektvariablen ooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooo

	'ooo Membervariablen ooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooo

	'ooo Eigenschaften ooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooo

	'ooo Funktionen ooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooooo

	''' <summary>
	''' Löscht User
	''' </summary>
	Friend Function DeleteUser(ByVal nUserId As Integer) As Boolean
		Dim sSql As String

		Try

			' The delete runs inside its own transaction on dbWorkFlow, so a failure in ExecuteSQL
			' jumps to the Catch block before CommitTrans and the rollback there undoes it. An id
			' that matches no row deletes nothing and the method still returns True.
			dbWorkFlow.Begintrans()

			' The id is an Integer, so its ToString text can only be digits with an optional minus
			' sign.
			sSql = "DELETE FROM wflowUsers WHERE UserId = " & nUserId.ToString
			dbWorkFlow.ExecuteSQL(sSql, Nothing)

			dbWorkFlow.CommitTrans()

			Return True

		Catch ex As Exception
			' RollBack comes before ErrorLog, so the transaction is closed before any message is
			' shown or written.
			dbWorkFlow.RollBack()
			ErrorLog(ex, "Fehler beim Löschen des Benutzers mit der Id '" & nUserId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Abfragt einen User
	''' </summary>
	Friend Function QueryUser(ByVal nUserId As Integer) As Boolean
		Dim lRet As Short
		Dim sSql As String

		Try

			' The recordset object is created on first use and then reused by later calls. Callers
			' read the fetched row from rsUser, because the method itself returns only success or
			' failure.
			If rsUser Is Nothing Then rsUser = New clsConnRS
			rsUser.Database = dbWorkFlow
			sSql = "SELECT *  FROM wflowUsers WHERE UserId = " & nUserId.ToString

			' The code treats a nonzero lRet after this call as a failure. Other errors surface as
			' exceptions and go to the Catch block. Both paths log and return False.
			rsUser.SQL(sSql, "GetUser", lRet, 1)

			If lRet <> 0 Then
				' On this path there is no caught exception, so Err.GetException supplies whatever
				' error information the runtime holds for the log entry.
				ErrorLog(Err.GetException, "Fehler beim Abfragen des Benutzers zur Id '" & nUserId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen des Benutzers zur Id '" & nUserId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Abfragt alle User einer Aktivität
	''' </summary>
	Friend Function QueryUsers(ByVal nAktivitätenId As Integer) As Boolean
		Dim lRet As Short
		Dim sSql As String

		Try

			' QueryUsers and QueryUsersWhere both fill the same rsUsers object, so a caller should
			' finish reading one result before calling the other.
			If rsUsers Is Nothing Then rsUsers = New clsConnRS
			rsUsers.Database = dbWorkFlow
			' Rows come back ordered by BenutzerId, filtered by AktivitaetenId rather than by
			' UserId.
			sSql = "SELECT *  FROM wflowUsers WHERE AktivitaetenId = " & nAktivitätenId.ToString & " ORDER BY BenutzerId"

			rsUsers.SQL(sSql, "GetUsers", lRet, 1)

			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der Benutzer zur Aktivität '" & nAktivitätenId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der Benutzer zur Aktivität '" & nAktivitätenId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Abfragt die Benutzer  gemäss vorgegebener Kriterien
	''' </summary>
	''' <param name="sWhere">Kriterien</param>
	''' <returns>true/false</returns>
	Friend Function QueryUsersWhere(ByVal sWhere As String) As Boolean
		Dim sSql As String
		Dim lRet As Short

		Try

			' rsUsers is shared with QueryUsers.
			If rsUsers Is Nothing Then rsUsers = New clsConnRS

			rsUsers.Database = dbWorkFlow

			' sWhere is placed as-is between the table name and ORDER BY. It must begin with WHERE
			' (or be empty) and end with a space. For example, "WHERE AktivitaetenId = 7 " gives
			' "... wflowUsers WHERE AktivitaetenId = 7 ORDER BY BenutzerId".
			sSql = "SELECT *  FROM wflowUsers " & sWhere & "ORDER BY BenutzerId"

			rsUsers.SQL(sSql, "GetUsersWhere", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der Benutzer zu den Kriterien!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der Benutzer zu den Kriterien!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Fetches only the SelektId column into rsSelektId for Selekt texts matching sSelekt.
	''' nOperator chooses equality or LIKE, and bExact decides whether LIKE gets surrounding
	''' wildcards.
	''' </summary>
	Friend Function QuerySelektID(ByVal sSelekt As String, ByVal nOperator As enuOperator, ByVal bExact As Boolean) As Boolean
		Dim sSql As String
		Dim lRet As Short

		Try

			If rsSelektId Is Nothing Then rsSelektId = New clsConnRS

			rsSelektId.Database = dbWorkFlow

			sSql = "SELECT SelektId " & " FROM wflowSelekts "

			' Only two operator values add a WHERE clause. Any other enuOperator value leaves the
			' query unfiltered, so every SelektId is returned.
			Select Case nOperator
				Case enuOperator.Gleich_Equals
					' In both branches sSelekt passes through SQLReplace before it is put between
					' single quotes.
					sSql &= "WHERE Selekt = '" & SQLReplace(sSelekt) & "' "
				Case enuOperator.Enthält_Contains
					If bExact = True Then
						' With bExact the text is used as the LIKE pattern without added
						' wildcards. Any % or _ already inside sSelekt still act as wildcards.
						sSql &= "WHERE Selekt LIKE '" & SQLReplace(sSelekt) & "' "
					Else
						' Example: sSelekt "abc" with bExact False gives "WHERE Selekt LIKE
						' '%abc%' ", which matches any Selekt containing abc.
						sSql &= "WHERE Selekt LIKE '%" & SQLReplace(sSelekt) & "%' "
					End If
			End Select
			' Every branch ends with a trailing space, so ORDER BY always follows a separated
			' clause.
			sSql &= "ORDER BY SelektID "

			rsSelektId.SQL(sSql, "GetSelektID", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der ID zum Selekt '" & sSelekt & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der ID zum Selekt '" & sSelekt & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Abfragt alle Selekts
	''' </summary>
	''' <returns>true/false</returns>
	Friend Function QuerySelekts() As Boolean
		Dim sSql As String
		Dim lRet As Short

		Try

			If rsSelekts Is Nothing Then rsSelekts = New clsConnRS

			rsSelekts.Database = dbWorkFlow

			' Only rows with SelektId of 0 or more are listed, sorted alphabetically by Selekt
			' text.
			sSql = "SELECT *  FROM wflowSelekts WHERE SelektId > -1 ORDER BY Selekt"

			rsSelekts.SQL(sSql, "GetSelekts", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der Selekts!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der Selekts!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Abfragt einen  Selekt
	''' </summary>
	''' <returns>true/false</returns>
	Friend Function QuerySelekt(ByVal nSelektID As Integer) As Boolean
		Dim sSql As String
		Dim lRet As Short

		Try

			' rsSelekt is the recordset that InsertSelekt and UpdateSelekt write through.
			' QuerySelekt must run before either of them so that rsSelekt exists and is attached
			' to dbWorkFlow.
			If rsSelekt Is Nothing Then rsSelekt = New clsConnRS
			rsSelekt.Database = dbWorkFlow
			' SelektID identifies one row, so the ORDER BY here has no effect on which row is
			' returned.
			sSql = "SELECT *  FROM wflowSelekts WHERE SelektID = " & nSelektID.ToString & " ORDER BY Selekt "

			rsSelekt.SQL(sSql, "GetSelekt", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der Daten zum Selekt mit der Id '" & nSelektID.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der Daten zum Selekt mit der Id '" & nSelektID.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Schreibt Daten eines Selekts in die DB
	''' </summary>
	''' <returns>true/false</returns>
	Friend Function InsertSelekt(ByRef oNewSelekt As Selekt) As Boolean
		' sType records the step reached, so the error message can report where the failure
		' happened: adding the row, setting the field, or saving.
		Dim sType As String = ""

		Try
			' rsSelekt is not created here. If QuerySelekt has never run, the With block fails on
			' its first member access, and the error is logged with step "Neuen Datensatz
			' hinzufügen".
			With rsSelekt

				sType = "Neuen Datensatz hinzufügen"
				' Only the Selekt column is set. SelektId is not assigned by this code.
				.AddNew()

				sType = "Selekt füllen"
				.Field("Selekt") = oNewSelekt.Selekt

				'Datensatz schreiben
				sType = "Datensatz speichern"
				.Update()
			End With

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Selekt '" & oNewSelekt.Selekt & "' konnte nicht gespeichert werden!" & vbCrLf & "Bei: '" & sType & "'", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Aktualisiert Daten eines Selekts in die DB
	''' </summary>
	''' <returns>true/false</returns>
	Friend Function UpdateSelekt(ByRef oNewSelekt As Selekt) As Boolean
		' Same step tracking as InsertSelekt. The message names "Selekt füllen" or "Datensatz
		' speichern" as the step reached.
		Dim sType As String = ""

		Try
			' The update goes to whatever row rsSelekt is currently on. A caller must first load
			' the intended row with QuerySelekt(id), or another Selekt would be overwritten.
			With rsSelekt

				sType = "Selekt füllen"
				.Field("Selekt") = oNewSelekt.Selekt

				'Datensatz schreiben
				sType = "Datensatz speichern"
				.Update()
			End With

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Selekt '" & oNewSelekt.Selekt & "' konnte nicht geändert werden!" & vbCrLf & "Bei: '" & sType & "'", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Löscht einen Selekt
	''' </summary>
	Friend Function DeleteSelekt(ByVal nSelektId As Integer) As Boolean
		Dim sSql As String

		Try

			' Same transaction pattern as DeleteUser: one DELETE, committed on success, rolled
			' back in the Catch block on any exception.
			dbWorkFlow.Begintrans()

			sSql = "DELETE FROM wflowSelekts WHERE SelektId = " & nSelektId.ToString
			dbWorkFlow.ExecuteSQL(sSql, Nothing)

			dbWorkFlow.CommitTrans()

			Return True

		Catch ex As Exception
			dbWorkFlow.RollBack()
			ErrorLog(ex, "Fehler beim Löschen des Selekts mit der Id '" & nSelektId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Abfragt alle Termine einer Aktivität
	''' </summary>
	Friend Function QueryTermine(ByVal nAktivitätenId As Integer) As Boolean
		Dim lRet As Short
		Dim sSql As String

		Try

			' Termine get their own recordset, so this call does not disturb rsUsers or rsUser.
			If rsTermine Is Nothing Then rsTermine = New clsConnRS
			rsTermine.Database = dbWorkFlow
			' Appointments are returned in order of their Von column.
			sSql = "SELECT *  FROM wflowTermine WHERE AktivitaetenId = " & nAktivitätenId.ToString & " ORDER BY Von"

			rsTermine.SQL(sSql, "GetTermine", lRet, 1)

			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der Termine zur Aktivität '" & nAktivitätenId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der Termine zur Aktivität '" & nAktivitätenId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Abfragt alle AutoAktivitäten
	''' </summary>
	Friend Function QueryAutoAktivitäten() As Boolean
		Dim lRet As Short
		Dim sSql As String

		Try

			' All overloads of QueryAutoAktivitäten, and QueryAutoAktivitätenWhere, load into this
			' one shared rsAutoAktivitäten. Each call replaces what the caller reads there.
			If rsAutoAktivitäten Is Nothing Then rsAutoAktivitäten = New clsConnRS
			rsAutoAktivitäten.Database = dbWorkFlow
			' There is no filter here, so every AutoAktivität is loaded, oldest DatumErfasst
			' first.
			sSql = "SELECT *  FROM wflowAutoAktivitaeten " & "ORDER BY DatumErfasst "

			rsAutoAktivitäten.SQL(sSql, "GetAutoAktivitäten", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivitäten!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der AutoAktivitäten!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Loads all AutoAktivitäten of one ArtId into the shared rsAutoAktivitäten, in the order the
	''' database returns them, since no ORDER BY is given.
	''' </summary>
	Friend Function QueryAutoAktivitäten(ByVal nArtId As Integer) As Boolean
		Dim sSql As String
		Dim lRet As Short

		Try

			If rsAutoAktivitäten Is Nothing Then rsAutoAktivitäten = New clsConnRS
			rsAutoAktivitäten.Database = dbWorkFlow
			sSql = "SELECT * FROM wflowAutoAktivitaeten WHERE ArtId = " & nArtId.ToString

			rsAutoAktivitäten.SQL(sSql, "GetAutoAktivitätenArt", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivität zur Art '" & nArtId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der AutoAktivität zur Art '" & nArtId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Narrows the ArtId lookup to one AnlegenBei value. It uses the same query name as the
	''' one-argument overload.
	''' </summary>
	Friend Function QueryAutoAktivitäten(ByVal nArtId As Integer, ByVal nAnlegenBei As AutoAktivitaet.enuAnlegenBei) As Boolean
		Dim sSql As String
		Dim lRet As Short

		Try

			If rsAutoAktivitäten Is Nothing Then rsAutoAktivitäten = New clsConnRS
			rsAutoAktivitäten.Database = dbWorkFlow
			' CInt turns the enum into its numeric value for the comparison. The column therefore
			' holds the enum's number, not its name.
			sSql = "SELECT * FROM wflowAutoAktivitaeten WHERE ArtId = " & nArtId.ToString & " AND AnlegenBei = " & CInt(nAnlegenBei).ToString

			rsAutoAktivitäten.SQL(sSql, "GetAutoAktivitätenArt", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivität zur Art '" & nArtId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der AutoAktivität zur Art '" & nArtId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function


	''' <summary>
	''' Uses its own recordset rsAutoAktivität, so a single lookup does not replace a list already
	''' held in rsAutoAktivitäten.
	''' </summary>
	Friend Function QueryAutoAktivität(ByVal nAutoAktivitätenId As Integer) As Boolean
		Dim sSql As String
		Dim lRet As Short

		Try

			If rsAutoAktivität Is Nothing Then rsAutoAktivität = New clsConnRS
			rsAutoAktivität.Database = dbWorkFlow
			sSql = "SELECT * FROM wflowAutoAktivitaeten WHERE AutoAktivitaetenId = " & nAutoAktivitätenId.ToString

			rsAutoAktivität.SQL(sSql, "GetAutoAktivität", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivität zur Id '" & nAutoAktivitätenId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der AutoAktivität zur Id '" & nAutoAktivitätenId.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Loads the AutoAktivitäten whose ids are in the array, ordered by id, by building an IN list.
	''' A Nothing array makes GetUpperBound throw; that is logged and the method returns False.
	''' </summary>
	Friend Function QueryAutoAktivitäten(ByVal nAutoAktivitätenIds() As Integer) As Boolean
		Dim lRet As Short
		Dim lUrsprLBound As Integer
		Dim lUrsprUBound As Integer
		Dim sSql As String
		Dim sWhere As String = ""
		Dim i As Integer

		Try

			If rsAutoAktivitäten Is Nothing Then rsAutoAktivitäten = New clsConnRS
			rsAutoAktivitäten.Database = dbWorkFlow

			lUrsprLBound = 0
			' For an empty array GetUpperBound(0) is -1, so the loop does not run and sWhere stays
			' empty.
			lUrsprUBound = nAutoAktivitätenIds.GetUpperBound(0)

			For i = lUrsprLBound To lUrsprUBound
				' The test i = 0 detects the first element only because the loop always starts at
				' 0, which is the lower bound of a VB.NET array.
				If i = 0 Then
					sWhere = "WHERE AutoAktivitaetenId IN (" & nAutoAktivitätenIds(i).ToString
				Else
					' Duplicate ids are kept in the list. IN matches each row once regardless.
					sWhere &= "," & nAutoAktivitätenIds(i).ToString
				End If
			Next
			' An empty list becomes "WHERE 1 = 0 ", which matches no rows, so the query still runs
			' and returns an empty result instead of all rows. Otherwise the list is closed. For
			' example, {4, 9, 12} gives "WHERE AutoAktivitaetenId IN (4,9,12) ".
			If sWhere = "" Then sWhere = "WHERE 1 = 0 " Else sWhere &= ") "
			sSql = "SELECT * FROM wflowAutoAktivitaeten " & sWhere & "ORDER BY AutoAktivitaetenId"

			rsAutoAktivitäten.SQL(sSql, "GetAutoAktivitätenByIds", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivitäten zu den Ids!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der AutoAktivität zu den Ids!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

	''' <summary>
	''' Abfragt die AutoAktivitäten gemäss vorgegebener Kriterien
	''' </summary>
	''' <param name="sWhere">Kriterien</param>
	''' <returns>true/false</returns>
	Friend Function QueryAutoAktivitätenWhere(ByVal sWhere As String, ByVal nRecordCount As Integer) As Boolean
		Dim sSql As String
		Dim lRet As Short

		Try

			If rsAutoAktivitäten Is Nothing Then rsAutoAktivitäten = New clsConnRS

			rsAutoAktivitäten.Database = dbWorkFlow

			' A positive nRecordCount limits the result with TOP. Zero or a negative value loads
			' every matching row. Combined with the descending DatumErfasst order, TOP 50 returns
			' the 50 most recently recorded entries.
			If nRecordCount > 0 Then
				sSql = "SELECT TOP " & nRecordCount.ToString & " *"
			Else
				sSql = "SELECT *  "
			End If
			' As in QueryUsersWhere, sWhere goes in unchanged. It must start with WHERE and end
			' with a space, or be empty.
			sSql &= "FROM wflowAutoAktivitaeten " & sWhere & "ORDER BY DatumErfasst desc"

			rsAutoAktivitäten.SQL(sSql, "GetAutoAktivitätenWhere", lRet, 1)
			If lRet <> 0 Then
				ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivitäten zu den Kriterien!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
				Return False
			End If

			Return True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Abfragen der AutoAktivitäten zu den Kriterien!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
			Return False
		End Try
	End Function

End Class 'clsSQL
