' Keeps an in-memory list of EreignisAktivitaet objects in an array with a separate count, and
' passes inserts, updates and deletes to the workflow database through the SQL helper of the
' clsWorkFlowSrv it holds. Each database method first reuses an open dbWorkFlow connection or
' opens one, and notes which case applied. Before returning, it closes and clears the connection
' only if it opened the connection itself, so a caller's shared connection stays open; the string
' Find always disposes its recordset. The Find overloads reset the list, run a query and hand the
' recordset to EreignisAktivitätDataFromRecordset. That method sizes the array, copies each row
' into an element and loads the element's Art and Selekt by id. The server object must be set, by
' constructor or WorkFlowServer, before any database method is called.
Imports ALVEDOR.Basics.bnNETDbConn
Imports System.Windows.Forms

''' <summary>
''' The ComClass attribute exposes the class to COM under the three identifiers declared below; COM
''' clients register and bind by these values, so changing one breaks existing registrations.
''' </summary>
<ComClass(EreignisAktivitaeten.ClassId, EreignisAktivitaeten.InterfaceId, EreignisAktivitaeten.EventsId)> _
Public Class EreignisAktivitaeten
    Public Const ClassId As String = "35A45C4D-1E80-4422-A0F6-54668266D912"
    Public Const InterfaceId As String = "496820AB-96B5-47f9-A09E-252A39A69BA3"
    Public Const EventsId As String = "FB493D54-7422-4ef9-99FA-D3706A489A11"


    ''' <summary>
    ''' Handed to every element this class creates; its SQL object holds the connection and
    ''' recordsets that all database methods work on.
    ''' </summary>
    Private m_oWorkFlowSrv As clsWorkFlowSrv
    ''' <summary>
    ''' Number of valid entries, which can be smaller than the array: after a reset the array keeps
    ''' one blank slot while the count is 0.
    ''' </summary>
    Private m_nCount As Integer
    ''' <summary>
    ''' Zero-based array whose slots 0 to Count-1 are the valid entries; existing objects in it are
    ''' reused and refilled where possible rather than recreated.
    ''' </summary>
    Private m_oEreignisAktivitäten() As EreignisAktivitaet

    ''' <summary>
    ''' Parameterless constructor needed for COM creation; the server stays Nothing until
    ''' WorkFlowServer is set, and every database method dereferences it.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)

        ' Konstruktor für diese Objektklasse
        m_oWorkFlowSrv = oWorkFlowSrv

    End Sub

    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            WorkFlowServer = m_oWorkFlowSrv
        End Get
        Set(ByVal Value As clsWorkFlowSrv)
            m_oWorkFlowSrv = Value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = m_nCount
        End Get
    End Property

    ''' <summary>
    ''' Index is bounded only by the array, not by Count, so after an empty Find Item(0) still
    ''' returns the blank slot; setting replaces the reference without touching the database.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As EreignisAktivitaet
        Get

            Item = m_oEreignisAktivitäten(Index)

        End Get

        Set(ByVal Value As EreignisAktivitaet)

            m_oEreignisAktivitäten(Index) = Value

        End Set
    End Property

    ''' <summary>
    ''' Resets the list to a single blank entry at index 0 with Count 1.
    ''' </summary>
    Public Sub NewEreignisAktivität()

        NewEreignisAktivität(0)

    End Sub

    Public Sub NewEreignisAktivität(ByVal nIndex As Integer)

        ' ReDim Preserve sets the upper bound to nIndex, so it also shrinks the array: five
        ' entries and nIndex 0 leave one slot, and the entries above are dropped.
        ReDim Preserve m_oEreignisAktivitäten(nIndex)
        ' An existing object at nIndex is reused and reset in place, so any other holder of that
        ' object sees the reset values.
        If m_oEreignisAktivitäten(nIndex) Is Nothing Then m_oEreignisAktivitäten(nIndex) = New EreignisAktivitaet(m_oWorkFlowSrv)

        ' Count follows the new upper bound, not the number of entries that held data.
        m_nCount = nIndex + 1

        ' Only these fields are reset; Anzeigen, the BenutzerFeld values, Adressen, Users,
        ' AbteilungsNr and Selekt keep whatever a reused object held.
        With m_oEreignisAktivitäten(nIndex)
            .EreignisAktivitaetenId = -1
            .Vorgang = ""
            .Aktion = ""
            .BenutzerId = ""
            .Art.NewArt()
            .Wiedervorlage = 0
            .WiedervorlageUhrzeit = "08:00"
            .Betreff = ""
            .Info1 = ""
            .DatumErfasst = Nothing
            .UserErfasst = ""
            .DatumÄnderung = Nothing
            .UserÄnderung = ""
            .Anlegen = EreignisAktivitaet.enuAnlegen.None
            .ProjektAmpelKennzeichen = ""
            .ProjektAmpelSortierung = 0
            .ProjektAmpelAnzahlTage = 0
            .ArchivItemId = -1
            .Changed = False
        End With

    End Sub

    ''' <summary>
    ''' Stores the entry in the database and, only on success, appends it at index Count; on any
    ''' failure it returns False and the list is unchanged.
    ''' </summary>
    Public Function Add(ByVal oNewEreignisAktivität As EreignisAktivitaet) As Boolean

        Dim bInScope As Boolean

        ' bInScope True means the caller's open connection is being used and must not be closed
        ' here.
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Exit Function
            End If
        Else
            bInScope = True
        End If

        ' The entry's current id must be looked up successfully first; if that fails nothing is
        ' inserted.
        If Not m_oWorkFlowSrv.SQL.QueryEreignisAktivität(oNewEreignisAktivität.EreignisAktivitaetenId) Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        If Not m_oWorkFlowSrv.SQL.InsertEreignisAktivität(oNewEreignisAktivität) Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        ' The stored id is read from rsEreignisAktivität after the insert and written into the
        ' passed object, so the caller's reference carries it too.
        oNewEreignisAktivität.EreignisAktivitaetenId = m_oWorkFlowSrv.SQL.rsEreignisAktivität.Field("EreignisAktivitaetenId")

        ' Grows the array to Count+1 slots; after an empty Find (one blank slot, Count 0) this
        ' keeps one slot and the new entry overwrites the blank.
        ReDim Preserve m_oEreignisAktivitäten(m_nCount)
        m_oEreignisAktivitäten(m_nCount) = oNewEreignisAktivität
        m_nCount = m_nCount + 1

        ' Vorhandene RS-Objekte der DB-Klasse löschen
        If Not bInScope Then
            m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Add = True

    End Function

    ''' <summary>
    ''' Writes the entry to the database, then puts the passed object at nIndex; nIndex is not
    ''' compared with the entry's id, so the caller must pass the matching position.
    ''' </summary>
    Public Function Update(ByVal nIndex As Integer, ByVal oNewEreignisAktivität As EreignisAktivitaet) As Boolean
        Dim bInScope As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Exit Function
            End If
        Else
            bInScope = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryEreignisAktivität(oNewEreignisAktivität.EreignisAktivitaetenId) Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        If Not m_oWorkFlowSrv.SQL.UpdateEreignisAktivität(oNewEreignisAktivität) Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        ' The array slot is replaced only after the database update has succeeded.
        m_oEreignisAktivitäten(nIndex) = oNewEreignisAktivität

        ' Vorhandene RS-Objekte der DB-Klasse löschen
        If Not bInScope Then
            m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Update = True

    End Function

    ''' <summary>
    ''' Removes the entry from both the database and the list.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Integer) As Boolean

        Delete = Delete(nIndex, False)

    End Function

    ''' <summary>
    ''' With bArrayOnly True no connection is touched and only the list shrinks; otherwise the row
    ''' is first deleted by the id of the entry at nIndex, and a failed delete leaves the list as it
    ''' was.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Integer, ByVal bArrayOnly As Boolean) As Boolean

        Dim i As Integer
        Dim bInScope As Boolean

        If Not bArrayOnly Then

            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                    Exit Function
                End If
            Else
                bInScope = True
            End If

            If Not m_oWorkFlowSrv.SQL.DeleteEreignisAktivität(m_oEreignisAktivitäten(nIndex).EreignisAktivitaetenId) Then

                ' Vorhandene RS-Objekte der DB-Klasse löschen
                If Not bInScope Then
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                Exit Function

            End If

        End If

        ' Das zu löschende Element aus dem Array entfernen
        ' Dabei alle folgenden Elemente einen Index nach vorne holen
        For i = nIndex To m_nCount - 2
            ' Example: Count 3 and nIndex 0 copy slot 1 to 0 and slot 2 to 1; slot 2 then falls
            ' off in the ReDim below.
            m_oEreignisAktivitäten(i) = m_oEreignisAktivitäten(i + 1)
        Next

        m_nCount = m_nCount - 1

        ' Upper bound Count-1: deleting the last remaining entry gives ReDim to -1, an empty array
        ' with Count 0.
        ReDim Preserve m_oEreignisAktivitäten(m_nCount - 1)

        If Not bArrayOnly Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                ' Only the connection is closed here, since this path uses no recordset.
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

        End If

        Delete = True

    End Function

    ''' <summary>
    ''' Each Find first resets the list to one blank slot with Count 0, so earlier results are never
    ''' counted after a new search. The result is True also when no rows match, and False when
    ''' opening the connection, running the query or reading the records fails.
    ''' </summary>
    Public Function Find() As Boolean

        Dim bInScope As Boolean

        NewEreignisAktivität()

        ' The blank slot left by the reset stays in the array and is reused as slot 0 when rows
        ' are loaded.
        m_nCount = 0

        ' Vorhandene DB-Verbindung verwenden!
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Exit Function
            End If
        Else
            bInScope = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryEreignisAktivitäten Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        ' No rows is a successful search: Count stays 0 and True is returned.
        If m_oWorkFlowSrv.SQL.rsEreignisAktivitäten.RecordCount = 0 Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Find = True

            Exit Function

        End If

        ' Daten aus RecordSet in die Klasse übertragen
        If Not EreignisAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsEreignisAktivitäten, -1) Then

            ' A failed copy can leave the array partly filled, so Count is forced back to 0.
            m_nCount = 0

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        ' Vorhandene RS-Objekte der DB-Klasse löschen
        If Not bInScope Then
            m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Find = True

    End Function

    ''' <summary>
    ''' Same steps as the parameterless Find, but the query is limited to the given ids through the
    ''' array overload of QueryEreignisAktivitäten.
    ''' </summary>
    Public Function Find(ByVal nEreignisAktivitätenIds() As Integer) As Boolean

        Dim bInScope As Boolean

        NewEreignisAktivität()

        m_nCount = 0

        ' Vorhandene DB-Verbindung verwenden!
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Exit Function
            End If
        Else
            bInScope = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryEreignisAktivitäten(nEreignisAktivitätenIds) Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        If m_oWorkFlowSrv.SQL.rsEreignisAktivitäten.RecordCount = 0 Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Find = True

            Exit Function

        End If

        ' Daten aus RecordSet in die Klasse übertragen
        Find = EreignisAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsEreignisAktivitäten, -1)
        If Not Find Then m_nCount = 0

        ' Vorhandene RS-Objekte der DB-Klasse löschen
        If Not bInScope Then
            m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

    End Function

    ''' <summary>
    ''' Looks up one id through the single-entry recordset rsEreignisAktivität, unlike the list
    ''' searches; a missing id yields True with Count 0.
    ''' </summary>
    Public Function Find(ByVal nEreignisAktivitätenId As Integer) As Boolean

        Dim bInScope As Boolean

        NewEreignisAktivität()

        m_nCount = 0

        ' Vorhandene DB-Verbindung verwenden!
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Exit Function
            End If
        Else
            bInScope = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryEreignisAktivität(nEreignisAktivitätenId) Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        If m_oWorkFlowSrv.SQL.rsEreignisAktivität.RecordCount = 0 Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Find = True

            Exit Function

        End If

        ' Daten aus RecordSet in die Klasse übertragen
        Find = EreignisAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsEreignisAktivität, -1)
        If Not Find Then m_nCount = 0

        ' Vorhandene RS-Objekte der DB-Klasse löschen
        If Not bInScope Then
            m_oWorkFlowSrv.SQL.rsEreignisAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

    End Function

    ''' <summary>
    ''' Only oArt.ArtId reaches the query, so oArt must not be Nothing and its id must be set.
    ''' </summary>
    Public Function Find(ByVal oArt As Art) As Boolean

        Dim bInScope As Boolean

        NewEreignisAktivität()
        m_nCount = 0

        ' Vorhandene DB-Verbindung verwenden!
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                Exit Function
            End If
        Else
            bInScope = True
        End If

        If Not m_oWorkFlowSrv.SQL.QueryEreignisAktivitäten(oArt.ArtId) Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Exit Function

        End If

        If m_oWorkFlowSrv.SQL.rsEreignisAktivitäten.RecordCount = 0 Then

            ' Vorhandene RS-Objekte der DB-Klasse löschen
            If Not bInScope Then
                m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Find = True

            Exit Function

        End If

        ' Daten aus RecordSet in die Klasse übertragen
        Find = EreignisAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsEreignisAktivitäten, -1)
        If Not Find Then m_nCount = 0

        ' Vorhandene RS-Objekte der DB-Klasse löschen
        If Not bInScope Then
            m_oWorkFlowSrv.SQL.rsEreignisAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

    End Function

    ''' <summary>
    ''' Uses its own recordset rsEreignisAktivitätenAktion inside Try/Finally, so every Exit
    ''' Function in the Try block still runs the cleanup.
    ''' </summary>
    Public Function Find(ByVal sAktion As String) As Boolean

        Dim bInScope As Boolean

        NewEreignisAktivität()

        m_nCount = 0

        Try

            ' Vorhandene DB-Verbindung verwenden!
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If Not m_oWorkFlowSrv.SQL.dbOpenWorkFlow Then
                    Exit Function
                End If
            Else
                bInScope = True
            End If

            If Not m_oWorkFlowSrv.SQL.QueryEreignisAktivitäten(sAktion) Then
                Exit Function
            End If

            If m_oWorkFlowSrv.SQL.rsEreignisAktivitätenAktion.RecordCount = 0 Then
                Find = True
                Exit Function
            End If

            ' Daten aus RecordSet in die Klasse übertragen
            Find = EreignisAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsEreignisAktivitätenAktion, -1)
            If Not Find Then m_nCount = 0

        Finally

            With m_oWorkFlowSrv.SQL
                ' Unlike the other Find overloads, the recordset is disposed and cleared even when
                ' the caller's connection is in use.
                If Not .rsEreignisAktivitätenAktion Is Nothing Then
                    .rsEreignisAktivitätenAktion.Dispose()
                    .rsEreignisAktivitätenAktion = Nothing
                End If
                ' The connection is disposed, rather than closed, and only when this call opened
                ' it.
                If Not .dbWorkFlow Is Nothing And Not bInScope Then
                    .dbWorkFlow.Dispose()
                    .dbWorkFlow = Nothing
                End If
            End With

        End Try

    End Function

    ''' <summary>
    ''' Loads the whole recordset into the list, replacing the current entries.
    ''' </summary>
    Private Function EreignisAktivitätDataFromRecordset(ByVal RS As clsConnRS, ByVal nIndex As Integer) As Boolean

        EreignisAktivitätDataFromRecordset = EreignisAktivitätDataFromRecordset(RS, nIndex, False)

    End Function

    ''' <summary>
    ''' Copies recordset rows into the array, starting at the current record and moving one record
    ''' per pass. With nIndex -1 and no duplicate check, Count becomes RecordCount and slots 0 to
    ''' Count-1 are filled, so 3 rows fill slots 0, 1 and 2. A nIndex of 0 or more refills only that
    ''' existing slot. Any exception is logged and the method returns False.
    ''' </summary>
    Private Function EreignisAktivitätDataFromRecordset(ByVal RS As clsConnRS, ByVal nIndex As Integer, ByVal bDuplexCheck As Boolean) As Boolean

        Dim nSetIndex As Integer
        Dim nLBound As Integer
        Dim nUBound As Integer
        Dim i As Integer
        Dim bFound As Boolean
        Dim nArtId As Integer
        Dim nSelektId As Integer

        Try

            ' With nIndex -1 and bDuplexCheck True, both bounds stay 0, so the loop reads exactly
            ' one record.
            If nIndex = -1 Then
                If Not bDuplexCheck Then
                    m_nCount = RS.RecordCount
                    ' Surviving slots keep their objects so they are refilled rather than
                    ' recreated; a RecordCount of 0 would give an empty array, and the callers
                    ' return before that.
                    ReDim Preserve m_oEreignisAktivitäten(m_nCount - 1)
                    nLBound = 0
                    nUBound = m_nCount - 1
                End If
            Else
                nLBound = nIndex
                nUBound = nIndex
            End If

            For i = nLBound To nUBound

                bFound = False

                If bDuplexCheck And nIndex = -1 Then
                    If m_nCount > 0 Then
                        ' Scans the whole array, including any slots past Count, for the record's
                        ' id; a match skips the record so no id is added twice.
                        For nSetIndex = 0 To m_oEreignisAktivitäten.GetUpperBound(0)
                            If m_oEreignisAktivitäten(nSetIndex).EreignisAktivitaetenId = RS.Field("EreignisAktivitaetenId") Then
                                ' gefunden
                                bFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not bFound Then
                        ' With Count 0 the array is recreated without Preserve, discarding the
                        ' blank slot left by a reset.
                        If m_nCount = 0 Then
                            ReDim m_oEreignisAktivitäten(0)
                            m_nCount = 1
                        Else
                            ReDim Preserve m_oEreignisAktivitäten(m_nCount)
                            m_nCount = m_nCount + 1
                        End If
                        ' The record goes into the slot just appended at the end.
                        nSetIndex = m_nCount - 1
                    End If
                Else
                    nSetIndex = i
                End If

                If Not bFound Then

                    ' Slots added by ReDim are Nothing and get a new object bound to the same
                    ' server.
                    If m_oEreignisAktivitäten(nSetIndex) Is Nothing Then m_oEreignisAktivitäten(nSetIndex) = New EreignisAktivitaet(m_oWorkFlowSrv)

                    With m_oEreignisAktivitäten(nSetIndex)

                        .EreignisAktivitaetenId = RS.Field("EreignisAktivitaetenId")
                        .Vorgang = RS.Field("Vorgang")
                        .Aktion = RS.Field("Aktion")
                        .BenutzerId = RS.Field("BenutzerId")

                        nArtId = RS.Field("Art")
                        ' Art is looked up by the stored id; if nothing is found it is reset to a
                        ' blank Art instead of keeping an earlier value.
                        Call .Art.Find(nArtId)
                        If .Art.Count = 0 Then
                            Call .Art.NewArt()
                        End If

                        .Wiedervorlage = RS.Field("Wiedervorlage")
                        .WiedervorlageUhrzeit = RS.Field("WiedervorlageUhrzeit")
                        .Betreff = RS.Field("Betreff")
                        .Info1 = RS.Field("Info1")
                        .DatumErfasst = RS.Field("DatumErfasst")
                        .UserErfasst = RS.Field("UserErfasst")
                        .DatumÄnderung = RS.Field("DatumAenderung")
                        .UserÄnderung = RS.Field("UserAenderung")

                        .Anlegen = RS.Field("Anlegen")
                        .Anzeigen = RS.Field("Anzeigen")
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
                        .Adressen = RS.Field("Adressen")
                        .Users = RS.Field("Users")
                        .AbteilungsNr = RS.Field("AbteilungsNr")

                        nSelektId = RS.Field("Selekt")
                        ' Same fallback for Selekt: an unknown id leaves a blank Selekt.
                        Call .Selekt.Find(nSelektId)
                        If .Selekt.Count = 0 Then
                            Call .Selekt.NewSelekt()
                        End If

                        .ProjektAmpelKennzeichen = RS.Field("ProjektAmpelKennzeichen")
                        .ProjektAmpelSortierung = RS.Field("ProjektAmpelSortierung")
                        .ProjektAmpelAnzahlTage = RS.Field("ProjektAmpelAnzahlTage")
                        .ArchivItemId = RS.Field("ArchivItemId")
                        ' Set last, so a freshly loaded entry reports no change whatever the
                        ' setters above did.
                        .Changed = False

                    End With

                End If

                ' Moves on even when the record was skipped as a duplicate, so the next pass reads
                ' the next record.
                RS.MoveNext(1)

            Next i

            EreignisAktivitätDataFromRecordset = True


        Catch ex As Exception

            ' The error is logged and shown as a message box; the partly filled array is left as
            ' it is, and the callers reset Count to 0.
            ErrorLog(ex, "Fehler beim Auslesen der EreignisAktivitätendaten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)

            EreignisAktivitätDataFromRecordset = False

        End Try

    End Function

End Class
