' Stand-in for bnNETAdress.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says. Its events carry
' the connector's own enums, as the connector's relays take them.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Connector.Adressverwaltung.bnNETAdress.clsBnNETAdress

Namespace Global.ALVEDOR.Adressverwaltung.bnNETAdress

    Public Class clsBnNETAdress

        Public Event AdrClosed()
        Public Event AdrÜbernahme(ByVal sAdrNrGes As String)
        Public Event KonditionsNrChanged(ByVal nKonditionsNr As Integer)
        Public Event Wartung(ByVal sAnlagenNr As String, ByVal nWartungsAdrType As enuWartungsAdrType)
        Public Event WartungInt(ByVal sAnlagenNr As String, ByVal nWartungsAdrType As Integer)
        Public Event AuftragOeffnen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt)
        Public Event AuftragOeffnenInt(ByVal sVorgangsNr As String, ByVal nVorgangsArt As Integer)
        Public Event AuftragUebernehmen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt)
        Public Event AuftragUebernehmenInt(ByVal sVorgangsNr As String, ByVal nVorgangsArt As Integer)
        Public Event NeuerVorgang(ByVal nVorgangsArt As enuVorgangsArt, ByVal oAdresse As Adresse)
        Public Event NeuerVorgangInt(ByVal nVorgangsArt As Integer, ByVal oAdresse As Adresse)


        Public Sub New()
        End Sub

        Public Sub New(ByVal p0 As String, ByVal p1 As String, ByVal p2 As Boolean, ByVal p3 As Boolean, ByVal p4 As String, ByVal p5 As Boolean)
            Me.Init(p0, p1, p2, p3, p4, p5)
        End Sub

        Public Function Init(ByVal AppPath As String, ByVal sLoginInfo As String, ByVal bBenutztEigeneGrdDaten As Boolean, ByVal bDemoVersion As Boolean, ByVal LizenzOrt As String, ByVal FibuFreigeschaltet As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function AdressVerwaltung(ByVal bModal As Boolean) As Boolean
            Return Komponente.Fenster(Me, "AdressVerwaltung", bModal, AddressOf Me.Geschlossen, "bModal", bModal)
        End Function

        Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String) As Boolean
            Return Komponente.Fenster(Me, "AdressVerwaltung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "sAdressen", sAdressen)
        End Function

        Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean) As Boolean
            Return Komponente.Fenster(Me, "AdressVerwaltung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "sAdressen", sAdressen, "bÜbernahme", bÜbernahme)
        End Function

        Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean, ByVal bTerminAnzeige As Boolean) As Boolean
            Return Komponente.Fenster(Me, "AdressVerwaltung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "sAdressen", sAdressen, "bÜbernahme", bÜbernahme, "bTerminAnzeige", bTerminAnzeige)
        End Function

        Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean) As Boolean
            Return Komponente.Fenster(Me, "AdressVerwaltung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "bÜbernahme", bÜbernahme)
        End Function

        Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean, ByVal bTerminAnzeige As Boolean) As Boolean
            Return Komponente.Fenster(Me, "AdressVerwaltung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "bÜbernahme", bÜbernahme, "bTerminAnzeige", bTerminAnzeige)
        End Function

        Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean, ByVal bAufragsAufruf As Boolean, ByVal sParam As String) As Boolean
            Return Komponente.Fenster(Me, "AdressVerwaltung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "bÜbernahme", bÜbernahme, "bAufragsAufruf", bAufragsAufruf, "sParam", sParam)
        End Function

        Public Function AdressUebernahme(ByVal sAdressen As String) As Global.ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse
            Komponente.Aufruf(Me, "AdressUebernahme", "sAdressen", sAdressen)
            RaiseEvent AdrÜbernahme(sAdressen)
            Return New Adresse With {.AdrNrGes = sAdressen}
        End Function

        Public Function AdressVerwaltungImport(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean) As Boolean
            Komponente.Aufruf(Me, "AdressVerwaltungImport", "bModal", bModal, "sAdressen", sAdressen, "bÜbernahme", bÜbernahme)
            Return True
        End Function

        Public Function ShowKonditionen() As Boolean
            Return Komponente.Fenster(Me, "ShowKonditionen", False, AddressOf Me.Geschlossen)
        End Function

        Public Function ShowKonditionen(ByVal nKonditionsNr As Integer) As Boolean
            Dim bOk As Boolean = Komponente.Fenster(Me, "ShowKonditionen", False, AddressOf Me.Geschlossen, "nKonditionsNr", nKonditionsNr)
            RaiseEvent KonditionsNrChanged(nKonditionsNr)
            Return bOk
        End Function

        Public Function GetDate() As String
            Return GetDate(Date.Today)
        End Function

        Public Function GetDate(ByVal dtInitDate As Date) As String
            Komponente.Aufruf(Me, "GetDate", "dtInitDate", dtInitDate)
            Return dtInitDate.ToShortDateString
        End Function

        Public Sub SchliesseProgramm()
            Komponente.Schliessen(Me)
        End Sub

        Private Sub Geschlossen()
            RaiseEvent AdrClosed()
        End Sub

    End Class

End Namespace
