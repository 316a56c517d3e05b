''' <summary>
''' Holds one event activity record as a COM-visible bag of properties: ids, texts, dates kept as
''' strings, ten text and ten Boolean user fields, display and creation modes, and two child
''' objects, Art (Arten) and Selekt (Selekts). The workflow server reference is the only state
''' shared with those children. The constructor taking a server, and later assignments to
''' WorkFlowServer, pass it on to whichever Art and Selekt objects are current. Apart from
''' AbteilungsNr, every setter stores its value unchecked. None of them touch Changed, so callers
''' own that flag.
''' </summary>
<ComClass(EreignisAktivitaet.ClassId, EreignisAktivitaet.InterfaceId, EreignisAktivitaet.EventsId)> _
Public Class EreignisAktivitaet
    ''' <summary>
    ''' The three GUID strings are fed to the ComClass attribute so COM clients see fixed identities
    ''' for the class, its interface and its events; changing any of them breaks bindings that
    ''' registered clients already hold.
    ''' </summary>
    Public Const ClassId As String = "FD919D45-222F-4abf-BFC6-EE08159C1CC5"
    Public Const InterfaceId As String = "33B18FA2-4885-49af-B356-EFD47F1AE3A0"
    Public Const EventsId As String = "613DE6E5-277F-4346-BA6F-0833B65F2BC8"

    ''' <summary>
    ''' This server is handed to m_oArt and m_oSelekt only by the parameterized constructor and the
    ''' WorkFlowServer setter, so the children stay in step only through those two paths.
    ''' </summary>
    Private m_oWorkFlowSrv As clsWorkFlowSrv
    ''' <summary>
    ''' No property setter in this class sets this flag, so it changes only when a caller assigns
    ''' Changed.
    ''' </summary>
    Private m_bChanged As Boolean = False
    ''' <summary>
    ''' Starts at -1, and the setter accepts any integer, including -1 again.
    ''' </summary>
    Private m_nEreignisAktivitaetenId As Integer = -1
    Private m_sBenutzerId As String = ""
    ''' <summary>
    ''' Field initializers run before any constructor body while m_oWorkFlowSrv is still Nothing, so
    ''' this Arten is always constructed with Nothing and only gets a server when one is assigned to
    ''' it afterwards.
    ''' </summary>
    Private m_oArt As New Arten(m_oWorkFlowSrv)
    Private m_sVorgang As String = ""
    Private m_sAktion As String = ""
    Private m_nWiedervorlage As Integer = 0
    ''' <summary>
    ''' Kept as text with the default "08:00"; the setter does not check the format, so any string,
    ''' including an empty one, is stored.
    ''' </summary>
    Private _WiedervorlageUhrzeit As String = "08:00"    'TFS14126
    Private m_sBetreff As String = ""
    Private m_sInfo1 As String = ""
    ''' <summary>
    ''' Both date fields are plain strings with no parsing here, so their format is whatever the
    ''' caller writes.
    ''' </summary>
    Private m_sDatumErfasst As String = ""
    ''' <summary>
    ''' No initializer, so this field is Nothing until set, unlike most other string fields, which
    ''' start as ""; m_sUserÄnderung behaves the same way.
    ''' </summary>
    Private m_sUserErfasst As String
    Private m_sDatumÄnderung As String = ""
    Private m_sUserÄnderung As String
    Private m_nAnlegen As enuAnlegen = enuAnlegen.None
    Private m_nAnzeigen As enuAnzeigen = enuAnzeigen.None
    Private m_sBenutzerFeld1 As String = ""
    Private m_sBenutzerFeld2 As String = ""
    Private m_sBenutzerFeld3 As String = ""
    Private m_sBenutzerFeld4 As String = ""
    Private m_sBenutzerFeld5 As String = ""
    Private m_sBenutzerFeld6 As String = ""
    Private m_sBenutzerFeld7 As String = ""
    Private m_sBenutzerFeld8 As String = ""
    Private m_sBenutzerFeld9 As String = ""
    Private m_sBenutzerFeld10 As String = ""
    ''' <summary>
    ''' Despite the m_s prefix, user fields 11 to 20 are Boolean and start False, while fields 1 to
    ''' 10 are strings starting as "".
    ''' </summary>
    Private m_sBenutzerFeld11 As Boolean = False
    Private m_sBenutzerFeld12 As Boolean = False
    Private m_sBenutzerFeld13 As Boolean = False
    Private m_sBenutzerFeld14 As Boolean = False
    Private m_sBenutzerFeld15 As Boolean = False
    Private m_sBenutzerFeld16 As Boolean = False
    Private m_sBenutzerFeld17 As Boolean = False
    Private m_sBenutzerFeld18 As Boolean = False
    Private m_sBenutzerFeld19 As Boolean = False
    Private m_sBenutzerFeld20 As Boolean = False
    Private m_sAdressen As String = ""
    Private m_sUsers As String = ""
    Private m_nAbteilungsNr As Integer = 0
    ''' <summary>
    ''' Like m_oArt, this Selekts is built while m_oWorkFlowSrv is still Nothing and receives a
    ''' server only when the constructor or WorkFlowServer setter assigns it.
    ''' </summary>
    Private m_oSelekt As New Selekts(m_oWorkFlowSrv)
    Private _ProjektAmpelKennzeichen As String = ""    'TFS14126
    Private _ProjektAmpelSortierung As Integer = 0    'TFS14126
    Private _ProjektAmpelAnzahlTage As Integer = 0    'TFS14126
    ''' <summary>
    ''' Defaults to -1 like the record id, and the setter stores any value unchanged.
    ''' </summary>
    Private _ArchivItemId As Integer = -1    'TFS16100

    ''' <summary>
    ''' No server is assigned here, so NewArt and NewSelekt run on children that were constructed
    ''' with Nothing; assign WorkFlowServer afterwards to connect them.
    ''' </summary>
    Public Sub New()
        Me.m_oArt.NewArt()
        Me.m_oSelekt.NewSelekt()
    End Sub

    ''' <summary>
    ''' The server is set on both children before NewArt and NewSelekt are called, so those calls
    ''' run with the server already in place.
    ''' </summary>
    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)
        Me.m_oWorkFlowSrv = oWorkFlowSrv
        Me.m_oArt.WorkFlowServer = Me.m_oWorkFlowSrv
        Me.m_oSelekt.WorkFlowServer = Me.m_oWorkFlowSrv
        Me.m_oArt.NewArt()
        Me.m_oSelekt.NewSelekt()
    End Sub

    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            Return Me.m_oWorkFlowSrv
        End Get
        Set(ByVal Value As clsWorkFlowSrv)
            ' Only the Art and Selekt objects held at this moment receive the server; an object
            ' assigned later through Art or Selekt does not get it automatically.
            Me.m_oWorkFlowSrv = Value
            Me.m_oArt.WorkFlowServer = Me.m_oWorkFlowSrv
            Me.m_oSelekt.WorkFlowServer = Me.m_oWorkFlowSrv
        End Set
    End Property

    Public Property Changed() As Boolean
        Get
            Return Me.m_bChanged
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bChanged = Value
        End Set
    End Property

    Public Property EreignisAktivitaetenId() As Integer
        Get
            Return Me.m_nEreignisAktivitaetenId
        End Get
        Set(ByVal Value As Integer)
            Me.m_nEreignisAktivitaetenId = Value
        End Set
    End Property

    Public Property BenutzerId() As String
        Get
            Return Me.m_sBenutzerId
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerId = Value
        End Set
    End Property

    Public Property Art() As Arten
        Get
            Return Me.m_oArt
        End Get
        Set(ByVal Value As Arten)
            ' This swaps in the caller's object without giving it this record's server; assigning
            ' WorkFlowServer afterwards pushes the server to the new object.
            Me.m_oArt = Value
        End Set
    End Property

    Public Property Vorgang() As String
        Get
            Return Me.m_sVorgang
        End Get
        Set(ByVal Value As String)
            Me.m_sVorgang = Value
        End Set
    End Property

    Public Property Aktion() As String
        Get
            Return Me.m_sAktion
        End Get
        Set(ByVal Value As String)
            Me.m_sAktion = Value
        End Set
    End Property

    Public Property Wiedervorlage() As Integer
        Get
            Return Me.m_nWiedervorlage
        End Get
        Set(ByVal Value As Integer)
            ' Stored as given, with no range check, so zero and negative values are kept.
            Me.m_nWiedervorlage = Value
        End Set
    End Property

    'TFS14126
    Public Property WiedervorlageUhrzeit() As String
        Get
            Return _WiedervorlageUhrzeit
        End Get
        Set(value As String)
            _WiedervorlageUhrzeit = value
        End Set
    End Property

    Public Property Betreff() As String
        Get
            Return Me.m_sBetreff
        End Get
        Set(ByVal Value As String)
            Me.m_sBetreff = Value
        End Set
    End Property

    Public Property Info1() As String
        Get
            Return Me.m_sInfo1
        End Get
        Set(ByVal Value As String)
            Me.m_sInfo1 = Value
        End Set
    End Property

    Public Property DatumErfasst() As String
        Get
            Return Me.m_sDatumErfasst
        End Get
        Set(ByVal Value As String)
            Me.m_sDatumErfasst = Value
        End Set
    End Property

    Public Property UserErfasst() As String
        Get
            Return Me.m_sUserErfasst
        End Get
        Set(ByVal Value As String)
            Me.m_sUserErfasst = Value
        End Set
    End Property

    Public Property DatumÄnderung() As String
        Get
            Return Me.m_sDatumÄnderung
        End Get
        Set(ByVal Value As String)
            Me.m_sDatumÄnderung = Value
        End Set
    End Property

    Public Property UserÄnderung() As String
        Get
            Return Me.m_sUserÄnderung
        End Get
        Set(ByVal Value As String)
            Me.m_sUserÄnderung = Value
        End Set
    End Property

    Public Property Anlegen() As enuAnlegen
        Get
            Return Me.m_nAnlegen
        End Get
        Set(ByVal Value As enuAnlegen)
            Me.m_nAnlegen = Value
        End Set
    End Property

    Public Property Anzeigen() As enuAnzeigen
        Get
            Return Me.m_nAnzeigen
        End Get
        Set(ByVal Value As enuAnzeigen)
            Me.m_nAnzeigen = Value
        End Set
    End Property

    Public Property BenutzerFeld1() As String
        Get
            Return Me.m_sBenutzerFeld1
        End Get
        Set(ByVal Value As String)
            ' User fields 1 to 10 are plain pass-throughs; empty strings and Nothing are stored as
            ' given.
            Me.m_sBenutzerFeld1 = Value
        End Set
    End Property

    Public Property BenutzerFeld2() As String
        Get
            Return Me.m_sBenutzerFeld2
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld2 = Value
        End Set
    End Property

    Public Property BenutzerFeld3() As String
        Get
            Return Me.m_sBenutzerFeld3
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld3 = Value
        End Set
    End Property

    Public Property BenutzerFeld4() As String
        Get
            Return Me.m_sBenutzerFeld4
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld4 = Value
        End Set
    End Property

    Public Property BenutzerFeld5() As String
        Get
            Return Me.m_sBenutzerFeld5
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld5 = Value
        End Set
    End Property

    Public Property BenutzerFeld6() As String
        Get
            Return Me.m_sBenutzerFeld6
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld6 = Value
        End Set
    End Property

    Public Property BenutzerFeld7() As String
        Get
            Return Me.m_sBenutzerFeld7
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld7 = Value
        End Set
    End Property

    Public Property BenutzerFeld8() As String
        Get
            Return Me.m_sBenutzerFeld8
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld8 = Value
        End Set
    End Property

    Public Property BenutzerFeld9() As String
        Get
            Return Me.m_sBenutzerFeld9
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld9 = Value
        End Set
    End Property

    Public Property BenutzerFeld10() As String
        Get
            Return Me.m_sBenutzerFeld10
        End Get
        Set(ByVal Value As String)
            Me.m_sBenutzerFeld10 = Value
        End Set
    End Property

    Public Property BenutzerFeld11() As Boolean
        Get
            Return Me.m_sBenutzerFeld11
        End Get
        Set(ByVal Value As Boolean)
            ' User fields 11 to 20 only hold True or False, and unset ones read as False.
            Me.m_sBenutzerFeld11 = Value
        End Set
    End Property

    Public Property BenutzerFeld12() As Boolean
        Get
            Return Me.m_sBenutzerFeld12
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld12 = Value
        End Set
    End Property

    Public Property BenutzerFeld13() As Boolean
        Get
            Return Me.m_sBenutzerFeld13
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld13 = Value
        End Set
    End Property

    Public Property BenutzerFeld14() As Boolean
        Get
            Return Me.m_sBenutzerFeld14
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld14 = Value
        End Set
    End Property

    Public Property BenutzerFeld15() As Boolean
        Get
            Return Me.m_sBenutzerFeld15
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld15 = Value
        End Set
    End Property

    Public Property BenutzerFeld16() As Boolean
        Get
            Return Me.m_sBenutzerFeld16
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld16 = Value
        End Set
    End Property

    Public Property BenutzerFeld17() As Boolean
        Get
            Return Me.m_sBenutzerFeld17
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld17 = Value
        End Set
    End Property

    Public Property BenutzerFeld18() As Boolean
        Get
            Return Me.m_sBenutzerFeld18
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld18 = Value
        End Set
    End Property

    Public Property BenutzerFeld19() As Boolean
        Get
            Return Me.m_sBenutzerFeld19
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld19 = Value
        End Set
    End Property

    Public Property BenutzerFeld20() As Boolean
        Get
            Return Me.m_sBenutzerFeld20
        End Get
        Set(ByVal Value As Boolean)
            Me.m_sBenutzerFeld20 = Value
        End Set
    End Property

    Public Property Adressen() As String
        Get
            Return Me.m_sAdressen
        End Get
        Set(ByVal Value As String)
            ' Adressen and Users are single strings; no splitting or validation of their content
            ' happens in this class.
            Me.m_sAdressen = Value
        End Set
    End Property

    Public Property Users() As String
        Get
            Return Me.m_sUsers
        End Get
        Set(ByVal Value As String)
            Me.m_sUsers = Value
        End Set
    End Property

    Public Property AbteilungsNr() As Integer
        Get
            Return Me.m_nAbteilungsNr
        End Get
        Set(ByVal Value As Integer)
            'Änderung TFS9996
            If value = -1 Then
                ' -1 is stored as 0, so the getter never returns -1: setting -1 reads back 0,
                ' setting 7 reads back 7, and another negative such as -2 is stored unchanged.
                Me.m_nAbteilungsNr = 0
            Else
                Me.m_nAbteilungsNr = value
            End If
        End Set
    End Property

    Public Property Selekt() As Selekts
        Get
            Return Me.m_oSelekt
        End Get
        Set(ByVal Value As Selekts)
            ' Like the Art setter, this replaces the child without giving it this record's server,
            ' so set WorkFlowServer afterwards if the new Selekts needs it.
            Me.m_oSelekt = Value
        End Set
    End Property
    'TFS14126
    Public Property ProjektAmpelKennzeichen() As String
        Get
            Return _ProjektAmpelKennzeichen
        End Get
        Set(ByVal value As String)
            ' The three project signal values are stored without checks; both integers start at 0
            ' and the text starts as "".
            _ProjektAmpelKennzeichen = value
        End Set
    End Property
    'TFS14126
    Public Property ProjektAmpelSortierung() As Integer
        Get
            Return _ProjektAmpelSortierung
        End Get
        Set(ByVal value As Integer)
            _ProjektAmpelSortierung = value
        End Set
    End Property
    'TFS14126
    Public Property ProjektAmpelAnzahlTage() As Integer
        Get
            Return _ProjektAmpelAnzahlTage
        End Get
        Set(ByVal value As Integer)
            _ProjektAmpelAnzahlTage = value
        End Set
    End Property
    'TFS16100
    Public Property ArchivItemId() As Integer
        Get
            Return _ArchivItemId
        End Get
        Set(ByVal Value As Integer)
            _ArchivItemId = Value
        End Set
    End Property

    ''' <summary>
    ''' Members are numbered from 0, so None equals the default value of any unset field of this
    ''' type, which matches the explicit None initializers above.
    ''' </summary>
    Public Enum enuAnlegen
        None            'Nicht festgelegt
        Automatisch     'Automatisch
        Wahlweise       'Wahlweise
    End Enum

    ''' <summary>
    ''' It has the same three member names as enuAnlegen but is a separate type, so values from one
    ''' need an explicit conversion to be used as the other.
    ''' </summary>
    Public Enum enuAnzeigen
        None            'Nicht festgelegt
        Automatisch     'Automatisch
        Wahlweise       'Wahlweise
    End Enum
End Class
