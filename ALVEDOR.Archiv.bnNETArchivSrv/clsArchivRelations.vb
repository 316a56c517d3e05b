''' <summary>
''' Models one reference of an archive entry by kind, number and remark, plus audit fields, together
''' with a thin list wrapper around such references. Only the four-argument constructor ties a
''' reference to an archive header and stamps its creation. clsArchivRelations keeps its items in a
''' private list that Add appends to and Item reads or replaces by position.
''' </summary>
Public Class clsArchivRelation
    Public ID As Integer = -1
    Public fkArchivHeader As Integer = -1
    Public BezugsArt As clsEnums.enuBezugsArt = clsEnums.enuBezugsArt._n1_Keine
    Public BezugsNr As String = ""
    Public BezugsBemerkung As String = ""
    Public GeaendertVon As String = ""
    Public GeaendertAm As Date
    Public ErstelltVon As String = ""
    Public ErstelltAm As Date

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Leaves fkArchivHeader at -1 and the audit fields empty.
    ''' </summary>
    Public Sub New(ByVal eBezugsArt As clsEnums.enuBezugsArt, sBezugsNr As String, sBezugsBemerkung As String)
        BezugsArt = eBezugsArt
        BezugsNr = sBezugsNr
        BezugsBemerkung = sBezugsBemerkung
    End Sub

    Public Sub New(ByVal ifkArchivHeader As Integer, ByVal eBezugsArt As clsEnums.enuBezugsArt, sBezugsNr As String, sBezugsBemerkung As String)
        fkArchivHeader = ifkArchivHeader
        BezugsArt = eBezugsArt
        BezugsNr = sBezugsNr
        BezugsBemerkung = sBezugsBemerkung
        ' Stamps the current time and the user ID from clsBnNETInit.BenutzerID; the other
        ' constructors leave ErstelltAm at Date's default.
        ErstelltAm = DateTime.Now
        ErstelltVon = ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID
    End Sub

End Class

Public Class clsArchivRelations
    Private myRelations As List(Of clsArchivRelation) = New List(Of clsArchivRelation)

    Public ReadOnly Property Count() As Integer
        Get
            If myRelations IsNot Nothing Then
                Return myRelations.Count
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property ItemList() As List(Of clsArchivRelation)
        Get
            Return myRelations
        End Get
    End Property

    Default Public Property Item(ByVal iIndex As Integer) As clsArchivRelation
        Get
            ' An index at or beyond Count yields Nothing instead of an exception; a negative index
            ' still reaches List.Item, which throws ArgumentOutOfRangeException.
            If myRelations.Count > iIndex Then
                Return myRelations.Item(iIndex)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As clsArchivRelation)
            ' Writes beyond the end are ignored silently, so Set can never append; Add does that.
            If myRelations.Count > iIndex Then
                myRelations.Item(iIndex) = value
            End If
        End Set
    End Property


    Public Sub Add(ByVal objArchivRelation As clsArchivRelation)
        myRelations.Add(objArchivRelation)
    End Sub
End Class
