' Stand-in for bnNETERBuch.UI.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch

    Public Class BestellwesenInitParams

        Public Property Rechnungsnummer As String
        Public Property Lieferantenkuerzl As String
        Public Property Rechnungsdatum As Date
        Public Property Eingangsdatum As Date?
        Public Property Rechnungsbetreff As String
        Public Property Nettobetrag As Decimal
        Public Property MwSt As Decimal
        Public Property Bruttobetrag As Decimal
        Public Property Nettofälligkeit As Date?
        Public Property SkontoProzent As Decimal?
        Public Property SkontoBetrag As Decimal?
        Public Property SkontoDatum As Date?
        Public Property Abteilung As Integer
        Public Property Bestellnummer As String
        Public Property Kostenstelle As String
        Public Property KoArt As Integer?
        Public Property Vorgang As EnumVorgang
        Public Property Gerätenummer As String

        Public Enum EnumVorgang
            Bestellwesen = 0
            Geräteverwaltung
        End Enum

        Public Sub New()
        End Sub

    End Class

    Public Class ErBuch

        Public Event EingagsrechnungsbuchClosed(sender As Object, e As FormClosedEventArgs)


        Public Sub New()
        End Sub

        Public Sub SetMainWindow(ByVal windowsHandle As System.IntPtr)
            Komponente.Aufruf(Me, "SetMainWindow", "windowsHandle", windowsHandle)
        End Sub

        Public Sub SetMainWindow(ByVal owner As System.Windows.Forms.Form)
            Komponente.Aufruf(Me, "SetMainWindow", "owner", owner)
        End Sub

        Public Sub AufrufAllgemein()
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufAllgemein", False, AddressOf Me.Geschlossen)
        End Sub

        ''' <summary>Die zuletzt aufgerufene Eingangsrechnung; die Übernahme gibt sie zurück.</summary>
        Private m_sErNummer As String

        Public Function AufrufÜbernahme() As String
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufÜbernahme", False, AddressOf Me.Geschlossen)
            Return m_sErNummer
        End Function

        Public Sub AufrufAdresse(ByVal adresskürzel As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufAdresse", False, AddressOf Me.Geschlossen, "adresskürzel", adresskürzel)
        End Sub

        Public Sub AufrufEingangsrechnung(ByVal ernummer As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufEingangsrechnung", False, AddressOf Me.Geschlossen, "ernummer", ernummer)
            m_sErNummer = ernummer
        End Sub

        Public Function AufrufEingangsrechnungMitÜbernahme(ByVal ernummer As String) As String
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufEingangsrechnungMitÜbernahme", False, AddressOf Me.Geschlossen, "ernummer", ernummer)
            m_sErNummer = ernummer
            Return m_sErNummer
        End Function

        Public Sub AufrufRegie(ByVal regienummer As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufRegie", False, AddressOf Me.Geschlossen, "regienummer", regienummer)
        End Sub

        Public Sub AufrufProjekt(ByVal projektnummer As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufProjekt", False, AddressOf Me.Geschlossen, "projektnummer", projektnummer)
        End Sub

        Public Sub AufrufWartung(ByVal anlagennummer As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufWartung", False, AddressOf Me.Geschlossen, "anlagennummer", anlagennummer)
        End Sub

        Public Sub AufrufZurPrüfung(ByVal sachbearbeiter As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufZurPrüfung", False, AddressOf Me.Geschlossen, "sachbearbeiter", sachbearbeiter)
        End Sub

        Public Sub AufrufBestellung(ByVal bestellnummer As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufBestellung", False, AddressOf Me.Geschlossen, "bestellnummer", bestellnummer)
        End Sub

        Public Sub AufrufBestellung(ByVal bestellnummer As String, ByVal adresskürzel As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AufrufBestellung", False, AddressOf Me.Geschlossen, "bestellnummer", bestellnummer, "adresskürzel", adresskürzel)
        End Sub

        Public Sub UglRechnungskontrolle(ByVal parameter As Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechnungskontrolle.UglKopfdaten)
            Komponente.Aufruf(Me, "UglRechnungskontrolle", "parameter", parameter)
        End Sub

        Public Sub NeuanlageAusGeräteverwaltung(ByVal parameter As Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.Geräteverwaltung.GeräteInitParams)
            Dim bOk As Boolean = Komponente.Fenster(Me, "NeuanlageAusGeräteverwaltung", False, AddressOf Me.Geschlossen, "parameter", parameter)
        End Sub

        Public Sub AnzeigeNonModal()
            Dim bOk As Boolean = Komponente.Fenster(Me, "AnzeigeNonModal", False, AddressOf Me.Geschlossen)
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Private Sub Geschlossen()
            RaiseEvent EingagsrechnungsbuchClosed(Me, New System.Windows.Forms.FormClosedEventArgs(System.Windows.Forms.CloseReason.UserClosing))
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.Geräteverwaltung

    Public Class GeräteInitParams

        Public Property Rechnungsnummer As String
        Public Property Lieferantenkuerzl As String
        Public Property Rechnungsdatum As Date
        Public Property Eingangsdatum As Date?
        Public Property Rechnungsbetreff As String
        Public Property Nettobetrag As Decimal
        Public Property MwSt As Decimal
        Public Property Bruttobetrag As Decimal
        Public Property Nettofälligkeit As Date?
        Public Property SkontoProzent As Decimal?
        Public Property SkontoBetrag As Decimal?
        Public Property SkontoDatum As Date?
        Public Property Abteilung As Integer
        Public Property Kostenstelle As String
        Public Property KoArt As Integer?
        Public Property ListeBuchungen As System.Collections.Generic.List(Of Object)

        Public Sub New()
        End Sub

    End Class

    Public Class GeräteBuchung

        Public Property Kontonummer As String
        Public Property Bemerkung As String
        Public Property Kostenstelle As String
        Public Property Belegnummer As String
        Public Property Adresse As String
        Public Property Steuerschlüssel As Integer
        Public Property Kostenart As Integer
        Public Property Nettobetrag As Decimal
        Public Property MwStBetrag As Decimal
        Public Property BruttoBetrag As Decimal

        Public Sub New()
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechnungskontrolle

    Public Class UglKopfdaten

        Public Property Rechnungsnummer As String
        Public Property Rechnungsdatum As Date
        Public Property Lieferant As String
        Public Property Nettobetrag As Decimal
        Public Property MwStBetrag As Decimal
        Public Property Bruttobetrag As Decimal
        Public Property Nettofälligkeit As Date?
        Public Property Skontofälligkeit As Date?
        Public Property SkontoBetrag As Decimal?
        Public Property SkontoProzent As Decimal?
        Public Property Rechnungsbetreff As String
        Public Property ListeBestellnummern As System.Collections.Generic.List(Of String)

        Public Sub New()
        End Sub

    End Class

End Namespace
