' Loads workflow priorities from the database into an array, either all of them or only those
' returned for one id, and writes a changed priority back. Each database method opens the
' connection through the SQL helper of the clsWorkFlowSrv when dbWorkFlow is Nothing and closes
' and clears it before returning. An already open connection is left open for the caller. Both
' Find overloads share PrioritätDataFromRecordset, which sizes the array to the row count and
' converts stored icon values to images. AktivitaetenCount asks the database how many activities
' refer to one priority.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ALVEDOR.Basics

<ComClass("6A2C0C3A-A5E2-44bf-AE61-CF6F79D2A842", "DBC10EBF-6AE0-4c2d-995A-F3D3A6714777", "82289E5E-8BF3-4046-B5DF-4278A4CC39AD")> _
Public Class Prioritäten
    ' GUIDs die von der Formulierungshilfe generiert wurden
    Public Const ClassId As String = "6A2C0C3A-A5E2-44bf-AE61-CF6F79D2A842"
    Public Const InterfaceId As String = "DBC10EBF-6AE0-4c2d-995A-F3D3A6714777"
    Public Const EventsId As String = "82289E5E-8BF3-4046-B5DF-4278A4CC39AD"


    Private m_oWorkFlowSrv As clsWorkFlowSrv
    ''' <summary>
    ''' Number of valid entries, which can be smaller than the array length. After a Find that found
    ''' no rows, for example, the blank slot from NewPriorität remains while Count is 0.
    ''' </summary>
    Private m_nCount As Integer
    Private m_oPrioritäten() As Priorität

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



    Public Sub New()
    End Sub

    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)
        m_oWorkFlowSrv = oWorkFlowSrv
    End Sub
    ''' <summary>
    ''' Reads and writes the array directly, with no check against Count.
    ''' </summary>
    Default Public Property Item(ByVal nIndex As Integer) As Priorität
        Get
            Return (m_oPrioritäten(nIndex))
        End Get
        Set(ByVal oValue As Priorität)
            m_oPrioritäten(nIndex) = oValue
        End Set

    End Property

    ''' <summary>
    ''' Discards all entries and leaves one blank Priorität with ids -1, no icon and an empty label,
    ''' and sets Count to 1.
    ''' </summary>
    Public Sub NewPriorität()

        ReDim m_oPrioritäten(0)
        If m_oPrioritäten(0) Is Nothing Then
            m_oPrioritäten(0) = New Priorität
        End If
        m_nCount = 1

        With m_oPrioritäten(0)
            .PrioritaetenId = -1
            .Icon = Nothing
            .Priorität = -1
            .Bezeichnung = ""

        End With
    End Sub

    ''' <summary>
    ''' The row is chosen by oNewPriorität.PrioritaetenId, and the object is stored at nIndex only
    ''' after UpdatePriorität succeeds. On any failure the method returns False and the array is
    ''' unchanged.
    ''' </summary>
    Public Function Update(ByVal nIndex As Integer, ByVal oNewPriorität As Priorität) As Boolean

        Dim bOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then

            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then

                Return False

            End If

        Else
            bOpen = True
        End If

        ' UpdatePriorität runs only after QueryPriorität for the same id returns True. rsPriorität
        ' is cleared again on every exit when the connection was opened here.
        If Not m_oWorkFlowSrv.SQL.QueryPriorität(oNewPriorität.PrioritaetenId) Then
            If Not bOpen Then
                m_oWorkFlowSrv.SQL.rsPriorität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return (False)
        Else

            If Not m_oWorkFlowSrv.SQL.UpdatePriorität(oNewPriorität) Then
                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsPriorität = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return (False)
            Else

                m_oPrioritäten(nIndex) = oNewPriorität

                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsPriorität = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

            End If

            Return (True)

        End If

    End Function

    ''' <summary>
    ''' Loads all priorities. Count is 0 after a failure or when the table is empty. True means the
    ''' query ran and its rows were read.
    ''' </summary>
    Public Function Find() As Boolean

        NewPriorität()
        m_nCount = 0

        Dim bOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then

            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then

                Return False

            End If

        Else
            bOpen = True

        End If

        If Not m_oWorkFlowSrv.SQL.QueryPrioritäten() Then

            If Not bOpen Then
                m_oWorkFlowSrv.SQL.rsPrioritäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing

            End If

            Return False

        Else

            If m_oWorkFlowSrv.SQL.rsPrioritäten.RecordCount = 0 Then

                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsPrioritäten = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return True

            Else

                ' With -1 the helper loads every row of rsPrioritäten. On a read failure the
                ' helper has already set Count to the row count, so it is reset to 0 here.
                Dim bRead As Boolean = PrioritätDataFromRecordset(m_oWorkFlowSrv.SQL.rsPrioritäten, -1)
                If Not bRead Then m_nCount = 0

                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsPrioritäten = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return bRead
            End If

        End If

    End Function
    ''' <summary>
    ''' Fills the same array as Find() but from QueryPriorität for one id. Count ends as the number
    ''' of rows that query returns, and as 0 when nothing matches or a step fails. No match still
    ''' returns True, as in Find().
    ''' </summary>
    Public Function Find(ByVal nPrioritätId As Integer) As Boolean

        NewPriorität()
        m_nCount = 0

        Dim bOpen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then

            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then

                Return False

            End If

        Else
            bOpen = True

        End If

        If Not m_oWorkFlowSrv.SQL.QueryPriorität(nPrioritätId) Then

            If Not bOpen Then
                m_oWorkFlowSrv.SQL.rsPriorität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing

            End If

            Return False

        Else

            If m_oWorkFlowSrv.SQL.rsPriorität.RecordCount = 0 Then

                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsPriorität = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return True

            Else
                ' The -1 mode reads every row of rsPriorität, so the array is sized by that
                ' recordset's RecordCount.
                Dim bRead As Boolean = PrioritätDataFromRecordset(m_oWorkFlowSrv.SQL.rsPriorität, -1)
                If Not bRead Then m_nCount = 0

                If Not bOpen Then
                    m_oWorkFlowSrv.SQL.rsPriorität = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Return bRead

            End If

        End If

    End Function
    ''' <summary>
    ''' Returns -1 when the connection cannot be opened or the query fails, 0 when the query returns
    ''' no row, and otherwise the Anzahl column of the current row. The result is assigned to the
    ''' function name, so the value is returned at End Function after the connection is closed.
    ''' </summary>
    Public Function AktivitaetenCount(ByVal nPrioritaetId As Integer) As Integer
        Dim bOpen As Boolean


        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then

            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then

                Return -1
            End If
        Else
            bOpen = True

        End If

        If Not m_oWorkFlowSrv.SQL.QueryAktivitaetenCountPrioritaet(nPrioritaetId) Then

            If Not bOpen Then
                m_oWorkFlowSrv.SQL.rsAktivitaetenCount = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return -1

        Else

            If m_oWorkFlowSrv.SQL.rsAktivitaetenCount.RecordCount = 0 Then
                AktivitaetenCount = 0
            Else
                AktivitaetenCount = m_oWorkFlowSrv.SQL.rsAktivitaetenCount.Field("Anzahl")
            End If


            If Not bOpen Then
                m_oWorkFlowSrv.SQL.rsAktivitaetenCount = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

        End If

    End Function
    ''' <summary>
    ''' With nIndex -1, sets Count to RecordCount, resizes the array with Preserve and fills slots 0
    ''' to Count - 1 from consecutive rows. Any other nIndex overwrites only that slot, from the
    ''' current row. Existing objects are reused, and only Nothing slots get a new Priorität.
    ''' </summary>
    Private Function PrioritätDataFromRecordset(ByVal RS As bnNETDbConn.clsConnRS, ByVal nIndex As Integer) As Boolean

        Dim i As Integer
        Dim nStart As Integer
        Dim nEnd As Integer

        Try
            If nIndex = -1 Then

                m_nCount = RS.RecordCount


                ReDim Preserve m_oPrioritäten(m_nCount - 1)

                nStart = 0
                nEnd = m_nCount - 1
            Else
                nStart = nIndex
                nEnd = nIndex
            End If

            For i = nStart To nEnd

                If m_oPrioritäten(i) Is Nothing Then
                    m_oPrioritäten(i) = New Priorität
                End If

                With m_oPrioritäten(i)
                    .PrioritaetenId = RS.Field("PrioritaetenId")
                    .Priorität = RS.Field("Prioritaet")
                    .Bezeichnung = RS.Field("Bezeichnung")

                    ' An empty Icon column gives Nothing. Any other value is passed to
                    ' ImageFromHexString, and an exception there ends the whole load in the Catch
                    ' below.
                    If CStr(RS.Field("Icon")) = "" Then
                        .Icon = Nothing
                    Else
                        .Icon = m_oWorkFlowSrv.SQL.ImageFromHexString(RS.Field("Icon"))
                    End If

                End With

                ' One MoveNext per slot keeps slot i paired with row i.
                RS.MoveNext(1)
            Next i

            Return True

        Catch eX As Exception

            ' The exception is logged with the server object's login info, application name and
            ' log file, and the caller sees only False.
            ErrorLog(eX, "Fehler beim Auslesen der Prioritätendaten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return False

        End Try

    End Function



End Class
