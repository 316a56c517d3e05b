' Keeps workflow lookup data in memory and in step with the workflow database, which is reached
' through the SQL object of a clsWorkFlowSrv. Selekts holds an array of Selekt entries that can be
' loaded, added, updated, refreshed, deleted and searched. UnterAktivitaeten loads and inserts
' links between a HauptAktivitaetenId and an UnterAktivitaetenId. User only carries values. Every
' method that reaches the database first checks whether dbWorkFlow is already open; it opens the
' connection itself only when it is not, and it closes the connection only in that case, so calls
' made inside an outer call share that caller's connection.
Imports ALVEDOR.Basics.bnNETDbConn

#Region "objAktivitäten"

#Region "objSelekt"
Public Class Selekts

    ''' <summary>
    ''' Loop counter shared at class level and used only by SelektDataFromRecordset; Delete, Update
    ''' and Exists declare their own local i, which hides this field.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' Only the first m_nCount slots count as entries; after Find resets the list, slot 0 can still
    ''' hold the placeholder from NewSelekt while Count is 0.
    ''' </summary>
    Private m_Selekts() As Selekt
    Private m_oWorkFlowSrv As clsWorkFlowSrv
    Private m_nCount As Integer

    Public Sub New()

    End Sub

    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)

        m_oWorkFlowSrv = oWorkFlowSrv

    End Sub

    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get

            Return m_oWorkFlowSrv

        End Get
        Set(ByVal value As clsWorkFlowSrv)

            m_oWorkFlowSrv = value

        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get

            Return m_nCount

        End Get
    End Property

    ''' <summary>
    ''' Indexes the raw array with no check against Count, so with Count 0 index 0 still returns the
    ''' placeholder from NewSelekt.
    ''' </summary>
    Default Public Property Selekts(ByVal nIndex As Integer) As Selekt
        Get

            Selekts = m_Selekts(nIndex)

        End Get
        Set(ByVal Value As Selekt)

            m_Selekts(nIndex) = Value

        End Set
    End Property

    ''' <summary>
    ''' Resizes the list to exactly one placeholder entry with SelektId -1 and empty text. If slot 0
    ''' already holds an object, that same object is reset, so any caller still holding a reference
    ''' to it sees the reset values.
    ''' </summary>
    Public Sub NewSelekt()

        ReDim Preserve m_Selekts(0)

        If m_Selekts(0) Is Nothing Then m_Selekts(0) = New Selekt

        With m_Selekts(0)
            .SelektId = -1
            .Selekt = ""
        End With

        m_nCount = 1

    End Sub

    ''' <summary>
    ''' Returns the database id of the inserted entry, or -1 when the connection cannot be opened,
    ''' the query fails or the insert fails. On success the caller's object itself is appended and
    ''' its SelektId is overwritten, e.g. with Count 2 the array grows to index 2, the entry goes
    ''' there and Count becomes 3.
    ''' </summary>
    Public Function Add(ByVal oNewSelekt As Selekt) As Integer

        Dim bOpenDb As Boolean


        ' bOpenDb stays False only when this call opened the connection itself; every exit path
        ' then releases the recordset and closes the connection, leaving a connection opened by
        ' the caller untouched.
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then Return -1
        Else
            bOpenDb = True
        End If

        If m_oWorkFlowSrv.SQL.QuerySelekt(oNewSelekt.SelektId) = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return -1
        End If

        If m_oWorkFlowSrv.SQL.InsertSelekt(oNewSelekt) = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return -1
        End If

        ' The new id is read from rsSelekt after InsertSelekt, so the insert must leave that
        ' recordset positioned on the new row.
        oNewSelekt.SelektId = m_oWorkFlowSrv.SQL.rsSelekt.Field("SelektId")

        ' After Find has reset Count to 0, this keeps the array at length 1 and overwrites the
        ' placeholder in slot 0 instead of appending after it.
        ReDim Preserve m_Selekts(m_nCount)

        m_Selekts(m_nCount) = oNewSelekt

        m_nCount = m_nCount + 1

        If bOpenDb = False Then
            m_oWorkFlowSrv.SQL.rsSelekt = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return oNewSelekt.SelektId

    End Function

    ''' <summary>
    ''' nIndex is a position in the list, not a SelektId. The row is removed from the database
    ''' first; only if that succeeds are the later entries shifted down one slot and the array
    ''' trimmed.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Integer) As Boolean

        Dim bOpenDb As Boolean
        Dim i As Integer


        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then Return False
        Else
            bOpenDb = True
        End If

        If m_oWorkFlowSrv.SQL.DeleteSelekt(m_Selekts(nIndex).SelektId) = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        ' With Count 3 and nIndex 0, entries 1 and 2 move to slots 0 and 1, Count becomes 2 and
        ' the array is cut to upper bound 1; removing the last remaining entry leaves an empty
        ' array.
        For i = nIndex To m_nCount - 2
            m_Selekts(i) = m_Selekts(i + 1)
        Next

        m_nCount = m_nCount - 1

        ReDim Preserve m_Selekts(m_nCount - 1)

        If bOpenDb = False Then
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True

    End Function


    ''' <summary>
    ''' Writes the entry to the database and then replaces the first cached entry with the same
    ''' SelektId. If no cached entry matches, the list is unchanged and the method still returns
    ''' True.
    ''' </summary>
    Public Function Update(ByVal oNewSelekt As Selekt) As Boolean

        Dim bOpenDb As Boolean
        Dim i As Integer


        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then Return False
        Else
            bOpenDb = True
        End If

        If m_oWorkFlowSrv.SQL.QuerySelekt(oNewSelekt.SelektId) = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If m_oWorkFlowSrv.SQL.UpdateSelekt(oNewSelekt) = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        For i = 0 To m_nCount - 1

            If m_Selekts(i).SelektId = oNewSelekt.SelektId Then
                m_Selekts(i) = oNewSelekt
                Exit For
            End If

        Next i

        If bOpenDb = False Then
            m_oWorkFlowSrv.SQL.rsSelekt = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reloads the entry at position nIndex from the database by its SelektId. When the row no
    ''' longer exists, the cached entry is kept and True is returned.
    ''' </summary>
    Public Function Refresh(ByVal nIndex As Integer) As Boolean

        Dim bOpenDb As Boolean


        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then Return False
        Else
            bOpenDb = True
        End If

        If m_oWorkFlowSrv.SQL.QuerySelekt(m_Selekts(nIndex).SelektId) = False Then

            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False

        End If

        If m_oWorkFlowSrv.SQL.rsSelekt.RecordCount = 0 Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If

        If SelektDataFromRecordset(m_oWorkFlowSrv.SQL.rsSelekt, nIndex) = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If bOpenDb = False Then
            m_oWorkFlowSrv.SQL.rsSelekt = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True

    End Function
    ''' <summary>
    ''' With enuSearchType.ID, only the cached list is searched: the entry text is matched without
    ''' regard to case and its SelektId is returned, or -1. With enuSearchType.Name, the database is
    ''' asked for the id of that text. Any other enum value leaves the function result at its
    ''' default of 0.
    ''' </summary>
    Public Function Exists(ByVal sSelekt As String, ByVal nSearchType As enuSearchType) As Integer

        Dim bOpenDb As Boolean
        Dim i As Integer
        Dim nSelektId As Integer

        Select Case nSearchType

            Case enuSearchType.ID

                nSelektId = -1

                For i = 0 To m_nCount - 1

                    ' Both sides are upper-cased, so the match ignores case, and the first
                    ' matching entry wins.
                    If m_Selekts(i).Selekt.ToUpper = sSelekt.ToUpper Then
                        nSelektId = m_Selekts(i).SelektId
                        Exit For
                    End If

                Next

                Exists = nSelektId

                Return Exists


            Case enuSearchType.Name

                If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
                    If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then Return -1
                Else
                    bOpenDb = True
                End If

                If m_oWorkFlowSrv.SQL.QuerySelektID(sSelekt, clsSQL.enuOperator.opEquals, False) = False Then
                    If bOpenDb = False Then
                        m_oWorkFlowSrv.SQL.rsSelektId = Nothing
                        m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                        m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                    End If
                    Return -1
                End If

                ' An empty result gives -1; otherwise the SelektId of the current record is
                ' returned, which is the first row when several match.
                If m_oWorkFlowSrv.SQL.rsSelektId.RecordCount = 0 Then
                    Exists = -1
                Else
                    Exists = m_oWorkFlowSrv.SQL.rsSelektId.Field("SelektId")
                End If

                If bOpenDb = False Then
                    m_oWorkFlowSrv.SQL.rsSelektId = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If


        End Select

    End Function

    ''' <summary>
    ''' Reloads the whole list. The list is reset to Count 0 before any database access, so a failed
    ''' open returns True with an empty list, and a failed query returns False with an empty list.
    ''' </summary>
    Public Function Find() As Boolean

        Dim bOpenDb As Boolean


        NewSelekt()

        m_nCount = 0

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then Return True
        Else
            bOpenDb = True
        End If

        If m_oWorkFlowSrv.SQL.QuerySelekts = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekts = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If m_oWorkFlowSrv.SQL.rsSelekts.RecordCount = 0 Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekts = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If

        ' Passing -1 tells SelektDataFromRecordset to resize the array to the record count and
        ' fill every slot.
        If SelektDataFromRecordset(m_oWorkFlowSrv.SQL.rsSelekts, -1) = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekts = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If bOpenDb = False Then
            m_oWorkFlowSrv.SQL.rsSelekts = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same flow as Find() but loads only the row with nSelektID, so on success the list holds at
    ''' most that one entry.
    ''' </summary>
    Public Function Find(ByVal nSelektID As Integer) As Boolean

        Dim bOpenDb As Boolean

        NewSelekt()

        m_nCount = 0

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then Return True
        Else
            bOpenDb = True
        End If


        If m_oWorkFlowSrv.SQL.QuerySelekt(nSelektID) = False Then

            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False

        End If

        If m_oWorkFlowSrv.SQL.rsSelekt.RecordCount = 0 Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If

        If SelektDataFromRecordset(m_oWorkFlowSrv.SQL.rsSelekt, -1) = False Then
            If bOpenDb = False Then
                m_oWorkFlowSrv.SQL.rsSelekt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If bOpenDb = False Then
            m_oWorkFlowSrv.SQL.rsSelekt = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies records into the array. For nIndex -1, the array is sized to RecordCount and filled
    ''' from slot 0; e.g. 3 records give upper bound 2 and slots 0..2, each followed by MoveNext.
    ''' For any other nIndex, only that slot is overwritten from the current record. Existing
    ''' objects are reused rather than replaced.
    ''' </summary>
    Private Function SelektDataFromRecordset(ByVal RS As clsConnRS, ByVal nIndex As Integer) As Boolean

        Dim iFrom As Integer
        Dim iTo As Integer

        Try

            If nIndex = -1 Then
                m_nCount = RS.RecordCount
                ' m_nCount is set before the loop, so if an exception occurs partway, Count
                ' already reports the full record count even though some slots were not filled.
                ReDim Preserve m_Selekts(m_nCount - 1)

                iFrom = 0
                iTo = m_nCount - 1

            Else
                iFrom = nIndex
                iTo = nIndex

            End If

            For i = iFrom To iTo

                If m_Selekts(i) Is Nothing = True Then m_Selekts(i) = New Selekt
                With m_Selekts(i)
                    .SelektId = RS.Field("SelektID")
                    .Selekt = RS.Field("Selekt")
                End With

                RS.MoveNext(1)

            Next

            Return True

        Catch ex As Exception

            ' Any read error is logged through ErrorLog with the server's login, application name
            ' and log file, and is turned into a False result.
            ErrorLog(ex, "Fehler beim Auslesen der Selektdaten aus dem Recordset!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return False

        End Try

    End Function

End Class
#End Region

#Region "objHauptAktiviäten"




#End Region

#Region "objUnterAktvitäten"

Public Class UnterAktivitaet

    ''' <summary>
    ''' Protected Friend lets UnterAktivitaeten in the same assembly set the key while outside code
    ''' can only read it. Entries built by Add get "HauptId|UnterId"; loaded entries take the
    ''' UnterAktivitaetenKey column as stored.
    ''' </summary>
    Protected Friend m_UnterAktivitätenKey As String
    Public ReadOnly Property UnterAktivitätenKey() As String
        Get
            Return m_UnterAktivitätenKey
        End Get
    End Property

    Public Property HauptAktivitaetenId() As Integer
    Public Property UnterAktivitaetenId() As Integer

End Class

''' <summary>
''' Unlike Selekts, these methods do their cleanup in Finally blocks, so early Returns and
''' exceptions still release the recordset and close a connection that the method opened itself.
''' </summary>
Public Class UnterAktivitaeten

    Private _WorkFlowSrv As clsWorkFlowSrv
    Private _Count As Integer
    ''' <summary>
    ''' Set to Nothing at the start of Find and left that way when nothing is found, so the indexer
    ''' throws until entries exist; Count is the guard.
    ''' </summary>
    Private _UnterAktivitäten() As UnterAktivitaet

    Sub New()

    End Sub

    Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)

        _WorkFlowSrv = oWorkFlowSrv

    End Sub

    Public Property WorkFlowServer As clsWorkFlowSrv
        Get
            Return _WorkFlowSrv
        End Get
        Set(ByVal value As clsWorkFlowSrv)
            _WorkFlowSrv = value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return _Count
        End Get
    End Property

    Default Public ReadOnly Property UnterAktivitaeten(ByVal Index As Integer) As UnterAktivitaet
        Get
            Return _UnterAktivitäten(Index)
        End Get
    End Property

    ''' <summary>
    ''' Clears the cached list before querying, so a failed open or zero rows leaves Count 0 and no
    ''' array. The IsNot Nothing test in Finally covers an open that failed and left dbWorkFlow
    ''' unset.
    ''' </summary>
    Public Sub Find(ByVal HauptAktivitaetenId As Integer)
        Dim bOpenDb As Boolean
        Try
            _Count = 0
            _UnterAktivitäten = Nothing
            If _WorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
                If _WorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return
                End If
            Else
                bOpenDb = True
            End If
            ' The query's return value is not checked; the outcome is judged only by RecordCount
            ' on rsUnterAktivitäten.
            _WorkFlowSrv.SQL.QueryUnterAktivitäten(HauptAktivitaetenId)

            If _WorkFlowSrv.SQL.rsUnterAktivitäten.RecordCount = 0 Then
                Return
            End If

            Call UnterAktivitätDataFromRecordset(_WorkFlowSrv.SQL.rsUnterAktivitäten)
        Finally
            _WorkFlowSrv.SQL.rsUnterAktivitäten = Nothing
            If bOpenDb = False AndAlso _WorkFlowSrv.SQL.dbWorkFlow IsNot Nothing Then
                _WorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                _WorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The array is sized from RecordCount, but filling stops at EOF. For example, 4 records give
    ''' upper bound 3 and slots 0..3, with i advancing after each MoveNext.
    ''' </summary>
    Private Sub UnterAktivitätDataFromRecordset(ByVal RS As clsConnRS)

        Dim i As Integer

        _Count = RS.RecordCount
        ' ReDim without Preserve discards anything already in the array.
        ReDim _UnterAktivitäten(_Count - 1)
        i = 0

        Do While Not RS.EOF
            _UnterAktivitäten(i) = New UnterAktivitaet
            With _UnterAktivitäten(i)
                .m_UnterAktivitätenKey = RS.Field("UnterAktivitaetenKey")
                .HauptAktivitaetenId = RS.Field("HauptAktivitaetenId")
                .UnterAktivitaetenId = RS.Field("UnterAktivitaetenId")
            End With

            RS.MoveNext(1)
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Returns the HauptAktivitaetenId for an UnterAktivitaetenId, or -1 when the connection cannot
    ''' be opened or no row exists.
    ''' </summary>
    Public Function GetHauptAktivitaetenId(ByVal UnterAktivitaetenId As Integer) As Integer
        Dim bOpenDb As Boolean
        Try
            If _WorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
                If _WorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return -1
                End If
            Else
                bOpenDb = True
            End If
            _WorkFlowSrv.SQL.QueryHauptAktivitätenId(UnterAktivitaetenId)

            If _WorkFlowSrv.SQL.rsHauptAktivitätenId.RecordCount = 0 Then
                Return -1
            End If

            ' The Return expression is evaluated before Finally runs, so the field is read while
            ' rsHauptAktivitätenId is still set; Finally then clears it.
            Return _WorkFlowSrv.SQL.rsHauptAktivitätenId.Field("HauptAktivitaetenId")
        Finally
            _WorkFlowSrv.SQL.rsHauptAktivitätenId = Nothing
            If bOpenDb = False AndAlso _WorkFlowSrv.SQL.dbWorkFlow IsNot Nothing Then
                _WorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                _WorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Function


    ''' <summary>
    ''' Inserts one link and appends it to the cached list with the key built the same way as the
    ''' query key, e.g. 5 and 12 give "5|12". The query result is not checked before the insert.
    ''' </summary>
    Public Sub Add(ByVal HauptAktivitaetenId As Integer, ByVal UnterAktivitaetenId As Integer)
        Dim bOpenDb As Boolean
        Try
            If _WorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
                If _WorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return
                End If
            Else
                bOpenDb = True
            End If

            _WorkFlowSrv.SQL.QueryUnterAktivität(HauptAktivitaetenId.ToString + "|" + UnterAktivitaetenId.ToString)

            _WorkFlowSrv.SQL.InsertUnteraktivität(HauptAktivitaetenId, UnterAktivitaetenId)

            ' Count grows before the array, so the new entry always lands in slot Count-1;
            ' starting from a Nothing array, the first Add creates a one-slot array.
            _Count += 1
            ReDim Preserve _UnterAktivitäten(_Count - 1)
            _UnterAktivitäten(_Count - 1) = New UnterAktivitaet
            With _UnterAktivitäten(_Count - 1)
                .m_UnterAktivitätenKey = HauptAktivitaetenId.ToString & "|" & UnterAktivitaetenId
                .HauptAktivitaetenId = HauptAktivitaetenId
                .UnterAktivitaetenId = UnterAktivitaetenId
            End With
        Finally
            _WorkFlowSrv.SQL.rsUnterAktivität = Nothing
            If bOpenDb = False AndAlso _WorkFlowSrv.SQL.dbWorkFlow IsNot Nothing Then
                _WorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                _WorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the connection once up front, so each inner Add finds dbWorkFlow set, treats it as
    ''' already open and leaves it open. This outer call then closes it once in Finally. An empty
    ''' array inserts nothing.
    ''' </summary>
    Public Sub Add(ByVal HauptAktivitaetenId As Integer, ByVal UnterAktivitaetenIds() As Integer)
        Dim bOpenDb As Boolean
        Try
            If _WorkFlowSrv.SQL.dbWorkFlow Is Nothing = True Then
                If _WorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return
                End If
            Else
                bOpenDb = True
            End If

            For i As Integer = 0 To UnterAktivitaetenIds.Length - 1
                Add(HauptAktivitaetenId, UnterAktivitaetenIds(i))
            Next
        Finally
            If bOpenDb = False AndAlso _WorkFlowSrv.SQL.dbWorkFlow IsNot Nothing Then
                _WorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                _WorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Sub

End Class

#End Region

#End Region

#Region "objUsers"


''' <summary>
''' Plain value holder for a user's link to an activity. Ids start at -1, strings start empty and
''' flags start False until they are set.
''' </summary>
Public Class User
    Private m_nUserId As Integer = -1
    Private m_nAktivitätenId As Integer = -1
    Private m_sBenutzerId As String = ""
    Private m_bOK As Boolean = False
    Private m_bTerminAnlegen As Boolean = False
    Private m_sDatumWiederVorlage As String = ""

    Property UserId As Integer
        Get
            Return m_nUserId
        End Get
        Set(value As Integer)
            m_nUserId = value
        End Set
    End Property

    Property AktivitätenId As Integer
        Get
            Return m_nAktivitätenId
        End Get
        Set(value As Integer)
            m_nAktivitätenId = value
        End Set
    End Property

    Property BenutzerId As String
        Get
            Return m_sBenutzerId
        End Get
        Set(value As String)
            m_sBenutzerId = value
        End Set
    End Property

    Property OK As Boolean
        Get
            Return m_bOK
        End Get
        Set(value As Boolean)
            m_bOK = value
        End Set
    End Property

    Property TerminAnlegen As Boolean
        Get
            Return m_bTerminAnlegen
        End Get
        Set(value As Boolean)
            m_bTerminAnlegen = value
        End Set
    End Property

    Property DatumWiederVorlage As String
        Get
            Return m_sDatumWiederVorlage
        End Get
        Set(value As String)
            m_sDatumWiederVorlage = value
        End Set
    End Property

End Class

#End Region
