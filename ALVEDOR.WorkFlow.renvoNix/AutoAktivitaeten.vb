' Keeps an in-memory, index-addressed list of automatic activity records in step with the workflow
' database reached through the shared workflow server object. The Find overloads empty the list,
' run a query through the server's SQL helper and pass the resulting recordset to
' AutoAktivitätDataFromRecordset, which sizes the array and copies each row's columns into
' AutoAktivitaet objects. Add, Update and Delete change the database row first and touch the array
' only if that call succeeds, so a failed database call leaves the list as it was. Each database
' method opens the workflow connection only when none is open and closes it again only if it
' opened it itself, so a caller can hold one connection open across several calls.
Imports ALVEDOR.Basics.bnNETDBConn

<ComClass(AutoAktivitaeten.ClassId, AutoAktivitaeten.InterfaceId, AutoAktivitaeten.EventsId)> _
Public Class AutoAktivitaeten

#Region "COM-GUIDs"
    ''' <summary>
    ''' The three GUIDs passed to ComClass give the class, its interface and its event interface
    ''' fixed COM identities; changing any of them means registered COM clients no longer find the
    ''' class.
    ''' </summary>
    Public Const ClassId As String = "91E99AEC-B519-4a34-9181-B9F889CF0673"
    Public Const InterfaceId As String = "A056EC7B-B9F8-4505-8E05-8C0646E3B170"
    Public Const EventsId As String = "06696C64-D19C-4b35-A92B-CFAF4B1FFB16"
#End Region

#Region "Member"
    'Feder-Variablen
    Private m_oWorkFlowSrv As clsWorkFlowSrv

    'Local-Variablen
    Private m_nCount As Integer
    ''' <summary>
    ''' Backing array. Only slots 0 to m_nCount - 1 are live, and the array can be longer than
    ''' Count; for example, after a Find with no hits it holds one blank element while Count is 0.
    ''' </summary>
    Private m_oAutoAktivitäten() As AutoAktivitaet

#End Region


#Region "Properties"
    ''' <summary>
    ''' Must be set, here or through the second constructor, before any database method or
    ''' NewAutoAktivität runs, because all of them dereference it or hand it to new elements.
    ''' </summary>
    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            WorkFlowServer = m_oWorkFlowSrv
        End Get
        Set(ByVal Value As clsWorkFlowSrv)
            m_oWorkFlowSrv = Value
        End Set
    End Property

    ''' <summary>
    ''' Number of live entries, kept apart from the array length because NewAutoAktivität and Find
    ''' leave spare slots.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = m_nCount
        End Get
    End Property

    ''' <summary>
    ''' Reads or replaces a slot directly with no check against Count; an index past the array's
    ''' upper bound throws, and the setter does not touch the database.
    ''' </summary>
    Public Property Item(ByVal Index As Integer) As AutoAktivitaet
        Get
            Item = m_oAutoAktivitäten(Index)
        End Get
        Set(ByVal Value As AutoAktivitaet)
            m_oAutoAktivitäten(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves the server reference empty, so WorkFlowServer has to be assigned before any other
    ''' member is used.
    ''' </summary>
    Public Sub New()
        'Nothing to do
    End Sub

    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)
        m_oWorkFlowSrv = oWorkFlowSrv
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Resets the list to a single blank entry: the index-0 overload shrinks the array to one slot
    ''' and sets Count to 1.
    ''' </summary>
    Public Sub NewAutoAktivität()
        NewAutoAktivität(0)
    End Sub

    ''' <summary>
    ''' Resizes the array so nIndex is its last slot, keeping lower entries but dropping any above
    ''' it, then fills that slot with defaults and sets Count to nIndex + 1. For example, with five
    ''' entries, nIndex 2 cuts the array to three slots and Count becomes 3. An object already in
    ''' the slot is reused, and ProjektAmpelKennzeichen, ProjektAmpelSortierung,
    ''' ProjektAmpelAnzahlTage and AnlegenBei are not reset, so a reused object keeps its earlier
    ''' values for them.
    ''' </summary>
    Public Sub NewAutoAktivität(ByVal nIndex As Integer)
        'Add Nothing Value at the End
        ReDim Preserve m_oAutoAktivitäten(nIndex)
        'Initialisieren...
        If m_oAutoAktivitäten(nIndex) Is Nothing Then m_oAutoAktivitäten(nIndex) = _
                        New AutoAktivitaet(m_oWorkFlowSrv)
        m_nCount = nIndex + 1
        With m_oAutoAktivitäten(nIndex)
            .AutoAktivitaetenId = -1
            .ArtId = -1
            .BenutzerId = ""
            ' Art and Selekt are sub-collections; each is reset to its own blank entry rather than
            ' being replaced.
            .Art.NewArt()
            .Wiedervorlage = 0
            .Betreff = ""
            .Info1 = ""
            .BenutzerFeld1 = ""
            .BenutzerFeld2 = ""
            .BenutzerFeld3 = ""
            .BenutzerFeld4 = ""
            .BenutzerFeld5 = ""
            .BenutzerFeld6 = ""
            .BenutzerFeld7 = ""
            .BenutzerFeld8 = ""
            .BenutzerFeld9 = ""
            .BenutzerFeld10 = ""
            .BenutzerFeld11 = False
            .BenutzerFeld12 = False
            .BenutzerFeld13 = False
            .BenutzerFeld14 = False
            .BenutzerFeld15 = False
            .BenutzerFeld16 = False
            .BenutzerFeld17 = False
            .BenutzerFeld18 = False
            .BenutzerFeld19 = False
            .BenutzerFeld20 = False
            .AbteilungsNr = 0
            .Selekt.NewSelekt()
            .DatumErfasst = Nothing
            .UserErfasst = ""
            .DatumÄnderung = Nothing
            .UserÄnderung = ""
            .Changed = False
        End With
    End Sub

    ''' <summary>
    ''' Stores a new record and appends it to the list. Returns True only when the insert succeeded
    ''' and the default False on every early exit. The caller's object receives the id read back
    ''' from the recordset, and that same reference is what goes into the array.
    ''' </summary>
    Public Function Add(ByVal oNewAutoAktivität As AutoAktivitaet) As Boolean
        'Neue AutoAktivität anlegen und Dialog aktualisieren
        Dim bDbAlreadyOpen As Boolean

        'Workflow öffnen
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            ' If opening fails, nothing was opened, so the method exits without any cleanup.
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Exit Function
        Else
            bDbAlreadyOpen = True
        End If

        'Neue AutoAktivität auf Server anlegen
        If Not m_oWorkFlowSrv.SQL.QueryAutoAktivität(oNewAutoAktivität.AutoAktivitaetenId) Then
            ' The single-record query with the object's id runs before the insert and sets up
            ' rsAutoAktivität, from which the id is read afterwards. Each failure path clears the
            ' recordset and closes the connection only when this method opened it.
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        If Not m_oWorkFlowSrv.SQL.InsertAutoAktivität(oNewAutoAktivität) Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        ' The id field of the record set after the insert overwrites whatever id the object
        ' carried, such as the -1 set by NewAutoAktivität.
        oNewAutoAktivität.AutoAktivitaetenId = m_oWorkFlowSrv.SQL.rsAutoAktivität.Field("AutoAktivitaetenId")

        'neue AutoAktivität in internes Array aufnehmen
        ReDim Preserve m_oAutoAktivitäten(m_nCount)
        ' The array grows by one slot at index m_nCount; for example, with Count 3 it is redimmed
        ' to upper bound 3, slot 3 takes the new object and Count becomes 4.
        m_oAutoAktivitäten(m_nCount) = oNewAutoAktivität
        m_nCount = m_nCount + 1
        ' Cleanup mirrors the opening step: a connection that was already open stays open for the
        ' caller.
        If Not bDbAlreadyOpen Then
            m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Add = True

    End Function

    ''' <summary>
    ''' Writes the object to the database by its own id, then places that same object in slot
    ''' nIndex. nIndex is neither checked against Count nor matched to the id, so the caller must
    ''' pass the slot the record came from.
    ''' </summary>
    Public Function Update(ByVal nIndex As Integer, ByVal oNewAutoAktivität As AutoAktivitaet) As Boolean
        'AutoAktivität aktualisieren und Dialog aktualisieren
        Dim bDbAlreadyOpen As Boolean

        'Workflow öffnen
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Exit Function
        Else
            bDbAlreadyOpen = True
        End If
        'AutoAktivität auf Server updaten
        If Not m_oWorkFlowSrv.SQL.QueryAutoAktivität(oNewAutoAktivität.AutoAktivitaetenId) Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        If Not m_oWorkFlowSrv.SQL.UpdateAutoAktivität(oNewAutoAktivität) Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If

        'Neue AutoAktivität übernehmen
        m_oAutoAktivitäten(nIndex) = oNewAutoAktivität
        If Not bDbAlreadyOpen Then
            m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Update = True

    End Function

    ''' <summary>
    ''' Deletes in both the database and the list.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Integer) As Boolean
        'Funktion löscht eine AutoAktivität
        Delete = Delete(nIndex, False)

    End Function

    ''' <summary>
    ''' With bArrayOnly True, no database call is made and only the list is shortened. Otherwise the
    ''' row is deleted in the database first, and the list changes only if that succeeds; if not,
    ''' the method returns False.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Integer, ByVal bArrayOnly As Boolean) As Boolean
        'Beim Delete auf AutoAktivitätenebene, nur Array anpassen um spätere
        ' Updates zu vermeiden
        Dim i As Integer
        Dim bDbAlreadyOpen As Boolean

        If bArrayOnly = False Then
            'Workflow öffnen
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Exit Function
            Else
                bDbAlreadyOpen = True
            End If
            'AutoAktivität in Server löschen
            If Not m_oWorkFlowSrv.SQL.DeleteAutoAktivität(m_oAutoAktivitäten(nIndex).AutoAktivitaetenId) Then
                ' This failure path closes the connection but leaves rsAutoAktivität as it is,
                ' unlike the failure paths in Add and Update.
                If Not bDbAlreadyOpen Then
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If
                Exit Function
            End If
        End If

        ' AutoAktivität aus Array (to avoid updates though we are in class UI-Editierung)
        For i = nIndex To m_nCount - 2
            ' Shifts every later entry one slot down; for example, with Count 3 and nIndex 0,
            ' slots 1 and 2 move to 0 and 1.
            m_oAutoAktivitäten(i) = m_oAutoAktivitäten(i + 1)
        Next i
        m_nCount = m_nCount - 1
        ' Count becomes 2 in that example and the array is cut to upper bound 1; deleting the last
        ' remaining entry leaves a zero-length array.
        ReDim Preserve m_oAutoAktivitäten(m_nCount - 1)

        ' bDbAlreadyOpen stays False when bArrayOnly is True, so this outer check stops the
        ' array-only path from closing a connection it never opened.
        If Not bArrayOnly = True Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End If
        Delete = True

    End Function

    ''' <summary>
    ''' Loads every record into the list, replacing its contents. Returns True with Count 0 for an
    ''' empty result, and False with Count 0 when the connection, the query or the row copy fails.
    ''' </summary>
    Public Function Find() As Boolean
        Dim bDbAlreadyOpen As Boolean

        'find all AutoAktivitäten and put it in array (m_oAutoAktivitäten)
        NewAutoAktivität()
        ' NewAutoAktivität cuts the array to one blank slot; Count is then forced to 0 so the list
        ' reads as empty until rows are copied in.
        m_nCount = 0

        'Workflow öffnen
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Exit Function
        Else
            bDbAlreadyOpen = True
        End If
        'Find all AutoAktivitäten
        If Not m_oWorkFlowSrv.SQL.QueryAutoAktivitäten() Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        ' An empty result counts as success, not failure, and the spare blank slot stays behind
        ' Count 0.
        If m_oWorkFlowSrv.SQL.rsAutoAktivitäten.RecordCount = 0 Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If
        ' Index -1 lets the helper size the array to the recordset and fill it from slot 0. On
        ' failure the helper has already set Count to the record count, so it is reset to 0 here.
        If Not AutoAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAutoAktivitäten, -1) Then
            m_nCount = 0
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        If Not bDbAlreadyOpen Then
            m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Find = True

    End Function

    ''' <summary>
    ''' Same flow as the parameterless Find, but the query is limited to the given ids, and the
    ''' result of the row copy is returned directly.
    ''' </summary>
    Public Function Find(ByVal nAutoAktivitätenIds() As Integer) As Boolean
        Dim bDbAlreadyOpen As Boolean

        'find all AutoAktivitäten and put it in array (m_oAutoAktivitäten)
        NewAutoAktivität()
        m_nCount = 0

        'Workflow öffnen
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Exit Function
        Else
            bDbAlreadyOpen = True
        End If
        'Find all AutoAktivitäten with given Ids
        If Not m_oWorkFlowSrv.SQL.QueryAutoAktivitäten(nAutoAktivitätenIds) Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        If m_oWorkFlowSrv.SQL.rsAutoAktivitäten.RecordCount = 0 Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If
        Find = AutoAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAutoAktivitäten, -1)
        If Not Find Then m_nCount = 0
        If Not bDbAlreadyOpen Then
            m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

    End Function

    ''' <summary>
    ''' Loads the record with this id through the single-record recordset rsAutoAktivität rather
    ''' than rsAutoAktivitäten; an unknown id returns True with Count 0.
    ''' </summary>
    Public Function Find(ByVal nAutoAktivitätenId As Integer) As Boolean
        Dim bDbAlreadyOpen As Boolean

        'find one AutoAktivität and put it in array (m_oAutoAktivitäten)
        NewAutoAktivität()
        m_nCount = 0

        'Workflow öffnen
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Exit Function
        Else
            bDbAlreadyOpen = True
        End If
        'Find AutoAktivität with Id
        If Not m_oWorkFlowSrv.SQL.QueryAutoAktivität(nAutoAktivitätenId) Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        If m_oWorkFlowSrv.SQL.rsAutoAktivität.RecordCount = 0 Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If
        Find = AutoAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAutoAktivität, -1)
        If Not Find Then m_nCount = 0
        If Not bDbAlreadyOpen Then
            m_oWorkFlowSrv.SQL.rsAutoAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

    End Function

    ''' <summary>
    ''' Loads the records whose ArtId equals that of the given Art; only the Art's ArtId is passed
    ''' to the query.
    ''' </summary>
    Public Function Find(ByVal oArt As Art) As Boolean
        Dim bDbAlreadyOpen As Boolean

        'find all AutoAktivitäten and put it in array if it is connected
        ' to given Art
        NewAutoAktivität()
        m_nCount = 0

        'Workflow öffnen
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Exit Function
        Else
            bDbAlreadyOpen = True
        End If
        'Find AutoAktivitäten with ArtId
        If Not m_oWorkFlowSrv.SQL.QueryAutoAktivitäten(oArt.ArtId) Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        If m_oWorkFlowSrv.SQL.rsAutoAktivitäten.RecordCount = 0 Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If
        Find = AutoAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAutoAktivitäten, -1)
        If Not Find Then m_nCount = 0
        If Not bDbAlreadyOpen Then
            m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

    End Function

    ''' <summary>
    ''' Narrows the Art query further by the AnlegenBei value, with the same empty-result and
    ''' failure handling as the other Find overloads.
    ''' </summary>
    Public Function Find(ByVal oArt As Art, ByVal nAnlegenBei As AutoAktivitaet.enuAnlegenBei) As Boolean
        Dim bDbAlreadyOpen As Boolean

        'find all AutoAktivitäten and put it in array if it is connected
        ' to given Art
        NewAutoAktivität()
        m_nCount = 0

        'Workflow öffnen
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow() Then Exit Function
        Else
            bDbAlreadyOpen = True
        End If
        'Find AutoAktivitäten with ArtId and AnlegenBei
        If Not m_oWorkFlowSrv.SQL.QueryAutoAktivitäten(oArt.ArtId, nAnlegenBei) Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Exit Function
        End If
        If m_oWorkFlowSrv.SQL.rsAutoAktivitäten.RecordCount = 0 Then
            If Not bDbAlreadyOpen Then
                m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If
        Find = AutoAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAutoAktivitäten, -1)
        If Not Find Then m_nCount = 0
        If Not bDbAlreadyOpen Then
            m_oWorkFlowSrv.SQL.rsAutoAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

    End Function
    ''' <summary>
    ''' Shortcut without the duplicate check, used by every Find overload.
    ''' </summary>
    Private Function AutoAktivitätDataFromRecordset(ByVal RS As clsConnRS, ByVal nIndex As Integer) As Boolean
        Return AutoAktivitätDataFromRecordset(RS, nIndex, False)
    End Function

    ''' <summary>
    ''' Copies recordset rows into the array, starting at the recordset's current position and
    ''' moving one row per slot. With nIndex -1 and no check, Count becomes the record count, the
    ''' array is resized to match, and rows fill slots 0 to Count - 1. With nIndex 0 or above, the
    ''' current row overwrites only that slot. With nIndex -1 and bDuplexCheck, j and k stay 0, so
    ''' the loop runs once and appends the current row unless its id is already listed.
    ''' </summary>
    Private Function AutoAktivitätDataFromRecordset(ByVal RS As clsConnRS, ByVal nIndex As Integer, _
                                            ByVal bDuplexCheck As Boolean) As Boolean
        Dim i, j, k, l, n As Integer
        Dim bFound As Boolean
        Dim nArr As Integer

        Try
            'nIndex = internes Array, dass gefüllt werden soll, oder bei -1 dynamic Array
            If nIndex = -1 Then
                If Not bDuplexCheck Then
                    ' we have an dynamic array
                    m_nCount = RS.RecordCount

                    ' A record count of 0 would size the array to upper bound -1; the Find methods
                    ' return before calling here in that case.
                    ReDim Preserve m_oAutoAktivitäten(m_nCount - 1)
                    j = 0
                    k = m_nCount - 1
                End If
            Else
                j = nIndex
                k = nIndex
            End If
            For i = j To k
                bFound = False
                If bDuplexCheck And nIndex = -1 Then
                    'beim ersten Durchlauf noch mal checken ob duplette durch Rücksetzung entstehen
                    ' dies kann passiert wenn ein AutoAktivität gleich nach Öffnen eines Dialogs
                    ' zurückgesetzt wird, so ist er doppelt in der Collection
                    If m_nCount > 0 Then
                        ' Scans the whole array, not only up to Count, for an entry with the same
                        ' id; a match skips the copy, but the recordset still moves on.
                        For l = 0 To m_oAutoAktivitäten.GetUpperBound(0)
                            If m_oAutoAktivitäten(l).AutoAktivitaetenId = RS.Field("AutoAktivitaetenId") Then
                                bFound = True
                                Exit For
                            End If
                        Next l
                    End If
                    If Not bFound Then
                        ' füge ein neues Element am Ende hinzu, ...
                        If m_nCount = 0 Then
                            ' An empty list is rebuilt with one fresh slot instead of being grown,
                            ' which discards any spare blank slot left by NewAutoAktivität.
                            ReDim m_oAutoAktivitäten(0)
                            m_nCount = 1
                        Else
                            ReDim Preserve m_oAutoAktivitäten(m_nCount)
                            m_nCount = m_nCount + 1
                        End If
                        nArr = m_nCount - 1
                    End If
                Else
                    ' Without the duplicate check, the slot simply follows the loop counter.
                    nArr = i
                End If
                If Not bFound Then
                    ' An object already in the slot is reused and overwritten field by field.
                    If m_oAutoAktivitäten(nArr) Is Nothing Then
                        m_oAutoAktivitäten(nArr) = New AutoAktivitaet(m_oWorkFlowSrv)
                    End If
                    With m_oAutoAktivitäten(nArr)
                        ' hier werden die Daten zugewiesen
                        .AutoAktivitaetenId = RS.Field("AutoAktivitaetenId")
                        .ArtId = RS.Field("ArtId")
                        .BenutzerId = RS.Field("BenutzerId")
                        ' The Art and Selekt columns hold ids that are resolved by calling Find on
                        ' each sub-collection; when nothing matches, a blank entry is created so
                        ' the sub-collection is not left empty. The variable l is free again here
                        ' because the duplicate scan has finished.
                        l = RS.Field("Art")
                        .Art.Find(l)
                        If .Art.Count = 0 Then .Art.NewArt()
                        .Wiedervorlage = RS.Field("Wiedervorlage")
                        .Betreff = RS.Field("Betreff")
                        .Info1 = RS.Field("Info1")
                        .BenutzerFeld1 = RS.Field("BenutzerFeld1")
                        .BenutzerFeld2 = RS.Field("BenutzerFeld2")
                        .BenutzerFeld3 = RS.Field("BenutzerFeld3")
                        .BenutzerFeld4 = RS.Field("BenutzerFeld4")
                        .BenutzerFeld5 = RS.Field("BenutzerFeld5")
                        .BenutzerFeld6 = RS.Field("BenutzerFeld6")
                        .BenutzerFeld7 = RS.Field("BenutzerFeld7")
                        .BenutzerFeld8 = RS.Field("BenutzerFeld8")
                        .BenutzerFeld9 = RS.Field("BenutzerFeld9")
                        .BenutzerFeld10 = RS.Field("BenutzerFeld10")
                        .BenutzerFeld11 = RS.Field("BenutzerFeld11")
                        .BenutzerFeld12 = RS.Field("BenutzerFeld12")
                        .BenutzerFeld13 = RS.Field("BenutzerFeld13")
                        .BenutzerFeld14 = RS.Field("BenutzerFeld14")
                        .BenutzerFeld15 = RS.Field("BenutzerFeld15")
                        .BenutzerFeld16 = RS.Field("BenutzerFeld16")
                        .BenutzerFeld17 = RS.Field("BenutzerFeld17")
                        .BenutzerFeld18 = RS.Field("BenutzerFeld18")
                        .BenutzerFeld19 = RS.Field("BenutzerFeld19")
                        .BenutzerFeld20 = RS.Field("BenutzerFeld20")
                        .AbteilungsNr = RS.Field("AbteilungsNr")
                        n = RS.Field("Selekt")
                        .Selekt.Find(n)
                        If .Selekt.Count = 0 Then .Selekt.NewSelekt()
                        .DatumErfasst = RS.Field("DatumErfasst")
                        .UserErfasst = RS.Field("UserErfasst")
                        .DatumÄnderung = RS.Field("DatumAenderung")
                        .UserÄnderung = RS.Field("UserAenderung")
                        ' These four fields are loaded here but are not reset by NewAutoAktivität.
                        .ProjektAmpelKennzeichen = RS.Field("ProjektAmpelKennzeichen")
                        .ProjektAmpelSortierung = RS.Field("ProjektAmpelSortierung")
                        .ProjektAmpelAnzahlTage = RS.Field("ProjektAmpelAnzahlTage")
                        .AnlegenBei = RS.Field("AnlegenBei")
                        ' Changed is cleared after all assignments, so freshly loaded data counts
                        ' as unchanged.
                        .Changed = False
                    End With
                End If
                ' Advances even for a skipped duplicate, so the next call starts at the following
                ' row.
                RS.MoveNext(1)
            Next i

            AutoAktivitätDataFromRecordset = True

        Catch ex As Exception
            ' Any error, such as a missing column or a value that does not convert, is logged and
            ' shown as a message. Entries filled before the error stay in the array, and Count
            ' keeps the record count unless the caller resets it.
            ErrorLog(ex, "Fehler beim Auslesen der AutoAktivitätendaten!", modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            AutoAktivitätDataFromRecordset = False
        End Try

    End Function

#End Region

End Class
