' Stand-in for BnNetOrdnerBeschriftung.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Verwaltung.bnNETOrdnerBeschriftung

    Public Class clsBnNetOrdnerBeschriftung


        Public Sub New()
        End Sub

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal sParam As String) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Sub showDialog()
            Dim bOk As Boolean = Komponente.Fenster(Me, "showDialog", False, Nothing)
        End Sub

    End Class

End Namespace
