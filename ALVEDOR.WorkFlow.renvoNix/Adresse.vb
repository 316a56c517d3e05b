' Holds one address record tied to an activity: two integer keys that start at -1 and two strings
' that start empty, each exposed through a get/set property with no checks. Adressen fills these
' objects from recordset fields and hands them to its SQL calls.
Option Explicit On 

'****************************************************************************************************************************
' Name : class Adresse
'
Public Class Adresse

    ''' <summary>
    ''' -1 marks an id not yet taken from the database; Adressen.Add overwrites it with the AdressId
    ''' read back after the insert.
    ''' </summary>
    Private m_nAdressId As Integer = -1
    Private m_nAktivitätenId As Integer = -1
    Private m_sAdrNrGes As String = ""
    Private m_sBemerkung As String = ""

    Public Property AdressId() As Integer
        Get
            Return m_nAdressId
        End Get
        Set(ByVal Value As Integer)
            m_nAdressId = Value
        End Set
    End Property

    Public Property AktivitätenId() As Integer
        Get
            Return m_nAktivitätenId
        End Get
        Set(ByVal Value As Integer)
            m_nAktivitätenId = Value
        End Set
    End Property

    Public Property AdrNrGes() As String
        Get
            Return m_sAdrNrGes
        End Get
        Set(ByVal Value As String)
            m_sAdrNrGes = Value
        End Set
    End Property

    Public Property Bemerkung() As String
        Get
            Return m_sBemerkung
        End Get
        Set(ByVal Value As String)
            m_sBemerkung = Value
        End Set
    End Property

End Class
