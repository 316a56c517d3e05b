' Stand-in for bnnetBedarfsmeldung.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Journale.Bedarfsmeldung

    Public Class clsbnnetBedarfsmeldung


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

        Public Function ShowBedarfsmeldung(ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowBedarfsmeldung", False, Nothing, "sParam", sParam)
        End Function

        Public Function ShowBedarfsmeldung(ByVal Vorgangsart As Global.ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung.EnuVorgangsart, ByVal Vorgangsnummer As String, ByVal sWartanlagennummer As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowBedarfsmeldung", False, Nothing, "Vorgangsart", Vorgangsart, "Vorgangsnummer", Vorgangsnummer, "sWartanlagennummer", sWartanlagennummer, "sParam", sParam)
        End Function

        Public Function BedarfsmeldungAnlegenExtern(ByRef IDBedarfsmeldung As Integer, ByRef sNummer As String, ByVal sBezeichnung As String, ByVal sSachbearbeiter As String, ByVal Vorgangsart As Global.ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung.EnuVorgangsart, ByVal sVorgangsnummer As String, ByVal sWartauftragsNr As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "BedarfsmeldungAnlegenExtern", "IDBedarfsmeldung", IDBedarfsmeldung, "sNummer", sNummer, "sBezeichnung", sBezeichnung, "sSachbearbeiter", sSachbearbeiter, "Vorgangsart", Vorgangsart, "sVorgangsnummer", sVorgangsnummer, "sWartauftragsNr", sWartauftragsNr, "sParam", sParam)
            Return True
        End Function

        Public Function BedarfsmeldungPositionenUebergebenExtern(ByVal IDBedarfsmeldung As Integer, ByVal Vorgangsart As Global.ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung.EnuVorgangsart, ByVal sVorgangsnummer As String, ByVal sWartauftragsNr As String, ByVal sKatalog As String, ByVal sArtNr As String, ByVal sKurztestKomplett As String, ByVal sLangtext As String, ByVal dRohstoff As Decimal, ByVal dEP As Decimal, ByVal sEH As String, ByVal dBedarf As Decimal, ByVal sBestellKatalog As String, ByVal sBestellArtNr As String, ByVal ART As Global.ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung.EnuBestellart, ByVal bDirekt As Boolean, ByVal sLieferant As String, ByVal sLiefertermin As String, ByVal sPREISEH As String, ByVal sLVPos As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "BedarfsmeldungPositionenUebergebenExtern", "IDBedarfsmeldung", IDBedarfsmeldung, "Vorgangsart", Vorgangsart, "sVorgangsnummer", sVorgangsnummer, "sWartauftragsNr", sWartauftragsNr, "sKatalog", sKatalog, "sArtNr", sArtNr, "sKurztestKomplett", sKurztestKomplett, "sLangtext", sLangtext, "dRohstoff", dRohstoff, "dEP", dEP, "sEH", sEH, "dBedarf", dBedarf, "sBestellKatalog", sBestellKatalog, "sBestellArtNr", sBestellArtNr, "ART", ART, "bDirekt", bDirekt, "sLieferant", sLieferant, "sLiefertermin", sLiefertermin, "sPREISEH", sPREISEH, "sLVPos", sLVPos, "sParam", sParam)
            Return True
        End Function

        Public Enum EnuVorgangsart
            Projekt = 1
            Regie = 0
            Wartung = 2
            sonstiges = 3
            Lager = 4
        End Enum

        Public Enum EnuBestellart
            Bestellung = 1
            Anfrage = 0
        End Enum

    End Class

End Namespace
