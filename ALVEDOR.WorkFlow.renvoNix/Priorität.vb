' Holds one workflow priority: its database id, its numeric level, its label text and an optional
' icon image, and exposes them to COM through the ComClass attribute.
Imports System.Runtime.InteropServices
Imports System.Drawing

''' <summary>
''' The three GUIDs fix the COM class, interface and events identities. The constants repeat them
''' and must stay equal to the attribute values.
''' </summary>
<ComClass("C695CD14-9DB7-4df4-ABF1-12842E76D5E4", "ED578F42-0F26-40bc-9E7A-9DEC4105D25E", "416424DF-EBB1-4e09-9FE3-165FF4B08E22")> _
Public Class Priorität

    ' GUIDs die von der Formulierungshilfe generiert wurden
    Public Const ClassId As String = "C695CD14-9DB7-4df4-ABF1-12842E76D5E4"
    Public Const InterfaceId As String = "ED578F42-0F26-40bc-9E7A-9DEC4105D25E"
    Public Const EventsId As String = "416424DF-EBB1-4e09-9FE3-165FF4B08E22"

    Private m_nPrioritaetenId As Integer
    Private m_nPriorität As Integer
    Private m_sBezeichnung As String
    Private m_oIcon As Image

    Public Property PrioritaetenId() As Integer
        Get
            Return m_nPrioritaetenId
        End Get
        Set(ByVal oValue As Integer)
            m_nPrioritaetenId = oValue
        End Set
    End Property
    Public Property Priorität() As Integer
        Get
            Return m_nPriorität
        End Get
        Set(ByVal oValue As Integer)
            m_nPriorität = oValue
        End Set
    End Property
    Public Property Bezeichnung() As String
        Get
            Return m_sBezeichnung
        End Get
        Set(ByVal oValue As String)
            m_sBezeichnung = oValue
        End Set
    End Property


    ''' <summary>
    ''' The -1 values and the empty label are the defaults of an unloaded priority. Icon stays
    ''' Nothing until it is set.
    ''' </summary>
    Sub New()
        m_nPrioritaetenId = -1
        m_nPriorität = -1
        m_sBezeichnung = ""
    End Sub

    Public Property Icon() As Image
        Get
            Return m_oIcon
        End Get
        Set(ByVal oValue As Image)
            m_oIcon = oValue
        End Set
    End Property




End Class
