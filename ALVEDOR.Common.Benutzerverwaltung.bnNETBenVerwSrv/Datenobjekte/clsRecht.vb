Option Explicit On
Option Infer Off
Option Strict On

Namespace Datenobjekte
    ''' <summary>
    ''' Plain holder for one right: its name, number, type and free text. Constructors are Friend,
    ''' so only this assembly creates instances, while every property has a public setter.
    ''' </summary>
    Public Class clsRecht

#Region "Membervariablen, Konstruktor"
        Private myName As String
        Private myID As Integer
        ''' <summary>
        ''' Stays 0 after the no-argument or name-only constructor, and 0 is not a member of
        ''' enumRechteTyp.
        ''' </summary>
        Private myRechteTyp As clsRecht.enumRechteTyp
        ''' <summary>
        ''' No constructor sets this, so Infotext stays Nothing until it is assigned.
        ''' </summary>
        Private myInfotext As String

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Leaves ID at 0 as well as the type.
        ''' </summary>
        Friend Sub New(ByVal Name As String)
            Me.New()
            myName = Name
        End Sub

        Friend Sub New(ByVal Name As String, ByVal ID As Integer, ByVal RechteTyp As clsRecht.enumRechteTyp)
            Me.New(Name)
            myID = ID
            myRechteTyp = RechteTyp
        End Sub
#End Region

#Region "Properties"
        Public Property Name() As String
            Get
                Return myName
            End Get
            Set(ByVal value As String)
                myName = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return myID
            End Get
            Set(ByVal value As Integer)
                ' Any integer is accepted, including 0, which is also the value the shorter
                ' constructors leave.
                myID = value
            End Set
        End Property

        Public Property RechteTyp() As clsRecht.enumRechteTyp
            Get
                Return myRechteTyp
            End Get
            Set(ByVal value As clsRecht.enumRechteTyp)
                ' There is no range check, so a value cast from any Integer, such as 0 or 17, is
                ' stored as it is.
                myRechteTyp = value
            End Set
        End Property

        Public Property Infotext() As String
            Get
                Return myInfotext
            End Get
            Set(ByVal value As String)
                myInfotext = value
            End Set
        End Property
#End Region

#Region "Kapselung ENUMS"
        ''' <summary>
        ''' Numbering starts at 1 and counts up, so alles_beschZugriff is 2, lesen is 3 and
        ''' schreibenLöschen is 8. Stored numbers depend on this order, so new members belong at the
        ''' end.
        ''' </summary>
        Public Enum enumRechteTyp As Integer
            alles = 1
            alles_beschZugriff
            lesen
            schreiben
            löschen
            ''' <summary>
            ''' Combined modes are values of their own, not bit flags: lesen Or schreiben is 3 Or 4
            ''' = 7, which is lesenLöschen, not lesenSchreiben (6).
            ''' </summary>
            lesenSchreiben
            lesenLöschen
            schreibenLöschen
            ''' <summary>
            ''' Dialog continues the count at 9, up to Dateien at 16.
            ''' </summary>
            Dialog
            Feld
            Klasse
            Objekt
            Zeile
            Dokument
            Dateiordner
            Dateien
        End Enum
#End Region
    End Class
End Namespace
