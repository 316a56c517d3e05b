''' <summary>Die Grunddaten eines Artikels.</summary>
Public Class clsArtikelBasis
    Public Katalog As String = ""
    Public ArtNr As String = ""
    Public Kurztext As String = ""
End Class

''' <summary>Die Verkaufswerte eines Artikels.</summary>
Public Class clsArtikelVKWerte
    Public ArtNr As String = ""
    Public Menge As Double
    Public VKPreis As Decimal
End Class
