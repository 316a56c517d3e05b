''' <summary>
''' Klasse für Aufnahme der Initialisierungsinformationen für die Ausgaben der Sollanzeige
''' </summary>
''' <remarks></remarks>
Public Class clsInitAnzeigefilter
    ''' <summary>
    ''' Bezugsart
    ''' </summary>
    ''' <remarks></remarks>
    Public Bezugsart As clsEnums.enuBezugsArt
    ''' <summary>
    ''' String mit der Nummer des Bezuges (einheitlich als String)
    ''' </summary>
    ''' <remarks></remarks>
    Public BezugsNr As String = ""
    ''' <summary>
    ''' ArchivItemId mit der Initialwert für den TreeNode belegt werden muss (-1 = kein freihändiger Direktwert)
    ''' </summary>
    ''' <remarks></remarks>
    Public ArchivItemId As Integer = -1

    ''' <summary>
    ''' Standardkonstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' -1 in Bezugsart and ArchivItemId marks no reference and no directly given archive item.
        Bezugsart = bnNETArchivSrv.clsEnums.enuBezugsArt._n1_Keine
        BezugsNr = ""
        ArchivItemId = -1
    End Sub

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <param name="eBezugsart"></param>
    ''' <param name="sBezugsNr"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal eBezugsart As clsEnums.enuBezugsArt, ByVal sBezugsNr As String)
        ' ArchivItemId is not passed here and keeps its initial -1, so this constructor never
        ' selects a direct archive item.
        Bezugsart = eBezugsart
        BezugsNr = sBezugsNr
    End Sub

End Class
