''' <summary>
''' Holds one link between an activity ID and an automatic activity ID, together with a string key,
''' a change flag and the workflow server object. The class is exposed to COM through the ComClass
''' attribute, using the three GUID constants as its identifiers. There is no logic beyond storage:
''' every property reads or writes its field directly.
''' </summary>
<ComClass(AktivitaetToAutoAktivitaet.ClassId, AktivitaetToAutoAktivitaet.InterfaceId, AktivitaetToAutoAktivitaet.EventsId)> _
Public Class AktivitaetToAutoAktivitaet


#Region "GUIDs"
    ''' <summary>
    ''' These three constants are the class, interface and events identifiers that the ComClass
    ''' attribute registers. Changing any of them registers the class for COM as a different class.
    ''' </summary>
    Public Const ClassId As String = "C9A23C3C-9154-4b10-AFC9-2DA873BAF2ED"
    Public Const InterfaceId As String = "214E1651-0ABF-4632-8789-76C062303ADC"
    Public Const EventsId As String = "EACF7796-4600-49c4-A1F5-BBEE78259144"
#End Region

    'Lokale Variablen
    Private m_oWorkFlowSrv As clsWorkFlowSrv
    Private m_sAktivitaetenToAutoAktivitaetenKey As String
    Private m_nAktivitaetenId As Int32
    Private m_nAutoAktivitaetenId As Int32
    Private m_bChanged As Boolean

    Public Sub New()
        m_oWorkFlowSrv = Nothing
        m_sAktivitaetenToAutoAktivitaetenKey = ""
        ' Both IDs start at -1 to mark them as not yet assigned, and both constructors begin from
        ' these same defaults.
        m_nAktivitaetenId = -1
        m_nAutoAktivitaetenId = -1
        m_bChanged = False
    End Sub

    Public Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)
        m_oWorkFlowSrv = Nothing
        m_sAktivitaetenToAutoAktivitaetenKey = ""
        m_nAktivitaetenId = -1
        m_nAutoAktivitaetenId = -1
        m_bChanged = False
        ' The server object is assigned last, after the reset above. As a result, this constructor
        ' differs from the parameterless one only in this field.
        m_oWorkFlowSrv = oWorkFlowSrv
    End Sub

    '---------------------------------------
    ' Eigenschaften (Properties)
    ' 1. Reine globale Membervariablen
    '---------------------------------------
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

    Public Property AktivitaetenToAutoAktivitaetenKey() As String
        Get
            AktivitaetenToAutoAktivitaetenKey = m_sAktivitaetenToAutoAktivitaetenKey
        End Get
        Set(ByVal Value As String)
            m_sAktivitaetenToAutoAktivitaetenKey = Value
        End Set
    End Property

    Public Property AktivitaetenId() As Int32
        Get
            AktivitaetenId = m_nAktivitaetenId
        End Get
        Set(ByVal Value As Int32)
            m_nAktivitaetenId = Value
        End Set
    End Property

    Public Property AutoAktivitaetenId() As Int32
        Get
            AutoAktivitaetenId = m_nAutoAktivitaetenId
        End Get
        Set(ByVal Value As Int32)
            m_nAutoAktivitaetenId = Value
        End Set
    End Property

    ''' <summary>
    ''' None of the setters above touch this flag, so a caller that modifies the pairing must set
    ''' Changed itself.
    ''' </summary>
    Public Property Changed() As Boolean
        Get
            Changed = m_bChanged
        End Get
        Set(ByVal Value As Boolean)
            m_bChanged = Value
        End Set
    End Property

End Class
