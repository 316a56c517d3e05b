' Keeps an in-memory array of address records for one automatic activity, in step with the rows
' handled by the workflow SQL layer. Find loads every row for an activity id into the array. Add,
' Update and Delete write through the SQL layer first and change the array only after that call
' succeeds. Each database method opens the workflow connection if none is open and closes it again
' before returning, but leaves an already open connection alone. The server object must be set, by
' constructor or WorkFlowServer, before any database method runs.
Imports ALVEDOR.Basics.bnNETDbConn
Imports System.Windows.Forms

Public Class AutoAktivitaetAdressen

	Private m_oWorkFlowSrv As clsWorkFlowSrv

	''' <summary>
	''' Number of valid entries; the array can hold more slots than this, e.g. one blank slot after
	''' Find returns no rows.
	''' </summary>
	Private m_nCount As Integer
	Private m_oAutoAktivitaetAdressen() As AutoAktivitaetAdresse

	Public Sub New()
	End Sub

	Public Sub New(oWorkFlowSrv As clsWorkFlowSrv)
		m_oWorkFlowSrv = oWorkFlowSrv
	End Sub

	Public Property WorkFlowServer() As clsWorkFlowSrv
		Get
			WorkFlowServer = m_oWorkFlowSrv
		End Get
		Set(Value As clsWorkFlowSrv)
			m_oWorkFlowSrv = Value
		End Set
	End Property

	Public ReadOnly Property Count() As Integer
		Get
			Count = m_nCount
		End Get
	End Property

	Default Public Property Item(ByVal nIndex As Integer) As AutoAktivitaetAdresse
		Get

			Item = m_oAutoAktivitaetAdressen(nIndex)

		End Get
		Set(value As AutoAktivitaetAdresse)
			m_oAutoAktivitaetAdressen(nIndex) = value
		End Set
	End Property

	''' <summary>
	''' Replaces the whole array with one blank record (ids -1, empty strings) and sets Count to 1;
	''' Find calls this to clear the list before loading.
	''' </summary>
	Public Sub NewAutoAktivitaetAdresse()

		ReDim m_oAutoAktivitaetAdressen(0)
		If m_oAutoAktivitaetAdressen(0) Is Nothing Then m_oAutoAktivitaetAdressen(0) = New AutoAktivitaetAdresse

		m_nCount = 1
		With m_oAutoAktivitaetAdressen(0)
			.AdressId = -1
			.AutoAktivitaetenId = -1
			.AdrNrGes = ""
			.Bemerkung = ""

		End With

	End Sub

	Public Function Add(ByVal oNewAutoAktivitaetAdresse As AutoAktivitaetAdresse) As Integer

		' True means the connection was already open on entry, so this method must not close it;
		' False means it was opened here and must be closed on the way out.
		Dim bDBOpenOK As Boolean
		If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
			If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow()) Then
				Add = -1
				Exit Function
			End If
		Else : bDBOpenOK = True
		End If

		' A failed lookup aborts the insert and returns -1, the same value as a failed open.
		If Not m_oWorkFlowSrv.SQL.QueryAutoAktivitaetAdresse(oNewAutoAktivitaetAdresse.AdressId) Then
			If Not bDBOpenOK Then
				m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdresse = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Add = -1
			Exit Function
		End If

		If Not m_oWorkFlowSrv.SQL.InsertAutoAktivitaetAdresse(oNewAutoAktivitaetAdresse) Then
			If Not bDBOpenOK Then
				m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdresse = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Return -1
		End If

		' The id is read back from the recordset after the insert and written into the passed
		' object, which is appended at index m_nCount; with 3 entries the array grows to bounds
		' 0..3, the object lands at 3 and Count becomes 4.
		oNewAutoAktivitaetAdresse.AdressId = m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdresse.Field("AdressId")
		ReDim Preserve m_oAutoAktivitaetAdressen(m_nCount)
		m_oAutoAktivitaetAdressen(m_nCount) = oNewAutoAktivitaetAdresse
		m_nCount = m_nCount + 1

		If Not bDBOpenOK Then
			m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdresse = Nothing
			m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
			m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
		End If
		Return oNewAutoAktivitaetAdresse.AdressId

	End Function

	''' <summary>
	''' The database is written first; only on success is the slot at nIndex replaced. nIndex is not
	''' checked against the record's AdressId, so the caller must pass the matching position.
	''' </summary>
	Public Function Update(ByVal nIndex As Integer, ByVal oNewAutoAktivitaetAdresse As AutoAktivitaetAdresse) As Boolean

		Dim bDBOpenOK As Boolean

		If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
			If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow()) Then
				Update = False
				Exit Function
			End If
		Else : bDBOpenOK = True
		End If

		If Not m_oWorkFlowSrv.SQL.QueryAutoAktivitaetAdresse(oNewAutoAktivitaetAdresse.AdressId) Then
			If Not bDBOpenOK Then
				m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdresse = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Update = False
			Exit Function
		End If

		If Not m_oWorkFlowSrv.SQL.UpdateAutoAktivitaetAdresse(oNewAutoAktivitaetAdresse) Then
			If Not bDBOpenOK Then
				m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdresse = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Update = False
			Exit Function
		End If

		m_oAutoAktivitaetAdressen(nIndex) = oNewAutoAktivitaetAdresse

		If Not bDBOpenOK Then
			m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdresse = Nothing
			m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
			m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
		End If
		Update = True

	End Function

	Public Function Delete(ByVal nIndex As Integer) As Boolean

		Dim bDBOpenOK As Boolean
		If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
			If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow()) Then
				Delete = False
				Exit Function
			End If
		Else : bDBOpenOK = True
		End If

		' Deletes by the AdressId held at nIndex, so that entry must exist in the array.
		If Not m_oWorkFlowSrv.SQL.DeleteAutoAktivitaetAdresse(m_oAutoAktivitaetAdressen(nIndex).AdressId) Then
			If Not bDBOpenOK Then
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Delete = False
			Exit Function
		End If

		' Shifts the later entries one slot left, then trims the last slot; with Count 4 and
		' nIndex 1, entries 2 and 3 move to 1 and 2, Count becomes 3 and bounds become 0..2.
		Dim i As Integer
		For i = nIndex To m_nCount - 2
			m_oAutoAktivitaetAdressen(i) = m_oAutoAktivitaetAdressen(i + 1)
		Next
		m_nCount = m_nCount - 1
		ReDim Preserve m_oAutoAktivitaetAdressen(m_nCount - 1)

		If Not bDBOpenOK Then
			m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
			m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
		End If
		Delete = True

	End Function

	Public Function Find(nAutoAktivitaetenId As Integer) As Boolean
		Dim bDBOpenOK As Boolean

		' Clearing first and setting Count to 0 means any failure below leaves an empty list
		' rather than stale data.
		Call NewAutoAktivitaetAdresse()
		m_nCount = 0

		If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
			If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow()) Then
				Find = False
				Exit Function
			End If
		Else : bDBOpenOK = True
		End If

		If Not m_oWorkFlowSrv.SQL.QueryAutoAktivitaetAdressen(nAutoAktivitaetenId) Then
			If Not bDBOpenOK Then
				m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdressen = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Find = False
			Exit Function
		End If

		' No rows is a success: Find returns True with Count 0.
		If m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdressen.RecordCount = 0 Then
			If Not bDBOpenOK Then
				m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdressen = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Find = True
			Exit Function
		End If

		' Index -1 asks AdressDataFromRecordset to load every row.
		If Not AdressDataFromRecordset(m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdressen, -1) Then
			m_nCount = 0
			If Not bDBOpenOK Then
				m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdressen = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Find = False
			Exit Function
		End If

		If Not bDBOpenOK Then
			m_oWorkFlowSrv.SQL.rsAutoAktivitaetAdressen = Nothing
			m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
			m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
		End If
		Find = True

	End Function

	Private Function AdressDataFromRecordset(ByVal RS As clsConnRS, ByVal nIndex As Integer) As Boolean

		Try
			Dim i As Integer, nMin, nMax As Integer

			' With -1, Count comes from RecordCount and the array is resized to match; otherwise
			' only slot nIndex is filled from the current row. Rows are read in order with
			' MoveNext after each, so the recordset must start on the first wanted row.
			If nIndex = -1 Then
				m_nCount = RS.RecordCount
				ReDim Preserve m_oAutoAktivitaetAdressen(m_nCount - 1)
				nMin = 0
				nMax = m_nCount - 1
			Else : nMin = nIndex
				nMax = nIndex
			End If

			For i = nMin To nMax
				If m_oAutoAktivitaetAdressen(i) Is Nothing Then m_oAutoAktivitaetAdressen(i) = New AutoAktivitaetAdresse

				With m_oAutoAktivitaetAdressen(i)
					.AdressId = RS.Field("AdressId")
					.AutoAktivitaetenId = RS.Field("AutoAktivitaetenId")
					.AdrNrGes = RS.Field("AdrNrGes")
					.Bemerkung = RS.Field("Bemerkung")
				End With

				RS.MoveNext(1)
			Next

			AdressDataFromRecordset = True

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Auslesen der AutoAktivitätAdress-Daten!",
				enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
			AdressDataFromRecordset = False
		End Try

	End Function

End Class
