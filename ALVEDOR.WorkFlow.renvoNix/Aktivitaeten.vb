' Keeps an in-memory list of Aktivitaet objects that mirrors rows of the workflow database,
' reached through the SQL helper of the clsWorkFlowSrv passed in. The Find, Search and
' FindProjektAmpelAktivitaeten loaders reset or extend the list, build a WHERE clause by string
' concatenation with quotes doubled by SqlText, run it through the SQL helper and pass the
' recordset to AktivitätDataFromRecordset, which sizes the array and fills each entry. Add,
' Update, Delete and UpdateChecklistenStatus change the database first and touch the array only
' after their SQL calls report success. Each public method that uses the database follows one
' pattern: a connection the caller already opened in SQL.dbWorkFlow is left open, otherwise the
' method opens it itself and closes it and clears the recordset it used before returning. Count,
' not the array length, tells how many entries are valid.
Option Explicit On 
Option Strict On

Imports ALVEDOR.Basics

Imports System.Windows.Forms
Imports ALVEDOR.Common

''' <summary>
''' The ComClass attribute exposes this class to COM under the three identifiers below, so changing
''' any of them gives the class a different COM identity for existing clients.
''' </summary>
<ComClass(Aktivitaeten.ClassId, Aktivitaeten.InterfaceId, Aktivitaeten.EventsId)> _
Public Class Aktivitaeten

#Region "COM-GUIDs"
    ''' <summary>
    ''' Fixed COM identifiers for the class, its interface and its event interface; they are only
    ''' referenced by the ComClass attribute above.
    ''' </summary>
    Public Const ClassId As String = "493CF9B0-6A7D-4687-9594-1142A555C102"
    Public Const InterfaceId As String = "246DAC44-0066-41d6-9041-31B4D20EC54F"
    Public Const EventsId As String = "4D4C80B4-82E6-4eda-995D-AF750F69909D"
#End Region

#Region "Interface..."
    ''' <summary>
    ''' Selects which user columns the date-based Find matches the given users against; the numeric
    ''' values are part of the public interface.
    ''' </summary>
    Public Enum enuUserType
        TeilnehmerUndEigentuemer = 0
        NurTeilnehmer = 1
        NurEigentuemer = 2
        DelegiertUndUnerledigt = 3
    End Enum

    ''' <summary>
    ''' Filter for FindProjektAmpelAktivitaeten: BenutzerFeldKennzeichen is always compared with the
    ''' ProjektAmpelKennzeichen column, while each of the other three fields adds a condition only
    ''' when it is not an empty string.
    ''' </summary>
    Public Structure ProjektAmpelFilter
        Public BenutzerFeldKennzeichen As String
        Public Sachbearbeiter As String
        Public Abteilung As String
        Public Kategorie As String
    End Structure

#End Region
#Region "Classdata..."
    ''' <summary>
    ''' Shared service object; every database call goes through its SQL member, and it also supplies
    ''' the current user, the own-activities switch and the logging settings.
    ''' </summary>
    Private m_oWorkFlowSrv As clsWorkFlowSrv

    ''' <summary>
    ''' Number of valid entries in m_oAktivitäten; after a reset it is 0 while the array still holds
    ''' one placeholder element.
    ''' </summary>
    Private m_nCount As Integer
    ''' <summary>
    ''' Backing array; its upper bound is usually Count - 1, but after NewAktivität followed by
    ''' m_nCount = 0 it holds one blank entry that Count does not include.
    ''' </summary>
    Private m_oAktivitäten() As Aktivitaet
#End Region
#Region "Constructor / Destructor"
    ''' <summary>
    ''' Leaves the service object Nothing, so WorkFlowServer has to be assigned before any method
    ''' that reaches m_oWorkFlowSrv.SQL, or that access throws a NullReferenceException.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Stores the service object that all later database calls and newly created Aktivitaet
    ''' instances use.
    ''' </summary>
    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)
        MyBase.New()
        m_oWorkFlowSrv = oWorkFlowSrv
    End Sub

#End Region

#Region "Properties..."

    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            WorkFlowServer = m_oWorkFlowSrv
        End Get
        Set(ByVal Value As clsWorkFlowSrv)
            m_oWorkFlowSrv = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; only the loaders, Add, Delete and NewAktivität change the underlying counter.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = m_nCount
        End Get
    End Property

    ''' <summary>
    ''' Indexes the array directly without checking Count, so index 0 of an empty result still
    ''' returns the blank placeholder, and an index past the array bound throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property Item(ByVal Index As Integer) As Aktivitaet
        Get
            Item = CType(m_oAktivitäten(Index), Aktivitaet)
        End Get
        Set(ByVal Value As Aktivitaet)
            m_oAktivitäten(Index) = CType(Value, Aktivitaet)
        End Set
    End Property
#End Region

#Region "NewAktivität / Add / Update / Delete / Find..."
    ''' <summary>
    ''' Resets the list to exactly one blank activity with Count 1; the loaders call it and then set
    ''' the counter to 0 so the list reads as empty while slot 0 still holds an object.
    ''' </summary>
    Public Sub NewAktivität()
        ' ReDim without Preserve drops every previous element, so the following check finds slot 0
        ' empty and a new Aktivitaet is created for it.
        ReDim m_oAktivitäten(0)

        If m_oAktivitäten(0) Is Nothing Then
            m_oAktivitäten(0) = New Aktivitaet(m_oWorkFlowSrv)
        End If
        m_nCount = 1
        With m_oAktivitäten(0)
            ' -1 marks an activity without a database row; Search skips the AktivitaetenId filter
            ' for any value not above -1.
            .AktivitaetenId = -1
            .AdrNrGes = ""
            .Vorgang = clsWorkFlowSrv.enuVorgang.None
            .VorgangsNr = ""
            .VorgangsNr2 = ""
            ' Art, Priorität and Selekt are reset to their own blank entries, which gives index 0
            ' of each an element for later code that reads Art(0), Priorität(0) and Selekt(0).
            .Art.NewArt()
            .Status = clsWorkFlowSrv.enuStatus.None
            .Betreff = ""
            .Priorität.NewPriorität()
            .Eigentümer = ""
            .VorherigerEigentümer = ""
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
            ' The yes/no user fields 11 to 20 start as False, which Search treats as no filter for
            ' that field.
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
            .DatumErledigt = ""
            .UserErledigt = ""
            .DatumErfasst = ""
            .UserErfasst = ""
            .DatumÄnderung = ""
            .UserÄnderung = ""
            .DatumWiederVorlage = ""
            .TerminId = -1
            .CheckListe = clsWorkFlowSrv.enuCheckListe.None
            .AktiveRueckmeldungArt = ""
            .AktiveRueckmeldungUser = ""
            .Privat = False
            ' A freshly reset activity reports no pending changes.
            .Changed = False
        End With
    End Sub

    ''' <summary>
    ''' Inserts the activity into the database, writes the generated key back into the passed object
    ''' and appends that object to the list; returns False without changing the list when the
    ''' database cannot be opened or a query fails.
    ''' </summary>
    Public Function Add(ByVal oNewAktivität As Aktivitaet) As Boolean
        Dim bDBopen As Boolean

        ' bDBopen records whether the caller already held the connection; only a connection opened
        ' here is closed again, so callers can batch several calls on one open connection.
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If
        
        ' The row for the current AktivitaetenId is queried before inserting, and the insert goes
        ' through the same rsAktivität recordset that is read back afterwards; a failed query
        ' aborts the insert.
        If m_oWorkFlowSrv.SQL.QueryAktivität(oNewAktivität.AktivitaetenId) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return False
        End If

        ' On failure the recordset and a connection opened here are released before returning
        ' False, as on every other exit path of this method.
        If m_oWorkFlowSrv.SQL.InsertAktivität(oNewAktivität) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return False
        End If


        ' The key assigned by the database is read from rsAktivität after the insert, so the
        ' caller's object carries its real AktivitaetenId once Add returns True.
        oNewAktivität.AktivitaetenId = CInt(m_oWorkFlowSrv.SQL.rsAktivität.Field("AktivitaetenId"))

        ' Grows the array by one and places the object at index Count; after a reset (Count 0, one
        ' placeholder) this overwrites the placeholder, e.g. Count 0 gives ReDim Preserve (0) and
        ' then Count 1.
        ReDim Preserve m_oAktivitäten(m_nCount)
        m_oAktivitäten(m_nCount) = oNewAktivität
        m_nCount = m_nCount + 1

        ' The success path releases the recordset and a connection opened here in the same way as
        ' the failure paths.
        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes the activity to the database and, only if that works, replaces the list entry at
    ''' nIndex with the passed object; nIndex is not checked against Count.
    ''' </summary>
    Public Function Update(ByVal nIndex As Integer, ByVal oNewAktivität As Aktivitaet) As Boolean
        Dim bDBopen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If

        ' Looks up the stored row by the key of the new data, so the passed object has to keep the
        ' AktivitaetenId of the row it replaces.
        If m_oWorkFlowSrv.SQL.QueryAktivität(oNewAktivität.AktivitaetenId) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return False
        End If

        If m_oWorkFlowSrv.SQL.UpdateAktivität(oNewAktivität) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return False
        End If

        ' The list keeps the passed reference itself, so later changes to that object are visible
        ' through Item(nIndex).
        m_oAktivitäten(nIndex) = oNewAktivität

        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True
    End Function

    ''' <summary>
    ''' Stores a new ArchivId for the entry at nIndex in the database and in the list; the result of
    ''' the SQL call is not checked, and exceptions propagate to the caller after the Finally block
    ''' runs.
    ''' </summary>
    Public Sub UpdateArchivId(ByVal nIndex As Integer, ByVal nArchivId As Integer)
        Dim bDBopen As Boolean

        Try
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Exit Sub
                End If
            Else
                bDBopen = True
            End If

            ' The key comes from the cached entry, so nIndex has to point at an activity that was
            ' loaded or added with its real AktivitaetenId.
            m_oWorkFlowSrv.SQL.UpdateArchivId(m_oAktivitäten(nIndex).AktivitaetenId, nArchivId)

            m_oAktivitäten(nIndex).ArchivId = nArchivId

        Finally
            ' Runs on every exit, including exceptions; the Nothing test covers the case where
            ' opening the connection failed and nothing is left to close.
            If bDBopen = False AndAlso Not m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as UpdateArchivId, applied to WorkItemId.
    ''' </summary>
    Public Sub UpdateWorkItemId(ByVal nIndex As Integer, ByVal WorkItemId As Integer)
        Dim bDBopen As Boolean

        Try
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Exit Sub
                End If
            Else
                bDBopen = True
            End If

            m_oWorkFlowSrv.SQL.UpdateWorkItemId(m_oAktivitäten(nIndex).AktivitaetenId, WorkItemId)

            m_oAktivitäten(nIndex).WorkItemId = WorkItemId

        Finally
            If bDBopen = False AndAlso Not m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets the checklist state of the entry at nIndex in the database and then in the list; False
    ''' means the connection could not be opened or one of the two SQL calls failed, and the cached
    ''' value is then left unchanged.
    ''' </summary>
    Public Function UpdateChecklistenStatus(ByVal nIndex As Integer, ByVal nCheckListe As clsWorkFlowSrv.enuCheckListe) As Boolean
        Dim bDBopen As Boolean

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If

        ' The row is queried first by the cached key; a failed query stops the method before any
        ' update is attempted.
        If m_oWorkFlowSrv.SQL.QueryAktivität(m_oAktivitäten(nIndex).AktivitaetenId) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return False
        End If

        If m_oWorkFlowSrv.SQL.UpdateChecklistenStatus(nCheckListe, m_oAktivitäten(nIndex).AktivitaetenId) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return False
        End If

        ' The cached entry is changed only after the database update succeeded, keeping list and
        ' table in step.
        m_oAktivitäten(nIndex).CheckListe = nCheckListe

        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return True
    End Function

    ''' <summary>
    ''' Deletes from the database as well as from the list.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Integer) As Boolean
        Return Delete(nIndex, False)
    End Function
    ''' <summary>
    ''' Removes the entry at nIndex; with bArrayOnly True only the in-memory list changes, which
    ''' lets a caller drop an entry whose row is already gone or is to be kept.
    ''' </summary>
    Public Function Delete(ByVal nIndex As Integer, ByVal bArrayOnly As Boolean) As Boolean
        Dim bDBopen As Boolean

        ' Only the database branch opens a connection, so bDBopen stays False and the closing step
        ' at the end is skipped when bArrayOnly is True.
        If bArrayOnly = False Then
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return False
                End If
            Else
                bDBopen = True
            End If

            ' Dependent sub-activity rows are deleted before the activity row; if that first
            ' delete fails the activity row is left untouched and the list is not changed.
            If m_oWorkFlowSrv.SQL.DeleteUnterAktivität(m_oAktivitäten(nIndex).AktivitaetenId) = False Then
                If bDBopen = False Then
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If
                Return False
            End If
            If m_oWorkFlowSrv.SQL.DeleteAktivität(m_oAktivitäten(nIndex).AktivitaetenId) = False Then
                If bDBopen = False Then
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If
                Return False
            End If
        End If


        Dim nPos As Integer
        ' Shifts every later entry one slot down; for Count 3 and nIndex 0, slot 0 takes slot 1
        ' and slot 1 takes slot 2.
        For nPos = nIndex To (m_nCount - 2)
            m_oAktivitäten(nPos) = m_oAktivitäten(nPos + 1)
        Next nPos

        ' Continuing the example, Count becomes 2 and the array is cut to bounds 0..1; deleting
        ' the last remaining entry gives ReDim Preserve (-1), a zero-length array.
        m_nCount = m_nCount - 1
        ReDim Preserve m_oAktivitäten(m_nCount - 1)

        ' The connection is closed only when the database branch ran and the connection was opened
        ' by this call.
        If bArrayOnly = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads every activity. Returns True even when none exist (Count 0), and False when the
    ''' database cannot be opened or queried or a row cannot be read (Count 0).
    ''' </summary>
    Public Function Find() As Boolean
        Dim bDBopen As Boolean

        ' Reset first so every early return leaves an empty list rather than entries from a
        ' previous load.
        NewAktivität()
        m_nCount = 0

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If

        ' QueryAktivitäten without arguments fills rsAktivitäten; the recordset and a connection
        ' opened here are released on each exit.
        If m_oWorkFlowSrv.SQL.QueryAktivitäten = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return False
        End If

        ' An empty table is a successful load with Count 0.
        If m_oWorkFlowSrv.SQL.rsAktivitäten.RecordCount = 0 Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            Return True
        End If


        ' The loader sets Count to the record count before reading rows, so a read error midway
        ' would leave a partly filled list; resetting Count to 0 keeps the result consistent with
        ' the False returned.
        Dim bOK As Boolean = AktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAktivitäten, -1)
        If Not bOK Then m_nCount = 0


        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        Return bOK
    End Function

    ''' <summary>
    ''' Replaces the list with the activity of the given key.
    ''' </summary>
    Public Function Find(ByVal nAktivitätenId As Integer) As Boolean
        Return Find(nAktivitätenId, False)
    End Function
    ''' <summary>
    ''' Loads the activity with the given key; with bAppend True the current list is kept and the
    ''' row is added only if no entry with that key is present yet.
    ''' </summary>
    Public Function Find(ByVal nAktivitätenId As Integer, ByVal bAppend As Boolean) As Boolean
        Dim bDBopen As Boolean

        Try
            ' Without append the list is reset; with append, Count and the existing entries stay
            ' as they are.
            If bAppend = False Then
                NewAktivität()
                m_nCount = 0
            End If

            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return False
                End If
            Else
                bDBopen = True
            End If

            ' Early returns inside the Try still pass through the Finally block, which releases
            ' the recordset and a connection opened here.
            If m_oWorkFlowSrv.SQL.QueryAktivität(nAktivitätenId) = False Then
                Return False
            End If

            ' A missing key is not an error: the method returns True and Count stays unchanged (0
            ' after a reset).
            If m_oWorkFlowSrv.SQL.rsAktivität.RecordCount = 0 Then
                Return True
            End If

            ' bAppend is passed on as the duplicate check, so appending the same key twice leaves
            ' only one entry.
            If AktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAktivität, -1, bAppend) = False Then
                Return False
            End If

            Return True

        Finally
            ' rsAktivität is cleared even when the caller owns the connection, unlike the
            ' recordsets in most other loaders here.
            m_oWorkFlowSrv.SQL.rsAktivität = Nothing
            If bDBopen = False AndAlso Not m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads the activities of one business process by type, number and optionally Art id; nArtId
    ''' -1 means any Art, and for the Projekt type a configured user field is matched against the
    ''' number as an alternative.
    ''' </summary>
    Public Function Find(ByVal nVorgang As clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, ByVal nArtId As Integer) As Boolean
        Dim bDBopen As Boolean
        Dim sWHERE As String
        Dim sAND As String
        Dim sOR As String
        Dim sBRACK As String

        NewAktivität()
        m_nCount = 0

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If

        sWHERE = ""
        sAND = ""
        ' Despite its name, sOR holds the word AND that joins each further condition to the
        ' previous ones.
        sOR = "AND"
        sBRACK = ""

        ' For the Projekt type with a configured field name, sBRACK opens two parentheses in front
        ' of the first condition so that the alternative added below can be ORed against the type
        ' and number conditions together.
        If nVorgang = clsWorkFlowSrv.enuVorgang.Projekt And m_oWorkFlowSrv.sZuProjNrBenutzerFeld <> "" Then
            sBRACK = "(("
        End If

        If nVorgang <> clsWorkFlowSrv.enuVorgang.None Then
            ' The first condition gets the WHERE keyword plus any opening brackets, each later one
            ' gets the AND joiner.
            sAND = CType(IIf(sWHERE = "", "WHERE " & sBRACK, sOR & " "), String)
            sWHERE = sWHERE & sAND & "Vorgang = " & CInt(nVorgang).ToString & " "
        End If

        If sVorgangsNr <> "" Then
            sAND = CType(IIf(sWHERE = "", "WHERE " & sBRACK, sOR & " "), String)
            sWHERE = sWHERE & sAND & "VorgangsNr = '" & SqlText(sVorgangsNr) & "' "
        End If

        ' Closes the bracket group; for number P1 and configured field F this yields WHERE
        ' ((Vorgang = n AND VorgangsNr = 'P1' ) OR F ='P1') , so a row matching only through F is
        ' found whatever its Vorgang.
        If nVorgang = clsWorkFlowSrv.enuVorgang.Projekt And m_oWorkFlowSrv.sZuProjNrBenutzerFeld <> "" Then
            ' The configured field name is inserted as it is, while the number is quoted through
            ' SqlText.
            sWHERE = sWHERE & ") OR " & m_oWorkFlowSrv.sZuProjNrBenutzerFeld & " ='" & SqlText(sVorgangsNr) & "') "
        End If

        ' The Art condition is ANDed outside the bracket group and therefore applies to both
        ' alternatives.
        If nArtId <> -1 Then
            sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
            sWHERE = sWHERE & sAND & "Art = " & CStr(nArtId) & " "
        End If


        ' With the own-activities switch on, results are limited to activities the current user
        ' owns or those whose ids the Users lookup below returns for that user.
        If m_oWorkFlowSrv.bNurEigeneAktivitäten = True Then
            sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
            sWHERE = sWHERE & sAND & " (Eigentuemer = '" & SqlText(m_oWorkFlowSrv.oDefDim.BenutzerID) & "' "

            Dim sUser(0) As String
            sUser(0) = m_oWorkFlowSrv.oDefDim.BenutzerID
            Dim oUsers As New Users(m_oWorkFlowSrv)
            ' Users.Find receives the current user and an empty third argument here, whereas the
            ' date-based Find passes the date text; its result ids are listed comma-separated,
            ' e.g. 4 and 9 give OR AktivitaetenId IN (4,9).
            oUsers.Find(sUser, Users.enuUserOK.NotOK, "")
            If oUsers.Count > 0 Then
                sWHERE = sWHERE & "OR AktivitaetenId IN ("
                Dim i As Integer
                For i = 0 To oUsers.Count - 1
                    If i = 0 Then
                        sWHERE = sWHERE & CStr(oUsers(0).AktivitätenId)
                    Else
                        sWHERE = sWHERE & "," & CStr(oUsers(i).AktivitätenId)
                    End If
                Next i
                sWHERE = sWHERE & ") "
            End If

            ' Closes the parenthesis opened before Eigentuemer so that the OR stays inside the
            ' restriction.
            sWHERE = sWHERE & ") "
        End If

        ' -1 is passed as the record limit, the same value the address Search uses when no limit
        ' is given.
        If m_oWorkFlowSrv.SQL.QueryAktivitätenWhere(sWHERE, -1) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        ' No matching rows is a successful result with Count 0.
        If m_oWorkFlowSrv.SQL.rsAktivitäten.RecordCount = 0 Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If


        Dim bOK As Boolean = AktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAktivitäten, -1)
        If Not bOK Then m_nCount = 0

        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Return bOK
    End Function
    ''' <summary>
    ''' Searches without an Art restriction by passing -1.
    ''' </summary>
    Public Function Find(ByVal nVorgang As clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String) As Boolean
        Return Find(nVorgang, sVorgangsNr, -1)
    End Function

    ''' <summary>
    ''' Wraps a single user name in a one-element array.
    ''' </summary>
    Public Function Find(ByVal sUser As String) As Boolean
        Dim sUsers(0) As String
        sUsers(0) = sUser

        Return Find(sUsers)
    End Function
    ''' <summary>
    ''' Loads the activities that QueryAktivitäten returns for the given user names; returns True
    ''' with Count 0 when no names remain after filtering.
    ''' </summary>
    Public Function Find(ByVal sUsers() As String) As Boolean
        Dim bDBopen As Boolean

        NewAktivität()
        m_nCount = 0

        ' With the own-activities switch on, every name that does not equal the logged-in user
        ' (ignoring case) is removed from the array before querying.
        If m_oWorkFlowSrv.bNurEigeneAktivitäten = True Then
            Dim nIndex As Integer
            ' Walking from the end means the entries shifted down during a removal have already
            ' been checked; e.g. for A, B, A with the current user A, only B is dropped, giving A,
            ' A.
            For nIndex = sUsers.Length - 1 To 0 Step -1
                If sUsers(nIndex).ToUpper <> bnNETBasis.clsBnNETInit.BenutzerID.ToUpper Then
                    Dim i As Integer
                    For i = nIndex To sUsers.Length - 2
                        sUsers(i) = sUsers(i + 1)
                    Next i
                    ' Shrinks the array by one after the shift; removing the last name leaves a
                    ' zero-length array.
                    ReDim Preserve sUsers(sUsers.GetUpperBound(0) - 1)
                End If
            Next nIndex
        End If

        ' Returns before the database is opened, so no connection is created for an empty user
        ' list.
        If sUsers.Length = 0 Then
            Return True
        End If

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If

        ' rsAktivitäten is released on every exit, together with a connection opened here.
        If m_oWorkFlowSrv.SQL.QueryAktivitäten(sUsers) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If m_oWorkFlowSrv.SQL.rsAktivitäten.RecordCount = 0 Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If


        Dim bOK As Boolean = AktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAktivitäten, -1)
        If Not bOK Then m_nCount = 0

        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Return bOK
    End Function

    ''' <summary>
    ''' Wraps a single user name in a one-element array.
    ''' </summary>
    Public Function Find(ByVal dtDatum As Date, ByVal sUser As String, ByVal nPrioritaet As Integer, ByVal nUserType As enuUserType) As Boolean
        Dim sUsers(0) As String
        sUsers(0) = sUser

        Return Find(dtDatum, sUsers, nPrioritaet, nUserType)
    End Function
    ''' <summary>
    ''' Loads the activities due for the given users up to dtDatum, with the columns compared chosen
    ''' by nUserType and an optional priority filter; an empty priority match, an empty Users lookup
    ''' or an empty WHERE clause return True with Count 0.
    ''' </summary>
    Public Function Find(ByVal dtDatum As Date, ByVal sUsers() As String, ByVal nPrioritaet As Integer, ByVal nUserType As enuUserType) As Boolean
        Dim bDBopen As Boolean
        Dim sPrioritätIds As String
        Dim sWHERE As String
        Dim sAND As String
        Dim sOR As String
        Dim oUsers As Users
        Dim oDelegierungen As Users

        NewAktivität()
        m_nCount = 0

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If

        ' Conditions are joined with AND except the UserZuErledigenBis branch, which is ORed
        ' against everything built before it.
        sWHERE = ""
        sOR = "AND"

        Try
            ' Values below 0 mean no priority filter; a priority with no matching id rows cannot
            ' match any activity, so the method returns early with an empty list.
            If nPrioritaet > -1 Then
                sPrioritätIds = SearchPrioritätIds(nPrioritaet)
                If sPrioritätIds <> "" Then
                    sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                    ' A comma in the id list means more than one id, so IN is used; a single id is
                    ' compared with =.
                    If sPrioritätIds.IndexOf(",") > -1 Then
                        sWHERE = sWHERE & sAND & "Prioritaet IN (" & sPrioritätIds & ") "
                    Else
                        sWHERE = sWHERE & sAND & "Prioritaet = " & sPrioritätIds & " "
                    End If
                Else
                    If bDBopen = False Then
                        m_oWorkFlowSrv.SQL.rsPrioritätId = Nothing
                        m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                        m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                    End If
                    Return True
                End If
            End If

            ' Skipped for NurTeilnehmer. This condition opens two parentheses and closes one,
            ' leaving one open for the user branch to close; dates are written as #MM/dd/yyyy
            ' HH:mm:ss# literals with the month first.
            If IsNothing(dtDatum) = False And _
               nUserType <> enuUserType.NurTeilnehmer Then
                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                sWHERE = sWHERE & sAND & "((DatumWiedervorlage <= #" & _
                        Format(dtDatum, "MM") & "/" & _
                        Format(dtDatum, "dd") & "/" & _
                        Format(dtDatum, "yyyy") & " " & _
                        Format(dtDatum, "HH") & ":" & _
                        Format(dtDatum, "mm") & ":" & _
                        Format(dtDatum, "ss") & "# OR " & _
                        "DatumWiedervorlage IS NULL) "
            End If

            ' Each branch below adds at most one group of user conditions; which rows are excluded
            ' depends on the Status numbers written into the clause.
            If IsNothing(sUsers) = False Then
                Select Case nUserType
                    Case enuUserType.NurEigentuemer
                        ' A one-element array is compared with =, longer arrays with IN.
                        If sUsers.GetUpperBound(0) = 0 Then
                            If sUsers(0) <> "" Then
                                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                                ' The second closing parenthesis at the end of this clause closes
                                ' the one left open by the resubmission date condition.
                                sWHERE = sWHERE & sAND & "(Eigentuemer = '" & SqlText(sUsers(0)) & "' "
                                sWHERE = sWHERE & "AND Status <> 300 AND Status <> 210)) "
                            Else
                                ' With an empty name only the parenthesis left open by the date
                                ' condition is closed, so only the date condition remains.
                                sWHERE = sWHERE & ") "
                            End If
                        Else
                            sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                            sWHERE = sWHERE & sAND & "(Eigentuemer IN ("
                            Dim u As Integer
                            For u = 0 To sUsers.GetUpperBound(0)
                                If u = 0 Then
                                    sWHERE = sWHERE & "'" & SqlText(sUsers(0)) & "'"
                                Else
                                    sWHERE = sWHERE & ",'" & SqlText(sUsers(u)) & "'"
                                End If
                            Next u
                            ' Rows with Status 300 or 210 are excluded for owners, as in the
                            ' single-user form above.
                            sWHERE = sWHERE & ") AND Status <> 300 AND Status <> 210))"
                        End If
                    ' Here no date condition was added and no parenthesis is open; the activity
                    ' ids come from the Users lookup for these names and dtDatum.
                    Case enuUserType.NurTeilnehmer
                        If sUsers(0) <> "" Then
                            oUsers = New Users(m_oWorkFlowSrv)
                            oUsers.Find(sUsers, Users.enuUserOK.NotOK, dtDatum.ToString)
                            If oUsers.Count > 0 Then
                                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                                sWHERE = sWHERE & sAND & "AktivitaetenId IN ("
                                Dim i As Integer
                                For i = 0 To oUsers.Count - 1
                                    If i = 0 Then
                                        sWHERE = sWHERE & CStr(oUsers(i).AktivitätenId)
                                    Else
                                        sWHERE = sWHERE & "," & CStr(oUsers(i).AktivitätenId)
                                    End If
                                Next i
                                sWHERE = sWHERE & ") "
                            Else
                                If bDBopen = False Then
                                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                                End If
                                Return True
                            End If
                        End If
                    ' Combines the owner condition with the activity ids the Users lookup returns
                    ' for these names and dtDatum.
                    Case enuUserType.TeilnehmerUndEigentuemer
                        If sUsers.GetUpperBound(0) = 0 Then
                            If sUsers(0) <> "" Then
                                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                                sWHERE = sWHERE & sAND & "(Eigentuemer = '" & SqlText(sUsers(0)) & "' "
                                sWHERE = sWHERE & "AND Status <> 300 AND Status <> 210)) "
                            Else
                                sWHERE = sWHERE & ") "
                            End If
                        Else
                            sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                            sWHERE = sWHERE & sAND & "(Eigentuemer IN ("
                            Dim u As Integer
                            For u = 0 To sUsers.GetUpperBound(0)
                                If u = 0 Then
                                    sWHERE = sWHERE & "'" & SqlText(sUsers(0)) & "'"
                                Else
                                    sWHERE = sWHERE & ",'" & SqlText(sUsers(u)) & "'"
                                End If
                            Next u
                            sWHERE = sWHERE & ") AND Status <> 300 AND Status <> 210)) "
                        End If

                        ' The id list is ORed after the closed owner group, so these activities
                        ' are returned whatever their resubmission date; e.g. WHERE
                        ' ((DatumWiedervorlage ... ) AND (Eigentuemer = 'U' AND ...)) OR
                        ' AktivitaetenId IN (4,9).
                        If sUsers(0) <> "" Then
                            oDelegierungen = New Users(m_oWorkFlowSrv)
                            oDelegierungen.Find(sUsers, Users.enuUserOK.NotOK, dtDatum.ToString)
                            If oDelegierungen.Count > 0 Then
                                sWHERE = sWHERE & "OR AktivitaetenId IN ("
                                Dim u As Integer
                                For u = 0 To oDelegierungen.Count - 1
                                    If u = 0 Then
                                        sWHERE = sWHERE & CStr(oDelegierungen(0).AktivitätenId)
                                    Else
                                        sWHERE = sWHERE & "," & CStr(oDelegierungen(u).AktivitätenId)
                                    End If
                                Next u
                                sWHERE = sWHERE & ") "
                            End If
                        End If
                    ' Matches the previous owner instead of the owner and keeps only rows with
                    ' Status below 300.
                    Case enuUserType.DelegiertUndUnerledigt
                        If sUsers.GetUpperBound(0) = 0 Then
                            If sUsers(0) <> "" Then
                                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                                sWHERE = sWHERE & sAND & "(VorherigerEigentuemer = '" & SqlText(sUsers(0)) & "' "
                                sWHERE = sWHERE & "AND Status < 300)) "
                            Else
                                sWHERE = sWHERE & ") "
                            End If
                        Else
                            sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                            sWHERE = sWHERE & sAND & "(VorherigerEigentuemer IN ("
                            Dim u As Integer
                            For u = 0 To sUsers.GetUpperBound(0)
                                If u = 0 Then
                                    sWHERE = sWHERE & "'" & SqlText(sUsers(0)) & "'"
                                Else
                                    sWHERE = sWHERE & ",'" & SqlText(sUsers(u)) & "'"
                                End If
                            Next u
                            sWHERE = sWHERE & ") AND Status < 300)) "
                        End If
                End Select

                ' Added for every user type whenever users are given: rows assigned to the user
                ' with a due date not after dtDatum and Status below 300 are ORed in, again
                ' independently of the conditions above.
                If sUsers.GetUpperBound(0) = 0 Then
                    ' If nothing was built yet this becomes the first condition; otherwise OR
                    ' joins it to the whole expression before it.
                    sAND = CType(IIf(sWHERE = "", "WHERE ", "OR "), String)
                    sWHERE = sWHERE & sAND & "(UserZuErledigenBis = '" & SqlText(sUsers(0)) & "' "
                    sWHERE = sWHERE & "AND DatumZuErledigenBis <= #" & _
                                        Format(dtDatum, "MM") & "/" & _
                                        Format(dtDatum, "dd") & "/" & _
                                        Format(dtDatum, "yyyy") & " " & _
                                        Format(dtDatum, "HH") & ":" & _
                                        Format(dtDatum, "mm") & ":" & _
                                        Format(dtDatum, "ss") & "# "
                    sWHERE = sWHERE & "AND Status < 300) "
                Else
                    ' For several users an extra parenthesis is opened with the OR so that the
                    ' user list, status and date test form one group, closed by the final #) .
                    sAND = CType(IIf(sWHERE = "", "WHERE ", "OR ("), String)
                    sWHERE = sWHERE & sAND & "(UserZuErledigenBis IN ("
                    Dim u As Integer
                    For u = 0 To sUsers.GetUpperBound(0)
                        If u = 0 Then
                            sWHERE = sWHERE & "'" & SqlText(sUsers(0)) & "'"
                        Else
                            sWHERE = sWHERE & ",'" & SqlText(sUsers(u)) & "'"
                        End If
                    Next u
                    sWHERE = sWHERE & ") AND Status < 300) "
                    sWHERE = sWHERE & "AND DatumZuErledigenBis <= #" & _
                                        Format(dtDatum, "MM") & "/" & _
                                        Format(dtDatum, "dd") & "/" & _
                                        Format(dtDatum, "yyyy") & " " & _
                                        Format(dtDatum, "HH") & ":" & _
                                        Format(dtDatum, "mm") & ":" & _
                                        Format(dtDatum, "ss") & "#) "
                End If
            End If

            ' With no conditions at all the method returns an empty list rather than querying
            ' every activity.
            If sWHERE = "" Then
                Return True
            End If

            If m_oWorkFlowSrv.bNurEigeneAktivitäten = True Then
                ' Substring(6) removes the leading WHERE and its space (6 characters), so the
                ' earlier clause, with its OR branches, is wrapped in parentheses and the owner
                ' restriction applies to all of them.
                sWHERE = "WHERE (" & sWHERE.Substring(6) & ") AND (Eigentuemer = '" & SqlText(m_oWorkFlowSrv.oDefDim.BenutzerID) & "' "

                Dim sDus(0) As String
                sDus(0) = m_oWorkFlowSrv.oDefDim.BenutzerID
                oDelegierungen = New Users(m_oWorkFlowSrv)
                ' The Users lookup for the logged-in user and dtDatum adds the activity ids that
                ' are visible to that user without ownership.
                oDelegierungen.Find(sDus, Users.enuUserOK.NotOK, dtDatum.ToString)
                If oDelegierungen.Count > 0 Then
                    sWHERE = sWHERE & "OR AktivitaetenId IN ("
                    Dim i As Integer
                    For i = 0 To oDelegierungen.Count - 1
                        If i = 0 Then
                            sWHERE = sWHERE & CStr(oDelegierungen(0).AktivitätenId)
                        Else
                            sWHERE = sWHERE & "," & CStr(oDelegierungen(i).AktivitätenId)
                        End If
                    Next i
                    sWHERE = sWHERE & ") "
                End If

                sWHERE = sWHERE & ") "
            End If

        Catch ex As Exception
            ' Any exception while building the clause, for example from a Users lookup, is logged
            ' and shown as a message, then the method returns False after closing a connection it
            ' opened.
            modErrorLog.ErrorLog(ex, "Fehler beim Erstellen der WHERE-Klausel!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End Try


        ' The finished clause is passed to the SQL helper with record limit -1.
        If m_oWorkFlowSrv.SQL.QueryAktivitätenWhere(sWHERE, -1) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If m_oWorkFlowSrv.SQL.rsAktivitäten.RecordCount = 0 Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If


        ' When reading rows fails, False is returned here; Count keeps whatever the loader set.
        If AktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAktivitäten, -1) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads the activities whose ProjektAmpelKennzeichen equals the filter's
    ''' BenutzerFeldKennzeichen, optionally narrowed by clerk, department and category; there is no
    ''' return value, so callers read Count, which stays 0 on any failure or empty result.
    ''' </summary>
    Public Sub FindProjektAmpelAktivitaeten(ByVal Filter As ProjektAmpelFilter)
        Dim bDBopen As Boolean
        Dim sWHERE As String
        Dim sAND As String
        Dim sOR As String

        NewAktivität()
        m_nCount = 0

        Try
            ' The Finally block below releases the recordset and closes a connection opened here
            ' on every return path.
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return
                End If
            Else
                bDBopen = True
            End If

            sWHERE = ""
            sOR = "AND"

            '-- daten der datenbank entnehmen
            sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
            ' This condition is added unconditionally, so an empty BenutzerFeldKennzeichen matches
            ' only rows whose ProjektAmpelKennzeichen is an empty string.
            sWHERE = sWHERE & sAND & "ProjektAmpelKennzeichen = '" & SqlText(Filter.BenutzerFeldKennzeichen) & "' "

            If Filter.Sachbearbeiter <> "" Then
                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                ' Clerk and department are qualified with the prj alias, so the query run by
                ' QueryProjektAmpelAktivitäten has to provide a source under that name; the
                ' department is compared as text.
                sWHERE = sWHERE & sAND & "prj.SachBearb = '" & SqlText(Filter.Sachbearbeiter) & "' "
            End If

            If Filter.Abteilung <> "" Then
                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                sWHERE = sWHERE & sAND & "prj.AbtNr = '" & SqlText(Filter.Abteilung) & "' "
            End If

            If Filter.Kategorie <> "" Then
                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                sWHERE = sWHERE & sAND & "Kategorie = '" & SqlText(Filter.Kategorie) & "' "
            End If

            ' The WHERE clause goes to a dedicated query that fills rsProjektAmpelAktivitäten
            ' instead of rsAktivitäten.
            If m_oWorkFlowSrv.SQL.QueryProjektAmpelAktivitäten(sWHERE) = False Then
                Return
            End If

            If m_oWorkFlowSrv.SQL.rsProjektAmpelAktivitäten.RecordCount = 0 Then                
                Return
            End If

            ' A failed row read resets Count to 0 so the list is not left half filled.
            If Not AktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsProjektAmpelAktivitäten, -1) Then m_nCount = 0

        Finally
            m_oWorkFlowSrv.SQL.rsProjektAmpelAktivitäten = Nothing
            If bDBopen = False AndAlso Not m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "Search..."


    ''' <summary>
    ''' Searches by example object without info text and replaces the list.
    ''' </summary>
    Public Function Search(ByVal oSearchData As Aktivitaet) As Boolean
        Return Search(oSearchData, "", False)
    End Function
    Public Function Search(ByVal oSearchData As Aktivitaet, ByVal bAppend As Boolean) As Boolean
        Return Search(oSearchData, "", bAppend)
    End Function
    Public Function Search(ByVal oSearchData As Aktivitaet, ByVal sInfo As String) As Boolean
        Return Search(oSearchData, sInfo, False)
    End Function
    ''' <summary>
    ''' Builds an AND-joined WHERE clause from every filled field of oSearchData, optionally
    ''' restricted by ids found through the info text; with bAppend True the result is merged into
    ''' the current list, skipping keys already present.
    ''' </summary>
    Public Function Search(ByVal oSearchData As Aktivitaet, ByVal sInfo As String, ByVal bAppend As Boolean) As Boolean
        Dim bDBopen As Boolean
        Dim sWHERE As String
        Dim sAND As String
        Dim sOR As String
        Dim sArtIds As String
        Dim sPrioritätIds As String
        Dim sAktivitätenIds As String
        Dim sWHERE_BETREFF() As String
        Dim nPos As Integer
        Dim oUsers As Users
        Dim sDus() As String
        Dim dtFROM As Date
        Dim dtTO As Date
        Dim sDatumErfasst() As String
        Dim sDatumFROM As Date
        Dim sDatumTO As Date

        ' Only a non-appending search clears the list.
        If bAppend = False Then
            NewAktivität()
            m_nCount = 0
        End If

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If

        sWHERE = ""
        sOR = "AND"

        Try
            With oSearchData
                ' Numeric fields use sentinels: AktivitaetenId and Vorgang filter only above -1,
                ' AbteilungsNr only above 0, Status only when not None.
                If .AktivitaetenId > -1 Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "AktivitaetenId = " & CStr(.AktivitaetenId) & " "
                End If
                If .AdrNrGes <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "AdrNrGes = '" & SqlText(.AdrNrGes) & "' "
                End If
                If .Vorgang > -1 Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "Vorgang = " & CStr(CInt(.Vorgang)) & " "
                End If
                If .VorgangsNr <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    ' A leading = asks for an exact match: =A1 gives VorgangsNr = 'A1', while A1
                    ' gives VorgangsNr LIKE '%A1%'.
                    If .VorgangsNr.StartsWith("=") Then
                        sWHERE = sWHERE & sAND & "VorgangsNr = '" & SqlText(.VorgangsNr.Remove(0, 1).Trim) & "' "
                    Else
                        sWHERE = sWHERE & sAND & "VorgangsNr LIKE '%" & SqlText(.VorgangsNr) & "%' "
                    End If
                End If
                If .VorgangsNr2 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    If .VorgangsNr2.StartsWith("=") Then
                        sWHERE = sWHERE & sAND & "VorgangsNr2 = '" & SqlText(.VorgangsNr2.Remove(0, 1).Trim) & "' "
                    Else
                        sWHERE = sWHERE & sAND & "VorgangsNr2 LIKE '%" & SqlText(.VorgangsNr2) & "%' "
                    End If
                End If
                ' The Art name is resolved to its ids first; if no Art has that name, no activity
                ' can match and the method returns True with an empty (or unchanged, when
                ' appending) list.
                If .Art(0).Art <> "" Then
                    sArtIds = SearchArtIds(.Art(0).Art)
                    If sArtIds <> "" Then
                        sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                        If sArtIds.IndexOf(",") > -1 Then
                            sWHERE = sWHERE & sAND & "Art IN (" & sArtIds & ") "
                        Else
                            sWHERE = sWHERE & sAND & "Art = " & sArtIds & " "
                        End If
                    Else
                        ' The id lookup leaves rsArtId filled, so it is cleared here before the
                        ' early return together with a connection opened here.
                        If bDBopen = False Then
                            m_oWorkFlowSrv.SQL.rsArtId = Nothing
                            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                        End If
                        Return True
                    End If
                End If
                ' Same resolution for the priority: its ids come from SearchPrioritätIds, and no
                ' ids end the search with an empty result.
                If .Priorität(0).Priorität > -1 Then
                    sPrioritätIds = SearchPrioritätIds(.Priorität(0).Priorität)
                    If sPrioritätIds <> "" Then
                        sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                        If sPrioritätIds.IndexOf(",") > -1 Then
                            sWHERE = sWHERE & sAND & "Prioritaet IN (" & sPrioritätIds & ") "
                        Else
                            sWHERE = sWHERE & sAND & "Prioritaet = " & sPrioritätIds & " "
                        End If
                    Else
                        If bDBopen = False Then
                            m_oWorkFlowSrv.SQL.rsPrioritätId = Nothing
                            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                        End If
                        Return True
                    End If
                End If
                If .Status <> clsWorkFlowSrv.enuStatus.None Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "Status = " & CStr(CInt(.Status)) & " "
                End If
                ' Every space-separated word must occur in Betreff: foo bar gives ( (Betreff LIKE
                ' '%foo%') AND (Betreff LIKE '%bar%') ); two spaces in a row produce an empty word
                ' and thus LIKE '%%'.
                If .Betreff <> "" Then
                    sWHERE_BETREFF = .Betreff.Split(CChar(" "))
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & " ("
                    For nPos = 0 To sWHERE_BETREFF.GetUpperBound(0)
                        If nPos = 0 Then
                            sWHERE = sWHERE & "(Betreff LIKE '%" & SqlText(sWHERE_BETREFF(nPos).Trim) & "%') "
                        Else
                            sWHERE = sWHERE & "AND (Betreff LIKE '%" & SqlText(sWHERE_BETREFF(nPos).Trim) & "%') "
                        End If
                    Next nPos
                    sWHERE = sWHERE & ") "
                End If
                If .Eigentümer <> "" Then
                    sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                    sWHERE = sWHERE & sAND & "Eigentuemer = '" & SqlText(.Eigentümer) & "' "
                End If
                ' A resubmission date selects a whole day: from that day's midnight to the
                ' following midnight, both bounds inclusive, with any time of day in the search
                ' value ignored.
                If IsDate(.DatumWiederVorlage) Then
                    sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)

                    dtFROM = CDate(.DatumWiederVorlage).Date
                    dtTO = CDate(.DatumWiederVorlage).AddDays(1).Date
                    sWHERE = sWHERE & sAND & "DatumWiedervorlage >= #" & _
                                        Format(dtFROM, "MM") & "/" & _
                                        Format(dtFROM, "dd") & "/" & _
                                        Format(dtFROM, "yyyy") & "# AND DatumWiedervorlage <= #" & _
                                        Format(dtTO, "MM") & "/" & _
                                        Format(dtTO, "dd") & "/" & _
                                        Format(dtTO, "yyyy") & "# "
                End If
                ' DatumErfasst accepts either one date or a range written as from-to; a hyphen at
                ' position 0 is not treated as a range separator.
                If IsNothing(.DatumErfasst) = False Then
                    If .DatumErfasst <> "" Then
                        sDatumFROM = Nothing
                        sDatumTO = Nothing
                        If .DatumErfasst.IndexOf("-") > 0 Then
                            sDatumErfasst = .DatumErfasst.Split(CChar("-"))
                            sDatumFROM = CDate(sDatumErfasst(0)).Date
                            ' The end of a range is moved to the next day's midnight so activities
                            ' recorded during the last day are included.
                            sDatumTO = CDate(sDatumErfasst(1)).AddDays(1).Date
                        Else
                            If IsDate(.DatumErfasst) Then
                                sDatumFROM = CDate(.DatumErfasst).Date
                                sDatumTO = CDate(sDatumFROM).AddDays(1).Date
                            End If
                        End If
                        ' A year shown as 0001, which is how Date's default value formats, is
                        ' written as 1901 in the literal.
                        If IsDate(sDatumFROM) And IsDate(sDatumTO) Then
                            sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                            sWHERE = sWHERE & sAND & "DatumErfasst >= #" & _
                                                Format(sDatumFROM, "MM") & "/" & _
                                                Format(sDatumFROM, "dd") & "/" & _
                                                Format(sDatumFROM, "yyyy").Replace("0001", "1901") & "# AND DatumErfasst <= #" & _
                                                Format(sDatumTO, "MM") & "/" & _
                                                Format(sDatumTO, "dd") & "/" & _
                                                Format(sDatumTO, "yyyy").Replace("0001", "1901") & "# "
                        End If
                    End If
                End If
                ' Activity ids matched through the info text are ANDed in; no match ends the
                ' search with an empty result, as for Art and priority.
                If sInfo <> "" Then
                    sAktivitätenIds = SearchAktivitätenIdsInfo(sInfo)
                    If sAktivitätenIds <> "" Then
                        sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                        If sAktivitätenIds.IndexOf(",") > -1 Then
                            sWHERE = sWHERE & sAND & "AktivitaetenId IN (" & sAktivitätenIds & ") "
                        Else
                            sWHERE = sWHERE & sAND & "AktivitaetenId = " & sAktivitätenIds & " "
                        End If
                    Else
                        If bDBopen = False Then
                            m_oWorkFlowSrv.SQL.rsAktivitätenIds = Nothing
                            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                        End If
                        Return True
                    End If
                End If

                ' Text user fields 1 to 10 are matched as substrings with LIKE.
                If .BenutzerFeld1 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld1 LIKE '%" & SqlText(.BenutzerFeld1) & "%' "
                End If
                If .BenutzerFeld2 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld2 LIKE '%" & SqlText(.BenutzerFeld2) & "%' "
                End If
                If .BenutzerFeld3 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld3 LIKE '%" & SqlText(.BenutzerFeld3) & "%' "
                End If
                If .BenutzerFeld4 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld4 LIKE '%" & SqlText(.BenutzerFeld4) & "%' "
                End If
                If .BenutzerFeld5 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld5 LIKE '%" & SqlText(.BenutzerFeld5) & "%' "
                End If
                If .BenutzerFeld6 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld6 LIKE '%" & SqlText(.BenutzerFeld6) & "%' "
                End If
                If .BenutzerFeld7 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld7 LIKE '%" & SqlText(.BenutzerFeld7) & "%' "
                End If
                If .BenutzerFeld8 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld8 LIKE '%" & SqlText(.BenutzerFeld8) & "%' "
                End If
                If .BenutzerFeld9 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld9 LIKE '%" & SqlText(.BenutzerFeld9) & "%' "
                End If
                If .BenutzerFeld10 <> "" Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld10 LIKE '%" & SqlText(.BenutzerFeld10) & "%' "
                End If
                ' Yes/no user fields 11 to 20 filter only when set: True requires a non-zero
                ' column, while False adds no condition, so a search for unset fields is not
                ' possible here.
                If .BenutzerFeld11 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld11 <> 0 "
                End If
                If .BenutzerFeld12 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld12 <> 0 "
                End If
                If .BenutzerFeld13 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld13 <> 0 "
                End If
                If .BenutzerFeld14 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld14 <> 0 "
                End If
                If .BenutzerFeld15 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld15 <> 0 "
                End If
                If .BenutzerFeld16 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld16 <> 0 "
                End If
                If .BenutzerFeld17 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld17 <> 0 "
                End If
                If .BenutzerFeld18 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld18 <> 0 "
                End If
                If .BenutzerFeld19 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld19 <> 0 "
                End If
                If .BenutzerFeld20 = True Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "BenutzerFeld20 <> 0 "
                End If
                ' Selekt filters only when the example's first Selekt entry has an id above -1.
                If .Selekt(0).SelektId > -1 Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "Selekt = " & CStr(.Selekt(0).SelektId) & " "
                End If
                If .AbteilungsNr > 0 Then
                    sAND = CStr(IIf(sWHERE = "", "WHERE ", sOR & " "))
                    sWHERE = sWHERE & sAND & "AbteilungsNr = " & CInt(.AbteilungsNr).ToString & " "
                End If
            End With


            ' An example object with no filled field returns an empty result instead of every
            ' activity.
            If sWHERE = "" Then
                Return True
            End If

            ' All conditions above are ANDed, so the own-activities restriction can be appended
            ' without wrapping them.
            If m_oWorkFlowSrv.bNurEigeneAktivitäten = True Then
                sWHERE = sWHERE & " AND (Eigentuemer = '" & SqlText(m_oWorkFlowSrv.oDefDim.BenutzerID) & "' "

                ReDim sDus(0)
                sDus(0) = m_oWorkFlowSrv.oDefDim.BenutzerID
                oUsers = New Users(m_oWorkFlowSrv)
                ' The example's resubmission date text is passed to the Users lookup as its third
                ' argument.
                oUsers.Find(sDus, Users.enuUserOK.NotOK, oSearchData.DatumWiederVorlage)
                If oUsers.Count > 0 Then
                    sWHERE = sWHERE & "OR AktivitaetenId IN ("
                    Dim i As Integer
                    For i = 0 To oUsers.Count - 1
                        If i = 0 Then
                            sWHERE = sWHERE & CStr(oUsers(0).AktivitätenId)
                        Else
                            sWHERE = sWHERE & "," & CStr(oUsers(i).AktivitätenId)
                        End If
                    Next i
                    sWHERE = sWHERE & ") "
                End If

                sWHERE = sWHERE & ") "
            End If

        Catch ex As Exception
            ' Errors while building the clause, such as a range part that CDate cannot convert,
            ' are logged and shown, and the method returns False.
            modErrorLog.ErrorLog(ex, "Fehler beim Erstellen der WHERE-Klausel!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End Try

        ' Record limit -1 is passed, as in the other full searches.
        If m_oWorkFlowSrv.SQL.QueryAktivitätenWhere(sWHERE, -1) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If m_oWorkFlowSrv.SQL.rsAktivitäten.RecordCount = 0 Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If


        ' bAppend is passed on as the duplicate check, so an appended search adds only activities
        ' whose keys are not yet in the list.
        If AktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAktivitäten, -1, bAppend) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads the activities of an address without a record limit and for any status.
    ''' </summary>
    Public Function Search(ByVal sAdrNrGes As String) As Boolean
        Return Search(sAdrNrGes, -1, clsWorkFlowSrv.enuStatus.None)
    End Function
    Public Function Search(ByVal sAdrNrGes As String, ByVal nRecordCount As Integer) As Boolean
        Return Search(sAdrNrGes, nRecordCount, clsWorkFlowSrv.enuStatus.None)
    End Function
    ''' <summary>
    ''' Loads activities linked to an address in three ways, optionally limited to nRecordCount rows
    ''' and one status; always replaces the list.
    ''' </summary>
    Public Function Search(ByVal sAdrNrGes As String, ByVal nRecordCount As Integer, ByVal nStatus As clsWorkFlowSrv.enuStatus) As Boolean
        Dim bDBopen As Boolean
        Dim sWHERE As String
        Dim sAktivitätenIds As String
        Dim oUsers As Users
        Dim sDus() As String

        NewAktivität()
        m_nCount = 0

        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                Return False
            End If
        Else
            bDBopen = True
        End If

        ' The three alternatives share one parenthesised OR group that is closed further down.
        sWHERE = "WHERE (AdrNrGes = '" & SqlText(sAdrNrGes) & "' "

        ' Rows whose VorgangsNr equals the address number also count when their Art column is 2.
        sWHERE = sWHERE & "OR (VorgangsNr = '" & SqlText(sAdrNrGes) & "' AND Art = 2) "

        ' Ids returned by SearchAktivitätenIdsAdresse form the third alternative; e.g. ids 5 and 7
        ' give OR AktivitaetenId IN (5,7).
        sAktivitätenIds = SearchAktivitätenIdsAdresse(sAdrNrGes)
        If sAktivitätenIds <> "" Then
            If sAktivitätenIds.IndexOf(",") > -1 Then
                sWHERE = sWHERE & "OR AktivitaetenId IN (" & sAktivitätenIds & ") "
            Else
                sWHERE = sWHERE & "OR AktivitaetenId = " & sAktivitätenIds & " "
            End If
        End If
        ' The helper leaves rsAktivitätenIds filled, so it is released here whether or not ids
        ' were found.
        m_oWorkFlowSrv.SQL.rsAktivitätenIds = Nothing

        sWHERE = sWHERE & ") "

        ' Appended after the closed OR group, so the owner restriction applies to all three
        ' alternatives.
        If m_oWorkFlowSrv.bNurEigeneAktivitäten = True Then
            sWHERE = sWHERE & " AND (Eigentuemer = '" & SqlText(m_oWorkFlowSrv.oDefDim.BenutzerID) & "' "

            ReDim sDus(0)
            sDus(0) = m_oWorkFlowSrv.oDefDim.BenutzerID
            oUsers = New Users(m_oWorkFlowSrv)
            oUsers.Find(sDus, Users.enuUserOK.NotOK, "")
            If oUsers.Count > 0 Then
                sWHERE = sWHERE & "OR AktivitaetenId IN ("
                Dim i As Integer
                For i = 0 To oUsers.Count - 1
                    If i = 0 Then
                        sWHERE = sWHERE & CStr(oUsers(0).AktivitätenId)
                    Else
                        sWHERE = sWHERE & "," & CStr(oUsers(i).AktivitätenId)
                    End If
                Next i
                sWHERE = sWHERE & ") "
            End If

            sWHERE = sWHERE & ") "
        End If

        ' The status condition is ANDed after all groups: WHERE (AdrNrGes = 'X' OR ... ) AND
        ' Status = n.
        If nStatus <> clsWorkFlowSrv.enuStatus.None Then
            sWHERE = sWHERE & "AND Status = " & CStr(CInt(nStatus)) & " "
        End If

        ' nRecordCount is handed to the SQL helper as the row limit; the shorter overloads pass
        ' -1.
        If m_oWorkFlowSrv.SQL.QueryAktivitätenWhere(sWHERE, nRecordCount) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If m_oWorkFlowSrv.SQL.rsAktivitäten.RecordCount = 0 Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return True
        End If


        If AktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAktivitäten, -1) = False Then
            If bDBopen = False Then
                m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        If bDBopen = False Then
            m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the comma-separated ids of activities that QueryAktivitätenIdsAdresse finds for the
    ''' address, or an empty string when the query fails, finds nothing or throws; the recordset is
    ''' left for the caller to release.
    ''' </summary>
    Private Function SearchAktivitätenIdsAdresse(ByVal sAdrNrGes As String) As String
        Dim sAktivitätenIds As String

        sAktivitätenIds = ""

        Try
            If m_oWorkFlowSrv.SQL.QueryAktivitätenIdsAdresse(sAdrNrGes) = False Then
                Return ""
            End If

            If m_oWorkFlowSrv.SQL.rsAktivitätenIds.RecordCount = 0 Then
                Return ""
            End If


            ' Walks the recordset to its end, writing a comma before every id except the first, so
            ' rows 4 and 9 give 4,9; callers detect one id versus several by looking for a comma.
            While m_oWorkFlowSrv.SQL.rsAktivitätenIds.EOF = False
                If sAktivitätenIds = "" Then
                    sAktivitätenIds = CStr(m_oWorkFlowSrv.SQL.rsAktivitätenIds.Field("AktivitaetenId"))
                Else
                    sAktivitätenIds = sAktivitätenIds & "," & CStr(m_oWorkFlowSrv.SQL.rsAktivitätenIds.Field("AktivitaetenId"))
                End If
                m_oWorkFlowSrv.SQL.rsAktivitätenIds.MoveNext(1)
            End While

            Return sAktivitätenIds

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Suchen nach den Aktivitäten zur Adresse '" & sAdrNrGes & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same as the address variant, but the ids come from QueryAktivitätenIdsInfo for the given
    ''' info text.
    ''' </summary>
    Private Function SearchAktivitätenIdsInfo(ByVal sInfo As String) As String
        Dim sAktivitätenIds As String

        sAktivitätenIds = ""

        Try
            If m_oWorkFlowSrv.SQL.QueryAktivitätenIdsInfo(sInfo) = False Then
                Return ""
            End If

            If m_oWorkFlowSrv.SQL.rsAktivitätenIds.RecordCount = 0 Then
                Return ""
            End If


            While m_oWorkFlowSrv.SQL.rsAktivitätenIds.EOF = False
                If sAktivitätenIds = "" Then
                    sAktivitätenIds = CStr(m_oWorkFlowSrv.SQL.rsAktivitätenIds.Field("AktivitaetenId"))
                Else
                    sAktivitätenIds = sAktivitätenIds & "," & CStr(m_oWorkFlowSrv.SQL.rsAktivitätenIds.Field("AktivitaetenId"))
                End If
                m_oWorkFlowSrv.SQL.rsAktivitätenIds.MoveNext(1)
            End While

            Return sAktivitätenIds

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Suchen nach den Aktivitäten zur Info '" & sInfo & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the comma-separated ArtId values of the Art entries matching the name exactly, or an
    ''' empty string when there are none or an error occurs; rsArtId stays filled for the caller.
    ''' </summary>
    Private Function SearchArtIds(ByVal sArt As String) As String
        Dim sArtIds As String

        sArtIds = ""

        Try
            ' opEquals makes the name lookup an exact comparison, unlike the priority lookup
            ' below.
            If m_oWorkFlowSrv.SQL.QueryArtID(sArt, clsSQL.enuOperator.opEquals) = False Then
                Return ""
            End If

            If m_oWorkFlowSrv.SQL.rsArtId.RecordCount = 0 Then
                Return ""
            End If


            While m_oWorkFlowSrv.SQL.rsArtId.EOF = False
                If sArtIds = "" Then
                    sArtIds = CStr(m_oWorkFlowSrv.SQL.rsArtId.Field("ArtId"))
                Else
                    sArtIds = sArtIds & "," & CStr(m_oWorkFlowSrv.SQL.rsArtId.Field("ArtId"))
                End If
                m_oWorkFlowSrv.SQL.rsArtId.MoveNext(1)
            End While

            Return sArtIds

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Suchen nach der Art '" & sArt & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the comma-separated PrioritaetenId values found for the priority number, or an empty
    ''' string when there are none or an error occurs; rsPrioritätId stays filled for the caller.
    ''' </summary>
    Private Function SearchPrioritätIds(ByVal nPriorität As Integer) As String
        Dim sPrioritätIds As String

        sPrioritätIds = ""

        Try
            ' The priority lookup uses opLike instead of opEquals.
            If m_oWorkFlowSrv.SQL.QueryPrioritätID(nPriorität, clsSQL.enuOperator.opLike) = False Then
                Return ""
            End If

            If m_oWorkFlowSrv.SQL.rsPrioritätId.RecordCount = 0 Then
                Return ""
            End If


            While m_oWorkFlowSrv.SQL.rsPrioritätId.EOF = False
                If sPrioritätIds = "" Then
                    sPrioritätIds = CStr(m_oWorkFlowSrv.SQL.rsPrioritätId.Field("PrioritaetenId"))
                Else
                    sPrioritätIds = sPrioritätIds & "," & CStr(m_oWorkFlowSrv.SQL.rsPrioritätId.Field("PrioritaetenId"))
                End If
                m_oWorkFlowSrv.SQL.rsPrioritätId.MoveNext(1)
            End While

            Return sPrioritätIds

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Suchen nach der Priorität '" & nPriorität.ToString & "'!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return ""
        End Try
    End Function

#End Region

#Region "AktivitätenVorhanden ..."
    ''' <summary>
    ''' Checks for activities of a process regardless of status.
    ''' </summary>
    Public Function AktivitätenVorhanden(ByVal nVorgang As clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String) As Boolean
        Return AktivitätenVorhanden(nVorgang, sVorgangsNr, clsWorkFlowSrv.enuStatus.None)
    End Function
    ''' <summary>
    ''' Returns True when at least one activity matches the type, number and status; False covers
    ''' both no match and a database failure, which is logged only when an exception occurs.
    ''' </summary>
    Public Function AktivitätenVorhanden(ByVal nVorgang As clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, ByVal nStatus As clsWorkFlowSrv.enuStatus) As Boolean
        Dim bDBopen As Boolean
        Dim sWHERE As String
        Dim sAND As String
        Dim sOR As String

        Try
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return False
                End If
            Else
                bDBopen = True
            End If

            sWHERE = ""
            sAND = ""
            sOR = "AND"

            ' None type, empty number and None status each drop their condition; with all three
            ' dropped the clause is empty and any activity counts.
            If nVorgang <> clsWorkFlowSrv.enuVorgang.None Then
                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                sWHERE = sWHERE & sAND & "Vorgang = " & CInt(nVorgang).ToString & " "
            End If

            If sVorgangsNr <> "" Then
                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                sWHERE = sWHERE & sAND & "VorgangsNr = '" & SqlText(sVorgangsNr) & "' "
            End If

            If nStatus <> clsWorkFlowSrv.enuStatus.None Then
                sAND = CType(IIf(sWHERE = "", "WHERE ", sOR & " "), String)
                sWHERE = sWHERE & sAND & "Status = " & CInt(nStatus).ToString & " "
            End If

            ' A row limit of 1 is enough for an existence test.
            If m_oWorkFlowSrv.SQL.QueryAktivitätenWhere(sWHERE, 1) = False Then
                Return False
            End If

            If m_oWorkFlowSrv.SQL.rsAktivitäten.RecordCount > 0 Then
                Return True
            End If

            Return False

        Catch ex As Exception
            modErrorLog.ErrorLog(ex, "Fehler beim Prüfen, ob Aktivitäten zum Vorgang '" & sVorgangsNr & "' vorhanden sind!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return False

        Finally
            ' The recordset is always released; the connection only when it was opened here.
            m_oWorkFlowSrv.SQL.rsAktivitäten = Nothing

            If bDBopen = False AndAlso Not m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End Try
    End Function
#End Region

#Region "Get... / AktivitätDataFromRecordset"
    ''' <summary>
    ''' Returns the number of activities for a process from the Anzahl column of the count query, 0
    ''' when the query returns no row, and -1 when the connection cannot be opened or the query
    ''' fails.
    ''' </summary>
    Public Function GetAktivitätenCount(ByVal nVorgang As clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String) As Integer
        Dim bDBopen As Boolean

        Try
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return -1
                End If
            Else
                bDBopen = True
            End If


            ' The third argument False asks QueryAktivitaetenCount for all activities;
            ' GetAktivitätenCountOffen passes True instead.
            If m_oWorkFlowSrv.SQL.QueryAktivitaetenCount(nVorgang, sVorgangsNr, False) = False Then
                Return -1
            End If

            With m_oWorkFlowSrv.SQL
                If .rsAktivitaetenCount.RecordCount = 0 Then
                    Return 0
                End If
                Return CInt(.rsAktivitaetenCount.Field("Anzahl"))
            End With

        Finally
            ' When the connection was opened here, the count recordset is released and the
            ' connection closed; a caller-owned connection and its recordset are left as they are.
            If bDBopen = False Then
                With m_oWorkFlowSrv.SQL
                    .rsAktivitaetenCount = Nothing
                    If Not .dbWorkFlow Is Nothing Then
                        .dbWorkFlow.CloseDatabase()
                    End If
                    .dbWorkFlow = Nothing
                End With
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same as GetAktivitätenCount but passes True to QueryAktivitaetenCount, with the same -1 and
    ''' 0 results.
    ''' </summary>
    Public Function GetAktivitätenCountOffen(ByVal nVorgang As clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String) As Integer
        Dim bDBopen As Boolean

        Try
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    Return -1
                End If
            Else
                bDBopen = True
            End If


            If m_oWorkFlowSrv.SQL.QueryAktivitaetenCount(nVorgang, sVorgangsNr, True) = False Then
                Return -1
            End If

            With m_oWorkFlowSrv.SQL
                If .rsAktivitaetenCount.RecordCount = 0 Then
                    Return 0
                End If
                Return CInt(.rsAktivitaetenCount.Field("Anzahl"))
            End With

        Finally
            If bDBopen = False Then
                With m_oWorkFlowSrv.SQL
                    .rsAktivitaetenCount = Nothing
                    If Not .dbWorkFlow Is Nothing Then
                        .dbWorkFlow.CloseDatabase()
                    End If
                    .dbWorkFlow = Nothing
                End With
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads without the duplicate check.
    ''' </summary>
    Private Function AktivitätDataFromRecordset(ByVal RS As bnNETDbConn.clsConnRS, ByVal nIndex As Integer) As Boolean
        Return AktivitätDataFromRecordset(RS, nIndex, False)
    End Function
    ''' <summary>
    ''' Copies the recordset rows into the list starting at the current row; without the duplicate
    ''' check the list is resized to the record count and overwritten from index 0, with it each row
    ''' whose key is not yet listed is appended. Returns False after logging when any field read or
    ''' conversion throws.
    ''' </summary>
    Private Function AktivitätDataFromRecordset(ByVal RS As bnNETDbConn.clsConnRS, ByVal nIndex As Integer, ByVal bDuplexCheck As Boolean) As Boolean
        Dim nRecordCount As Integer
        Dim nArtId As Integer
        Dim nPriorität As Integer
        Dim nSelektId As Integer

        Try
            If bDuplexCheck = False Then
                ' Count is set before any row is read, so an exception later leaves Count at the
                ' full record count; the callers therefore reset it to 0 when False is returned.
                m_nCount = RS.RecordCount
                ' Preserve keeps existing objects, which are reused and overwritten below instead
                ' of being recreated.
                ReDim Preserve m_oAktivitäten(m_nCount - 1)
                nRecordCount = m_nCount
            Else
                nRecordCount = RS.RecordCount
            End If

            Dim i As Integer
            For i = 0 To nRecordCount - 1
                Dim bFound As Boolean = False
                Dim nActIndex As Integer

                ' The duplicate check is used only with nIndex -1; any other nIndex falls back to
                ' writing row i at index i.
                If bDuplexCheck = True And nIndex = -1 Then
                    If m_nCount > 0 Then
                        Dim a As Integer
                        ' Compares the row's key with every array element; when Count is 0 the
                        ' lone placeholder is not examined at all.
                        For a = 0 To m_oAktivitäten.GetUpperBound(0)
                            If m_oAktivitäten(a).AktivitaetenId = CInt(RS.Field("AktivitaetenId")) Then
                                bFound = True
                                Exit For
                            End If
                        Next a
                    End If
                    ' New keys grow the list by one; from Count 0, ReDim without Preserve discards
                    ' the placeholder so a fresh object is created for slot 0.
                    If bFound = False Then
                        If m_nCount = 0 Then
                            ReDim m_oAktivitäten(0)
                            m_nCount = 1
                        Else
                            ReDim Preserve m_oAktivitäten(m_nCount)
                            m_nCount = m_nCount + 1
                        End If
                        nActIndex = m_nCount - 1
                    End If
                Else
                    ' Without the duplicate check row i always goes to slot i.
                    nActIndex = i
                End If

                If bFound = False Then
                    ' A slot that already holds an object from an earlier load is reused and
                    ' overwritten.
                    If m_oAktivitäten(nActIndex) Is Nothing Then
                        m_oAktivitäten(nActIndex) = New Aktivitaet(m_oWorkFlowSrv)
                    End If
                    With m_oAktivitäten(nActIndex)
                        .AktivitaetenId = CInt(RS.Field("AktivitaetenId"))
                        .AdrNrGes = CStr(RS.Field("AdrNrGes"))
                        .Vorgang = CType(CInt(RS.Field("Vorgang")), clsWorkFlowSrv.enuVorgang)
                        .VorgangsNr = CStr(RS.Field("VorgangsNr"))
                        .VorgangsNr2 = CStr(RS.Field("VorgangsNr2"))
                        nArtId = CInt(RS.Field("Art"))
                        ' The related Art, priority and Selekt entries are looked up by id; when
                        ' none is found a blank entry is created so the Art(0) reads below still
                        ' have an element.
                        .Art.Find(nArtId)
                        If .Art.Count = 0 Then
                            .Art.NewArt()
                        End If
                        .Status = CType(CInt(RS.Field("Status")), clsWorkFlowSrv.enuStatus)
                        nPriorität = CInt(RS.Field("Prioritaet"))
                        .Priorität.Find(nPriorität)
                        If .Priorität.Count = 0 Then
                            .Priorität.NewPriorität()
                        End If
                        .BenutzerFeld1 = CStr(RS.Field("BenutzerFeld1"))
                        ' For a user field whose Art format is Datum and whose value parses as a
                        ' date, everything from the first space on is dropped, so a value with a
                        ' time part keeps only its date text.
                        If .Art(0).BenutzerFeld1Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld1) = True Then
                            If .BenutzerFeld1.IndexOf(" ") <> -1 Then
                                .BenutzerFeld1 = CStr(Left(.BenutzerFeld1, .BenutzerFeld1.IndexOf(" "))).Trim
                            End If
                        End If
                        .BenutzerFeld2 = CStr(RS.Field("BenutzerFeld2"))
                        If .Art(0).BenutzerFeld2Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld2) = True Then
                            If .BenutzerFeld2.IndexOf(" ") <> -1 Then
                                .BenutzerFeld2 = Left(.BenutzerFeld2, .BenutzerFeld2.IndexOf(" ")).Trim
                            End If
                        End If
                        .BenutzerFeld3 = CStr(RS.Field("BenutzerFeld3"))
                        If .Art(0).BenutzerFeld3Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld3) = True Then
                            If .BenutzerFeld3.IndexOf(" ") <> -1 Then
                                .BenutzerFeld3 = Left(.BenutzerFeld3, .BenutzerFeld3.IndexOf(" ")).Trim
                            End If
                        End If
                        .BenutzerFeld4 = CStr(RS.Field("BenutzerFeld4"))
                        If .Art(0).BenutzerFeld4Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld4) = True Then
                            If .BenutzerFeld4.IndexOf(" ") <> -1 Then
                                .BenutzerFeld4 = Left(.BenutzerFeld4, .BenutzerFeld4.IndexOf(" ")).Trim
                            End If
                        End If
                        .BenutzerFeld5 = CStr(RS.Field("BenutzerFeld5"))
                        If .Art(0).BenutzerFeld5Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld5) = True Then
                            If .BenutzerFeld5.IndexOf(" ") <> -1 Then
                                .BenutzerFeld5 = Left(.BenutzerFeld5, .BenutzerFeld5.IndexOf(" ")).Trim
                            End If
                        End If
                        .BenutzerFeld6 = CStr(RS.Field("BenutzerFeld6"))
                        If .Art(0).BenutzerFeld6Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld6) = True Then
                            If .BenutzerFeld6.IndexOf(" ") <> -1 Then
                                .BenutzerFeld6 = Left(.BenutzerFeld6, .BenutzerFeld6.IndexOf(" ")).Trim
                            End If
                        End If
                        .BenutzerFeld7 = CStr(RS.Field("BenutzerFeld7"))
                        If .Art(0).BenutzerFeld7Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld7) = True Then
                            If .BenutzerFeld7.IndexOf(" ") <> -1 Then
                                .BenutzerFeld7 = Left(.BenutzerFeld7, .BenutzerFeld7.IndexOf(" ")).Trim
                            End If
                        End If
                        .BenutzerFeld8 = CStr(RS.Field("BenutzerFeld8"))
                        If .Art(0).BenutzerFeld8Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld8) = True Then
                            If .BenutzerFeld8.IndexOf(" ") <> -1 Then
                                .BenutzerFeld8 = Left(.BenutzerFeld8, .BenutzerFeld8.IndexOf(" ")).Trim
                            End If
                        End If
                        .BenutzerFeld9 = CStr(RS.Field("BenutzerFeld9"))
                        If .Art(0).BenutzerFeld9Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld9) = True Then
                            If .BenutzerFeld9.IndexOf(" ") <> -1 Then
                                .BenutzerFeld9 = Left(.BenutzerFeld9, .BenutzerFeld9.IndexOf(" ")).Trim
                            End If
                        End If
                        .BenutzerFeld10 = CStr(RS.Field("BenutzerFeld10"))
                        If .Art(0).BenutzerFeld10Format = Art.enuBenutzerFeldFormat.Datum And _
                            IsDate(.BenutzerFeld10) = True Then
                            If .BenutzerFeld10.IndexOf(" ") <> -1 Then
                                .BenutzerFeld10 = Left(.BenutzerFeld10, .BenutzerFeld10.IndexOf(" ")).Trim
                            End If
                        End If
                        ' Yes/no user fields are converted with CBool, so a Null value in these
                        ' columns raises an exception and ends the read with False.
                        .BenutzerFeld11 = CBool(RS.Field("BenutzerFeld11"))
                        .BenutzerFeld12 = CBool(RS.Field("BenutzerFeld12"))
                        .BenutzerFeld13 = CBool(RS.Field("BenutzerFeld13"))
                        .BenutzerFeld14 = CBool(RS.Field("BenutzerFeld14"))
                        .BenutzerFeld15 = CBool(RS.Field("BenutzerFeld15"))
                        .BenutzerFeld16 = CBool(RS.Field("BenutzerFeld16"))
                        .BenutzerFeld17 = CBool(RS.Field("BenutzerFeld17"))
                        .BenutzerFeld18 = CBool(RS.Field("BenutzerFeld18"))
                        .BenutzerFeld19 = CBool(RS.Field("BenutzerFeld19"))
                        .BenutzerFeld20 = CBool(RS.Field("BenutzerFeld20"))
                        .AbteilungsNr = CInt(RS.Field("AbteilungsNr"))
                        nSelektId = CInt(RS.Field("Selekt"))
                        .Selekt.Find(nSelektId)
                        If .Selekt.Count = 0 Then
                            .Selekt.NewSelekt()
                        End If
                        .Betreff = CStr(RS.Field("Betreff"))
                        .Eigentümer = CStr(RS.Field("Eigentuemer"))
                        .VorherigerEigentümer = CStr(RS.Field("VorherigerEigentuemer"))
                        .DatumErfasst = CStr(RS.Field("DatumErfasst"))
                        .UserErfasst = CStr(RS.Field("UserErfasst"))
                        .DatumÄnderung = CStr(RS.Field("DatumAenderung"))
                        .UserÄnderung = CStr(RS.Field("UserAenderung"))
                        .DatumErledigt = CStr(RS.Field("DatumErledigt"))
                        .UserErledigt = CStr(RS.Field("UserErledigt"))
                        .DatumWiederVorlage = CStr(RS.Field("DatumWiederVorlage"))
                        .TerminId = CInt(RS.Field("TerminId"))
                        .CheckListe = CType(CInt(RS.Field("CheckListe")), clsWorkFlowSrv.enuCheckListe)
                        .AktiveRueckmeldungArt = CStr(RS.Field("AktiveRueckmeldungArt"))
                        .AktiveRueckmeldungUser = CStr(RS.Field("AktiveRueckmeldungUser"))
                        .DatumZuErledigenBis = CStr(RS.Field("DatumZuErledigenBis"))
                        .UserZuErledigenBis = CStr(RS.Field("UserZuErledigenBis"))
                        .Privat = CBool(RS.Field("Privat"))
                        ' An empty ErfassungsArt value is read as manuell; any other value is
                        ' converted to the enum by its number.
                        If CStr(RS.Field("ErfassungsArt")) = "" Then
                            .ErfassungsArt = Aktivitaet.enuErfassungsArt.manuell
                        Else
                            .ErfassungsArt = CType(CInt(RS.Field("ErfassungsArt")), Aktivitaet.enuErfassungsArt)
                        End If
                        .ArchivId = CInt(RS.Field("ArchivId"))
                        ' The WorkItemId column is read only when bAlvedorIntern is set.
                        If m_oWorkFlowSrv.bAlvedorIntern = True Then
                            .WorkItemId = CInt(RS.Field("WorkItemId"))
                        End If
                        .ProjektAmpelKennzeichen = CStr(RS.Field("ProjektAmpelKennzeichen"))
                        .ProjektAmpelSortierung = CInt(RS.Field("ProjektAmpelSortierung"))
                        .ProjektAmpelAnzahlTage = CInt(RS.Field("ProjektAmpelAnzahlTage"))

                        ' Reset last because the assignments above may mark the object as changed.
                        .Changed = False
                    End With
                End If

                ' Moves to the next row after every row, including rows skipped as duplicates, so
                ' the loop stays in step with the recordset.
                RS.MoveNext(1)
            Next i

            Return True
        Catch ex As Exception
            ' Logs with the standard application settings and reports failure; rows read before
            ' the error stay in the list.
            modErrorLog.ErrorLog(ex, "Fehler beim Auslesen der Aktivitätendaten!", modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can be placed inside a quoted SQL string literal:
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then
            ' Nothing is returned unchanged; the string concatenations above then treat it as an
            ' empty string.
            Return sValue
        End If
        Return sValue.Replace("'", "''")
    End Function
#End Region
End Class
