''' <summary>
''' Holds per-session settings as plain fields behind properties: the application path, flags for
''' own base data and demo mode, a project kind, and one login string. The login string is stored
''' through the BenutzerID setter and read back three ways: raw through LoginInfo, and split on a
''' tab into a company part (FirmenID) and a user part (BenutzerID).
''' </summary>
Friend Class clsDefaultDim
    Private m_sAppPath As String
    Private m_bBenutztEigeneGrdDaten As Boolean
    Private m_sBenutzerID As String
    Private m_sProjektArt As String
    Private m_bDemoVersion As Boolean

    Friend Property AppPath() As String
        Get
            Return m_sAppPath
        End Get
        Set(ByVal Value As String)
            m_sAppPath = Value
        End Set
    End Property
    Friend Property BenutztEigeneGrdDaten() As Boolean
        Get
            Return m_bBenutztEigeneGrdDaten
        End Get
        Set(ByVal Value As Boolean)
            m_bBenutztEigeneGrdDaten = Value
        End Set
    End Property
    Friend Property BenutzerID() As String
        Get
            Dim tSplit() As String
            If m_sBenutzerID = "" Then Return m_sBenutzerID

            ' A value such as "F1<tab>U7" gives the user "U7" here and the company "F1" in
            ' FirmenID. Without a tab, the whole value is the user and FirmenID returns "". Fields
            ' after the second are ignored.
            tSplit = Split(m_sBenutzerID, vbTab)
            If UBound(tSplit) > 0 Then
                Return tSplit(1)
            Else
                Return tSplit(0)
            End If
        End Get
        Set(ByVal Value As String)
            m_sBenutzerID = Value
        End Set
    End Property

    Friend ReadOnly Property FirmenID() As String
        Get
            Dim tSplit() As String
            ' Nothing also compares equal to "" in Visual Basic, so an unset login yields "" here,
            ' while BenutzerID hands back the stored value unchanged.
            If m_sBenutzerID = "" Then Return ""

            tSplit = Split(m_sBenutzerID, vbTab)
            If UBound(tSplit) > 0 Then
                Return tSplit(0)
            Else
                Return ""
            End If
        End Get
    End Property

    Friend ReadOnly Property LoginInfo() As String
        Get
            Return m_sBenutzerID
        End Get
    End Property

    Friend Property ProjektArt() As String
        Get
            Return m_sProjektArt
        End Get
        Set(ByVal Value As String)
            m_sProjektArt = Value
        End Set
    End Property
    Friend Property DemoVersion() As Boolean
        Get
            Return m_bDemoVersion
        End Get
        Set(ByVal Value As Boolean)
            m_bDemoVersion = Value
        End Set
    End Property
End Class
