''' <summary>Eine Lagerbuchung: Lager, Artikel und Menge.</summary>
Public Class clsLagerBuchen
    Public LagerNr As String = ""
    Public ArtNr As String = ""
    Public Menge As Double
End Class
