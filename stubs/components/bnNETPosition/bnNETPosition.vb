' Stand-in for bnNETPosition.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Positionserfassung.bnNETPosition

    Public Class clsBnNETPosition

        Public Event Closed()

        Public Property AnlagenNr As String

        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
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

        Public Function ShowGaebSchnellerfassung(ByVal bModal As Boolean, ByVal nProgrammTeil As Global.ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition.enuProgrammTeil, ByVal sVorgangsNummer As String) As Boolean
            Return Komponente.Fenster(Me, "ShowGaebSchnellerfassung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "nProgrammTeil", nProgrammTeil, "sVorgangsNummer", sVorgangsNummer)
        End Function

        Public Function ShowGaebSchnellerfassung(ByVal bModal As Boolean, ByVal nProgrammTeil As Global.ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition.enuProgrammTeil, ByVal sVorgangsNummer As String, ByVal sPosKeys As String) As Boolean
            Return Komponente.Fenster(Me, "ShowGaebSchnellerfassung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "nProgrammTeil", nProgrammTeil, "sVorgangsNummer", sVorgangsNummer, "sPosKeys", sPosKeys)
        End Function

        Public Function ShowGaebSchnellerfassung(ByVal bModal As Boolean, ByVal nProgrammTeil As Global.ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition.enuProgrammTeil, ByVal sVorgangsNummer As String, ByVal sPosKeys As String()) As Boolean
            Return Komponente.Fenster(Me, "ShowGaebSchnellerfassung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "nProgrammTeil", nProgrammTeil, "sVorgangsNummer", sVorgangsNummer, "sPosKeys", sPosKeys)
        End Function

        Public Function ShowPostionserfassung(ByVal bModal As Boolean, ByVal nProgrammTeil As Global.ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition.enuProgrammTeil, ByVal sVorgangsNummer As String) As Boolean
            Return Komponente.Fenster(Me, "ShowPostionserfassung", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "nProgrammTeil", nProgrammTeil, "sVorgangsNummer", sVorgangsNummer)
        End Function

        Public Function ShowPostionserfassungMDI(ByRef oParentForm As System.Windows.Forms.Form, ByVal nProgrammTeil As Global.ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition.enuProgrammTeil, ByVal sVorgangsNummer As String) As Boolean
            Return Komponente.Fenster(Me, "ShowPostionserfassungMDI", False, AddressOf Me.Geschlossen, "oParentForm", oParentForm, "nProgrammTeil", nProgrammTeil, "sVorgangsNummer", sVorgangsNummer)
        End Function

        Private Sub Geschlossen()
            RaiseEvent Closed()
        End Sub

        Public Enum enuProgrammTeil
            Projekt
            Regie
            Wartung
        End Enum

    End Class

    Public Class clsUGS


        Public Sub New()
        End Sub

    End Class

End Namespace
