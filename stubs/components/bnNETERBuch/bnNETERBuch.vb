' Stand-in for bnNETERBuch.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch

    Public Class UglRechKopfdaten

        Public Property Rechnungsnummer As String
        Public Property Rechnungsdatum As Date
        Public Property Lieferant As String
        Public Property Nettobetrag As Decimal
        Public Property MwStSatz As Decimal
        Public Property MwStBetrag As Decimal
        Public Property Bruttobetrag As Decimal
        Public Property Nettofälligkeit As Date
        Public Property Skontofälligkeit As Date
        Public Property SkontoBetrag As Decimal
        Public Property SkontoProzent As Decimal

        Public Sub New()
        End Sub

    End Class

    Public Class clsERBuch

        Public Event FiBuUebergabeGeloescht(ByVal pkER As Integer, ByVal ID As String, ByVal Benutzer As String, ByVal Zeitstempel As Date)
        Public Event Closed()

        Public Property AppGestartet As Boolean

        Public Sub New()
        End Sub

        Public Function Init(ByVal AppPath As String, ByVal LoginInfo As String, ByVal EigeneGrdDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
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

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function EinRechBuchBuchung(ByVal ERBuchNr As String, ByVal KontoNr As String, ByVal Bemerkung As String, ByVal Betrag As Double, ByVal ProjNr As String, ByVal Kostenart As Integer, ByVal RechnungAusgeglichen As Boolean, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "EinRechBuchBuchung", "ERBuchNr", ERBuchNr, "KontoNr", KontoNr, "Bemerkung", Bemerkung, "Betrag", Betrag, "ProjNr", ProjNr, "Kostenart", Kostenart, "RechnungAusgeglichen", RechnungAusgeglichen, "Fehler", Fehler, "sParam", sParam)
            Return True
        End Function

        Public Function EinRechBuchBuchung(ByVal ERBuchNr As String, ByVal KontoNr As String, ByVal Bemerkung As String, ByVal Betrag As Double, ByVal BestellNr As String, ByVal LSNr As String, ByVal Kostenart As String, ByVal RechnungAusgeglichen As Boolean, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "EinRechBuchBuchung", "ERBuchNr", ERBuchNr, "KontoNr", KontoNr, "Bemerkung", Bemerkung, "Betrag", Betrag, "BestellNr", BestellNr, "LSNr", LSNr, "Kostenart", Kostenart, "RechnungAusgeglichen", RechnungAusgeglichen, "Fehler", Fehler, "sParam", sParam)
            Return True
        End Function

        Public Sub callEinRechBuch(ByVal Modal As Boolean, ByRef sParam As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "callEinRechBuch", Modal, AddressOf Me.Geschlossen, "Modal", Modal, "sParam", sParam)
        End Sub

        Public Sub callEinRechBuch(ByVal SuchParam As Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReParameter, ByVal Wert As String, ByVal Modal As Boolean, ByRef Fehler As String, ByRef sParam As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "callEinRechBuch", Modal, AddressOf Me.Geschlossen, "SuchParam", SuchParam, "Wert", Wert, "Modal", Modal, "Fehler", Fehler, "sParam", sParam)
        End Sub

        Public Sub callEinRechBuch(ByVal AdrKuerzelGes As String, ByVal KreditorNr As Integer, ByVal BestellNr As String, ByVal ProjNr As String, ByVal Modal As Boolean, ByRef Fehler As String, ByRef sParam As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "callEinRechBuch", Modal, AddressOf Me.Geschlossen, "AdrKuerzelGes", AdrKuerzelGes, "KreditorNr", KreditorNr, "BestellNr", BestellNr, "ProjNr", ProjNr, "Modal", Modal, "Fehler", Fehler, "sParam", sParam)
        End Sub

        Public Function setFiBuUebergabe(ByVal pkER As Integer, ByVal Benutzer As String, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "setFiBuUebergabe", "pkER", pkER, "Benutzer", Benutzer, "Fehler", Fehler, "sParam", sParam)
            Return True
        End Function

        Public Function setFiBuUebergabe(ByVal ERBuchNr As String, ByVal Benutzer As String, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "setFiBuUebergabe", "ERBuchNr", ERBuchNr, "Benutzer", Benutzer, "Fehler", Fehler, "sParam", sParam)
            Return True
        End Function

        Public Function setZahlstatus(ByVal ERBuchNr As String, ByVal Zahlstatus As Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReStatus, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "setZahlstatus", "ERBuchNr", ERBuchNr, "Zahlstatus", Zahlstatus, "Fehler", Fehler, "sParam", sParam)
            Return True
        End Function

        Public Function erzeugeERundBuchung(ByVal Rechnungsnummer As String, ByVal Lieferantenkuerzl As String, ByVal Rechnungsdatum As Date, ByVal Eingangsdatum As Date, ByVal Rechnungsbetreff As String, ByVal Nettobetrag As Double, ByVal MwStSatz As Integer, ByVal MwSt As Double, ByVal Nettofaelligkeit As Date, ByVal SkontoProzent As Double, ByVal SkontoBetrag As Double, ByVal SkontoDatum As Date, ByVal Abteilung As Integer, ByVal BestellNr As String, ByRef Fehler As String, ByRef sParam As String, ByVal iKontoNr As Integer, ByVal KstKtr As String, ByVal KoArt As Integer, ByVal Rechnungsstatus As Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReStatus) As Boolean
            Komponente.Aufruf(Me, "erzeugeERundBuchung", "Rechnungsnummer", Rechnungsnummer, "Lieferantenkuerzl", Lieferantenkuerzl, "Rechnungsdatum", Rechnungsdatum, "Eingangsdatum", Eingangsdatum, "Rechnungsbetreff", Rechnungsbetreff, "Nettobetrag", Nettobetrag, "MwStSatz", MwStSatz, "MwSt", MwSt, "Nettofaelligkeit", Nettofaelligkeit, "SkontoProzent", SkontoProzent, "SkontoBetrag", SkontoBetrag, "SkontoDatum", SkontoDatum, "Abteilung", Abteilung, "BestellNr", BestellNr, "Fehler", Fehler, "sParam", sParam, "iKontoNr", iKontoNr, "KstKtr", KstKtr, "KoArt", KoArt, "Rechnungsstatus", Rechnungsstatus)
            Return True
        End Function

        Public Sub showERBzupruefendeERs()
            Dim bOk As Boolean = Komponente.Fenster(Me, "showERBzupruefendeERs", False, AddressOf Me.Geschlossen)
        End Sub

        Public Function erzeugeERundBuchung(ByVal Rechnungsnummer As String, ByVal Lieferantenkuerzl As String, ByVal Rechnungsdatum As String, ByVal Rechnungsbetreff As String, ByVal Nettobetrag As Decimal, ByVal BestellNr As String, ByRef Fehler As String) As Boolean
            Komponente.Aufruf(Me, "erzeugeERundBuchung", "Rechnungsnummer", Rechnungsnummer, "Lieferantenkuerzl", Lieferantenkuerzl, "Rechnungsdatum", Rechnungsdatum, "Rechnungsbetreff", Rechnungsbetreff, "Nettobetrag", Nettobetrag, "BestellNr", BestellNr, "Fehler", Fehler)
            Return True
        End Function

        Public Sub callEinRechBuch(ByVal iVorgangsArt As Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch.enuVorgangsart, ByVal sVorgang As String, ByVal Modal As Boolean, ByRef Fehler As String, ByVal sParam As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "callEinRechBuch", Modal, AddressOf Me.Geschlossen, "iVorgangsArt", iVorgangsArt, "sVorgang", sVorgang, "Modal", Modal, "Fehler", Fehler, "sParam", sParam)
        End Sub

        Public Function callEinRechBuch(ByVal iVorgangsArt As Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch.enuVorgangsart, ByVal sVorgang As String) As String
            Dim bOk As Boolean = Komponente.Fenster(Me, "callEinRechBuch", False, AddressOf Me.Geschlossen, "iVorgangsArt", iVorgangsArt, "sVorgang", sVorgang)
            Return Nothing
        End Function

        Public Sub callEinRechBuch(ByVal BestellNummer As String, ByVal Lieferant As String, ByVal p2 As String())
            Dim bOk As Boolean = Komponente.Fenster(Me, "callEinRechBuch", False, AddressOf Me.Geschlossen, "BestellNummer", BestellNummer, "Lieferant", Lieferant, "p2", p2)
        End Sub

        Public Sub callEinRechBuch(ByVal Bestellnunmmer As String, ByVal Lieferant As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "callEinRechBuch", False, AddressOf Me.Geschlossen, "Bestellnunmmer", Bestellnunmmer, "Lieferant", Lieferant)
        End Sub

        Public Function UglRechImport(ByVal Kopfdaten As Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechKopfdaten, ByVal BestellNrs As String()) As Boolean
            Komponente.Aufruf(Me, "UglRechImport", "Kopfdaten", Kopfdaten, "BestellNrs", BestellNrs)
            Return True
        End Function

        Private Sub Geschlossen()
            RaiseEvent Closed()
        End Sub

        Public Enum enuVorgangsart As Integer
            Adresse = 0
            Projekt = 1
            Bestellung = 2
            Regie = 3
            Wartung = 4
            Allgemein = 5
        End Enum

    End Class

    Public Enum enuEinReParameter
        Adresse
        Bestellung
        Kreditor
        Projekt
    End Enum

    Public Enum enuEinReStatus
        alle = 1
        angelegt = 2
        teilgebucht = 3
        gebucht = 4
        freigegeben = 5
        teilbezahlt = 6
        bezahlt = 7
        zurückgeschickt = 8
        storniert = 9
        offen = 98
        unbekannt = 99
    End Enum

End Namespace
