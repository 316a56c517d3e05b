''' <summary>
''' Holds one info record as plain get/set properties: its own id, an activity id, the info text, an
''' info date and type, and who created and last changed it and when. Values are stored exactly as
''' given; no property validates, converts or links to another record.
''' </summary>
Public Class Info

    Private m_nInfoId As Integer
    Private m_nAktivitätenId As Integer
    Private m_sInfo As String
    ''' <summary>
    ''' All dates in this class, including the creation and change dates, are kept as strings, so no
    ''' date format is enforced.
    ''' </summary>
    Private m_sInfoDatum As String
    Private m_nInfoArt As Integer
    Private m_sInfoUser As String
    Private m_sUserErfasst As String
    Private m_sDatumErfasst As String
    Private m_sUserÄnderung As String
    Private m_sDatumÄnderung As String

    Public Sub New()

        ' A new object starts with both ids at -1, InfoArt at 0 and every string empty, so no
        ' string property returns Nothing unless Nothing is assigned.
        m_nInfoId = -1
        m_nAktivitätenId = -1
        m_sInfo = ""
        m_sInfoDatum = ""
        m_nInfoArt = 0
        m_sInfoUser = ""
        m_sUserErfasst = ""
        m_sDatumErfasst = ""
        m_sUserÄnderung = ""
        m_sDatumÄnderung = ""

    End Sub

    Public Property InfoId() As Integer
        Get
            InfoId = m_nInfoId
        End Get
        Set(ByVal Value As Integer)
            m_nInfoId = Value
        End Set
    End Property


    Public Property AktivitätenId() As Integer
        Get
            AktivitätenId = m_nAktivitätenId
        End Get
        Set(ByVal Value As Integer)
            m_nAktivitätenId = Value
        End Set
    End Property

    Public Property Info() As String
        Get
            Info = m_sInfo
        End Get
        Set(ByVal Value As String)
            m_sInfo = Value
        End Set
    End Property

    Public Property InfoDatum() As String
        Get
            InfoDatum = m_sInfoDatum
        End Get
        Set(ByVal Value As String)
            m_sInfoDatum = Value
        End Set
    End Property

    Public Property InfoArt() As Integer
        Get
            InfoArt = m_nInfoArt
        End Get
        Set(ByVal Value As Integer)
            m_nInfoArt = Value
        End Set
    End Property

    Public Property InfoUser() As String
        Get
            InfoUser = m_sInfoUser
        End Get
        Set(ByVal Value As String)
            m_sInfoUser = Value
        End Set
    End Property

    Public Property UserErfasst() As String
        Get
            UserErfasst = m_sUserErfasst
        End Get
        Set(ByVal Value As String)
            m_sUserErfasst = Value
        End Set
    End Property

    Public Property DatumErfasst() As String
        Get
            DatumErfasst = m_sDatumErfasst
        End Get
        Set(ByVal Value As String)
            m_sDatumErfasst = Value
        End Set
    End Property

    Public Property UserÄnderung() As String
        Get
            UserÄnderung = m_sUserÄnderung
        End Get
        Set(ByVal Value As String)
            m_sUserÄnderung = Value
        End Set
    End Property

    Public Property DatumÄnderung() As String
        Get
            DatumÄnderung = m_sDatumÄnderung
        End Get
        Set(ByVal Value As String)
            m_sDatumÄnderung = Value
        End Set
    End Property


End Class
