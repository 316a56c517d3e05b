' Stand-in for bnNetRegie.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Regie.clsbnNetRegie

    Public Class clsbnNetRegieverwaltung

        Public Event CallPositionsverwaltung(ByVal VorgangsNr As String, ByVal VorgangsTyp As Integer)
        Public Event Close()
        Public Event RefreshBackground()


        Public Sub New()
        End Sub

        Public Function AuftragOeffnenausMenue(ByVal sUebergabeRegienummer As String) As Boolean
            Komponente.Aufruf(Me, "AuftragOeffnenausMenue", "sUebergabeRegienummer", sUebergabeRegienummer)
            Return True
        End Function

        Public Function CloseRegie() As Boolean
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

        Public Function Neuanlage(ByVal MDI As Boolean, ByRef Parentform As System.Windows.Forms.Form, ByRef bModal As Boolean, ByRef sRegienummer As String, ByVal sBezeichnung As String, ByVal sAdrNrGES As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "Neuanlage", bModal, AddressOf Me.Geschlossen, "MDI", MDI, "Parentform", Parentform, "bModal", bModal, "sRegienummer", sRegienummer, "sBezeichnung", sBezeichnung, "sAdrNrGES", sAdrNrGES, "sParam", sParam)
        End Function

        Public Function Pos_Closed() As Boolean
            Komponente.Aufruf(Me, "Pos_Closed")
            Return True
        End Function

        Public Function show(ByVal MDI As Boolean, ByRef Parentform As System.Windows.Forms.Form, ByRef bModal As Boolean, ByVal sUebergabeRegienummer As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "show", bModal, AddressOf Me.Geschlossen, "MDI", MDI, "Parentform", Parentform, "bModal", bModal, "sUebergabeRegienummer", sUebergabeRegienummer, "sParam", sParam)
        End Function

        Private Sub Geschlossen()
            RaiseEvent Close()
        End Sub

    End Class

End Namespace
