' Stand-in for bnNETSMS.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Schnittstellen.SMS.bnNetSMS

    Public Class clsSMS


        Public Sub New()
        End Sub

        Public Sub AuswahlKurzwahlEintrag(ByRef IDs As System.Collections.ArrayList)
            Dim bOk As Boolean = Komponente.Fenster(Me, "AuswahlKurzwahlEintrag", False, Nothing, "IDs", IDs)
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

        Public Sub OpenEinstellungen()
            Dim bOk As Boolean = Komponente.Fenster(Me, "OpenEinstellungen", False, Nothing)
        End Sub

        Public Sub OpenVerteilerVerwaltung()
            Dim bOk As Boolean = Komponente.Fenster(Me, "OpenVerteilerVerwaltung", False, Nothing)
        End Sub

        Public Function SendSMS(ByVal sText As String, ByVal sEmpfängerHandynummer As String, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "sText", sText, "sEmpfängerHandynummer", sEmpfängerHandynummer, "bZeigeFenster", bZeigeFenster, "sParam", sParam)
            Return True
        End Function

        Public Function SendSMS(ByVal sText As String, ByVal sEmpfängerHandynummer As String(), ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "sText", sText, "sEmpfängerHandynummer", sEmpfängerHandynummer, "bZeigeFenster", bZeigeFenster, "sParam", sParam)
            Return True
        End Function

        Public Function SendSMS(ByVal sText As String, ByVal aAdresse As Global.ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "sText", sText, "aAdresse", aAdresse, "bZeigeFenster", bZeigeFenster, "sParam", sParam)
            Return True
        End Function

        Public Function SendSMS(ByVal sText As String, ByVal aAdressen As Global.ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "sText", sText, "aAdressen", aAdressen, "bZeigeFenster", bZeigeFenster, "sParam", sParam)
            Return True
        End Function

        Public Function SendSMS(ByVal sText As String, ByVal kKontakt As Global.ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakt, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "sText", sText, "kKontakt", kKontakt, "bZeigeFenster", bZeigeFenster, "sParam", sParam)
            Return True
        End Function

        Public Function SendSMS(ByVal sText As String, ByVal kKontakte As Global.ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakte, ByVal bZeigeFenster As Boolean, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "sText", sText, "kKontakte", kKontakte, "bZeigeFenster", bZeigeFenster, "sParam", sParam)
            Return True
        End Function

        Public Function SendSMS(ByVal sText As String, ByVal iKurzwahlID As Integer, ByVal ZeigeFenster As Boolean, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "sText", sText, "iKurzwahlID", iKurzwahlID, "ZeigeFenster", ZeigeFenster, "sParam", sParam)
            Return True
        End Function

        Public Function SendSMS(ByVal ZeigeFenster As Boolean, ByVal sText As String, ByVal sMonteurNummern As String, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "ZeigeFenster", ZeigeFenster, "sText", sText, "sMonteurNummern", sMonteurNummern, "sParam", sParam)
            Return True
        End Function

        Public Function SendSMS(ByVal ZeigeFenster As Boolean, ByVal sText As String, ByVal sMonteurNummern As String, ByVal sBenutzerKuerzel As String, ByVal sParam As String) As Boolean
            Komponente.Aufruf(Me, "SendSMS", "ZeigeFenster", ZeigeFenster, "sText", sText, "sMonteurNummern", sMonteurNummern, "sBenutzerKuerzel", sBenutzerKuerzel, "sParam", sParam)
            Return True
        End Function

        Public Function getGuthabenBeiALVEDOR() As Integer
            Komponente.Aufruf(Me, "getGuthabenBeiALVEDOR")
            Return Nothing
        End Function

        Public Sub getKurzwahlInfosByID(ByVal ID As Integer, ByRef Name As String, ByRef Bemerkung As String, ByRef Kontakt As String, ByRef AnzahlEmpfaenger As Integer, ByRef ItemType As String, ByRef Adresse As String)
            Komponente.Aufruf(Me, "getKurzwahlInfosByID", "ID", ID, "Name", Name, "Bemerkung", Bemerkung, "Kontakt", Kontakt, "AnzahlEmpfaenger", AnzahlEmpfaenger, "ItemType", ItemType, "Adresse", Adresse)
        End Sub

    End Class

End Namespace
