''' <summary>
''' Ergebnis der Livesuche zu einem Suchtext: die Vorschläge mit der Zahl ihrer Vorkommen.
''' </summary>
Public Class clsLuceneLiveSearchResultsEventArgs
    Inherits EventArgs

    Public ReadOnly Suchtext As String
    Public Suchergebnisse As New List(Of clsLuceneLiveSearchResult)

    Public Sub New(ByVal sSuchtext As String)
        Suchtext = sSuchtext
    End Sub
End Class

''' <summary>Ein Vorschlag der Livesuche.</summary>
Public Class clsLuceneLiveSearchResult
    Public Value As String
    Public Count As Integer

    Public Sub New(ByVal sValue As String, ByVal iCount As Integer)
        Value = sValue
        Count = iCount
    End Sub
End Class
