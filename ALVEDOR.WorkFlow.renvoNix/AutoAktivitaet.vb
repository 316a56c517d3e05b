' Holds the settings of one automatic activity as a data object exposed to COM. It carries an id,
' a kind held both as an id and as an Arten object, text and user fields, a department number, a
' Selekts object, audit values and project-signal values. Both constructors put the fields into a
' default state, then call NewArt and NewSelekt on the two child objects. The WorkFlowServer
' property passes one server reference to this object and to its current Arten and Selekts, so it
' reaches only the children present when it is set.
Option Strict Off
Option Explicit On

Imports ALVEDOR.WorkFlow.bnNETBasics.CollectionCls


''' <summary>
''' The three GUIDs are the COM class, interface and events identifiers; they must stay identical to
''' the ClassId, InterfaceId and EventsId constants below, or COM clients registered against one set
''' will not find the other.
''' </summary>
<Microsoft.VisualBasic.ComClass("6AB959FC-0A8A-41ed-AE48-8D484DA90D91", "1EED76BB-9EE7-400f-A889-0E3AC8A66D35", "1D204E45-CE62-4ec5-817B-8F37003CA541")> Public Class AutoAktivitaet

    ''' <summary>
    ''' Public copies of the attribute GUIDs, so code can read the identifiers without reflecting on
    ''' the attribute.
    ''' </summary>
    Public Const ClassId As String = "6AB959FC-0A8A-41ed-AE48-8D484DA90D91"
    Public Const InterfaceId As String = "1EED76BB-9EE7-400f-A889-0E3AC8A66D35"
    Public Const EventsId As String = "1D204E45-CE62-4ec5-817B-8F37003CA541"

    ''' <summary>
    ''' Both constructors set the default None (0); the other members are 1 and 2, and nothing in
    ''' this class reads the value beyond storing it.
    ''' </summary>
    Public Enum enuAnlegenBei
        None = 0
        Erstellung = 1
        Erledigt = 2
    End Enum

    ''' <summary>
    ''' Shared with the Arten and Selekts children through the WorkFlowServer setter and the second
    ''' constructor; stays Nothing after the parameterless constructor until the property is
    ''' assigned.
    ''' </summary>
    Dim m_oWorkFlowSrv As clsWorkFlowSrv

    ''' <summary>
    ''' Only the Changed property reads or writes this flag; no other setter in the class updates
    ''' it, so callers must raise it themselves after editing fields.
    ''' </summary>
    Dim m_bChanged As Boolean
    ''' <summary>
    ''' Starts at -1 in both constructors and is only changed through AutoAktivitaetenId.
    ''' </summary>
    Dim m_nAutoAktivitaetenId As Integer
    Dim m_nArtId As Integer
    Dim m_sBenutzerId As String
    Dim m_oArt As Arten
    Dim m_nWiedervorlage As Integer
    Dim m_sBetreff As String
    Dim m_sInfo1 As String
    Dim m_sBenutzerFeld1 As String
    Dim m_sBenutzerFeld2 As String
    Dim m_sBenutzerFeld3 As String
    Dim m_sBenutzerFeld4 As String
    Dim m_sBenutzerFeld5 As String
    Dim m_sBenutzerFeld6 As String
    Dim m_sBenutzerFeld7 As String
    Dim m_sBenutzerFeld8 As String
    Dim m_sBenutzerFeld9 As String
    Dim m_sBenutzerFeld10 As String
    ''' <summary>
    ''' Fields 11 to 20 hold Boolean values despite the m_s prefix, and both constructors start them
    ''' as False; fields 1 to 10 are strings that start empty.
    ''' </summary>
    Dim m_sBenutzerFeld11 As Boolean
    Dim m_sBenutzerFeld12 As Boolean
    Dim m_sBenutzerFeld13 As Boolean
    Dim m_sBenutzerFeld14 As Boolean
    Dim m_sBenutzerFeld15 As Boolean
    Dim m_sBenutzerFeld16 As Boolean
    Dim m_sBenutzerFeld17 As Boolean
    Dim m_sBenutzerFeld18 As Boolean
    Dim m_sBenutzerFeld19 As Boolean
    Dim m_sBenutzerFeld20 As Boolean
    Dim m_nAbteilungsNr As Integer
    Dim m_oSelekt As Selekts
    Dim m_sDatumErfasst As String
    ''' <summary>
    ''' Neither constructor assigns this field or m_sUserÄnderung, so both read Nothing rather than
    ''' an empty string until set.
    ''' </summary>
    Dim m_sUserErfasst As String
    Dim m_sDatumÄnderung As String
    Dim m_sUserÄnderung As String
    Dim m_nAnlegenBei As enuAnlegenBei

    ''' <summary>
    ''' Builds the children while m_oWorkFlowSrv is still Nothing, so Arten and Selekts receive no
    ''' server here; assign WorkFlowServer afterwards to hand them one.
    ''' </summary>
    Public Sub New()
        m_bChanged = False
        m_nAutoAktivitaetenId = -1
        m_nArtId = -1
        m_sBenutzerId = ""
        m_oArt = New Arten(m_oWorkFlowSrv)
        m_nWiedervorlage = 0
        m_sBetreff = ""
        m_sInfo1 = ""
        m_sBenutzerFeld1 = ""
        m_sBenutzerFeld2 = ""
        m_sBenutzerFeld3 = ""
        m_sBenutzerFeld4 = ""
        m_sBenutzerFeld5 = ""
        m_sBenutzerFeld6 = ""
        m_sBenutzerFeld7 = ""
        m_sBenutzerFeld8 = ""
        m_sBenutzerFeld9 = ""
        m_sBenutzerFeld10 = ""
        m_sBenutzerFeld11 = False
        m_sBenutzerFeld12 = False
        m_sBenutzerFeld13 = False
        m_sBenutzerFeld14 = False
        m_sBenutzerFeld15 = False
        m_sBenutzerFeld16 = False
        m_sBenutzerFeld17 = False
        m_sBenutzerFeld18 = False
        m_sBenutzerFeld19 = False
        m_sBenutzerFeld20 = False
        m_nAbteilungsNr = 0
        m_oSelekt = New Selekts(m_oWorkFlowSrv)
        m_sDatumErfasst = ""
        m_sDatumÄnderung = ""
        m_nAnlegenBei = enuAnlegenBei.None
        ' NewArt and NewSelekt run last, after every field of this object has its default.
        m_oArt.NewArt()
        m_oSelekt.NewSelekt()
    End Sub

    ''' <summary>
    ''' Runs the same defaults as the parameterless constructor, then stores the given server and
    ''' passes it to both children before NewArt and NewSelekt are called.
    ''' </summary>
    Public Sub New(oWorkFlowSrv As clsWorkFlowSrv)
        m_bChanged = False
        m_nAutoAktivitaetenId = -1
        m_nArtId = -1
        m_sBenutzerId = ""
        ' At this point m_oWorkFlowSrv has not yet been assigned, so the Arten is built with
        ' Nothing and receives the real server a few lines below.
        m_oArt = New Arten(m_oWorkFlowSrv)
        m_nWiedervorlage = 0
        m_sBetreff = ""
        m_sInfo1 = ""
        m_sBenutzerFeld1 = ""
        m_sBenutzerFeld2 = ""
        m_sBenutzerFeld3 = ""
        m_sBenutzerFeld4 = ""
        m_sBenutzerFeld5 = ""
        m_sBenutzerFeld6 = ""
        m_sBenutzerFeld7 = ""
        m_sBenutzerFeld8 = ""
        m_sBenutzerFeld9 = ""
        m_sBenutzerFeld10 = ""
        m_sBenutzerFeld11 = False
        m_sBenutzerFeld12 = False
        m_sBenutzerFeld13 = False
        m_sBenutzerFeld14 = False
        m_sBenutzerFeld15 = False
        m_sBenutzerFeld16 = False
        m_sBenutzerFeld17 = False
        m_sBenutzerFeld18 = False
        m_sBenutzerFeld19 = False
        m_sBenutzerFeld20 = False
        m_nAbteilungsNr = 0
        m_oSelekt = New Selekts(m_oWorkFlowSrv)
        m_sDatumErfasst = ""
        m_sDatumÄnderung = ""
        m_nAnlegenBei = enuAnlegenBei.None
        ' The server is stored only after both child objects exist, because the next two lines
        ' write it into them.
        m_oWorkFlowSrv = oWorkFlowSrv
        m_oArt.WorkFlowServer = m_oWorkFlowSrv
        m_oSelekt.WorkFlowServer = m_oWorkFlowSrv
        ' NewArt and NewSelekt come after the server assignments, so they run with the children
        ' already holding oWorkFlowSrv.
        m_oArt.NewArt()
        m_oSelekt.NewSelekt()
    End Sub

    ''' <summary>
    ''' The setter writes the new server into whatever Arten and Selekts are held at that moment; if
    ''' Art or Selekt is replaced later, the new object keeps its own server until this property is
    ''' set again.
    ''' </summary>
    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            WorkFlowServer = m_oWorkFlowSrv
        End Get
        Set(ByVal rhs As clsWorkFlowSrv)
            m_oWorkFlowSrv = rhs
            ' Throws a NullReferenceException if Art or Selekt has been set to Nothing, because
            ' the setter dereferences both children.
            m_oArt.WorkFlowServer = m_oWorkFlowSrv
            m_oSelekt.WorkFlowServer = m_oWorkFlowSrv
        End Set
    End Property

    ''' <summary>
    ''' Only reads or writes the flag; no other property setter raises it.
    ''' </summary>
    Public Property Changed() As Boolean
        Get
            Changed = m_bChanged
        End Get
        Set(ByVal rhs As Boolean)
            m_bChanged = rhs
        End Set
    End Property

    Public Property AutoAktivitaetenId() As Integer
        Get
            AutoAktivitaetenId = m_nAutoAktivitaetenId
        End Get
        Set(ByVal rhs As Integer)
            m_nAutoAktivitaetenId = rhs
        End Set
    End Property

    Public Property ArtId() As Integer
        Get
            ArtId = m_nArtId
        End Get
        Set(ByVal rhs As Integer)
            m_nArtId = rhs
        End Set
    End Property

    Public Property BenutzerId() As String
        Get
            BenutzerId = m_sBenutzerId
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerId = rhs
        End Set
    End Property

    ''' <summary>
    ''' Replacing the Arten does not update m_nArtId, and the new object is not given this object's
    ''' server; the two are kept in step only by the caller.
    ''' </summary>
    Public Property Art() As Arten
        Get
            Art = m_oArt
        End Get
        Set(ByVal rhs As Arten)
            m_oArt = rhs
        End Set
    End Property

    Public Property Wiedervorlage() As Integer
        Get
            Wiedervorlage = m_nWiedervorlage
        End Get
        Set(ByVal rhs As Integer)
            m_nWiedervorlage = rhs
        End Set
    End Property

    Public Property Betreff() As String
        Get
            Betreff = m_sBetreff
        End Get
        Set(ByVal rhs As String)
            m_sBetreff = rhs
        End Set
    End Property

    Public Property Info1() As String
        Get
            Info1 = m_sInfo1
        End Get
        Set(ByVal rhs As String)
            m_sInfo1 = rhs
        End Set
    End Property

    Public Property BenutzerFeld1() As String
        Get
            BenutzerFeld1 = m_sBenutzerFeld1
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld1 = rhs
        End Set
    End Property

    Public Property BenutzerFeld2() As String
        Get
            BenutzerFeld2 = m_sBenutzerFeld2
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld2 = rhs
        End Set
    End Property

    Public Property BenutzerFeld3() As String
        Get
            BenutzerFeld3 = m_sBenutzerFeld3
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld3 = rhs
        End Set
    End Property

    Public Property BenutzerFeld4() As String
        Get
            BenutzerFeld4 = m_sBenutzerFeld4
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld4 = rhs
        End Set
    End Property

    Public Property BenutzerFeld5() As String
        Get
            BenutzerFeld5 = m_sBenutzerFeld5
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld5 = rhs
        End Set
    End Property

    Public Property BenutzerFeld6() As String
        Get
            BenutzerFeld6 = m_sBenutzerFeld6
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld6 = rhs
        End Set
    End Property

    Public Property BenutzerFeld7() As String
        Get
            BenutzerFeld7 = m_sBenutzerFeld7
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld7 = rhs
        End Set
    End Property

    Public Property BenutzerFeld8() As String
        Get
            BenutzerFeld8 = m_sBenutzerFeld8
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld8 = rhs
        End Set
    End Property

    Public Property BenutzerFeld9() As String
        Get
            BenutzerFeld9 = m_sBenutzerFeld9
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld9 = rhs
        End Set
    End Property

    Public Property BenutzerFeld10() As String
        Get
            BenutzerFeld10 = m_sBenutzerFeld10
        End Get
        Set(ByVal rhs As String)
            m_sBenutzerFeld10 = rhs
        End Set
    End Property

    Public Property BenutzerFeld11() As Boolean
        Get
            BenutzerFeld11 = m_sBenutzerFeld11
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld11 = rhs
        End Set
    End Property

    Public Property BenutzerFeld12() As Boolean
        Get
            BenutzerFeld12 = m_sBenutzerFeld12
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld12 = rhs
        End Set
    End Property

    Public Property BenutzerFeld13() As Boolean
        Get
            BenutzerFeld13 = m_sBenutzerFeld13
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld13 = rhs
        End Set
    End Property

    Public Property BenutzerFeld14() As Boolean
        Get
            BenutzerFeld14 = m_sBenutzerFeld14
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld14 = rhs
        End Set
    End Property

    Public Property BenutzerFeld15() As Boolean
        Get
            BenutzerFeld15 = m_sBenutzerFeld15
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld15 = rhs
        End Set
    End Property

    Public Property BenutzerFeld16() As Boolean
        Get
            BenutzerFeld16 = m_sBenutzerFeld16
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld16 = rhs
        End Set
    End Property

    Public Property BenutzerFeld17() As Boolean
        Get
            BenutzerFeld17 = m_sBenutzerFeld17
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld17 = rhs
        End Set
    End Property

    Public Property BenutzerFeld18() As Boolean
        Get
            BenutzerFeld18 = m_sBenutzerFeld18
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld18 = rhs
        End Set
    End Property

    Public Property BenutzerFeld19() As Boolean
        Get
            BenutzerFeld19 = m_sBenutzerFeld19
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld19 = rhs
        End Set
    End Property

    Public Property BenutzerFeld20() As Boolean
        Get
            BenutzerFeld20 = m_sBenutzerFeld20
        End Get
        Set(ByVal rhs As Boolean)
            m_sBenutzerFeld20 = rhs
        End Set
    End Property

    ''' <summary>
    ''' Reads back the stored number, which is 0 by default and never -1.
    ''' </summary>
    Public Property AbteilungsNr() As Integer
        Get
            AbteilungsNr = m_nAbteilungsNr
        End Get
        Set(ByVal rhs As Integer)
            ' A value of -1 is stored as 0, so setting -1 reads back 0 while setting 5 reads back
            ' 5; no other value is altered.
            If rhs = -1 Then
                m_nAbteilungsNr = 0
            Else
                m_nAbteilungsNr = rhs
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting a new Selekts does not pass it the current server; set WorkFlowServer afterwards to
    ''' share it.
    ''' </summary>
    Public Property Selekt() As Selekts
        Get
            Selekt = m_oSelekt
        End Get
        Set(ByVal rhs As Selekts)
            m_oSelekt = rhs
        End Set
    End Property

    Public Property DatumErfasst() As String
        Get
            DatumErfasst = m_sDatumErfasst
        End Get
        Set(ByVal rhs As String)
            m_sDatumErfasst = rhs
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing after construction, because neither constructor assigns it.
    ''' </summary>
    Public Property UserErfasst() As String
        Get
            UserErfasst = m_sUserErfasst
        End Get
        Set(ByVal rhs As String)
            m_sUserErfasst = rhs
        End Set
    End Property

    Public Property DatumÄnderung() As String
        Get
            DatumÄnderung = m_sDatumÄnderung
        End Get
        Set(ByVal rhs As String)
            m_sDatumÄnderung = rhs
        End Set
    End Property

    Public Property UserÄnderung() As String
        Get
            UserÄnderung = m_sUserÄnderung
        End Get
        Set(ByVal rhs As String)
            m_sUserÄnderung = rhs
        End Set
    End Property

    ''' <summary>
    ''' Stores any enuAnlegenBei value without checking it, including integers outside 0 to 2 that
    ''' are cast to the enum.
    ''' </summary>
    Public Property AnlegenBei() As enuAnlegenBei
        Get
            AnlegenBei = m_nAnlegenBei
        End Get
        Set(ByVal rhs As enuAnlegenBei)
            m_nAnlegenBei = rhs
        End Set
    End Property

    ''' <summary>
    ''' The three project-signal values are set by their field initialisers, which run before either
    ''' constructor body, giving an empty string and two zeros.
    ''' </summary>
    Private _ProjektAmpelKennzeichen As String = ""
    Public Property ProjektAmpelKennzeichen() As String
        Get
            Return _ProjektAmpelKennzeichen
        End Get
        Set(ByVal value As String)
            _ProjektAmpelKennzeichen = value
        End Set
    End Property

    Private _ProjektAmpelSortierung As Integer = 0
    Public Property ProjektAmpelSortierung() As Integer
        Get
            Return _ProjektAmpelSortierung
        End Get
        Set(ByVal Value As Integer)
            _ProjektAmpelSortierung = Value
        End Set
    End Property

    Private _ProjektAmpelAnzahlTage As Integer = 0
    Public Property ProjektAmpelAnzahlTage() As Integer
        Get
            Return _ProjektAmpelAnzahlTage
        End Get
        Set(ByVal Value As Integer)
            _ProjektAmpelAnzahlTage = Value
        End Set
    End Property
End Class
