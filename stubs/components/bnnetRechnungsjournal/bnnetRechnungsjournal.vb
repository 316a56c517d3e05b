' Stand-in for bnnetRechnungsjournal.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Journale.bnnetRechnungsjournal

    Public Class clsbnnetRechnungsjournal

        Public Enum VorgangsartRechJourn
            Regie
            Projekt
            Wartungsrechnung
            WartungsVertragrechnung
            Vorgangslos
        End Enum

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

        Public Function SHOW(ByVal bModal As Boolean, ByVal bUebernahme As Boolean, ByVal Vorgangsart As Global.ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal.VorgangsartRechJourn, ByVal Vorgangsnummer As String, ByVal WartAuftragsNr As String, ByVal Adresskuerzel As String, ByRef Rechnungsnummer As String, ByRef sparam As String) As Boolean
            Return Komponente.Fenster(Me, "SHOW", bModal, Nothing, "bModal", bModal, "bUebernahme", bUebernahme, "Vorgangsart", Vorgangsart, "Vorgangsnummer", Vorgangsnummer, "WartAuftragsNr", WartAuftragsNr, "Adresskuerzel", Adresskuerzel, "Rechnungsnummer", Rechnungsnummer, "sparam", sparam)
        End Function

    End Class

End Namespace
