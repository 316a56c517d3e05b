' Stand-in for bnNETBenVerw.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Common.Benutzerverwaltung

    Public Class clsUserVerw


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

        Public Function Init(ByVal p0 As String, ByVal p1 As String, ByVal p2 As Boolean, ByRef p3 As String) As Boolean
            Komponente.Init(Me)
            p3 = ""
            Return True
        End Function

        Public Sub ZeigeBenuterverwaltung()
            Dim bOk As Boolean = Komponente.Fenster(Me, "ZeigeBenuterverwaltung", False, Nothing)
        End Sub

        Public Function ZeigeGruppenauswahl(ByVal Mehrfachselektion As Boolean) As System.Collections.Generic.List(Of Global.ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe)
            Return ZeigeGruppenauswahl(Mehrfachselektion, New System.Collections.Generic.List(Of Global.ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe))
        End Function

        Public Function ZeigeGruppenauswahl(ByVal Mehrfachselektion As Boolean, ByVal Gruppen As System.Collections.Generic.List(Of Global.ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe)) As System.Collections.Generic.List(Of Global.ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe)
            ' Die Auswahl beginnt mit den übergebenen Gruppen; übernommen wird, was ausgewählt ist.
            Komponente.Fenster(Me, "ZeigeGruppenauswahl", False, Nothing, "Mehrfachselektion", Mehrfachselektion, "Gruppen", Gruppen.Select(Function(g) g.Name).ToArray)
            Return Gruppen
        End Function

    End Class

End Namespace
