' Stand-in for bnNETAuftragsJournal.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal

    Public Class clsAuftragsZahlen


        Public Sub New()
        End Sub

    End Class

    Public Class clsAuftragsjournal

        Public Event JournalGeschlossen()

        Public Property isAlive As Boolean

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

        Public Sub show(ByVal Modal As Boolean)
            Dim bOk As Boolean = Komponente.Fenster(Me, "show", Modal, AddressOf Me.Geschlossen, "Modal", Modal)
        End Sub

        Public Sub show(ByVal Modal As Boolean, ByVal VorgangsArt As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt, ByVal VorgangsNummer As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "show", Modal, AddressOf Me.Geschlossen, "Modal", Modal, "VorgangsArt", VorgangsArt, "VorgangsNummer", VorgangsNummer)
        End Sub

        Public Sub Close()
            Komponente.Schliessen(Me)
        End Sub

        Public Sub showRegie(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer, ByVal Status As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiRegie, ByVal Kategorie As String, ByVal Sachbearbeiter As String, ByVal VorgangsNrVon As String, ByVal VorgangsNrBis As String, ByVal Adresskürzel As String, ByVal Adressbereich As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal.enumAdressbereichRegie, ByVal AnlageDatumVon As Date, ByVal AnlageDatumBis As Date)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showRegie", Modal, AddressOf Me.Geschlossen, "Modal", Modal, "AbteilungsNr", AbteilungsNr, "Status", Status, "Kategorie", Kategorie, "Sachbearbeiter", Sachbearbeiter, "VorgangsNrVon", VorgangsNrVon, "VorgangsNrBis", VorgangsNrBis, "Adresskürzel", Adresskürzel, "Adressbereich", Adressbereich, "AnlageDatumVon", AnlageDatumVon, "AnlageDatumBis", AnlageDatumBis)
        End Sub

        Public Sub showWartung(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer, ByVal Status As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiWartung, ByVal Kategorie As String, ByVal Sachbearbeiter As String, ByVal VorgangsNrVon As String, ByVal VorgangsNrBis As String, ByVal Adresskürzel As String, ByVal Adressbereich As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal.enumAdressbereichWartung, ByVal AnlageDatumVon As Date, ByVal AnlageDatumBis As Date)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showWartung", Modal, AddressOf Me.Geschlossen, "Modal", Modal, "AbteilungsNr", AbteilungsNr, "Status", Status, "Kategorie", Kategorie, "Sachbearbeiter", Sachbearbeiter, "VorgangsNrVon", VorgangsNrVon, "VorgangsNrBis", VorgangsNrBis, "Adresskürzel", Adresskürzel, "Adressbereich", Adressbereich, "AnlageDatumVon", AnlageDatumVon, "AnlageDatumBis", AnlageDatumBis)
        End Sub

        Public Sub showProjekte(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer, ByVal Status As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiProjekt, ByVal Kategorie As String, ByVal Sachbearbeiter As String, ByVal VorgangsNrVon As String, ByVal VorgangsNrBis As String, ByVal Adresskürzel As String, ByVal Adressbereich As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal.enumAdressbereichProjekt, ByVal AnlageDatumVon As Date, ByVal AnlageDatumBis As Date, ByVal ProjektBeginnVon As Date, ByVal ProjektBeginnBis As Date, ByVal ProjektFertigstellungVon As Date, ByVal ProjektFertigstellungBis As Date, ByVal AuftragsdatumVon As Date, ByVal AuftragsdatumBis As Date, ByVal MonatlicheAbgrenzugVon As Date, ByVal MonatlicheAbgrenzungBis As Date)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showProjekte", Modal, AddressOf Me.Geschlossen, "Modal", Modal, "AbteilungsNr", AbteilungsNr, "Status", Status, "Kategorie", Kategorie, "Sachbearbeiter", Sachbearbeiter, "VorgangsNrVon", VorgangsNrVon, "VorgangsNrBis", VorgangsNrBis, "Adresskürzel", Adresskürzel, "Adressbereich", Adressbereich, "AnlageDatumVon", AnlageDatumVon, "AnlageDatumBis", AnlageDatumBis, "ProjektBeginnVon", ProjektBeginnVon, "ProjektBeginnBis", ProjektBeginnBis, "ProjektFertigstellungVon", ProjektFertigstellungVon, "ProjektFertigstellungBis", ProjektFertigstellungBis, "AuftragsdatumVon", AuftragsdatumVon, "AuftragsdatumBis", AuftragsdatumBis, "MonatlicheAbgrenzugVon", MonatlicheAbgrenzugVon, "MonatlicheAbgrenzungBis", MonatlicheAbgrenzungBis)
        End Sub

        Public Sub showOffen(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showOffen", Modal, AddressOf Me.Geschlossen, "Modal", Modal, "AbteilungsNr", AbteilungsNr)
        End Sub

        Public Function Auftragszahlen() As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen
            Komponente.Aufruf(Me, "Auftragszahlen")
            Return Nothing
        End Function

        Public Function Auftragszahlen(ByVal VorgangsArt As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt, ByVal VorgangsNummer As String) As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen
            Komponente.Aufruf(Me, "Auftragszahlen", "VorgangsArt", VorgangsArt, "VorgangsNummer", VorgangsNummer)
            Return Nothing
        End Function

        Public Function Auftragszahlen(ByVal VorgangsArt As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt, ByVal VorgangsNummer As String, ByVal MonatlicheAbgrenzungVon As Date, ByVal MonatlicheAbgrenzungBis As Date) As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen
            Komponente.Aufruf(Me, "Auftragszahlen", "VorgangsArt", VorgangsArt, "VorgangsNummer", VorgangsNummer, "MonatlicheAbgrenzungVon", MonatlicheAbgrenzungVon, "MonatlicheAbgrenzungBis", MonatlicheAbgrenzungBis)
            Return Nothing
        End Function

        Public Sub showPotentielle(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showPotentielle", Modal, AddressOf Me.Geschlossen, "Modal", Modal, "AbteilungsNr", AbteilungsNr)
        End Sub

        Public Sub showHalbfertige(ByVal modal As Boolean, ByVal AbteilungsNr As Integer)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showHalbfertige", modal, AddressOf Me.Geschlossen, "modal", modal, "AbteilungsNr", AbteilungsNr)
        End Sub

        Public Function Unternehmenszahlen(ByVal objSelekt As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal.clsSelektionskriterien) As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsAuftrag()
            ' Ohne Auftragsdaten: je Vorgangsnummer von VorgangsNrVon bis VorgangsNrBis (gleicher Vorspann, die
            ' Zahl am Ende zählt hoch, z. B. P-1 bis P-3) ein Auftrag mit Vorgangsart, Abteilung, Kategorie und
            ' Sachbearbeiter der Auswahl; ohne Bereich keiner.
            Komponente.Aufruf(Me, "Unternehmenszahlen", "Vorgangsart", objSelekt.Vorgangsart, "AbteilungsNr", objSelekt.AbteilungsNr, "StautsWartung", objSelekt.StautsWartung)
            Dim aAuftraege As New System.Collections.Generic.List(Of Aufträge.clsAuftrag)
            Dim mVon = System.Text.RegularExpressions.Regex.Match(If(objSelekt.VorgangsNrVon, ""), "^(.*?)(\d+)$")
            Dim mBis = System.Text.RegularExpressions.Regex.Match(If(objSelekt.VorgangsNrBis, ""), "^(.*?)(\d+)$")
            If mVon.Success AndAlso mBis.Success AndAlso mVon.Groups(1).Value = mBis.Groups(1).Value Then
                For n As Integer = CInt(mVon.Groups(2).Value) To CInt(mBis.Groups(2).Value)
                    aAuftraege.Add(New Aufträge.clsAuftrag With {.Vorgangsnummer = mVon.Groups(1).Value & n, .Auftragsart = CType([Enum].Parse(GetType(enumVorgangsArt), objSelekt.Vorgangsart.ToString), enumVorgangsArt), .Abteilungsnummer = objSelekt.AbteilungsNr, .Kategorie = objSelekt.Kategorie, .Sachbearbeiter = objSelekt.Sachbearbeiter})
                Next
            End If
            Return aAuftraege.ToArray
        End Function

        Public Sub show(ByVal Modal As Boolean, ByVal VorgangsArt As Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt, ByVal VorgangsNummer As String())
            Dim bOk As Boolean = Komponente.Fenster(Me, "show", Modal, AddressOf Me.Geschlossen, "Modal", Modal, "VorgangsArt", VorgangsArt, "VorgangsNummer", VorgangsNummer)
        End Sub

        Private Sub Geschlossen()
            RaiseEvent JournalGeschlossen()
        End Sub

        Public Enum enumAdressbereichRegie
            alle = -1
            Rechnungsadresse = 2
            Lieferadresse = 4
            Komissionsadresse = 8
        End Enum

        Public Enum enumAdressbereichWartung
            alle = -1
            Anlagenadresse = 2
            Rechnungsadresse = 4
            Eigentümeradresse = 8
            Mieteradresse = 16
            Hausverwaltungsadresse = 32
            Hausmeisteradresse = 64
            Pächteradresse = 128
        End Enum

        Public Enum enumAdressbereichProjekt
            alle = -1
            Projektadresse = 2
            Rechnungsadresse = 4
            Bauherrnadresse = 8
            Architektenadresse = 16
        End Enum

        ''' <summary>Die Auswahl der Unternehmenszahlen: Vorgangsart, Abteilung, Status und Zeiträume.</summary>
        Public Class clsSelektionskriterien
            Public Enum eVorgangsart
                Regie
                Wartung
                Projekt
            End Enum

            Private _VorgangsArt As eVorgangsart
            Public AbteilungsNr As Integer = -1
            Public StatusRegie As Aufträge.enumStatiRegie
            Public StatusProjekt As Aufträge.enumStatiProjekt
            Public StautsWartung As Aufträge.enumStatiWartung
            Public Kategorie As String = ""
            Public KategorieExakt As Boolean = True
            Public Sachbearbeiter As String = ""
            Public VorgangsNrVon As String = ""
            Public VorgangsNrBis As String = ""
            Public AnlageDatumVon As Date
            Public AnlageDatumBis As Date

            Public ReadOnly Property Vorgangsart() As eVorgangsart
                Get
                    Return _VorgangsArt
                End Get
            End Property

            Public Sub New(ByVal VorgangsArt As eVorgangsart)
                _VorgangsArt = VorgangsArt
            End Sub
        End Class

    End Class

    Public Enum enumVorgangsArt
        Allgemein
        Regie
        Wartung
        Projekt
        Adresse
        Wartungsanlage
    End Enum

End Namespace

Namespace Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge

    Public Enum enumStatiRegie
        undefiniert = -1
        nichtFreigegeben = 0
        Freigegeben = 1
        RechnungGedruckt = 2
        Storniert = 3
    End Enum

    Public Enum enumStatiWartung
        undefiniert = -1
        Angebot = 0
        angelegt = 1
        AuftrGedruckt = 2
        PosAngelegt = 3
        Freigegeben = 4
        RechGedruckt = 5
        oRechAbgeschlossen = 6
    End Enum

    Public Enum enumStatiProjekt
        undefiniert = -1
        nochNichtVergeben = 0
        wirdNichtAusgeführt = 1
        neuAusgeschrieben = 2
        Ersatzangebot = 3
        zurückgestellt = 4
        zuTeuer = 5
        sonstigeGründe = 6
        eingegangen = 8
        zugesagt = 7
        abgeschlossen = 9
    End Enum

    Public Class clsAuftrag

        Public AnlagenNr As String
        Public Auftragsart As enumVorgangsArt
        Public Abteilungsnummer As Integer
        Public Anlagedatum As Date
        Public Adresse_Architekt As String
        Public Auftraggeber As String
        Public Auftragsnummer As String
        Public Auftragsstatus As Integer
        Public Adresse_Bauherr As String
        Public Beginn As Date
        Public Bemerkung As String
        Public BestellObligo As Decimal
        Public BestellObligoOffen As Decimal
        Public Faktura As Decimal
        Public FakturaBrutto As Decimal
        Public FakturaBruttoOhneAZ As Decimal
        Public FakturaOhneAZ As Decimal
        Public FakturaNurAZBrutto As Decimal
        Public FakturaNurAZNetto As Decimal
        Public Fertigstellung As Date
        Public Info_1 As String
        Public Info_2 As String
        Public Info_3 As String
        Public IST_FremdleistungAnteil As Decimal
        Public IST_FremdLohn As Decimal
        Public IST_Lohn As Decimal
        Public IST_Material As Decimal
        Public IST_Stunden As Decimal
        Public Kategorie As String
        Public Adresse_Projekt As String
        Public Bezeichnung As String
        Public Vorgangsnummer As String
        Public SOLL_Arbeitszeit As Decimal
        Public SOLL_ArbeitszeitBaustelle As Decimal
        Public SOLL_ArbeitszeitWerkstatt As Decimal
        Public SOLL_GesamtVK As Decimal
        Public SOLL_LohnVK As Decimal
        Public SOLL_MaterialVK As Decimal
        Public SOLL_GesamtEK As Decimal
        Public SOLL_LohnEK As Decimal
        Public SOLL_MaterialEK As Decimal
        Public SOLL_MaterialEK_Fremdleistung As Decimal
        Public SOLL_MaterialVK_Fremdleistung As Decimal
        Public SOLL_Arbeitszeit_Fremdleistung As Decimal
        Public SOLL_LohnEK_Fremdleistung As Decimal
        Public SOLL_LohnVK_Fremdleistung As Decimal
        Public Währung As String
        Public Rechnungen As clsRechnung()
        Public Adresse_Rechnung As String
        Public Sachbearbeiter As String
        Public Aufmass_EKLohnBaustelle As Decimal
        Public Aufmass_EKLohnWerkstatt As Decimal
        Public Aufmass_EKMaterial As Decimal
        Public Aufmass_StundenBaustelle As Decimal
        Public Aufmass_StundenWerkstatt As Decimal
        Public Aufmass_VKLohnBaustelle As Decimal
        Public Aufmass_VKLohnWerkstatt As Decimal
        Public Aufmass_VKMaterial As Decimal
        Public Nachträge As clsNachtrag()
        Public Aufmass_EKLohn_Fremdleistung As Decimal
        Public Aufmass_VKLohn_Fremdleistung As Decimal
        Public Aufmass_Stunden_Fremdleistung As Decimal
        Public Aufmass_EKMaterial_Fremdleistung As Decimal
        Public Aufmass_VKMaterial_Fremdleistung As Decimal
        Public Zahlungskondition As Global.ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kondition
        Public Auftragssumme As Decimal
        Public Planstunden As Decimal
        Public LetzterZugriff As Date
        Public ZuProjektNr As String
        Public DatumSR As String
        Public Bewertung1 As String
        Public Bewertung2 As String
        Public Property AStatus As Nullable(Of Integer)
        Public Property BStatus As Nullable(Of Integer)
        Public Property Projektnachlass As Decimal
        Public Property NachträgeSummeBeauftragt As Decimal
        Public Property NachträgeSummeNicht As Decimal

        Public Sub New()
        End Sub

    End Class

    Public Class clsNachtrag

        Public VKLohn As Decimal
        Public VKMaterial As Decimal
        Public Nummer As Integer
        Public beautftrag As Boolean
        Public Bemerkung As String

        Public Sub New()
        End Sub

    End Class

    Public Class clsRechnung

        Public Art As String
        Public Datum As Date
        Public ZahlEingangBetrag As Decimal
        Public ZahlEingangDatum As Date
        Public MwStSatz As Integer
        Public Nummer As String
        Public Restbetrag As Decimal
        Public Verrechnungsbetrag As Decimal
        Public Bruttowert As Decimal
        Public Nettowert As Decimal
        Public Zahlstatus As Integer
        Public Skonto As Decimal
        Public SonstAbzug As Decimal
        Public FälligkeitSicherheitseinbehalt As Date

        Public Sub New()
        End Sub

    End Class

End Namespace

Namespace Global.ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Servers

    Public Class clsRechner


        Public Sub New()
        End Sub

        Public Function Berechne(ByVal CodeZeile As String) As Decimal
            ' Die Codezeile ist ein Rechenausdruck, z. B. "(120 + 30) * 1.19".
            Return CDec(New System.Data.DataTable().Compute(CodeZeile, ""))
        End Function

    End Class

End Namespace
