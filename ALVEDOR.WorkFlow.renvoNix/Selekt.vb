''' <summary>
''' Holds one selection entry as an id and its text, which default to -1 and an empty string, plus a
''' Changed flag that starts False and changes only when a caller sets it.
''' </summary>
Public Class Selekt

    Private m_nSelektId As Integer
    Private m_sSelekt As String
    Private m_bChanged As Boolean

    Sub New()
        m_nSelektId = -1
        m_sSelekt = ""
        m_bChanged = False
    End Sub


    Public Property SelektId() As Integer
        Get
            Return m_nSelektId
        End Get
        Set(ByVal Value As Integer)
            m_nSelektId = Value
        End Set
    End Property

    Public Property Selekt() As String
        Get
            Return m_sSelekt
        End Get
        Set(ByVal Value As String)
            m_sSelekt = Value
        End Set
    End Property

    Public Property Changed() As Boolean
        Get
            Return m_bChanged
        End Get
        Set(value As Boolean)
            m_bChanged = value
        End Set
    End Property

End Class
