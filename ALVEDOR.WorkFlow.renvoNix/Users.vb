' Keeps an in-memory array of workflow users in step with the workflow database, which it reaches
' through the server object's SQL helper. Add, Update and Delete write to the database first and
' change the array only when that write succeeds. Each Find overload clears the array and refills
' it from a user recordset through UserDataFromRecordset. When no workflow connection is open,
' each database method opens one and then closes it and drops the recordset before returning; a
' connection that was already open is left open. The server object must be set, by the constructor
' or WorkFlowServer, before any of these methods run.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDbConn.clsConnRS
Imports ALVEDOR.Basics.bnNETDbConn.clsSQLDb

Public Class Users
    ''' <summary>
    ''' Filter on the OK column used by the array overload of Find; Both adds no OK condition.
    ''' </summary>
    Enum enuUserOK
        NotOK = 0
        OK = 1
        Both = 2
    End Enum

    Private m_oWorkFlowSrv As clsWorkFlowSrv
    Private m_nCount As Integer
    ''' <summary>
    ''' The array can hold more slots than m_nCount, because Find leaves a reset slot 0 with a count
    ''' of zero; only indexes below Count are live.
    ''' </summary>
    Private m_oUsers() As User


    Public Sub New()

    End Sub

    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)

        m_oWorkFlowSrv = oWorkFlowSrv

    End Sub

    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            WorkFlowServer = m_oWorkFlowSrv
        End Get
        Set(ByVal value As clsWorkFlowSrv)
            m_oWorkFlowSrv = value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = m_nCount
        End Get
    End Property

    Default Public Property Item(ByVal nIndex As Integer) As User
        Get
            Item = m_oUsers(nIndex)
        End Get
        Set(ByVal value As User)
            m_oUsers(nIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' Resizes the array so nIndex is the last slot, which drops any later users, resets that slot
    ''' to defaults and sets Count to nIndex + 1. For example, NewUser(0) on five users leaves one
    ''' blank user and Count 1.
    ''' </summary>
    Public Sub NewUser(ByVal nIndex As Integer)
        ReDim Preserve m_oUsers(nIndex)
        If m_oUsers(nIndex) Is Nothing Then
            m_oUsers(nIndex) = New User
        Else
        End If

        m_nCount = nIndex + 1

        With m_oUsers(nIndex)
            .AktivitätenId = -1
            .UserId = -1
            .BenutzerId = ""
            .OK = False
            .TerminAnlegen = False
        End With
    End Sub

    Public Function Add(ByVal oNewUser As User) As Integer
        ' True when a connection was already open before the call, so it is left open; False means
        ' this method opened it and must close it.
        Dim bOpendDB As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Return -1
            End If
        Else
            bOpendDB = True
        End If

        ' The user's row is queried before the insert, and a failed query returns -1.
        If Not m_oWorkFlowSrv.SQL.QueryUser(oNewUser.UserId) Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.rsUser = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return -1
        End If

        If Not m_oWorkFlowSrv.SQL.InsertUser(oNewUser) Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.rsUser = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return -1
        End If

        ' The new UserId is read back from rsUser after InsertUser, so the insert must leave the
        ' new row there.
        oNewUser.UserId = CInt(m_oWorkFlowSrv.SQL.rsUser.Field("UserId"))

        ' Appends at index m_nCount, growing the array by one slot.
        ReDim Preserve m_oUsers(m_nCount)
        m_oUsers(m_nCount) = oNewUser
        m_nCount = m_nCount + 1

        If bOpendDB = False Then
            m_oWorkFlowSrv.SQL.rsUser = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return oNewUser.UserId
    End Function

    Public Function Update(ByVal nIndex As Integer, ByVal oNewUser As User) As Boolean
        Dim bOpendDB As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Return False
            End If
        Else
            bOpendDB = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryUser(oNewUser.UserId) Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.rsUser = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If Not m_oWorkFlowSrv.SQL.UpdateUser(oNewUser) Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.rsUser = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        ' The slot is replaced only after the database update succeeds; nIndex is not checked
        ' against Count.
        m_oUsers(nIndex) = oNewUser

        If bOpendDB = False Then
            m_oWorkFlowSrv.SQL.rsUser = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True
    End Function

    Public Function Delete(ByVal nIndex As Integer) As Boolean
        Dim i As Integer
        Dim bOpendDB As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Return False
            End If
        Else
            bOpendDB = True
        End If

        ' Unlike the other methods, Delete clears no recordset, and the array is shifted only
        ' after the database delete succeeds.
        If Not m_oWorkFlowSrv.SQL.DeleteUser(m_oUsers(nIndex).UserId) Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        ' Shifts later users down one slot. With three users and nIndex 0, slot 1 moves to 0 and
        ' slot 2 moves to 1, and then the array shrinks to two slots.
        For i = nIndex To m_nCount - 2
            m_oUsers(i) = m_oUsers(i + 1)
        Next

        m_nCount = m_nCount - 1
        ReDim Preserve m_oUsers(m_nCount - 1)

        If bOpendDB = False Then
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True
    End Function

    Public Function Find(ByVal nAktivitätenId As Integer) As Boolean
        Dim bOpendDB As Boolean

        bOpendDB = False
        ' Empties the list first, so any failed or empty lookup returns with Count 0.
        NewUser(0)
        m_nCount = 0

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Find = False
                Exit Function
            End If
        Else
            bOpendDB = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryUsers(nAktivitätenId) Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.rsUsers = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = False
            Exit Function
        End If

        ' No matching rows counts as a successful search that gives an empty list.
        If m_oWorkFlowSrv.SQL.rsUsers.RecordCount = 0 Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.rsUsers = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If

        If UserDataFromRecordset(m_oWorkFlowSrv.SQL.rsUsers, -1) Then
            Find = True
        Else
            ' On a read error the partly filled list is discarded.
            NewUser(0)
            m_nCount = 0
            Find = False
        End If

        If bOpendDB = False Then
            m_oWorkFlowSrv.SQL.rsUsers = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
    End Function

    Public Function Find(ByVal sUserId As String) As Boolean
        Dim arrSearch(0) As String
        arrSearch(0) = sUserId
        ' Searches a single id with no OK filter and no DatumWiedervorlage filter.
        Find = Find(arrSearch, Users.enuUserOK.Both, "")
    End Function

    Public Function Find(ByVal sUsers() As String, ByVal nOK As enuUserOK, ByVal sDatumWiedervorlage As String) As Boolean
        Dim i As Integer
        Dim sSearch As String
        Dim bOpendDB As Boolean

        bOpendDB = False
        NewUser(0)
        m_nCount = 0

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Find = False
                Exit Function
            End If
        Else
            bOpendDB = True
        End If

        sSearch = ""

        ' One name gives an equality test and several names give an IN list; each name has its
        ' single quotes doubled for the SQL literal. For example, the names a and b give WHERE
        ' BenutzerId IN ('a','b').
        If sUsers.GetUpperBound(0) = 0 Then
            sSearch = "WHERE BenutzerId = '" & Replace(sUsers(0), "'", "''") & "' "
        Else
            For i = 0 To sUsers.GetUpperBound(0)
                If sSearch = "" Then
                    sSearch = "WHERE BenutzerId IN ('" & Replace(sUsers(0), "'", "''") & "'"
                Else
                    sSearch = sSearch & ",'" & Replace(sUsers(i), "'", "''") & "'"
                End If
            Next

            sSearch = sSearch & ") "
        End If

        ' The filter is added only when the string parses as a date. Rows whose DatumWiedervorlage
        ' is on or before that date pass, and so do rows where it is NULL; the date is written as
        ' #MM/dd/yyyy HH:mm:ss#.
        If IsDate(sDatumWiedervorlage) Then
            sSearch = sSearch & " AND (" & "DatumWiedervorlage" & " <= #" & Format(CDate(sDatumWiedervorlage), "MM") & "/" & Format(CDate(sDatumWiedervorlage), "dd") & "/" & Format(CDate(sDatumWiedervorlage), "yyyy") & " " & Format(CDate(sDatumWiedervorlage), "HH") & ":" & Format(CDate(sDatumWiedervorlage), "mm") & ":" & Format(CDate(sDatumWiedervorlage), "ss") & "# OR DatumWiedervorlage IS NULL) "
        End If

        ' OK is matched as 0 for NotOK and as -1 for OK; Both adds no condition.
        If nOK = enuUserOK.NotOK Then
            sSearch = sSearch & "AND OK = " & 0 & " "
        ElseIf nOK = enuUserOK.OK Then
            sSearch = sSearch & "AND OK = " & -1 & " "
        End If

        If Not m_oWorkFlowSrv.SQL.QueryUsersWhere(sSearch) Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.rsUsers = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = False
            Exit Function
        End If

        If m_oWorkFlowSrv.SQL.rsUsers.RecordCount = 0 Then
            If bOpendDB = False Then
                m_oWorkFlowSrv.SQL.rsUsers = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If

        If UserDataFromRecordset(m_oWorkFlowSrv.SQL.rsUsers, -1) Then
            Find = True
        Else
            NewUser(0)
            m_nCount = 0
            Find = False
        End If

        If bOpendDB = False Then
            m_oWorkFlowSrv.SQL.rsUsers = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
    End Function

    Public Function Find(ByVal sUsers() As String) As Boolean
        Find = Find(sUsers, enuUserOK.Both, "")
    End Function

    ''' <summary>
    ''' Copies recordset rows into the array, starting at the recordset's current row and advancing
    ''' it once per user. With nIndex -1 it loads RecordCount rows and sets Count; otherwise it
    ''' fills only slot nIndex from the current row and leaves Count unchanged. Any exception is
    ''' logged and the method returns False.
    ''' </summary>
    Private Function UserDataFromRecordset(ByVal RS As clsConnRS, ByVal nIndex As Integer) As Boolean
        Dim i, nStart, nEnd As Integer

        Try
            If nIndex = -1 Then
                ' Alle Ergebnisse aus Recordset
                m_nCount = RS.RecordCount
                ' Preserve keeps existing User objects, which are then reused and overwritten.
                ReDim Preserve m_oUsers(m_nCount - 1)
                nStart = 0
                nEnd = m_nCount - 1
            Else
                nStart = nIndex
                nEnd = nIndex
            End If

            For i = nStart To nEnd
                If m_oUsers(i) Is Nothing Then
                    m_oUsers(i) = New User
                Else
                End If

                With m_oUsers(i)
                    .UserId = RS.Field("UserId")
                    .AktivitätenId = RS.Field("AktivitaetenId")
                    .BenutzerId = RS.Field("BenutzerId")
                    .OK = RS.Field("OK")
                    .TerminAnlegen = RS.Field("TerminAnlegen")
                    .DatumWiederVorlage = RS.Field("DatumWiederVorlage")
                End With

                RS.MoveNext(1)
            Next

            UserDataFromRecordset = True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Auslesen der Benutzerdaten!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, System.Windows.Forms.MessageBoxIcon.Exclamation, Me.m_oWorkFlowSrv.oDefDim.LoginInfo, Me.m_oWorkFlowSrv.APP_NAME, Me.m_oWorkFlowSrv.sLogFile)
            UserDataFromRecordset = False
        End Try
    End Function
End Class
