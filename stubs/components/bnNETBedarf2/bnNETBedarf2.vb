' Stand-in for bnNETBedarf2.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Journale.Bedarfsmeldung2

    Public Class clsbnnetBedarf2

        Public BeadarfsIDUebernamheSCH As Integer
        Public PosIDUebernahme As System.Collections.Generic.List(Of Integer)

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

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function ShowBedarfsmeldung(ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowBedarfsmeldung", False, Nothing, "sParam", sParam)
        End Function

        Public Function ShowBedarfsmeldung(ByVal oInitBedarfAnzeige As Global.ALVEDOR.Journale.bnNETBedarfSrv.clsInitBedarfAnzeige, ByVal oBedarfNeuanlageDefaultBelegung As Global.ALVEDOR.Journale.bnNETBedarfSrv.clsBedarfNeuanlageDefaultBelegung, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowBedarfsmeldung", False, Nothing, "oInitBedarfAnzeige", oInitBedarfAnzeige, "oBedarfNeuanlageDefaultBelegung", oBedarfNeuanlageDefaultBelegung, "sParam", sParam)
        End Function

        Public Function ShowBedarfsmeldung(ByVal Vorgangsart As Global.ALVEDOR.Journale.bnNETBedarfSrv.EnuVorgangsart, ByVal Vorgangsnummer As String, ByVal sWartanlagennummer As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowBedarfsmeldung", False, Nothing, "Vorgangsart", Vorgangsart, "Vorgangsnummer", Vorgangsnummer, "sWartanlagennummer", sWartanlagennummer, "sParam", sParam)
        End Function

        Public Function ShowBedarfsmeldungPOS(ByVal Vorgangsart As Global.ALVEDOR.Journale.bnNETBedarfSrv.EnuVorgangsart, ByVal Vorgangsnummer As String, ByVal sWartanlagennummer As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowBedarfsmeldungPOS", False, Nothing, "Vorgangsart", Vorgangsart, "Vorgangsnummer", Vorgangsnummer, "sWartanlagennummer", sWartanlagennummer, "sParam", sParam)
        End Function

        Public Function ShowBedarfsmeldungPOS(ByVal oInitBedarfAnzeige As Global.ALVEDOR.Journale.bnNETBedarfSrv.clsInitBedarfAnzeige, ByVal oBedarfNeuanlageDefaultBelegung As Global.ALVEDOR.Journale.bnNETBedarfSrv.clsBedarfNeuanlageDefaultBelegung, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowBedarfsmeldungPOS", False, Nothing, "oInitBedarfAnzeige", oInitBedarfAnzeige, "oBedarfNeuanlageDefaultBelegung", oBedarfNeuanlageDefaultBelegung, "sParam", sParam)
        End Function

    End Class

End Namespace
