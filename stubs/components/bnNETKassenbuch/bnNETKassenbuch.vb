' Stand-in for bnNETKassenbuch.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI

    Public Class Kassenbuch

        Public Event KassenbuchGeschlossen(ByVal sender As Object, ByVal e As EventArgs)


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

        Public Sub showKassenbuch()
            Dim bOk As Boolean = Komponente.Fenster(Me, "showKassenbuch", False, AddressOf Me.Geschlossen)
        End Sub

        Public Sub showKassenbuch(ByVal modal As Boolean)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showKassenbuch", modal, AddressOf Me.Geschlossen, "modal", modal)
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Private Sub Geschlossen()
            RaiseEvent KassenbuchGeschlossen(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace
