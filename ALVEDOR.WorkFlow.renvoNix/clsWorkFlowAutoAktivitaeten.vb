' Keeps an in-memory set of parent/child links between automatic activities and mirrors inserts
' and deletes into the workflow database through the server object's SQL helper.
' WorkFlowAutoAktivitaet holds one link, and WorkFlowAutoAktivitaeten owns a dictionary of links
' keyed by "parent|child". The collection offers add, delete, load and enumeration. Each
' collection method that touches the database opens the workflow connection only when none is
' open, and closes and clears it only in that case, so a caller holding an open connection can
' chain several calls on it. Those methods read m_oWorkFlowSrv.SQL, so the server must be set
' through the constructor or WorkFlowServer first.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDbConn

''' <summary>
''' One parent/child link record, exposed to COM through the fixed GUIDs below; both ids start at -1
''' until they are assigned.
''' </summary>
<ComClass(WorkFlowAutoAktivitaet.ClassId, WorkFlowAutoAktivitaet.InterfaceId, WorkFlowAutoAktivitaet.EventsId)>
Public Class WorkFlowAutoAktivitaet
	''' <summary>
	''' These GUIDs identify the class, its COM interface and its event interface to COM clients, so
	''' changing them breaks existing COM bindings.
	''' </summary>
	Public Const ClassId As String = "3DE43355-0E60-4ed3-84EE-9BFF8447DB2D"
	Public Const InterfaceId As String = "BBDE699D-5C26-48c7-94E9-70F84FCEB6EC"
	Public Const EventsId As String = "EF31B84E-E2E7-4e87-9224-0F44D71C3D9E"

	''' <summary>
	''' COM creation needs this parameterless constructor; it leaves the server reference Nothing,
	''' as in the records that Add creates.
	''' </summary>
	Public Sub New()
		m_oWorkFlowSrv = Nothing
		m_sWorkFlowKey = ""
		m_nAutoAktivitätenIdParent = -1
		m_nAutoAktivitätenIdChild = -1
		m_bChanged = False
	End Sub
	''' <summary>
	''' Sets the same defaults as the parameterless constructor, then stores the server; the
	''' recordset loader builds its records this way.
	''' </summary>
	Public Sub New(oWorkFlowSrv As clsWorkFlowSrv)
		m_oWorkFlowSrv = Nothing
		m_sWorkFlowKey = ""
		m_nAutoAktivitätenIdParent = -1
		m_nAutoAktivitätenIdChild = -1
		m_bChanged = False
		m_oWorkFlowSrv = oWorkFlowSrv
	End Sub
	
	Private m_oWorkFlowSrv As clsWorkFlowSrv
	''' <summary>
	''' Holds the composite key, which is also the record's dictionary key in the collection, e.g.
	''' parent 3 and child 15 give "3|15".
	''' </summary>
	Private m_sWorkFlowKey As String
	Public Property WorkFlowServer() As clsWorkFlowSrv
		Get
			WorkFlowServer = m_oWorkFlowSrv
		End Get
		Set(Value As clsWorkFlowSrv)
			m_oWorkFlowSrv = Value
		End Set
	End Property
	Public Property WorkFlowKey() As String
		Get
			WorkFlowKey = m_sWorkFlowKey
		End Get
		Set(Value As String)
			m_sWorkFlowKey = Value
		End Set
	End Property
	
	Private m_nAutoAktivitätenIdParent As Integer
	Private m_nAutoAktivitätenIdChild As Integer
	Private m_bChanged As Boolean
	Public Property AutoAktivitätenIdParent() As Integer
		Get
			AutoAktivitätenIdParent = m_nAutoAktivitätenIdParent
		End Get
		Set(Value As Integer)
			m_nAutoAktivitätenIdParent = Value
		End Set
	End Property
	Public Property AutoAktivitätenIdChild() As Integer
		Get
			AutoAktivitätenIdChild = m_nAutoAktivitätenIdChild
		End Get
		Set(Value As Integer)
			m_nAutoAktivitätenIdChild = Value
		End Set
	End Property
	Public Property Changed() As Boolean
		Get
			Changed = m_bChanged
		End Get
		Set(Value As Boolean)
			m_bChanged = Value
		End Set
	End Property
End Class

<ComClass(WorkFlowAutoAktivitaeten.ClassId, WorkFlowAutoAktivitaeten.InterfaceId, WorkFlowAutoAktivitaeten.EventsId)>
Public Class WorkFlowAutoAktivitaeten
	Implements IEnumerable(Of WorkFlowAutoAktivitaet)

	Public Const ClassId As String = "1427D128-6FF9-475e-BCEE-5182BD10D419"
	Public Const InterfaceId As String = "84D4E752-F52A-4f12-BE41-DA67657175EB"
	Public Const EventsId As String = "6302A2EE-19AD-41cb-B376-80AC11B5C7D8"

	Sub New()
		m_oWorkFlowAutoAktivitäten = New Dictionary(Of String, WorkFlowAutoAktivitaet)
	End Sub
	Sub New(oWorkFlowSrv As clsWorkFlowSrv)
		m_oWorkFlowAutoAktivitäten = New Dictionary(Of String, WorkFlowAutoAktivitaet)
		m_oWorkFlowSrv = oWorkFlowSrv
	End Sub
	
	Private m_oWorkFlowSrv As clsWorkFlowSrv
	Public Property WorkFlowServer() As clsWorkFlowSrv
		Get
			WorkFlowServer = m_oWorkFlowSrv
		End Get
		Set(Value As clsWorkFlowSrv)
			m_oWorkFlowSrv = Value
		End Set
	End Property
	''' <summary>
	''' Keyed by the "parent|child" string; Dictionary.Add throws ArgumentException on a key that is
	''' already present.
	''' </summary>
	Private m_oWorkFlowAutoAktivitäten As Dictionary(Of String, WorkFlowAutoAktivitaet)
	Public ReadOnly Property Count() As Integer
		Get
			Count = m_oWorkFlowAutoAktivitäten.Count
		End Get
	End Property
	''' <summary>
	''' Reading an unknown key throws KeyNotFoundException; setting adds or replaces the entry in
	''' memory only and writes nothing to the database.
	''' </summary>
	Public Property Item(sKey As String) As WorkFlowAutoAktivitaet
		Get
			Item = m_oWorkFlowAutoAktivitäten.Item(sKey)
		End Get
		Set(Value As WorkFlowAutoAktivitaet)
			m_oWorkFlowAutoAktivitäten.Item(sKey) = Value
		End Set
	End Property
	''' <summary>
	''' Runs the query for the key, inserts the row, then adds the matching record to the
	''' dictionary; a False from the query or the insert returns False and leaves the dictionary
	''' unchanged.
	''' </summary>
	Public Function Add(nAutoAktivitaetenIdParent As Integer, nAutoAktivitaetenIdChild As Integer) As Boolean
		Dim bDbOpenAlready As Boolean
		Dim sWorkFlowAutoAktivitaetenKey As String
		Dim oWorkFlowAutoAktivitaet As WorkFlowAutoAktivitaet
		
		' Builds the same key format the loader reads from the WorkFlowKey column, e.g. 3 and 15
		' give "3|15".
		sWorkFlowAutoAktivitaetenKey = nAutoAktivitaetenIdParent.ToString & "|" & nAutoAktivitaetenIdChild.ToString
		
		' bDbOpenAlready records whether the caller opened the connection, so the cleanup branches
		' below close only a connection opened here.
		If (m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing) Then
			If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Return False
		Else
			bDbOpenAlready = True
		End If
		If Not (m_oWorkFlowSrv.SQL.QueryWorkFlowAutoAktivität(sWorkFlowAutoAktivitaetenKey)) Then
			If Not bDbOpenAlready Then
				m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivität = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Return False
		End If
		If Not m_oWorkFlowSrv.SQL.InsertWorkFlowAutoAktivität(sWorkFlowAutoAktivitaetenKey, nAutoAktivitaetenIdParent, nAutoAktivitaetenIdChild) Then
			If Not bDbOpenAlready Then
				m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivität = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Return False
		End If
		
		' This runs only after a successful insert; if the key is already in the dictionary, Add
		' throws here after the row has been written.
		m_oWorkFlowAutoAktivitäten.Add(sWorkFlowAutoAktivitaetenKey, New WorkFlowAutoAktivitaet)
		oWorkFlowAutoAktivitaet = m_oWorkFlowAutoAktivitäten.Item(sWorkFlowAutoAktivitaetenKey)
		oWorkFlowAutoAktivitaet.WorkFlowKey = sWorkFlowAutoAktivitaetenKey
		oWorkFlowAutoAktivitaet.AutoAktivitätenIdParent = nAutoAktivitaetenIdParent
		oWorkFlowAutoAktivitaet.AutoAktivitätenIdChild = nAutoAktivitaetenIdChild
		oWorkFlowAutoAktivitaet = Nothing
		
		If Not bDbOpenAlready Then
			m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivität = Nothing
			m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
			m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
		End If
		
		Return True
	End Function
	''' <summary>
	''' Opens the connection once before the loop, so each inner Add finds it open and leaves it
	''' open instead of reconnecting per child.
	''' </summary>
	Public Function Add(nParent As Integer, nChilds() As Integer) As Boolean
		Dim i As Integer
		Dim bDbOpenAlready As Boolean
		
		If (m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing) Then
			If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Return False
		Else
			bDbOpenAlready = True
		End If
		
		' An empty array has upper bound -1, so the loop is skipped and True is returned; the loop
		' stops at the first failing child, and rows inserted for earlier children stay in place.
		For i = 0 To nChilds.GetUpperBound(0) Step 1
			If Not Add(nParent, nChilds(i)) Then
				If Not bDbOpenAlready Then
					m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivität = Nothing
					m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
					m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
				End If
				Return False
			End If
		Next i
		
		If Not bDbOpenAlready Then
			m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivität = Nothing
			m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
			m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
		End If
		
		Return True
	End Function
	Public Function Delete(sWorkFlowKey As String) As Boolean
		Return Delete(sWorkFlowKey, False)
	End Function
	''' <summary>
	''' With bArrayOnly True only the in-memory entry is removed and the database is not touched.
	''' </summary>
	Public Function Delete(sWorkFlowKey As String, bArrayOnly As Boolean) As Boolean
		Dim bDbOpenAlready As Boolean
		
		If Not bArrayOnly Then
			If (m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing) Then
				If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Return False
			Else
				bDbOpenAlready = True
			End If
			If Not m_oWorkFlowSrv.SQL.DeleteWorkFlowAutoAktivität(sWorkFlowKey) Then
				If Not bDbOpenAlready Then
					m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
					m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
				End If
				Return False
			End If
		End If
		
		' Dictionary.Remove ignores a missing key, so an unknown key still leads to True.
		m_oWorkFlowAutoAktivitäten.Remove(sWorkFlowKey)
		
		If Not bArrayOnly Then
			If Not bDbOpenAlready Then
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
		End If
		
		Return True
	End Function
	Public Function Delete(nParent As Integer) As Boolean
		Return Delete(nParent, False)
	End Function
	''' <summary>
	''' Deletes every database row of the given parent, then empties the whole in-memory collection,
	''' including entries of other parents.
	''' </summary>
	Public Function Delete(nParent As Integer, bArrayOnly As Boolean) As Boolean
		Dim bDbOpenAlready As Boolean
		
		If Not bArrayOnly Then
			If (m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing) Then
				If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Return False
			Else
				bDbOpenAlready = True
			End If
			If Not m_oWorkFlowSrv.SQL.DeleteWorkFlowAutoAktivitäten(nParent) Then
				If Not bDbOpenAlready Then
					m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
					m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
				End If
				Return False
			End If
		End If
		
		m_oWorkFlowAutoAktivitäten.Clear()
		
		If Not bArrayOnly Then
			If Not bDbOpenAlready Then
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
		End If
		
		Return True
	End Function
	''' <summary>
	''' Replaces the collection with the links stored for nParent; zero rows give True with an empty
	''' collection.
	''' </summary>
	Public Function Find(nParent As Integer) As Boolean
		Dim bDbOpenAlready As Boolean
		
		' The collection is cleared before the query, so it is left empty when opening, querying
		' or reading fails.
		m_oWorkFlowAutoAktivitäten.Clear()
		
		If (m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing) Then
			If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Return False
		Else
			bDbOpenAlready = True
		End If
		If Not m_oWorkFlowSrv.SQL.QueryWorkFlowAutoAktivitäten(nParent) Then
			If Not bDbOpenAlready Then
				m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivitäten = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Return False
		End If
		' Returning here skips the loader for a parent with no rows.
		If m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivitäten.RecordCount = 0 Then
			If Not bDbOpenAlready Then
				m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivitäten = Nothing
				m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
				m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
			End If
			Return True
		End If
		Dim bOK As Boolean = WorkFlowAutoAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivitäten)
		' A read that fails partway through would leave some rows loaded, so the collection is
		' emptied to keep it all-or-nothing.
		If Not bOK Then m_oWorkFlowAutoAktivitäten.Clear()
		If Not bDbOpenAlready Then
			m_oWorkFlowSrv.SQL.rsWorkFlowAutoAktivitäten = Nothing
			m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
			m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
		End If
		
		Return bOK
	End Function
	''' <summary>
	''' Reads rows until EOF into new records that carry the server; an exception is logged and
	''' gives False. A key already in the dictionary makes Add throw and also ends up in the Catch.
	''' </summary>
	Private Function WorkFlowAutoAktivitätDataFromRecordset(RS As clsConnRS) As Boolean
		Dim oWorkFlowAutoAktivitaet As WorkFlowAutoAktivitaet
		Dim oWorkFlowAutoAktivitaetenKey As String = ""
		
		Try
			While Not RS.EOF
				oWorkFlowAutoAktivitaetenKey = CStr(RS.Field("WorkFlowKey"))
				
				m_oWorkFlowAutoAktivitäten.Add(oWorkFlowAutoAktivitaetenKey, New WorkFlowAutoAktivitaet(m_oWorkFlowSrv))
				oWorkFlowAutoAktivitaet = m_oWorkFlowAutoAktivitäten.Item(oWorkFlowAutoAktivitaetenKey)
				oWorkFlowAutoAktivitaet.WorkFlowKey = oWorkFlowAutoAktivitaetenKey
				oWorkFlowAutoAktivitaet.AutoAktivitätenIdParent = CInt(RS.Field("AutoAktivitaetenIdParent"))
				oWorkFlowAutoAktivitaet.AutoAktivitätenIdChild = CInt(RS.Field("AutoAktivitaetenIdChild"))
				' Loaded records start unchanged, since their values match the database.
				oWorkFlowAutoAktivitaet.Changed = False
				oWorkFlowAutoAktivitaet = Nothing
				' Advancing one row per pass is what moves the loop toward EOF.
				RS.MoveNext(1)
			End While
			
			Return True
		Catch ex As Exception
			Call ErrorLog(ex, "Fehler beim Auslesen der WorkFlowAutoAktivitätendaten!", enuLogType.Full, _
				enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, _
				m_oWorkFlowSrv.sLogFile)
			Return False
		End Try
		
	End Function
	
	''' <summary>
	''' Hidden from COM, so COM clients enumerate through the non-generic GetEnumerator1; both walk
	''' the dictionary's values.
	''' </summary>
	<System.Runtime.InteropServices.ComVisible(False)>
	Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of WorkFlowAutoAktivitaet) Implements System.Collections.Generic.IEnumerable(Of WorkFlowAutoAktivitaet).GetEnumerator
		GetEnumerator = CType(m_oWorkFlowAutoAktivitäten.Values.GetEnumerator(), System.Collections.Generic.IEnumerator(Of WorkFlowAutoAktivitaet))
	End Function
	Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator1 = CType(m_oWorkFlowAutoAktivitäten.Values.GetEnumerator(), System.Collections.IEnumerator)
	End Function
	
End Class
