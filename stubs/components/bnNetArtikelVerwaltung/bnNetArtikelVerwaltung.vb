' Stand-in for bnNetArtikelVerwaltung.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Artikel.bnNetArtikelVerwaltung

    Public Class clsArtikelverwaltung

        Public Event Auswahl(ByVal sDDEText As String,                          ByVal slangtext As String,                          ByVal iMenge As Double,                          ByVal Artikel As ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis,                          ByRef sPosart As String)


        Public Sub New()
        End Sub

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function ShowArtikelverwaltung(ByVal Modal As Boolean, ByVal sKatalog As String, ByVal sArtikelNr As String, ByVal Vorgangsart As Global.ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung.Vorgangsart, ByVal sVorgangsNr As String, ByVal SADRNRGES As String, ByVal sParam As String, ByVal eArt As Global.ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung.Verwaltungsart) As Boolean
            Return Komponente.Fenster(Me, "ShowArtikelverwaltung", Modal, Nothing, "Modal", Modal, "sKatalog", sKatalog, "sArtikelNr", sArtikelNr, "Vorgangsart", Vorgangsart, "sVorgangsNr", sVorgangsNr, "SADRNRGES", SADRNRGES, "sParam", sParam, "eArt", eArt)
        End Function

        Public Function ShowArtikelDetailanzeige(ByVal Katalog As String, ByVal SArtNr As String, ByVal Vorgangsart As Global.ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung.Vorgangsart, ByVal sVorgangsNr As String, ByVal SADRNRGES As String, ByRef Artikel As Global.ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis, ByRef sDatacUebergabe As String, ByRef ArtikelVKDATAC As Global.ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelVKWerte, ByVal bSilent As Boolean, ByVal bAusverwaltung As Boolean, ByVal iMenge As Decimal, ByRef PosArt As Global.ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung.Positionsart, ByVal dblRohstoff As Double, ByVal Herkunft As Global.ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung.Herkunft, ByVal bMehfachauswahl As Boolean) As Boolean
            Return Komponente.Fenster(Me, "ShowArtikelDetailanzeige", False, Nothing, "Katalog", Katalog, "SArtNr", SArtNr, "Vorgangsart", Vorgangsart, "sVorgangsNr", sVorgangsNr, "SADRNRGES", SADRNRGES, "Artikel", Artikel, "sDatacUebergabe", sDatacUebergabe, "ArtikelVKDATAC", ArtikelVKDATAC, "bSilent", bSilent, "bAusverwaltung", bAusverwaltung, "iMenge", iMenge, "PosArt", PosArt, "dblRohstoff", dblRohstoff, "Herkunft", Herkunft, "bMehfachauswahl", bMehfachauswahl)
        End Function

        Public Function DisposeFuerMehrfachAuswahl() As Boolean
            Komponente.Schliessen(Me)
            Return True
        End Function

        Public Enum Vorgangsart
            Regie = 0
            Projekt = 1
            Wartung = 2
            Vorgangslos = 3
        End Enum

        Public Enum Verwaltungsart
            Verwaltung = 0
            Rabattgruppen = 1
            Warengruppen = 2
            Stuecklisten = 3
            Statistik = 4
        End Enum

        Public Enum Positionsart
            Normalposition = 0
            Alternativposition = 1
            EventualposmPreis = 2
            EventualposoPreis = 3
            Unterposition = 4
            nurText = 5
            Kulanz = 6
            Garantie = 7
            Aleternativalternativ = 8
        End Enum

        Public Enum Herkunft
            sonstiges
            Kasse
            Bestellwesen
        End Enum

    End Class

End Namespace
