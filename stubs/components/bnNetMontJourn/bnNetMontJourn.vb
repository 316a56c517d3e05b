' Stand-in for bnNetMontJourn.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Journale.bnNetMontJourn

    Public Class clsbnMontJourn

        Public Event AuftragOeffnen(ByVal SVorgangsart As String, ByVal sVorgangsnummer As String)


        Public Sub New()
        End Sub

        ''' <summary>Das Montagejournal dieses Laufs: je erzeugtem Montageauftrag Vorgangsart, Vorgangsnummer und Wartungsauftrag.</summary>
        Private Shared ReadOnly m_aJournal As New System.Collections.Generic.List(Of String)

        Public Function erzeugeMontageauftrag(ByRef MontageAuftragsJournalID As Integer, ByVal VorgangsartMontJourn As Global.ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, ByVal Vorgangsnummer As String, ByVal WartAuftragsNr As String, ByRef Montageauftragsnummer As String, ByVal TerminIDMontJourn As Integer, ByVal MontageVorgangsart As Global.ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn.MontageVorgangsart, ByVal sUebergabeBetreff As String, ByVal PlanStunden As Double, ByRef sparam As String) As Boolean
            Komponente.Aufruf(Me, "erzeugeMontageauftrag", "MontageAuftragsJournalID", MontageAuftragsJournalID, "VorgangsartMontJourn", VorgangsartMontJourn, "Vorgangsnummer", Vorgangsnummer, "WartAuftragsNr", WartAuftragsNr, "Montageauftragsnummer", Montageauftragsnummer, "TerminIDMontJourn", TerminIDMontJourn, "MontageVorgangsart", MontageVorgangsart, "sUebergabeBetreff", sUebergabeBetreff, "PlanStunden", PlanStunden, "sparam", sparam)
            m_aJournal.Add(VorgangsartMontJourn & vbTab & Vorgangsnummer & vbTab & WartAuftragsNr)
            MontageAuftragsJournalID = m_aJournal.Count
            Montageauftragsnummer = Vorgangsnummer & "-" & MontageAuftragsJournalID
            Return True
        End Function

        Public Function AuftragAbschliessen(ByVal Vorgangsnummer As String, ByVal VorgangsartMontJourn As Global.ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, ByVal WartauftragsNr As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "AuftragAbschliessen", "Vorgangsnummer", Vorgangsnummer, "VorgangsartMontJourn", VorgangsartMontJourn, "WartauftragsNr", WartauftragsNr, "sParam", sParam)
            Return True
        End Function

        Public Function CountVorgang(ByVal Vorgangsart As Global.ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, ByVal Vorgangsnummer As String, ByVal WartAuftragsNr As String, ByRef sParam As String) As Integer
            Komponente.Aufruf(Me, "CountVorgang", "Vorgangsart", Vorgangsart, "Vorgangsnummer", Vorgangsnummer, "WartAuftragsNr", WartAuftragsNr, "sParam", sParam)
            sParam = ""
            Return m_aJournal.FindAll(Function(s) s = Vorgangsart & vbTab & Vorgangsnummer & vbTab & WartAuftragsNr).Count
        End Function

        Public Function showMontageauftraege(ByVal bModal As Boolean, ByVal Vorgangsart As Global.ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, ByVal Vorgangsnummer As String, ByVal WartAuftragsNr As String, ByVal Adresskuerzel As String, ByVal Montageauftragsnummer As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "showMontageauftraege", bModal, Nothing, "bModal", bModal, "Vorgangsart", Vorgangsart, "Vorgangsnummer", Vorgangsnummer, "WartAuftragsNr", WartAuftragsNr, "Adresskuerzel", Adresskuerzel, "Montageauftragsnummer", Montageauftragsnummer, "sParam", sParam)
        End Function

        Public Function showStundenErfassung(ByVal bModal As Boolean, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "showStundenErfassung", bModal, Nothing, "bModal", bModal, "sParam", sParam)
        End Function

        Public Function setStatus(ByVal MontageauftragsNr As String, ByVal WartAuftragsNr As String, ByVal Status As Global.ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn.Status, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "setStatus", "MontageauftragsNr", MontageauftragsNr, "WartAuftragsNr", WartAuftragsNr, "Status", Status, "sParam", sParam)
            Return True
        End Function

        Public Function showMontageauftraegeUebernahme(ByVal bModal As Boolean, ByVal Vorgangsnummer As String, ByVal WartauftragsNr As String, ByRef sParam As String) As String
            Dim bOk As Boolean = Komponente.Fenster(Me, "showMontageauftraegeUebernahme", bModal, Nothing, "bModal", bModal, "Vorgangsnummer", Vorgangsnummer, "WartauftragsNr", WartauftragsNr, "sParam", sParam)
            Return Nothing
        End Function

        Public Function UebergabeMobMonteur(ByRef sMontageauftragsnummer As String, ByVal sVorgangsnummer As String, ByVal sWartAuftragsNr As String, ByVal VorgangsartMontJourn As Global.ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, ByVal oTermin As Global.ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin, ByVal sBetreff As String, ByVal sAdrUebergabeKuerzel As String, ByVal DruckVonBis As String, ByVal sparam As String) As Boolean
            Komponente.Aufruf(Me, "UebergabeMobMonteur", "sMontageauftragsnummer", sMontageauftragsnummer, "sVorgangsnummer", sVorgangsnummer, "sWartAuftragsNr", sWartAuftragsNr, "VorgangsartMontJourn", VorgangsartMontJourn, "oTermin", oTermin, "sBetreff", sBetreff, "sAdrUebergabeKuerzel", sAdrUebergabeKuerzel, "DruckVonBis", DruckVonBis, "sparam", sparam)
            Return True
        End Function

        Public Function DeleteMontageauftraege(ByVal Vorgangsnummer As String, ByVal LoeschArt As Global.ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn.Loeschart, ByRef sOffeneMontageauftraege As String) As Boolean
            Komponente.Aufruf(Me, "DeleteMontageauftraege", "Vorgangsnummer", Vorgangsnummer, "LoeschArt", LoeschArt, "sOffeneMontageauftraege", sOffeneMontageauftraege)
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

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function erzeugeMontPosWartungsauftrag(ByVal WartAuftragsNr As String, ByVal MontageAuftragsJournalID As String, ByVal Montageauftragsnummer As String) As Boolean
            Komponente.Aufruf(Me, "erzeugeMontPosWartungsauftrag", "WartAuftragsNr", WartAuftragsNr, "MontageAuftragsJournalID", MontageAuftragsJournalID, "Montageauftragsnummer", Montageauftragsnummer)
            Return True
        End Function

        Public Function showBuchungen(ByVal bModal As Boolean, ByVal IVorgangsart As Global.ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn.Vorgangsart, ByVal iVerarbeitungsart As Global.ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn.Verabeitungsart, ByVal sAuftragsnummer As String, ByVal sParam As String) As Boolean
            Return Komponente.Fenster(Me, "showBuchungen", bModal, Nothing, "bModal", bModal, "IVorgangsart", IVorgangsart, "iVerarbeitungsart", iVerarbeitungsart, "sAuftragsnummer", sAuftragsnummer, "sParam", sParam)
        End Function

        Public Function showMontageauftraege(ByVal bModal As Boolean, ByVal bIsZeitmeldung As Boolean, ByVal bIsMitarbeiter As Boolean, ByVal value As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "showMontageauftraege", bModal, Nothing, "bModal", bModal, "bIsZeitmeldung", bIsZeitmeldung, "bIsMitarbeiter", bIsMitarbeiter, "value", value, "sParam", sParam)
        End Function

        Public Enum MontageVorgangsart
            Montageauftrag
            Bedarfsmeldung
        End Enum

        Public Enum Status
            erzeugt = 10
            wartend = 20
            freigegeben = 30
            anMonteurausgegeben = 40
            anMobMonteurausgegeben = 41
            inArbeit = 50
            rueckgemeldet = 60
            inBearbeitung = 70
            erledigt = 80
            erledigtstorniert = 90
        End Enum

        Public Enum Loeschart
            PROJEKT = 0
            REGIE
            WARTAUFTRAG
            WARTANLAGE
        End Enum

        Public Enum Vorgangsart
            keine
            Alle
            Projekt
            Regie = 2
            Wartung = 3
        End Enum

        Public Enum Verabeitungsart
            keine = -1
            Montageauftraege
            Zeitmeldungen = 2
        End Enum

    End Class

    Public Enum VorgangsartMontJourn
        Regie
        Projekt
        Wartung
        Alle
    End Enum

    Public Class clsbnMontJournDruckdialog

        Public bausMontjourn As Boolean

        Public Sub New()
        End Sub

        Public Function showDruckdialog(ByVal bModal As Boolean, ByVal Vorgangsart As Global.ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, ByVal Vorgangsnummer As String, ByRef WartungaauftragsNr As String, ByVal bNurErzeugen As Boolean, ByVal Montageauftragsart As Global.ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog.Montageauftragsart, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "showDruckdialog", bModal, Nothing, "bModal", bModal, "Vorgangsart", Vorgangsart, "Vorgangsnummer", Vorgangsnummer, "WartungaauftragsNr", WartungaauftragsNr, "bNurErzeugen", bNurErzeugen, "Montageauftragsart", Montageauftragsart, "sParam", sParam)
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

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Enum Montageauftragsart
            Montageauftrag = 0
            Bedarfsmeldung = 1
        End Enum

    End Class

End Namespace
