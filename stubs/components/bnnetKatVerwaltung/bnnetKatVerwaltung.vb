' Stand-in for bnnetKatVerwaltung.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung

    Public Class clsKatVerwaltung


        Public Sub New()
        End Sub

        Public Function showKatverwaltung(ByVal bModal As Boolean) As Boolean
            Return Komponente.Fenster(Me, "showKatverwaltung", bModal, Nothing, "bModal", bModal)
        End Function

        Public Function Katalogauswahl(ByVal bModal As Boolean, ByRef KatKuerzelObjekt As Global.ALVEDOR.Artikelverwaltung.Katalogverwaltung.Srv.clsKatverwaltungSrvItem, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "Katalogauswahl", bModal, Nothing, "bModal", bModal, "KatKuerzelObjekt", KatKuerzelObjekt, "sParam", sParam)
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

    End Class

End Namespace
