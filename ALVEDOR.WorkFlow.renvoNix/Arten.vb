' Keeps an in-memory list of activity types (Art objects) in the array m_oArten, with m_nCount as
' the number of valid entries, and mirrors each change to the workflow database through the SQL
' helper of the clsWorkFlowSrv object. The Find overloads reset the list with NewArt and then fill
' it from a recordset through ArtDataFromRecordset. Add, Update and Delete write to the database
' first and change the array only once that succeeds. Every database method follows the same rule:
' if no connection is open, it opens one and closes it again on every exit path; an already open
' connection is treated as the caller's transaction and left open. A WorkFlowServer must be set
' before any database method is called, because each of them dereferences it at once.
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.WorkFlow.renvoNix.modErrorLog

''' <summary>
''' The ComClass attribute exposes this class to COM, with the three GUID constants below as its
''' class, interface and events identifiers.
''' </summary>
<ComClass(Arten.ClassId, Arten.InterfaceId, Arten.EventsId)> _
Public Class Arten
    Public Const ClassId As String = "4E6D8FB7-606C-4827-84AC-07D6C62643F8"
    Public Const InterfaceId As String = "2543F4A7-3BBB-4524-927B-F8E6CA7A04BC"
    Public Const EventsId As String = "52CC88FC-2DEE-46cb-9FE7-59357E93EB33"
    
    '-----------------
    ' Objektvariablen
    '-----------------
    Private m_oWorkFlowSrv As clsWorkFlowSrv

    '-----------------
    ' Membervariablen
    '-----------------
    Private m_nCount As Int32 = 0 ' Anzahl aller Aktivitäten

    '------------
    ' Collection
    '------------
    Private m_oArten() As Art

    '---------------------------
    ' Konstruktor / Destruktor
    '---------------------------
    Public Sub New()

        'Nothing
    End Sub

    ''' <summary>
    ''' Only this constructor wires up the workflow server. After the parameterless constructor,
    ''' WorkFlowServer must be assigned before Add, Update, Delete, DeleteCheckListe, Find or
    ''' AktivitaetenCount is called.
    ''' </summary>
    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)

        m_oWorkFlowSrv = oWorkFlowSrv
    End Sub

    '-----------------------------------------
    ' Eigenschaften (Properties)
    ' -> Objektvariablen
    '-----------------------------------------
    ''' <summary>
    ''' OT: WorkFlowServerobjekt
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            WorkFlowServer = m_oWorkFlowSrv
        End Get
        Set(ByVal Value As clsWorkFlowSrv)
            m_oWorkFlowSrv = Value
        End Set
    End Property


    '---------------------------------------
    ' Eigenschaften (Properties)
    ' 1. Reine globale Membervariablen
    '---------------------------------------
    Public ReadOnly Property Count() As Int32
        '----------------------------------------------------
        ' OT: Anzahl aller Aktivitäten (60400 ff)
        '----------------------------------------------------
        Get
            ' This is the number of valid entries, and it can be lower than the array length.
            ' After a Find that returns no rows, for example, Count is 0 while the array still
            ' holds NewArt's blank slot.
            Count = m_nCount
        End Get
    End Property

    '----------------------------------
    ' Indexierte Eigenschaft (Property)
    '----------------------------------
    Default Public Property Item(ByVal nIndex As Int32) As Art
        Get
            ' The only bounds check is the array's own, and the valid indices are 0 to Count - 1.
            ' After an empty Find, Item(0) still returns the blank Art from NewArt instead of
            ' failing.
            Item = m_oArten(nIndex)
        End Get
        Set(ByVal Value As Art)
            ' This replaces only the in-memory entry; nothing is written to the database.
            m_oArten(nIndex) = Value
        End Set
    End Property

    '----------------------------------
    ' Methoden (Add, Update, Delete)
    '----------------------------------
    Public Sub NewArt()
        ' Resets the list to a single blank activity type for entering a new one. The format
        ' fields, AutoArchivierung and ArchivOrdnerId are not set here and keep Art's defaults.
        Dim oNewArt As Art

        ' ReDim without Preserve throws away the previous array and its Art objects. Slot 0 is
        ' therefore always Nothing at this point, and a new Art is created.
        ReDim m_oArten(0)
        If m_oArten(0) Is Nothing Then
            m_oArten(0) = New Art
        End If

        ' Count becomes 1 here, but every Find overload sets it back to 0 right after calling
        ' NewArt, so only the array slot survives there.
        m_nCount = 1

        oNewArt = m_oArten(0)
        With oNewArt
            ' An ArtId of -1 marks a type that has not been stored yet. Add passes this ArtId to
            ' QueryArt before it inserts.
            .ArtId = -1
            .Art = ""
            .HintergrundFarbe = -1
            .TextFarbe = -1
            .TerminAktivitaet = Art.enuTerminAktivitaet.kein
            .Betreff = ""
            .BenutzerFeld1Bezeichnung = ""
            .BenutzerFeld2Bezeichnung = ""
            .BenutzerFeld3Bezeichnung = ""
            .BenutzerFeld4Bezeichnung = ""
            .BenutzerFeld5Bezeichnung = ""
            .BenutzerFeld6Bezeichnung = ""
            .BenutzerFeld7Bezeichnung = ""
            .BenutzerFeld8Bezeichnung = ""
            .BenutzerFeld9Bezeichnung = ""
            .BenutzerFeld10Bezeichnung = ""
            .BenutzerFeld11Bezeichnung = ""
            .BenutzerFeld12Bezeichnung = ""
            .BenutzerFeld13Bezeichnung = ""
            .BenutzerFeld14Bezeichnung = ""
            .BenutzerFeld15Bezeichnung = ""
            .BenutzerFeld16Bezeichnung = ""
            .BenutzerFeld17Bezeichnung = ""
            .BenutzerFeld18Bezeichnung = ""
            .BenutzerFeld19Bezeichnung = ""
            .BenutzerFeld20Bezeichnung = ""
            .FormularPfad = ""
            .CheckListe = False
        End With
    End Sub

    Public Function Add(ByVal oNewArt As Art) As Int32
        
        ' True when a connection was already open on entry. That connection belongs to the caller,
        ' so this method neither closes it nor clears its recordset. False means this method
        ' opened the connection itself and must close it on every exit.
        Dim bTransaction As Boolean

        '-------------------------------------------------
        ' Datenbank öffnen (falls noch nicht geschehen)
        '-------------------------------------------------
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            ' A failure to open returns -1 and leaves the list untouched.
            If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow) Then
                Add = -1
                Exit Function
            End If
        Else
            bTransaction = True
        End If

        '---------------------------------
        ' ID vom Datenbankserver abrufen
        '---------------------------------
        If Not (m_oWorkFlowSrv.SQL.QueryArt(oNewArt.ArtId)) Then
            ' The connection opened here is released on failure. rsArt is cleared before
            ' CloseDatabase, and dbWorkFlow is set to Nothing because every method uses that
            ' Nothing test to decide whether it owns the connection. If dbWorkFlow were left set,
            ' later calls would treat it as a transaction and never close it.
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Add = -1
            Exit Function
        End If

        '-------------------------------
        ' Aktivitätenstammdaten einfügen
        '-------------------------------
        If Not (m_oWorkFlowSrv.SQL.InsertArt(oNewArt)) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Add = -1
            Exit Function
        End If

        ' The new key is read from the ArtId field of rsArt once InsertArt has succeeded. It is
        ' written back into the passed object, so the caller's instance now carries the database
        ' ID.
        oNewArt.ArtId = m_oWorkFlowSrv.SQL.rsArt.Field("ArtId")

        ' Grows the array by one and appends the new type at index m_nCount. Example: with Count 3
        ' the array becomes 0..3, the new type lands at index 3 and Count becomes 4. After an
        ' empty Find (one blank slot, Count 0), the new type replaces slot 0 and Count becomes 1.
        ReDim Preserve m_oArten(m_nCount)
        m_oArten(m_nCount) = oNewArt
        m_nCount = m_nCount + 1

        If Not (bTransaction) Then
            m_oWorkFlowSrv.SQL.rsArt = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        ' Returns the database ArtId on success; every failure path returns -1 instead.
        Add = oNewArt.ArtId
    End Function

    ''' <summary>
    ''' nIndex selects the local slot to replace, while the database row is found through
    ''' oNewArt.ArtId. The two are not checked against each other, so the caller must pass the index
    ''' of the type with that ID. The local slot is replaced only after UpdateArt succeeds, so a
    ''' failed update leaves the list unchanged.
    ''' </summary>
    Public Function Update(ByVal nIndex As Int32, ByVal oNewArt As Art) As Boolean

        Dim bTransaction As Boolean

        '-------------------------------------------------
        ' Datenbank öffnen (falls noch nicht geschehen)
        '-------------------------------------------------
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow) Then
                Update = False
                Exit Function
            End If
        Else
            bTransaction = True
        End If

        '----------------------
        ' Datensatz sperren
        '----------------------
        If Not (m_oWorkFlowSrv.SQL.QueryArt(oNewArt.ArtId)) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Update = False
            Exit Function
        End If

        '----------------------------------------------
        ' Aktivitätenstammdaten aktualisieren in SQL
        '----------------------------------------------
        If Not (m_oWorkFlowSrv.SQL.UpdateArt(oNewArt)) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Update = False
            Exit Function
        End If

        '----------------------------------------------
        ' Aktivitätenstammdaten aktualisieren lokal
        '----------------------------------------------
        m_oArten(nIndex) = oNewArt

        ' Datenbank schliessen
        If Not (bTransaction) Then
            m_oWorkFlowSrv.SQL.rsArt = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Update = True
    End Function

    ''' <summary>
    ''' The row to delete is identified by the ArtId of the local entry at nIndex, so nIndex must
    ''' lie within 0..Count - 1. The array is only compacted after the database delete succeeds.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Int32) As Boolean

        Dim bTransaction As Boolean
        Dim nCountIndex As Int32

        '-------------------------------------------------
        ' Datenbank öffnen (falls noch nicht geschehen)
        '-------------------------------------------------
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow) Then
                Delete = False
                Exit Function
            End If
        Else
            bTransaction = True
        End If

        '---------------------------------------
        ' Datensatz löschen
        '---------------------------------------
        If Not (m_oWorkFlowSrv.SQL.DeleteArt(m_oArten(nIndex).ArtId)) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Delete = False
            Exit Function
        End If

        '----------------------------------------------
        ' Aktivitätenstammdaten löschen lokal
        '----------------------------------------------
        For nCountIndex = nIndex To m_nCount - 2
            ' Shifts every later entry one place to the left over the deleted one. Example: with
            ' Count 4, deleting index 1 copies slot 2 to 1 and slot 3 to 2. Count then becomes 3,
            ' and the ReDim Preserve below drops slot 3.
            m_oArten(nCountIndex) = m_oArten(nCountIndex + 1)
        Next
        m_nCount = m_nCount - 1
        ' Deleting the last remaining type gives ReDim Preserve m_oArten(-1), which leaves an
        ' empty array with Count 0.
        ReDim Preserve m_oArten(m_nCount - 1)

        '------------------------------
        ' Datenbank schliessen
        '------------------------------
        If Not (bTransaction) Then
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Delete = True
    End Function

    ''' <summary>
    ''' Deletes the checklist activities stored for nArtId through DeleteAutoAktivitäten. The local
    ''' list and the Art's CheckListe flag are not changed. Returns False if opening the connection
    ''' or the delete fails.
    ''' </summary>
    Public Function DeleteCheckListe(ByVal nArtId As Int32) As Boolean

        Dim bTransaction As Boolean

        '-------------------------------------------------
        ' Datenbank öffnen (falls noch nicht geschehen)
        '-------------------------------------------------
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow) Then
                DeleteCheckListe = False
                Exit Function
            End If
        Else
            bTransaction = True
        End If

        '--------------------------------------------------------
        ' Checklistenaktivitäten löschen in Datenbank
        '--------------------------------------------------------
        If Not (m_oWorkFlowSrv.SQL.DeleteAutoAktivitäten(nArtId)) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            DeleteCheckListe = False
            Exit Function
        End If

        If Not (bTransaction) Then
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        DeleteCheckListe = True
    End Function


    ''' <summary>
    ''' Loads all activity types. Returns False if opening, querying or reading fails; an empty result
    ''' returns True with Count 0.
    ''' </summary>
    Public Function Find() As Boolean
        Dim bTransaction As Boolean

        ' NewArt followed by Count 0 leaves a one-slot array holding a blank Art, which
        ' ArtDataFromRecordset then reuses as slot 0. Because the list is cleared before the
        ' connection is opened, any failure below leaves Count at 0.
        NewArt()
        m_nCount = 0

        '-------------------------------------------------
        ' Datenbank öffnen (falls noch nicht geschehen)
        '-------------------------------------------------
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow) Then
                Find = False
                Exit Function
            End If
        Else
            bTransaction = True
        End If

        If Not (m_oWorkFlowSrv.SQL.QueryArten) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = False
            Exit Function
        End If

        ' An empty result counts as success. Count stays 0, and ArtDataFromRecordset is not
        ' called.
        If m_oWorkFlowSrv.SQL.rsArten.RecordCount = 0 Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If

        ' The -1 argument loads every row of the recordset into slots 0..RecordCount - 1.
        If Not (ArtDataFromRecordset(m_oWorkFlowSrv.SQL.rsArten, -1)) Then
            ' Count is reset on a read error, but the slots filled before the error keep their
            ' partly loaded data.
            m_nCount = 0
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = False
            Exit Function
        End If

        '-------------------------------------------------
        ' Datenbank schliessen
        '-------------------------------------------------
        If Not (bTransaction) Then
            m_oWorkFlowSrv.SQL.rsArten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Find = True
    End Function

    ''' <summary>
    ''' Follows the same flow as Find() but loads only the type with nArtId, through QueryArt and
    ''' rsArt. A missing ID also returns True with Count 0, so callers must check Count to tell
    ''' found from not found.
    ''' </summary>
    Public Function Find(ByVal nArtId As Int32) As Boolean
        Dim bTransaction As Boolean

        NewArt()
        m_nCount = 0

        '-------------------------------------------------
        ' Datenbank öffnen (falls noch nicht geschehen)
        '-------------------------------------------------
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow) Then
                Find = False
                Exit Function
            End If
        Else
            bTransaction = True
        End If

        If Not (m_oWorkFlowSrv.SQL.QueryArt(nArtId)) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = False
            Exit Function
        End If

        If m_oWorkFlowSrv.SQL.rsArt.RecordCount = 0 Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If

        If Not (ArtDataFromRecordset(m_oWorkFlowSrv.SQL.rsArt, -1)) Then
            m_nCount = 0
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArt = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = False
            Exit Function
        End If

        '-------------------------------------------------
        ' Datenbank schliessen
        '-------------------------------------------------
        If Not (bTransaction) Then
            m_oWorkFlowSrv.SQL.rsArt = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Find = True
    End Function

    ''' <summary>
    ''' Follows the same flow as Find(), except that QueryArten receives bTerminArt. Which types
    ''' that selects is decided inside QueryArten.
    ''' </summary>
    Public Function Find(ByVal bTerminArt As Boolean) As Boolean
        Dim bTransaction As Boolean

        NewArt()
        m_nCount = 0

        '-------------------------------------------------
        ' Datenbank öffnen (falls noch nicht geschehen)
        '-------------------------------------------------
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow) Then
                Find = False
                Exit Function
            End If
        Else
            bTransaction = True
        End If

        If Not (m_oWorkFlowSrv.SQL.QueryArten(bTerminArt)) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = False
            Exit Function
        End If

        If m_oWorkFlowSrv.SQL.rsArten.RecordCount = 0 Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = True
            Exit Function
        End If

        If Not (ArtDataFromRecordset(m_oWorkFlowSrv.SQL.rsArten, -1)) Then
            m_nCount = 0
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsArten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Find = False
            Exit Function
        End If

        '-------------------------------------------------
        ' Datenbank schliessen
        '-------------------------------------------------
        If Not (bTransaction) Then
            m_oWorkFlowSrv.SQL.rsArten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Find = True
    End Function


    ''' <summary>
    ''' Returns -1 when the connection or the query fails, 0 when the count query returns no row,
    ''' and otherwise the Anzahl field of the first row. The list held by this object is not
    ''' touched.
    ''' </summary>
    Public Function AktivitaetenCount(ByVal nArtId As Int32) As Int32
        '--------------------------------------------------------
        ' OT: Anzahl aller Aktivitäten einer Art (60700 ff)
        '--------------------------------------------------------
        Dim bTransaction As Boolean

        '----------------------------
        ' Datenbank öffnen (60701 ff)
        '----------------------------
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If Not (m_oWorkFlowSrv.SQL.dbOpenWorkFlow) Then
                AktivitaetenCount = -1
                Exit Function
            End If
        Else
            bTransaction = True
        End If

        '------------------
        ' Anzahl ermitteln
        '------------------
        If Not (m_oWorkFlowSrv.SQL.QueryAktivitaetenCountArt(nArtId)) Then
            If Not (bTransaction) Then
                m_oWorkFlowSrv.SQL.rsAktivitaetenCount = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            AktivitaetenCount = -1
            Exit Function
        End If

        ' An empty count recordset is treated as zero activities rather than as an error.
        If m_oWorkFlowSrv.SQL.rsAktivitaetenCount.RecordCount = 0 Then
            AktivitaetenCount = 0
        Else
            AktivitaetenCount = m_oWorkFlowSrv.SQL.rsAktivitaetenCount.Field("Anzahl")
        End If

        '----------------------------
        ' Datenbank schliessen
        '----------------------------
        If Not (bTransaction) Then
            m_oWorkFlowSrv.SQL.rsAktivitaetenCount = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
    End Function

    '---------------------------------------
    ' Objektfunktonen für die Anwendung
    ' (weder Methode noch Eigenschaft)
    '---------------------------------------
    Private Function ArtDataFromRecordset(ByVal RS As clsConnRS, Optional ByVal nIndex As Int32 = -1) As Boolean

        ' With nIndex -1, it resizes the array to RecordCount and copies every row in order. Any
        ' other nIndex copies only the current row into that slot without resizing, so the slot
        ' must already exist. Reading starts at the recordset's current position with one MoveNext
        ' per slot, so a full load needs the recordset on its first row.
        Dim Counter As Int32
        Dim nStart As Int32
        Dim nEnd As Int32
        Dim oArt As Art

        Try

            If nIndex = -1 Then
                ' Count is set before the loop. If a row fails part way, Count already claims all
                ' rows, which is why every Find caller resets it to 0 when this returns False.
                m_nCount = RS.RecordCount
                ' Preserve keeps existing Art objects, so slots are reused rather than
                ' replaced. Example: after NewArt the array has one slot, and 5 rows give indices
                ' 0..4. Slot 0 keeps its object and slots 1..4 get new ones below.
                ReDim Preserve m_oArten(m_nCount - 1)
                
                nStart = 0
                nEnd = m_nCount - 1
            Else
                nStart = nIndex
                nEnd = nIndex
            End If

            For Counter = nStart To nEnd

                ' Slots added by ReDim Preserve are Nothing and get a new Art. Slots that already
                ' held an Art are overwritten field by field, so any property not set below keeps
                ' its old value.
                If m_oArten(Counter) Is Nothing Then
                    m_oArten(Counter) = New Art
                End If
                oArt = m_oArten(Counter)

                With oArt
                    .ArtId = RS.Field("ArtId")
                    .Art = RS.Field("Art")
                    .HintergrundFarbe = RS.Field("HintergrundFarbe")
                    .TextFarbe = RS.Field("TextFarbe")
                    ' Only the values 0, 1 and 2 map to kein, intern and extern. Any other stored
                    ' value leaves TerminAktivitaet unchanged: a reused slot keeps its earlier
                    ' value, and a new Art keeps its default.
                    Select Case CInt(RS.Field("TerminAktivitaet"))
                        Case 0
                            .TerminAktivitaet = Art.enuTerminAktivitaet.kein
                        Case 1
                            .TerminAktivitaet = Art.enuTerminAktivitaet.intern
                        Case 2
                            .TerminAktivitaet = Art.enuTerminAktivitaet.extern
                    End Select

                    .Betreff = RS.Field("Betreff")

                    .BenutzerFeld1Bezeichnung = RS.Field("BenutzerFeld1Bezeichnung")
                    .BenutzerFeld2Bezeichnung = RS.Field("BenutzerFeld2Bezeichnung")
                    .BenutzerFeld3Bezeichnung = RS.Field("BenutzerFeld3Bezeichnung")
                    .BenutzerFeld4Bezeichnung = RS.Field("BenutzerFeld4Bezeichnung")
                    .BenutzerFeld5Bezeichnung = RS.Field("BenutzerFeld5Bezeichnung")
                    .BenutzerFeld6Bezeichnung = RS.Field("BenutzerFeld6Bezeichnung")
                    .BenutzerFeld7Bezeichnung = RS.Field("BenutzerFeld7Bezeichnung")
                    .BenutzerFeld8Bezeichnung = RS.Field("BenutzerFeld8Bezeichnung")
                    .BenutzerFeld9Bezeichnung = RS.Field("BenutzerFeld9Bezeichnung")
                    .BenutzerFeld10Bezeichnung = RS.Field("BenutzerFeld10Bezeichnung")
                    ' Format values are read only for user fields 1 to 10; fields 11 to 20 get
                    ' only their labels.
                    .BenutzerFeld1Format = RS.Field("BenutzerFeld1Format")
                    .BenutzerFeld2Format = RS.Field("BenutzerFeld2Format")
                    .BenutzerFeld3Format = RS.Field("BenutzerFeld3Format")
                    .BenutzerFeld4Format = RS.Field("BenutzerFeld4Format")
                    .BenutzerFeld5Format = RS.Field("BenutzerFeld5Format")
                    .BenutzerFeld6Format = RS.Field("BenutzerFeld6Format")
                    .BenutzerFeld7Format = RS.Field("BenutzerFeld7Format")
                    .BenutzerFeld8Format = RS.Field("BenutzerFeld8Format")
                    .BenutzerFeld9Format = RS.Field("BenutzerFeld9Format")
                    .BenutzerFeld10Format = RS.Field("BenutzerFeld10Format")
                    .BenutzerFeld11Bezeichnung = RS.Field("BenutzerFeld11Bezeichnung")
                    .BenutzerFeld12Bezeichnung = RS.Field("BenutzerFeld12Bezeichnung")
                    .BenutzerFeld13Bezeichnung = RS.Field("BenutzerFeld13Bezeichnung")
                    .BenutzerFeld14Bezeichnung = RS.Field("BenutzerFeld14Bezeichnung")
                    .BenutzerFeld15Bezeichnung = RS.Field("BenutzerFeld15Bezeichnung")
                    .BenutzerFeld16Bezeichnung = RS.Field("BenutzerFeld16Bezeichnung")
                    .BenutzerFeld17Bezeichnung = RS.Field("BenutzerFeld17Bezeichnung")
                    .BenutzerFeld18Bezeichnung = RS.Field("BenutzerFeld18Bezeichnung")
                    .BenutzerFeld19Bezeichnung = RS.Field("BenutzerFeld19Bezeichnung")
                    .BenutzerFeld20Bezeichnung = RS.Field("BenutzerFeld20Bezeichnung")

                    .FormularPfad = RS.Field("FormularPfad")

                    .CheckListe = RS.Field("CheckListe")
                    .AutoArchivierung = RS.Field("AutoArchivierung")
                    .ArchivOrdnerId = RS.Field("ArchivOrdnerId")

                End With

                ' Moves one row forward per slot. When a single slot is filled, this still moves
                ' the recordset past the row just read.
                RS.MoveNext(1)
            Next Counter

            Return True
        Catch exc As Exception
            ' Any exception raised while reading or assigning the fields is passed to ErrorLog,
            ' together with the login info, application name and log file of the workflow server.
            ' The method then returns False instead of throwing.
            ErrorLog(exc, "Fehler beim Auslesen der Artdaten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

End Class
