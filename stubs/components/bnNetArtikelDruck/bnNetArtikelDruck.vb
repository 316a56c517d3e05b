' Stand-in for bnNetArtikelDruck.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Artikel.bnNetArtikelDruck

    Public Class clsArtikeldruckNEU


        Public Sub New()
        End Sub

        Public Sub showArtdruckMaske(ByVal bModal As Boolean, ByVal KatKuerzel As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showArtdruckMaske", bModal, Nothing, "bModal", bModal, "KatKuerzel", KatKuerzel)
        End Sub

        Public Sub showEinzelEtikettDruck(ByVal bModal As Boolean, ByVal KatKuerzel As String, ByVal KatArtikelnummer As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showEinzelEtikettDruck", bModal, Nothing, "bModal", bModal, "KatKuerzel", KatKuerzel, "KatArtikelnummer", KatArtikelnummer)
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

        Public Function Init(ByVal p0 As String, ByVal p1 As String, ByVal p2 As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal p0 As String, ByVal p1 As String, ByVal p2 As Boolean, ByRef p3 As String) As Boolean
            Komponente.Init(Me)
            p3 = ""
            Return True
        End Function

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

    End Class

End Namespace
