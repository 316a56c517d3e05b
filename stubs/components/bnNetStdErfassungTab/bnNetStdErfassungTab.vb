' Stand-in for bnNetStdErfassungTab.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab

    Public Class clsStdTabErfassung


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

        Public Sub showTabStdVerwaltung(ByVal bModal As Boolean)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showTabStdVerwaltung", bModal, Nothing, "bModal", bModal)
        End Sub

        Public Sub showTabStdVerwaltung(ByVal bModal As Boolean, ByVal sAufrufProjNr As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showTabStdVerwaltung", bModal, Nothing, "bModal", bModal, "sAufrufProjNr", sAufrufProjNr)
        End Sub

    End Class

End Namespace
