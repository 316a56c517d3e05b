' Holds one address entry attached to an automatic activity, joined to it through
' AutoAktivitaetenId, with a combined address number and a remark.
Option Strict Off
Option Explicit On

Public Class AutoAktivitaetAdresse

    Dim m_nAdressId As Integer
    Dim m_nAutoAktivitaetenId As Integer
    Dim m_sAdrNrGes As String
    Dim m_sBemerkung As String

    ''' <summary>
    ''' Ids start at -1 and strings start empty, so no property of a new instance reads Nothing.
    ''' </summary>
    Public Sub New()
        m_nAdressId = -1
        m_nAutoAktivitaetenId = -1
        m_sAdrNrGes = ""
        m_sBemerkung = ""
    End Sub

    Public Property AdressId() As Integer
        Get
            AdressId = m_nAdressId
        End Get
        Set(ByVal rhs As Integer)
            m_nAdressId = rhs
        End Set
    End Property

    ''' <summary>
    ''' Nothing checks that this id matches an existing AutoAktivitaet; the value is stored as
    ''' given.
    ''' </summary>
    Public Property AutoAktivitaetenId() As Integer
        Get
            AutoAktivitaetenId = m_nAutoAktivitaetenId
        End Get
        Set(ByVal rhs As Integer)
            m_nAutoAktivitaetenId = rhs
        End Set
    End Property

    Public Property AdrNrGes() As String
        Get
            AdrNrGes = m_sAdrNrGes
        End Get
        Set(ByVal rhs As String)
            m_sAdrNrGes = rhs
        End Set
    End Property

    Public Property Bemerkung() As String
        Get
            Bemerkung = m_sBemerkung
        End Get
        Set(ByVal rhs As String)
            m_sBemerkung = rhs
        End Set
    End Property

End Class
