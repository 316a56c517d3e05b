' Stand-in for bnNetEPost.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Schnittstellen.bnNetEPost

    Public Class clsbnnetEPost

        Public Event UebertragenerDatensatz(ByVal sVorgangsnummer As String, ByVal bUebertragen As Boolean, ByRef sError As String)


        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function EPostFormulare(ByRef sRechnung As String, ByRef sMahnung1 As String, ByRef sMahnung2 As String, ByRef sMahnung3 As String, ByRef sMahnung4 As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "EPostFormulare", "sRechnung", sRechnung, "sMahnung1", sMahnung1, "sMahnung2", sMahnung2, "sMahnung3", sMahnung3, "sMahnung4", sMahnung4, "sParam", sParam)
            Return True
        End Function

        Public Function ErzeugeEPostEintrag(ByVal fkFilesRevisionID As Integer, ByVal HBezugsArt1 As Integer, ByVal HBezugsNr1 As String, ByVal BenutzerID As String, ByVal dVerabeitungsDatum As Date, ByVal ADRKuerzel As String, ByVal Art As Global.ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost.Vorgangsart, ByRef sError As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "ErzeugeEPostEintrag", "fkFilesRevisionID", fkFilesRevisionID, "HBezugsArt1", HBezugsArt1, "HBezugsNr1", HBezugsNr1, "BenutzerID", BenutzerID, "dVerabeitungsDatum", dVerabeitungsDatum, "ADRKuerzel", ADRKuerzel, "Art", Art, "sError", sError, "sParam", sParam)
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

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Function ShowEPost(ByVal fkFilesRevisionID As Integer) As Boolean
            Return Komponente.Fenster(Me, "ShowEPost", False, Nothing, "fkFilesRevisionID", fkFilesRevisionID)
        End Function

        Public Enum Vorgangsart
            Adresse = 0
            Rechnung
            Mahnung
        End Enum

    End Class

End Namespace
