' Keeps an in-memory list of Info notes for one workflow activity and mirrors each change to the
' workflow database through the SQL helper of the clsWorkFlowSrv that is passed to the constructor
' or set through WorkFlowServer. Find fills the array from a recordset via InfoDataFromRecordset.
' Add, Update and Delete call the database first and change the array only after that call
' succeeds. Each database method opens the connection itself when dbWorkFlow is Nothing and closes
' and clears it before returning. An already open connection is left untouched, so a caller can
' run several calls inside one open connection. WorkFlowServer must be set before any of these
' methods is called.
Imports System.Windows.Forms
Imports ALVEDOR.Basics

Public Class Infos

    Private m_oWorkFlowSrv As clsWorkFlowSrv
    ''' <summary>
    ''' Number of valid entries in m_oInfos. The array can be longer than this, for example after
    ''' Clear, or after NewInfo followed by a Find that found no rows, so loops must stop at Count
    ''' and not at the array length.
    ''' </summary>
    Private m_nCount As Integer
    Private m_oInfos() As Info

    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            Return m_oWorkFlowSrv
        End Get
        Set(ByVal oValue As clsWorkFlowSrv)
            m_oWorkFlowSrv = oValue
        End Set
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Return m_nCount
        End Get
    End Property

    ''' <summary>
    ''' Indexes straight into the array without checking against Count, so an index below the array
    ''' length but at or above Count returns a stale or Nothing slot.
    ''' </summary>
    Default Public Property Item(ByVal nIndex As Integer) As Info
        Get
            Return (m_oInfos(nIndex))
        End Get
        Set(ByVal oValue As Info)
            m_oInfos(nIndex) = oValue

        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)
        m_oWorkFlowSrv = oWorkFlowSrv
    End Sub

    ''' <summary>
    ''' Replaces the whole array with a single blank Info, with ids -1 and empty texts, and sets
    ''' Count to 1. ReDim without Preserve drops all earlier entries, so slot 0 is Nothing and a new
    ''' Info is created for it.
    ''' </summary>
    Public Sub NewInfo()

        ReDim m_oInfos(0)
        If m_oInfos(0) Is Nothing Then
            m_oInfos(0) = New Info
        End If
        m_nCount = 1

        With m_oInfos(0)
            .AktivitätenId = -1
            .InfoId = -1
            .Info = ""
            .InfoDatum = ""
            .InfoUser = ""
            .DatumErfasst = ""
            .UserErfasst = ""
            .DatumÄnderung = ""
            .UserÄnderung = ""

        End With
    End Sub


    Public Function Add(ByVal oNewInfo As Info) As Integer

        ' True when the connection was already open on entry. Only a connection opened by this
        ' method is closed again, and that happens on every exit path.
        Dim bOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then

                Return (-1)
            End If
        Else
            bOpen = True

        End If

        ' InsertInfo runs only after QueryInfo for oNewInfo.InfoId returns True. If either call
        ' fails, the method returns -1 and leaves the array and Count unchanged.
        If Not m_oWorkFlowSrv.SQL.QueryInfo(oNewInfo.InfoId) Then

            If Not bOpen Then
                m_oWorkFlowSrv.SQL.rsInfo = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return (-1)

        Else
            If Not m_oWorkFlowSrv.SQL.InsertInfo(oNewInfo) Then
                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsInfo = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return (-1)
            Else

                ' The InfoId is read back from rsInfo after InsertInfo and written into oNewInfo,
                ' so the caller's object and the stored entry carry the same id as the returned
                ' value.
                oNewInfo.InfoId = m_oWorkFlowSrv.SQL.rsInfo.Field("InfoId")
                    ' Appends at index Count. With Count 3 the array is resized to indices 0 to 3,
                    ' the new entry goes to 3 and Count becomes 4. If the array was longer, as
                    ' after Clear, Preserve trims it to Count + 1 slots.
                    ReDim Preserve m_oInfos(m_nCount)
                    m_oInfos(m_nCount) = oNewInfo
                    m_nCount = m_nCount + 1

                    If Not bOpen Then
                        m_oWorkFlowSrv.SQL.rsInfo = Nothing
                        m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                        m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                    End If

                    Return (oNewInfo.InfoId)


            End If
        End If

    End Function

    ''' <summary>
    ''' The database row is chosen by oNewInfo.InfoId, not by the entry at nIndex, so the caller
    ''' must pass values that belong together. If opening, QueryInfo or UpdateInfo fails, the method
    ''' returns False and leaves the array untouched.
    ''' </summary>
    Public Function Update(ByVal nIndex As Integer, ByVal oNewInfo As Info) As Boolean

        Dim bOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then

            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then

                Return False

            End If

        Else
            bOpen = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryInfo(oNewInfo.InfoId) Then
            If Not bOpen Then
                m_oWorkFlowSrv.SQL.rsInfo = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return (False)
        Else

            If Not m_oWorkFlowSrv.SQL.UpdateInfo(oNewInfo) Then
                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsInfo = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return (False)
            Else

                m_oInfos(nIndex) = oNewInfo

                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsInfo = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

            End If

            Return (True)

        End If


    End Function

    ''' <summary>
    ''' Deletes the row with the InfoId of entry nIndex and then closes the gap in the array, so
    ''' nIndex must be below Count. On failure the array stays as it was.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Integer) As Boolean

        Dim bOpen As Boolean
        Dim i As Integer

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then

            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then

                Return (False)

            End If

        Else
            bOpen = True
        End If

        If Not m_oWorkFlowSrv.SQL.DeleteInfo(m_oInfos(nIndex).InfoId) Then

            If Not bOpen Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return (False)

        Else

            ' Shifts later entries down by one. With Count 4 and nIndex 1, slots 2 and 3 move to 1
            ' and 2, Count becomes 3 and ReDim Preserve drops slot 3. Deleting the only entry
            ' resizes to upper bound -1, which gives an empty array.
            For i = nIndex To m_nCount - 2
                m_oInfos(i) = m_oInfos(i + 1)
            Next

            m_nCount = m_nCount - 1

            ReDim Preserve m_oInfos(m_nCount - 1)

            If Not bOpen Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If


            Return (True)

        End If

    End Function

    ''' <summary>
    ''' Loads all notes of the given activity. Count is 0 after a failed open, query or read and also
    ''' when the activity has no notes. True means the query ran and its rows were read, even when it
    ''' returned no rows.
    ''' </summary>
    Public Function Find(ByVal nAktivitätenId As Integer) As Boolean

        ' NewInfo leaves one blank slot that a later load reuses. Count is then forced to 0, so a
        ' failed open or query reports an empty list.
        NewInfo()
        m_nCount = 0

        Dim bOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then

            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then

                Return False

            End If

        Else
            bOpen = True

        End If

        If Not m_oWorkFlowSrv.SQL.QueryInfos(nAktivitätenId) Then

            If Not bOpen Then
                m_oWorkFlowSrv.SQL.rsInfos = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing

            End If

            Return False

        Else

            If m_oWorkFlowSrv.SQL.rsInfos.RecordCount = 0 Then

                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsInfos = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return True

            Else

                ' With -1 the helper loads every row. A read error leaves Count at the record
                ' count the helper set before failing, so it is reset to 0 here.
                Dim bLoaded As Boolean = InfoDataFromRecordset(m_oWorkFlowSrv.SQL.rsInfos, -1)
                If Not bLoaded Then
                    m_nCount = 0
                End If

                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsInfos = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return bLoaded
            End If

        End If

    End Function
    ''' <summary>
    ''' With nIndex -1, sizes the array to RecordCount and fills it from the rows in order. Any
    ''' other nIndex overwrites only that slot, from the current row. Info objects already in the
    ''' array are reused and overwritten, and only Nothing slots get a new Info. If any field read
    ''' or move throws, the exception goes to ErrorLog and the method returns False.
    ''' </summary>
    Private Function InfoDataFromRecordset(ByVal RS As bnNETDbConn.clsConnRS, ByVal nIndex As Integer) As Boolean

        Dim i As Integer
        Dim nStart As Integer
        Dim nEnd As Integer


        Try
            If nIndex = -1 Then

                m_nCount = RS.RecordCount


                ' Preserve keeps objects that are already present. After NewInfo there is one
                ' slot, so for 3 rows slot 0 is reused and slots 1 and 2 start as Nothing and are
                ' created in the loop.
                ReDim Preserve m_oInfos(m_nCount - 1)

                nStart = 0
                nEnd = m_nCount - 1
            Else
                nStart = nIndex
                nEnd = nIndex
            End If

            For i = nStart To nEnd

                If m_oInfos(i) Is Nothing Then
                    m_oInfos(i) = New Info
                End If

                With m_oInfos(i)
                    ' The columns use ASCII spellings (AktivitaetenId, DatumAenderung,
                    ' UserAenderung), while the properties are spelled with umlauts.
                    .InfoId = RS.Field("InfoId")
                    .AktivitätenId = RS.Field("AktivitaetenId")
                    .Info = RS.Field("Info")

                    .InfoDatum = RS.Field("InfoDatum")
                    .InfoUser = RS.Field("InfoUser")


                    .InfoArt = RS.Field("InfoArt")

                    .DatumErfasst = RS.Field("DatumErfasst")
                    .UserErfasst = RS.Field("UserErfasst")
                    .DatumÄnderung = RS.Field("DatumAenderung")
                    .UserÄnderung = RS.Field("UserAenderung")


                End With

                ' Moves one row forward per slot, so single-slot mode reads the current row and
                ' leaves the cursor one row further on.
                RS.MoveNext(1)
            Next i

            Return True

        Catch eX As Exception

            ErrorLog(eX, "Fehler beim Auslesen der Infodaten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return False

        End Try


    End Function


    ''' <summary>
    ''' Sets every slot to Nothing but keeps the array length and the WorkFlowServer reference.
    ''' After this call only Count tells how many entries are valid.
    ''' </summary>
    Public Sub Clear()
        If Not m_oInfos Is Nothing Then
            Array.Clear(m_oInfos, 0, m_oInfos.Length)
        End If
        m_nCount = 0
    End Sub

End Class
