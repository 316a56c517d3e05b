' Stand-in for bnNETWorkFlow.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.WorkFlow.bnNETWorkFlow

    Public Class clsNETWorkFlow


        Public Sub New()
        End Sub

        Public Sub New(ByVal p0 As String, ByVal p1 As String, ByVal p2 As Boolean, ByVal p3 As Boolean)
            Me.Init(p0, p1, p2, p3)
        End Sub

        Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal sAdrNrGes As String, ByVal nArtId As Integer, ByVal nAbeilungsNr As Integer) As Boolean
            Komponente.Aufruf(Me, "AktivitaetNeu", "bModal", bModal, "sAdrNrGes", sAdrNrGes, "nArtId", nArtId, "nAbeilungsNr", nAbeilungsNr)
            Return True
        End Function

        Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal nVorgang As Global.ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, ByVal nArtId As Integer) As Boolean
            Komponente.Aufruf(Me, "AktivitaetNeu", "bModal", bModal, "nVorgang", nVorgang, "sVorgangsNr", sVorgangsNr, "nArtId", nArtId)
            Return True
        End Function

        Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal nVorgang As Global.ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, ByVal nArtId As Integer, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "AktivitaetNeu", "bModal", bModal, "nVorgang", nVorgang, "sVorgangsNr", sVorgangsNr, "nArtId", nArtId, "sParam", sParam)
            Return True
        End Function

        Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal nVorgang As Global.ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, ByVal nArtId As Integer, ByVal nTerminId As Integer, ByVal sUsers As String()) As Boolean
            Komponente.Aufruf(Me, "AktivitaetNeu", "bModal", bModal, "nVorgang", nVorgang, "sVorgangsNr", sVorgangsNr, "nArtId", nArtId, "nTerminId", nTerminId, "sUsers", sUsers)
            Return True
        End Function

        Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal nVorgang As Global.ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, ByVal nArtId As Integer, ByVal nTerminId As Integer, ByVal sUsers As String(), ByVal sEigentümer As String) As Boolean
            Komponente.Aufruf(Me, "AktivitaetNeu", "bModal", bModal, "nVorgang", nVorgang, "sVorgangsNr", sVorgangsNr, "nArtId", nArtId, "nTerminId", nTerminId, "sUsers", sUsers, "sEigentümer", sEigentümer)
            Return True
        End Function

        Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal sBetreff As String, ByVal nVorgang As Global.ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, ByVal nArtId As Integer, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "AktivitaetNeu", "bModal", bModal, "sBetreff", sBetreff, "nVorgang", nVorgang, "sVorgangsNr", sVorgangsNr, "nArtId", nArtId, "sParam", sParam)
            Return True
        End Function

        Public Function AktivitaetenUebernahme(ByVal nAktivitaetenId As Integer) As Global.ALVEDOR.WorkFlow.renvoNix.Aktivitaet
            Komponente.Aufruf(Me, "AktivitaetenUebernahme", "nAktivitaetenId", nAktivitaetenId)
            Return New Global.ALVEDOR.WorkFlow.renvoNix.Aktivitaet With {.AktivitaetenId = nAktivitaetenId}
        End Function

        Public Function AktivitaetenUebernahme(ByVal nAktivitaetenId As Integer, ByVal bThreadSafe As Boolean) As Global.ALVEDOR.WorkFlow.renvoNix.Aktivitaet
            Komponente.Aufruf(Me, "AktivitaetenUebernahme", "nAktivitaetenId", nAktivitaetenId, "bThreadSafe", bThreadSafe)
            Return New Global.ALVEDOR.WorkFlow.renvoNix.Aktivitaet With {.AktivitaetenId = nAktivitaetenId}
        End Function

        Public Function Init(ByVal AppPath As String, ByVal sLoginInfo As String, ByVal bBenutztEigeneGrdDaten As Boolean, ByVal bDemoVersion As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function WorkFlowManagement(ByVal bModal As Boolean) As Boolean
            Return Komponente.Fenster(Me, "WorkFlowManagement", bModal, Nothing, "bModal", bModal)
        End Function

        Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal nAktivitätenId As Integer) As Boolean
            Return Komponente.Fenster(Me, "WorkFlowManagement", bModal, Nothing, "bModal", bModal, "nAktivitätenId", nAktivitätenId)
        End Function

        Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal nVorgang As Global.ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String) As Boolean
            Return Komponente.Fenster(Me, "WorkFlowManagement", bModal, Nothing, "bModal", bModal, "nVorgang", nVorgang, "sVorgangsNr", sVorgangsNr)
        End Function

        Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal nVorgang As Global.ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, ByVal nArtId As Integer) As Boolean
            Return Komponente.Fenster(Me, "WorkFlowManagement", bModal, Nothing, "bModal", bModal, "nVorgang", nVorgang, "sVorgangsNr", sVorgangsNr, "nArtId", nArtId)
        End Function

        Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal sUser As String) As Boolean
            Return Komponente.Fenster(Me, "WorkFlowManagement", bModal, Nothing, "bModal", bModal, "sUser", sUser)
        End Function

        Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal nAktivitätenId As Integer, ByVal sAdrNrGes As String) As Boolean
            Return Komponente.Fenster(Me, "WorkFlowManagement", bModal, Nothing, "bModal", bModal, "nAktivitätenId", nAktivitätenId, "sAdrNrGes", sAdrNrGes)
        End Function

    End Class

End Namespace
