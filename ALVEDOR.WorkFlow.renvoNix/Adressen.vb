' Keeps an in-memory array of Adresse records in step with the workflow database through the SQL
' object of a shared clsWorkFlowSrv, which must be set through the constructor or WorkFlowServer
' before any database call. Add, Update, Delete and both Find overloads follow one pattern: if no
' connection exists they open one and note it in bDBOpen, run the query or write, and close and
' clear the connection only if they opened it. A caller that keeps the database open across
' several calls therefore keeps it open. Find rebuilds the array through AdressDataFromRecordset,
' while Add appends, Update replaces and Delete removes an entry only after the database call
' succeeds.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETDbConn

'**************************************************************************************************************************
' Class : Adressen
'
Public Class Adressen

    Private m_oWorkFlowSrv As clsWorkFlowSrv
    ''' <summary>
    ''' Number of valid entries; it can be smaller than the array length, e.g. Find sets it to 0
    ''' while NewAdresse's placeholder stays at index 0.
    ''' </summary>
    Private m_nCount As Integer
    Private m_oAdressen() As Adresse

    Sub New()
    End Sub

    Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)
        m_oWorkFlowSrv = oWorkFlowSrv
    End Sub

    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            Return m_oWorkFlowSrv
        End Get
        Set(ByVal Value As clsWorkFlowSrv)
            m_oWorkFlowSrv = Value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_nCount
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the array directly, so the index is limited by the array bounds, not by
    ''' Count.
    ''' </summary>
    Default Public Property Adresse(ByVal nIndex As Integer) As Adresse
        Get
            Return m_oAdressen(nIndex)
        End Get
        Set(ByVal Value As Adresse)
            m_oAdressen(nIndex) = Value
        End Set
    End Property

    ' Leerer Datensatz
    '---------------------------------------------------------------------------------------------------------------------------
    Public Sub NewAdresse()

        ' ReDim without Preserve drops all entries, so slot 0 is always Nothing here and gets a
        ' fresh Adresse.
        ReDim m_oAdressen(0)
        If m_oAdressen(0) Is Nothing Then m_oAdressen(0) = New Adresse
        m_nCount = 1

        With m_oAdressen(0)
            .AdressId = -1
            .AktivitätenId = -1
            .AdrNrGes = ""
            .Bemerkung = ""
        End With

    End Sub

    Public Function Add(ByVal oNewAdresse As Adresse) As Integer

        ' True means the connection existed before the call; False means this method opened it and
        ' must close it on every exit path.
        Dim bDBOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then Return -1
        Else
            bDBOpen = True
        End If

        ' Adressen anhängen
        '---------------------------------------------------------------------------------------------
        If Not m_oWorkFlowSrv.SQL.QueryAdresse(oNewAdresse.AdressId) Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.rsAdresse = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return -1
        End If

        ' Runs only after QueryAdresse succeeded for the incoming AdressId, which leaves rsAdresse
        ' in use for the read-back below.
        If Not m_oWorkFlowSrv.SQL.InsertAdresse(oNewAdresse) Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.rsAdresse = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return -1
        End If

        ' The stored id comes from rsAdresse's current row, not from the value the caller passed
        ' in.
        oNewAdresse.AdressId = CInt(m_oWorkFlowSrv.SQL.rsAdresse.Field("AdressId"))

        ' Grows the array to Count + 1 slots, e.g. Count 3 gives indices 0..3, the new record
        ' lands at 3 and Count becomes 4.
        ReDim Preserve m_oAdressen(m_nCount)
        ' Stores the caller's object itself, so the caller's later changes to it show in the
        ' collection.
        m_oAdressen(m_nCount) = oNewAdresse
        m_nCount += 1
        If Not bDBOpen Then
            m_oWorkFlowSrv.SQL.rsAdresse = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return oNewAdresse.AdressId

    End Function

    ''' <summary>
    ''' The database row is chosen by oNewAdresse.AdressId, not by the entry currently at nIndex,
    ''' and nIndex is not checked against Count.
    ''' </summary>
    Public Function Update(ByVal nIndex As Integer, _
                           ByVal oNewAdresse As Adresse) As Boolean
        Dim bDBOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then Return False
        Else
            bDBOpen = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryAdresse(oNewAdresse.AdressId) Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.rsAdresse = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If Not m_oWorkFlowSrv.SQL.UpdateAdresse(oNewAdresse) Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.rsAdresse = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If
        m_oAdressen(nIndex) = oNewAdresse
        If Not bDBOpen Then
            m_oWorkFlowSrv.SQL.rsAdresse = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True
    End Function

    Public Function Delete(ByVal nIndex As Integer) As Boolean

        Dim bDBOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then Return False
        Else
            bDBOpen = True
        End If

        ' Uses the id stored at nIndex; this method never clears rsAdresse when it closes the
        ' connection.
        If Not m_oWorkFlowSrv.SQL.DeleteAdresse(m_oAdressen(nIndex).AdressId) Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        ' Shifts later entries left: with Count 4 and nIndex 1, entries 2 and 3 move to 1 and 2,
        ' Count becomes 3 and ReDim Preserve(2) drops the last slot; at Count 0 the array becomes
        ' empty.
        For i = nIndex To m_nCount - 2
            m_oAdressen(i) = m_oAdressen(i + 1)
        Next i
        m_nCount -= 1
        ReDim Preserve m_oAdressen(m_nCount - 1)
        If Not bDBOpen Then
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True
    End Function

    Public Function Find(ByVal nAktivitätenId As Integer) As Boolean

        ' Leaves a one-slot array holding a blank placeholder with Count 0, so every early return
        ' reports no entries.
        NewAdresse()
        m_nCount = 0
        Dim bDBOpen As Boolean
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then Return False
        Else
            bDBOpen = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryAdressen(nAktivitätenId) Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.rsAdressen = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If
        ' An empty result counts as success: True with Count 0.
        If m_oWorkFlowSrv.SQL.rsAdressen.RecordCount = 0 Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.rsAdressen = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If

        ' -1 loads every record; on failure Count is reset to 0 although the array may hold partly
        ' filled entries.
        Dim bOK As Boolean = AdressDataFromRecordset(m_oWorkFlowSrv.SQL.rsAdressen, -1)
        If Not bOK Then m_nCount = 0
        If Not bDBOpen Then
            m_oWorkFlowSrv.SQL.rsAdressen = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Return bOK
    End Function

    ''' <summary>
    ''' Same flow as the first Find, but QueryAdressen also receives nMaxCount and sAdrNrGesStart to
    ''' narrow the result.
    ''' </summary>
    Public Function Find(ByVal nAktivitätenId As Integer, _
                         ByVal nMaxCount As Integer, _
                         ByVal sAdrNrGesStart As String) As Boolean

        NewAdresse()
        m_nCount = 0
        Dim bDBOpen As Boolean
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then Return False
        Else
            bDBOpen = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryAdressen(nAktivitätenId, nMaxCount, sAdrNrGesStart) Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.rsAdressen = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If
        If m_oWorkFlowSrv.SQL.rsAdressen.RecordCount = 0 Then
            If Not bDBOpen Then
                m_oWorkFlowSrv.SQL.rsAdressen = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If

        Dim bOK As Boolean = AdressDataFromRecordset(m_oWorkFlowSrv.SQL.rsAdressen, -1)
        If Not bOK Then m_nCount = 0
        If Not bDBOpen Then
            m_oWorkFlowSrv.SQL.rsAdressen = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Return bOK
    End Function

    ''' <summary>
    ''' nIndex -1 loads all rows from the recordset's current position and sizes the array to
    ''' RecordCount; any other value refills only that slot from the current row. Each pass moves
    ''' the recordset one row on, so rows map to indices in recordset order.
    ''' </summary>
    Private Function AdressDataFromRecordset(ByVal RS As clsConnRS, _
                                             ByVal nIndex As Integer) As Boolean
        Dim n As Integer
        Dim m As Integer
        Dim i As Integer

        Try

            If nIndex = -1 Then
                m_nCount = RS.RecordCount
                ' Preserve keeps existing Adresse objects, which the loop reuses, e.g. the blank
                ' NewAdresse placeholder at index 0 receives the first row.
                ReDim Preserve m_oAdressen(m_nCount - 1)
                n = 0
                m = m_nCount - 1
            Else
                n = nIndex
                m = nIndex
            End If
            For i = n To m
                If m_oAdressen(i) Is Nothing Then m_oAdressen(i) = New Adresse
                With m_oAdressen(i)

                    .AdressId = CInt(RS.Field("AdressId"))
                    ' The database column is written AktivitaetenId, without the umlaut the
                    ' property name has.
                    .AktivitätenId = CInt(RS.Field("AktivitaetenId"))
                    .AdrNrGes = CStr(RS.Field("AdrNrGes"))
                    .Bemerkung = CStr(RS.Field("Bemerkung"))

                End With
                RS.MoveNext(1)
            Next i

            Return True

        Catch ex As Exception
            ' Any field or conversion error is logged, shown as a warning and turned into False,
            ' which makes Find reset Count to 0.
            ErrorLog(ex, "Fehler beim Auslesen der Adressdaten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return False
        End Try
    End Function


End Class
