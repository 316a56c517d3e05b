' Holds one activity record as a COM-visible data object: identifiers, process links, status,
' subject, twenty user fields, owner data, and timestamps and user names for each step. Almost
' every property is a plain field wrapper with no validation. The exceptions are WorkFlowServer,
' whose setter passes the shared server on to the three child objects for type, priority and
' selection, and AbteilungsNr, which maps -1 to 0. Both constructors create those child objects
' and then reset them through NewArt, NewPriorität and NewSelekt. Clone produces a shallow copy,
' so the copy and the original share the child objects and the server.
Option Strict On
Option Explicit On

Imports bn.ControlTranslation
Imports bn.TextTranslation

''' <summary>
''' ComClassAttribute reads the three GUID constants below as the COM identities of the class, its
''' default interface and its event interface, so they must remain compile-time constants.
''' </summary>
<Microsoft.VisualBasic.ComClass(Aktivitaet.ClassId, Aktivitaet.InterfaceId, Aktivitaet.EventsId)> _
Public Class Aktivitaet
    Implements ICloneable

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "27B3F189-AFC7-45c5-8B00-66D2D8C259BD"
    Public Const InterfaceId As String = "366BEB9B-7CBF-4281-A600-5725EAD296F3"
    Public Const EventsId As String = "B9D341D2-A3CE-47a4-B61C-AC757AC5CB39"
#End Region

    ''' <summary>
    ''' Records how an activity was entered; new instances default to manuell through
    ''' m_nErfassungsArt.
    ''' </summary>
    Enum enuErfassungsArt
        manuell = 0
        AusEreignis = 1
    End Enum
    ''' <summary>
    ''' None uses -1 so that the real values start at 0. The AktiveRueckmeldungArt property is typed
    ''' as String, not as this enum, so any mapping between the two happens outside this class.
    ''' </summary>
    Enum enuAktiveRueckmeldungArt
        None = -1
        Aendrung = 0
        Erledigt = 1
        AenderungUndErledigt = 2
    End Enum
    ''' <summary>
    ''' This is one server reference held here and also handed to m_oArt, m_oPriorität and
    ''' m_oSelekt. It stays Nothing until the second constructor or the WorkFlowServer setter
    ''' assigns it.
    ''' </summary>
    Private m_oWorkFlowSrv As clsWorkFlowSrv
    Public Property WorkFlowServer() As clsWorkFlowSrv
        Get
            Return m_oWorkFlowSrv
        End Get
        Set
            ' The new server is passed to the child objects that exist at this moment. An Art,
            ' Priorität or Selekt assigned later through its own setter does not receive it unless
            ' WorkFlowServer is set again afterwards.
            m_oWorkFlowSrv = Value
            m_oArt.WorkFlowServer = m_oWorkFlowSrv
            m_oPriorität.WorkFlowServer = m_oWorkFlowSrv
            m_oSelekt.WorkFlowServer = m_oWorkFlowSrv

        End Set
    End Property

    ''' <summary>
    ''' No setter in this class raises this flag. Callers must set and clear it themselves when they
    ''' edit the object or save it.
    ''' </summary>
    Private m_bChanged As Boolean = False
    Public Property Changed() As Boolean
        Get
            Return m_bChanged
        End Get
        Set
            m_bChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' A new object starts with -1 here, as do TerminId and WorkItemId, while ArchivId starts with
    ''' 0.
    ''' </summary>
    Private m_nAktivitaetenId As Integer = -1
    Public Property AktivitaetenId() As Integer
        Get
            Return m_nAktivitaetenId
        End Get
        Set
            m_nAktivitaetenId = Value
        End Set
    End Property
    ''' <summary>
    ''' The child objects keep the server they received from their field initializers. That was
    ''' Nothing, because m_oWorkFlowSrv is still unassigned at that point. They are then reset
    ''' through their New methods.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_oArt.NewArt()
        m_oPriorität.NewPriorität()
        m_oSelekt.NewSelekt()
    End Sub
    ''' <summary>
    ''' Field initializers run right after MyBase.New, so the three child objects already exist
    ''' here, built with a Nothing server. The server is assigned to each of them before NewArt,
    ''' NewPriorität and NewSelekt run, so those resets already see it.
    ''' </summary>
    Public Sub New(oWorkFlowSrv As clsWorkFlowSrv)
        MyBase.New()
        m_oWorkFlowSrv = oWorkFlowSrv
        m_oArt.WorkFlowServer = m_oWorkFlowSrv
        m_oPriorität.WorkFlowServer = m_oWorkFlowSrv
        m_oSelekt.WorkFlowServer = m_oWorkFlowSrv
        m_oArt.NewArt()
        m_oPriorität.NewPriorität()
        m_oSelekt.NewSelekt()
    End Sub

    Private m_sAdrNrGes As String = ""
    Public Property AdrNrGes() As String
        Get
            Return m_sAdrNrGes
        End Get
        Set
            m_sAdrNrGes = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to enuVorgang.None until a caller assigns a real value. VorgangsNr and VorgangsNr2
    ''' are stored independently of this value and of each other.
    ''' </summary>
    Private m_nVorgang As clsWorkFlowSrv.enuVorgang = clsWorkFlowSrv.enuVorgang.None
    Public Property Vorgang() As clsWorkFlowSrv.enuVorgang
        Get
            Return m_nVorgang
        End Get
        Set
            m_nVorgang = Value
        End Set
    End Property

    Private m_sVorgangsNr As String = ""
    Public Property VorgangsNr() As String
        Get
            Return m_sVorgangsNr
        End Get
        Set
            m_sVorgangsNr = Value
        End Set
    End Property
    Private m_sVorgangsNr2 As String = ""
    Public Property VorgangsNr2() As String
        Get
            Return m_sVorgangsNr2
        End Get
        Set
            m_sVorgangsNr2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The initializer runs before any constructor body, so Arten receives m_oWorkFlowSrv while it
    ''' is still Nothing. The constructors and the WorkFlowServer setter supply the server
    ''' afterwards.
    ''' </summary>
    Private m_oArt As New Arten(m_oWorkFlowSrv)
    Public Property Art() As Arten
        Get
            Return m_oArt
        End Get
        Set
            ' The object passed in replaces the current one as it is, without receiving
            ' m_oWorkFlowSrv or being reset.
            m_oArt = Value
        End Set
    End Property


    Private m_nStatus As clsWorkFlowSrv.enuStatus = clsWorkFlowSrv.enuStatus.None
    Public Property Status() As clsWorkFlowSrv.enuStatus
        Get
            Return m_nStatus
        End Get
        Set
            m_nStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' This follows the same pattern as m_oArt: it is built with a Nothing server and later updated
    ''' by the constructor or by the WorkFlowServer setter.
    ''' </summary>
    Private m_oPriorität As New Prioritäten(m_oWorkFlowSrv)
    Public Property Priorität() As Prioritäten
        Get
            Return m_oPriorität
        End Get
        Set
            m_oPriorität = Value
        End Set
    End Property

    Private m_sBetreff As String = ""
    Public Property Betreff() As String
        Get
            Return m_sBetreff
        End Get
        Set
            m_sBetreff = Value
        End Set
    End Property

    ''' <summary>
    ''' BenutzerFeld1 to BenutzerFeld10 are free-text fields that start as empty strings.
    ''' </summary>
    Private m_sBenutzerFeld1 As String = ""
    Public Property BenutzerFeld1() As String
        Get
            Return m_sBenutzerFeld1
        End Get
        Set
            m_sBenutzerFeld1 = Value
        End Set
    End Property
    Private m_sBenutzerFeld2 As String = ""
    Public Property BenutzerFeld2() As String
        Get
            Return m_sBenutzerFeld2
        End Get
        Set
            m_sBenutzerFeld2 = Value
        End Set
    End Property
    Private m_sBenutzerFeld3 As String = ""
    Public Property BenutzerFeld3() As String
        Get
            Return m_sBenutzerFeld3
        End Get
        Set
            m_sBenutzerFeld3 = Value
        End Set
    End Property
    Private m_sBenutzerFeld4 As String = ""
    Public Property BenutzerFeld4() As String
        Get
            Return m_sBenutzerFeld4
        End Get
        Set
            m_sBenutzerFeld4 = Value
        End Set
    End Property
    Private m_sBenutzerFeld5 As String = ""
    Public Property BenutzerFeld5() As String
        Get
            Return m_sBenutzerFeld5
        End Get
        Set
            m_sBenutzerFeld5 = Value
        End Set
    End Property
    Private m_sBenutzerFeld6 As String = ""
    Public Property BenutzerFeld6() As String
        Get
            Return m_sBenutzerFeld6
        End Get
        Set
            m_sBenutzerFeld6 = Value
        End Set
    End Property
    Private m_sBenutzerFeld7 As String = ""
    Public Property BenutzerFeld7() As String
        Get
            Return m_sBenutzerFeld7
        End Get
        Set
            m_sBenutzerFeld7 = Value
        End Set
    End Property
    Private m_sBenutzerFeld8 As String = ""
    Public Property BenutzerFeld8() As String
        Get
            Return m_sBenutzerFeld8
        End Get
        Set
            m_sBenutzerFeld8 = Value
        End Set
    End Property
    Private m_sBenutzerFeld9 As String = ""
    Public Property BenutzerFeld9() As String
        Get
            Return m_sBenutzerFeld9
        End Get
        Set
            m_sBenutzerFeld9 = Value
        End Set
    End Property
    Private m_sBenutzerFeld10 As String = ""
    Public Property BenutzerFeld10() As String
        Get
            Return m_sBenutzerFeld10
        End Get
        Set
            m_sBenutzerFeld10 = Value
        End Set
    End Property
    ''' <summary>
    ''' BenutzerFeld11 to BenutzerFeld20 hold Boolean values despite the m_s prefix, and all of them
    ''' start as False.
    ''' </summary>
    Private m_sBenutzerFeld11 As Boolean = False
    Public Property BenutzerFeld11() As Boolean
        Get
            Return m_sBenutzerFeld11
        End Get
        Set
            m_sBenutzerFeld11 = Value
        End Set
    End Property
    Private m_sBenutzerFeld12 As Boolean = False
    Public Property BenutzerFeld12() As Boolean
        Get
            Return m_sBenutzerFeld12
        End Get
        Set
            m_sBenutzerFeld12 = Value
        End Set
    End Property
    Private m_sBenutzerFeld13 As Boolean = False
    Public Property BenutzerFeld13() As Boolean
        Get
            Return m_sBenutzerFeld13
        End Get
        Set
            m_sBenutzerFeld13 = Value
        End Set
    End Property
    Private m_sBenutzerFeld14 As Boolean = False
    Public Property BenutzerFeld14() As Boolean
        Get
            Return m_sBenutzerFeld14
        End Get
        Set
            m_sBenutzerFeld14 = Value
        End Set
    End Property
    Private m_sBenutzerFeld15 As Boolean = False
    Public Property BenutzerFeld15() As Boolean
        Get
            Return m_sBenutzerFeld15
        End Get
        Set
            m_sBenutzerFeld15 = Value
        End Set
    End Property
    Private m_sBenutzerFeld16 As Boolean = False
    Public Property BenutzerFeld16() As Boolean
        Get
            Return m_sBenutzerFeld16
        End Get
        Set
            m_sBenutzerFeld16 = Value
        End Set
    End Property
    Private m_sBenutzerFeld17 As Boolean = False
    Public Property BenutzerFeld17() As Boolean
        Get
            Return m_sBenutzerFeld17
        End Get
        Set
            m_sBenutzerFeld17 = Value
        End Set
    End Property
    Private m_sBenutzerFeld18 As Boolean = False
    Public Property BenutzerFeld18() As Boolean
        Get
            Return m_sBenutzerFeld18
        End Get
        Set
            m_sBenutzerFeld18 = Value
        End Set
    End Property
    Private m_sBenutzerFeld19 As Boolean = False
    Public Property BenutzerFeld19() As Boolean
        Get
            Return m_sBenutzerFeld19
        End Get
        Set
            m_sBenutzerFeld19 = Value
        End Set
    End Property
    Private m_sBenutzerFeld20 As Boolean = False
    Public Property BenutzerFeld20() As Boolean
        Get
            Return m_sBenutzerFeld20
        End Get
        Set
            m_sBenutzerFeld20 = Value
        End Set
    End Property


    ''' <summary>
    ''' The stored value is never -1, so the default of 0 and an assigned -1 read back the same.
    ''' </summary>
    Private m_nAbteilungsNr As Integer = 0
    Public Property AbteilungsNr() As Integer
        Get
            Return m_nAbteilungsNr
        End Get
        Set
            ' For example, setting -1 stores 0, while setting 5 stores 5. Any other negative value
            ' is stored unchanged.
            If Value = -1 Then
                m_nAbteilungsNr = 0
            Else
                m_nAbteilungsNr = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the third child object that receives the shared server, on the same path as m_oArt
    ''' and m_oPriorität.
    ''' </summary>
    Private m_oSelekt As New Selekts(m_oWorkFlowSrv)
    Public Property Selekt() As Selekts
        Get
            Return m_oSelekt
        End Get
        Set
            m_oSelekt = Value
        End Set
    End Property

    ''' <summary>
    ''' Dates are kept as the strings the caller supplies. Nothing here parses or checks them, so
    ''' their format depends on the code that fills them.
    ''' </summary>
    Private m_sDatumErfasst As String = ""
    Public Property DatumErfasst() As String
        Get
            Return m_sDatumErfasst
        End Get
        Set
            m_sDatumErfasst = Value
        End Set
    End Property

    Private m_sUserErfasst As String = ""
    Public Property UserErfasst() As String
        Get
            Return m_sUserErfasst
        End Get
        Set
            m_sUserErfasst = Value
        End Set
    End Property

    Private m_sDatumÄnderung As String = ""
    Public Property DatumÄnderung() As String
        Get
            Return m_sDatumÄnderung
        End Get
        Set
            m_sDatumÄnderung = Value
        End Set
    End Property

    Private m_sUserÄnderung As String = ""
    Public Property UserÄnderung() As String
        Get
            Return m_sUserÄnderung
        End Get
        Set
            m_sUserÄnderung = Value
        End Set
    End Property

    Private m_sDatumErledigt As String = ""
    Public Property DatumErledigt() As String
        Get
            Return m_sDatumErledigt
        End Get
        Set
            m_sDatumErledigt = Value
        End Set
    End Property

    Private m_sUserErledigt As String = ""
    Public Property UserErledigt() As String
        Get
            Return m_sUserErledigt
        End Get
        Set
            m_sUserErledigt = Value
        End Set
    End Property
    Private m_sDatumWiederVorlage As String = ""
    Public Property DatumWiederVorlage() As String
        Get
            Return m_sDatumWiederVorlage
        End Get
        Set
            m_sDatumWiederVorlage = Value
        End Set
    End Property
    Private m_sEigentümer As String = ""
    Public Property Eigentümer() As String
        Get
            Return m_sEigentümer
        End Get
        Set
            m_sEigentümer = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning Eigentümer does not update this field. A caller that changes the owner must copy
    ''' the old value here itself if it wants it kept.
    ''' </summary>
    Private m_sVorherigerEigentümer As String = ""
    Public Property VorherigerEigentümer() As String
        Get
            Return m_sVorherigerEigentümer
        End Get
        Set
            m_sVorherigerEigentümer = Value
        End Set
    End Property
    Private m_nTerminId As Integer = -1
    Public Property TerminId() As Integer
        Get
            Return m_nTerminId
        End Get
        Set
            m_nTerminId = Value
        End Set
    End Property

    ''' <summary>
    ''' The field name drops a letter compared with the property name, but both refer to this one
    ''' value, which starts at enuCheckListe.None.
    ''' </summary>
    Private m_nCheckLise As clsWorkFlowSrv.enuCheckListe = clsWorkFlowSrv.enuCheckListe.None
    Public Property CheckListe() As clsWorkFlowSrv.enuCheckListe
        Get
            Return m_nCheckLise
        End Get
        Set
            m_nCheckLise = Value
        End Set
    End Property

    Private m_sAktivieRueckmeldungUser As String = ""
    Public Property AktiveRueckmeldungUser() As String
        Get
            Return m_sAktivieRueckmeldungUser
        End Get
        Set
            m_sAktivieRueckmeldungUser = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other string fields, this one has no initializer, so it reads as Nothing rather
    ''' than an empty string until it is assigned.
    ''' </summary>
    Private m_sAktiveRueckmeldungArt As String
    Public Property AktiveRueckmeldungArt() As String
        Get
            Return m_sAktiveRueckmeldungArt
        End Get
        Set
            m_sAktiveRueckmeldungArt = Value
        End Set
    End Property

    ''' <summary>
    ''' This date is paired with UserZuErledigenBis below. Each is stored as given, and neither is
    ''' checked against the other.
    ''' </summary>
    Private m_sDatumZuErledigenBis As String = ""
    Public Property DatumZuErledigenBis() As String
        Get
            Return m_sDatumZuErledigenBis
        End Get
        Set
            m_sDatumZuErledigenBis = Value
        End Set
    End Property
    Private m_sUserZuErledigenBis As String = ""
    Public Property UserZuErledigenBis() As String
        Get
            Return m_sUserZuErledigenBis
        End Get
        Set
            m_sUserZuErledigenBis = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as False. Nothing in this class reads this flag.
    ''' </summary>
    Private m_bPrivat As Boolean = False
    Public Property Privat() As Boolean
        Get
            Return m_bPrivat
        End Get
        Set
            m_bPrivat = Value
        End Set
    End Property
    Private m_nErfassungsArt As enuErfassungsArt = enuErfassungsArt.manuell
    Public Property ErfassungsArt() As enuErfassungsArt
        Get
            Return m_nErfassungsArt
        End Get
        Set
            m_nErfassungsArt = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 rather than the -1 used by the other Id fields. Code that checks for an unset
    ''' value needs to treat this field differently.
    ''' </summary>
    Private m_nArchivId As Integer = 0
    Public Property ArchivId() As Integer
        Get
            Return m_nArchivId
        End Get
        Set
            m_nArchivId = Value
        End Set
    End Property

    Private m_nWorkItemId As Integer = -1
    Public Property WorkItemId() As Integer
        Get
            Return m_nWorkItemId
        End Get
        Set
            m_nWorkItemId = Value
        End Set
    End Property

    ''' <summary>
    ''' The three ProjektAmpel fields are stored here without being computed or checked, and the
    ''' class never relates them to each other or to the dates.
    ''' </summary>
    Private _ProjektAmpelKennzeichen As String = ""
    Public Property ProjektAmpelKennzeichen() As String
        Get
            Return _ProjektAmpelKennzeichen
        End Get
        Set
            _ProjektAmpelKennzeichen = Value
        End Set
    End Property

    Private _ProjektAmpelSortierung As Integer = 0
    Public Property ProjektAmpelSortierung() As Integer
        Get
            Return _ProjektAmpelSortierung
        End Get
        Set
            _ProjektAmpelSortierung = Value
        End Set
    End Property

    Private _ProjektAmpelAnzahlTage As Integer = 0
    Public Property ProjektAmpelAnzahlTage() As Integer
        Get
            Return _ProjektAmpelAnzahlTage
        End Get
        Set
            _ProjektAmpelAnzahlTage = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the private implementation of ICloneable.Clone, so callers going through the
    ''' interface get the same shallow copy as Clone, returned as Object.
    ''' </summary>
    Private Function CloneMe() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    ''' <summary>
    ''' Shadows hides any inherited member named Clone and returns the copy typed as Aktivitaet.
    ''' MemberwiseClone copies only the references for Art, Priorität, Selekt and WorkFlowServer, so
    ''' changing a child object on the copy also changes it on the original. Strings and value
    ''' fields are fully independent.
    ''' </summary>
    Public Shadows Function Clone() As Aktivitaet
        Clone = CType(CloneMe(), Aktivitaet)

    End Function



End Class
