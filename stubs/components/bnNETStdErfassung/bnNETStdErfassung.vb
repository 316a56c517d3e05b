' Stand-in for bnNETStdErfassung.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says. A booking
' answers with its result as text, as the connector reads it.

Namespace Global.ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung

    Public Class clsSollRAZermitteln


        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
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

        Public Function ermittleRAZ(ByVal vonZeit As Date, ByVal bisZeit As Date, ByVal iMonteur As Integer, ByRef rueckgabeStunden As Single, ByRef rueckgabeFehlerMeldung As String) As String
            Komponente.Aufruf(Me, "ermittleRAZ", "vonZeit", vonZeit, "bisZeit", bisZeit, "iMonteur", iMonteur, "rueckgabeStunden", rueckgabeStunden, "rueckgabeFehlerMeldung", rueckgabeFehlerMeldung)
            Return SollRAZ(vonZeit, bisZeit, rueckgabeStunden, rueckgabeFehlerMeldung)
        End Function

        Public Function ermittleRAZ(ByVal vonZeit As Date, ByVal bisZeit As Date, ByVal iMonteur As Integer, ByRef rueckgabeStunden As Single, ByRef rueckgabeFehlerMeldung As String, ByRef sParm As String) As String
            Komponente.Aufruf(Me, "ermittleRAZ", "vonZeit", vonZeit, "bisZeit", bisZeit, "iMonteur", iMonteur, "rueckgabeStunden", rueckgabeStunden, "rueckgabeFehlerMeldung", rueckgabeFehlerMeldung, "sParm", sParm)
            sParm = ""
            Return SollRAZ(vonZeit, bisZeit, rueckgabeStunden, rueckgabeFehlerMeldung)
        End Function

        ''' <summary>
        ''' Soll-RAZ ohne Arbeitszeitmodell: 8 Stunden je Werktag (Montag bis Freitag) von vonZeit bis bisZeit, beide
        ''' Tage eingeschlossen. Das Ergebnis ist "True" oder, mit Fehlermeldung, "False".
        ''' </summary>
        Private Shared Function SollRAZ(ByVal vonZeit As Date, ByVal bisZeit As Date, ByRef siStunden As Single, ByRef sFehler As String) As String
            siStunden = 0
            sFehler = If(bisZeit.Date < vonZeit.Date, "Das Ende des Zeitraums liegt vor seinem Anfang.", "")
            Dim dTag As Date = vonZeit.Date
            Do While dTag <= bisZeit.Date
                If dTag.DayOfWeek <> DayOfWeek.Saturday AndAlso dTag.DayOfWeek <> DayOfWeek.Sunday Then siStunden += 8
                dTag = dTag.AddDays(1)
            Loop
            Return (sFehler = "").ToString
        End Function

    End Class

    Public Class clsStdBuchung


        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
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

        Public Function bucheStdGemCtrlIni(ByVal AusProg As Global.ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung.enumKommeVonProgram, ByVal sAdrKuerzelFuerBemerkung As String, ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double, ByVal siBetrag As Single, ByVal sPosKey As String, ByRef sRueckgabeStdID As Integer, ByVal sVonHHdpMM As String, ByVal sBisHHdpMM As String) As String
            Komponente.Aufruf(Me, "bucheStdGemCtrlIni", "AusProg", AusProg, "sAdrKuerzelFuerBemerkung", sAdrKuerzelFuerBemerkung, "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage, "siBetrag", siBetrag, "sPosKey", sPosKey, "sRueckgabeStdID", sRueckgabeStdID, "sVonHHdpMM", sVonHHdpMM, "sBisHHdpMM", sBisHHdpMM)
            Return Boolean.TrueString
        End Function

        Public Function bucheStdGemCtrlIni(ByVal AusProg As Global.ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung.enumKommeVonProgram, ByVal sAdrKuerzelFuerBemerkung As String, ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double, ByVal siBetrag As Single, ByVal sPosKey As String, ByRef sRueckgabeStdID As Integer, ByVal sVonHHdpMM As String, ByVal sBisHHdpMM As String, ByVal Herkunft As Global.ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung.enumHerkunft, ByVal HerkunftKey As String) As String
            Komponente.Aufruf(Me, "bucheStdGemCtrlIni", "AusProg", AusProg, "sAdrKuerzelFuerBemerkung", sAdrKuerzelFuerBemerkung, "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage, "siBetrag", siBetrag, "sPosKey", sPosKey, "sRueckgabeStdID", sRueckgabeStdID, "sVonHHdpMM", sVonHHdpMM, "sBisHHdpMM", sBisHHdpMM, "Herkunft", Herkunft, "HerkunftKey", HerkunftKey)
            Return Boolean.TrueString
        End Function

        Public Function bucheStunden(ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double) As String
            Komponente.Aufruf(Me, "bucheStunden", "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage)
            Return Boolean.TrueString
        End Function

        Public Function bucheStunden(ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double, ByVal siBetrag As Single) As String
            Komponente.Aufruf(Me, "bucheStunden", "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage, "siBetrag", siBetrag)
            Return Boolean.TrueString
        End Function

        Public Function bucheStunden(ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double, ByVal siBetrag As Single, ByVal sPosKey As String, ByRef sRueckgabeStdID As Integer) As String
            Komponente.Aufruf(Me, "bucheStunden", "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage, "siBetrag", siBetrag, "sPosKey", sPosKey, "sRueckgabeStdID", sRueckgabeStdID)
            Return Boolean.TrueString
        End Function

        Public Function bucheStunden(ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double, ByVal sVonHHdpMM As String, ByVal sBisHHdpMM As String) As String
            Komponente.Aufruf(Me, "bucheStunden", "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage, "sVonHHdpMM", sVonHHdpMM, "sBisHHdpMM", sBisHHdpMM)
            Return Boolean.TrueString
        End Function

        Public Function bucheStunden(ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double, ByVal siBetrag As Single, ByVal sVonHHdpMM As String, ByVal sBisHHdpMM As String) As String
            Komponente.Aufruf(Me, "bucheStunden", "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage, "siBetrag", siBetrag, "sVonHHdpMM", sVonHHdpMM, "sBisHHdpMM", sBisHHdpMM)
            Return Boolean.TrueString
        End Function

        Public Function bucheStunden(ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double, ByVal siBetrag As Single, ByVal sVonHHdpMM As String, ByVal sBisHHdpMM As String, ByVal Herkunft As Global.ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung.enumHerkunft, ByVal HerkunftKey As String) As String
            Komponente.Aufruf(Me, "bucheStunden", "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage, "siBetrag", siBetrag, "sVonHHdpMM", sVonHHdpMM, "sBisHHdpMM", sBisHHdpMM, "Herkunft", Herkunft, "HerkunftKey", HerkunftKey)
            Return Boolean.TrueString
        End Function

        Public Function bucheStunden(ByVal sBelegNr As String, ByVal iPersNr As Integer, ByVal sName As String, ByVal iLohnArt As Integer, ByVal sLohnMerker As String, ByVal sProjektNr As String, ByVal dDatum As Date, ByVal siStdAnzahl As Single, ByVal sBemerkung As String, ByVal iKoArt As Integer, ByVal iVorgangsArt As Integer, ByVal sKTR As String, ByVal sKST As String, ByVal dblBerechTage As Double, ByVal siBetrag As Single, ByVal sPosKey As String, ByRef sRueckgabeStdID As Integer, ByVal sVonHHdpMM As String, ByVal sBisHHdpMM As String) As String
            Komponente.Aufruf(Me, "bucheStunden", "sBelegNr", sBelegNr, "iPersNr", iPersNr, "sName", sName, "iLohnArt", iLohnArt, "sLohnMerker", sLohnMerker, "sProjektNr", sProjektNr, "dDatum", dDatum, "siStdAnzahl", siStdAnzahl, "sBemerkung", sBemerkung, "iKoArt", iKoArt, "iVorgangsArt", iVorgangsArt, "sKTR", sKTR, "sKST", sKST, "dblBerechTage", dblBerechTage, "siBetrag", siBetrag, "sPosKey", sPosKey, "sRueckgabeStdID", sRueckgabeStdID, "sVonHHdpMM", sVonHHdpMM, "sBisHHdpMM", sBisHHdpMM)
            Return Boolean.TrueString
        End Function

        Public Enum enumHerkunft
            Monteurssteuerung = 1
            Positionserfassung
            Montageauftragsjournal
        End Enum

        Public Enum enumKommeVonProgram
            Projekt = 0
            Regie
            Wartung
        End Enum

    End Class

    Public Class clsStdVerwaltung

        Public Event Changed()


        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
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

        Public Sub showStdVerw(ByVal bModal As Boolean)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showStdVerw", bModal, Nothing, "bModal", bModal)
        End Sub

    End Class

End Namespace
