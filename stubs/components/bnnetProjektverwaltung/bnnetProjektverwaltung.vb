' Stand-in for bnnetProjektverwaltung.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung

    Public Class clsbnNetProjektverwaltung

        Public Event CallPositionsverwaltung(ByVal VorgangsNr As String, ByVal VorgangsTyp As Integer)
        Public Event Close()
        Public Event RefreshBackground()

        Public mdlAuthor As System.Windows.Forms.Form

        Public Sub New()
        End Sub

        Public Function AuftragOeffnenausMenue(ByVal sUebergabeProjektnummer As String) As Boolean
            Komponente.Aufruf(Me, "AuftragOeffnenausMenue", "sUebergabeProjektnummer", sUebergabeProjektnummer)
            Return True
        End Function

        Public Function CloseProjekt() As Boolean
            Komponente.Schliessen(Me)
            Return True
        End Function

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

        Public Function Neuanlage(ByVal MDI As Boolean, ByRef Parentform As System.Windows.Forms.Form, ByRef bModal As Boolean, ByRef sProjektnummer As String, ByVal sBezeichnung As String, ByVal sAdrNrGES As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "Neuanlage", bModal, AddressOf Me.Geschlossen, "MDI", MDI, "Parentform", Parentform, "bModal", bModal, "sProjektnummer", sProjektnummer, "sBezeichnung", sBezeichnung, "sAdrNrGES", sAdrNrGES, "sParam", sParam)
        End Function

        Public Function Pos_Closed() As Boolean
            Komponente.Aufruf(Me, "Pos_Closed")
            Return True
        End Function

        Public Function show(ByVal MDI As Boolean, ByRef Parentform As System.Windows.Forms.Form, ByRef bModal As Boolean, ByVal UebergabeProjektnummer As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "show", bModal, AddressOf Me.Geschlossen, "MDI", MDI, "Parentform", Parentform, "bModal", bModal, "UebergabeProjektnummer", UebergabeProjektnummer, "sParam", sParam)
        End Function

        Private Sub Geschlossen()
            RaiseEvent Close()
        End Sub

    End Class

    Public Class clsbnnetNachträge
        Inherits System.Windows.Forms.UserControl

        Public Property C1FlexGrid1 As Global.C1.Win.C1FlexGrid.C1FlexGrid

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

        Public Function LOADNachträge(ByVal ProjNr As String) As Boolean
            Komponente.Aufruf(Me, "LOADNachträge", "ProjNr", ProjNr)
            Return True
        End Function

        Public Function NachtragLöschen() As Boolean
            Komponente.Aufruf(Me, "NachtragLöschen")
            Return True
        End Function

        Public Function NachtragNeu(ByVal bSilent As Boolean) As Boolean
            Komponente.Aufruf(Me, "NachtragNeu", "bSilent", bSilent)
            Return True
        End Function

    End Class

End Namespace
