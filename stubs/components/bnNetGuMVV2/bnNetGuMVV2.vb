' Stand-in for bnNetGuMVV2.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2

    Public Class clsBnNETGeraete

        Public Event sUebernommeneGeraeteNummer(ByVal sdata As String)

        Public sAppPath As String
        Public sdbPath As String

        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function GeraetanlegenUebernehmen(ByRef Geraet As String, ByRef BNeuAnlage As Boolean, ByRef sGeraeteNummerNeuanlagebzwUebernommen As String, ByRef sError As String) As Boolean
            Komponente.Aufruf(Me, "GeraetanlegenUebernehmen", "Geraet", Geraet, "BNeuAnlage", BNeuAnlage, "sGeraeteNummerNeuanlagebzwUebernommen", sGeraeteNummerNeuanlagebzwUebernommen, "sError", sError)
            Return True
        End Function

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

        Public Function RechnungsKontrolleKostenInGUMV(ByVal sGeraeteNummer As String, ByVal sReparaturnummer As String, ByVal dRuecknahmeDatum As Date, ByVal dKosten As Decimal, ByVal sBemerkung As String, ByRef sError As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "RechnungsKontrolleKostenInGUMV", "sGeraeteNummer", sGeraeteNummer, "sReparaturnummer", sReparaturnummer, "dRuecknahmeDatum", dRuecknahmeDatum, "dKosten", dKosten, "sBemerkung", sBemerkung, "sError", sError, "sParam", sParam)
            Return True
        End Function

        Public Function ShowGeraeteVerwaltung(ByVal bModal As Boolean, ByVal Vorgang As Global.ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete.enuGeraeteVorgang, ByVal Vorgangsnummer As String) As Boolean
            Return Komponente.Fenster(Me, "ShowGeraeteVerwaltung", bModal, Nothing, "bModal", bModal, "Vorgang", Vorgang, "Vorgangsnummer", Vorgangsnummer)
        End Function

        Public Function ShowGeraeteVerwaltungUebernahme(ByVal bModal As Boolean, ByVal Vorgang As Global.ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete.enuGeraeteVorgang, ByVal Vorgangsnummer As String, ByRef Geraetenummer As String) As Boolean
            Return Komponente.Fenster(Me, "ShowGeraeteVerwaltungUebernahme", bModal, Nothing, "bModal", bModal, "Vorgang", Vorgang, "Vorgangsnummer", Vorgangsnummer, "Geraetenummer", Geraetenummer)
        End Function

        Public Enum enuGeraeteVorgang
            Projektverwaltung = 1
            Regieverwaltung = 2
            Wartungswesen = 3
            Personaldaten = 4
            None = 5
        End Enum

    End Class

End Namespace
