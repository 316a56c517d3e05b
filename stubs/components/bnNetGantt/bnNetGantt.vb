' Stand-in for bnNetGantt.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Monteursteuerung.bnNetGantt

    Public Class clsArraySort

        Public arrdrucken1 As clsArraySort
        Public Property Adresse As String
        Public Property Art As String
        Public Property BStatus As Integer
        Public Property BTyp As Integer
        Public Property Beschreibung As String
        Public Property ID As Integer
        Public Property InternExtern As Boolean
        Public Property Kurzbezeichnung As String
        Public Property PersArt As Integer
        Public Property PersNr As String
        Public Property Privat As Boolean
        Public Property SerienID As Integer
        Public Property Status As String
        Public Property TerminArt As String
        Public Property TerminBis As Date
        Public Property TerminDauertermin As String
        Public Property TerminID As Integer
        Public Property TerminVon As Date
        Public Property Typ As String
        Public Property TypNr As String
        Public Property WV As Boolean
        Public Property WVDatum As Date
        Public Property WartMK As Integer
        Public Property WartTerminNr As String

        Public Sub New()
        End Sub

        Public Function toDate() As Date
            Komponente.Aufruf(Me, "toDate")
            Return Nothing
        End Function

    End Class

    Public Class clsGantt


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

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Function NeuerTermin(ByRef ObjTermin As Global.ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin, ByVal Art As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg) As Boolean
            Komponente.Aufruf(Me, "NeuerTermin", "ObjTermin", ObjTermin, "Art", Art)
            Return True
        End Function

        Public Function NeuerTerminMitTeilnehmer(ByRef ObjTermin As Global.ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin, ByVal Art As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg, ByVal sTeilnehmer As String) As Boolean
            Komponente.Aufruf(Me, "NeuerTerminMitTeilnehmer", "ObjTermin", ObjTermin, "Art", Art, "sTeilnehmer", sTeilnehmer)
            Return True
        End Function

        Public Function OeffneTermin(ByRef ObjTermin As Global.ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin, ByVal Art As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg) As Boolean
            Komponente.Aufruf(Me, "OeffneTermin", "ObjTermin", ObjTermin, "Art", Art)
            Return True
        End Function

        Public Function SerieInfocenter(ByVal Benutzerkuerzel As String, ByVal Firstdate As Date, ByVal LastDate As Date, ByRef arrSerie As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort(), ByVal skategorien As String) As Boolean
            Komponente.Aufruf(Me, "SerieInfocenter", "Benutzerkuerzel", Benutzerkuerzel, "Firstdate", Firstdate, "LastDate", LastDate, "arrSerie", arrSerie, "skategorien", skategorien)
            arrSerie = Serie(arrSerie, New clsArraySort With {.Kurzbezeichnung = Benutzerkuerzel, .TerminVon = Firstdate, .TerminBis = LastDate, .Art = skategorien})
            Return True
        End Function

        Public Function SerieInfocenter(ByVal Benutzerkuerzel As String, ByVal Firstdate As Date, ByVal LastDate As Date, ByRef arrSerie As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort(), ByVal Wiedervorlagedatum As Date) As Boolean
            Komponente.Aufruf(Me, "SerieInfocenter", "Benutzerkuerzel", Benutzerkuerzel, "Firstdate", Firstdate, "LastDate", LastDate, "arrSerie", arrSerie, "Wiedervorlagedatum", Wiedervorlagedatum)
            arrSerie = Serie(arrSerie, New clsArraySort With {.Kurzbezeichnung = Benutzerkuerzel, .TerminVon = Firstdate, .TerminBis = LastDate, .WV = True, .WVDatum = Wiedervorlagedatum})
            Return True
        End Function

        ''' <summary>Ohne Termindaten hat die Serie des Benutzers im Zeitraum einen Termin: die übergebenen Einträge und dahinter dieser.</summary>
        Private Shared Function Serie(ByVal arrSerie() As clsArraySort, ByVal oTermin As clsArraySort) As clsArraySort()
            Dim aSerie As New System.Collections.Generic.List(Of clsArraySort)(If(arrSerie, New clsArraySort() {}))
            aSerie.Add(oTermin)
            Return aSerie.ToArray
        End Function

        Public Function ShowDetailansicht(ByVal bModal As Boolean, ByVal ID As Integer) As Boolean
            Return Komponente.Fenster(Me, "ShowDetailansicht", bModal, Nothing, "bModal", bModal, "ID", ID)
        End Function

        Public Function ShowKalender(ByVal bModal As Boolean, ByVal Art As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg) As Boolean
            Return Komponente.Fenster(Me, "ShowKalender", bModal, Nothing, "bModal", bModal, "Art", Art)
        End Function

        Public Function ShowKalender(ByVal bModal As Boolean, ByVal BenutzerKuerzel As String, ByVal Art As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg) As Boolean
            Return Komponente.Fenster(Me, "ShowKalender", bModal, Nothing, "bModal", bModal, "BenutzerKuerzel", BenutzerKuerzel, "Art", Art)
        End Function

        Public Function ShowKalenderEXE(ByVal bModal As Boolean, ByVal Art As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg) As Boolean
            Return Komponente.Fenster(Me, "ShowKalenderEXE", bModal, Nothing, "bModal", bModal, "Art", Art)
        End Function

        Public Function ShowListe(ByVal bModal As Boolean, ByVal Vorgang As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrgListe, ByVal VorgangsNummer As String) As Boolean
            Return Komponente.Fenster(Me, "ShowListe", bModal, Nothing, "bModal", bModal, "Vorgang", Vorgang, "VorgangsNummer", VorgangsNummer)
        End Function

        Public Function ShowListe(ByVal bModal As Boolean, ByVal startdate As Date, ByVal enddate As Date, ByVal Benutzerkürzel As String) As Boolean
            Return Komponente.Fenster(Me, "ShowListe", bModal, Nothing, "bModal", bModal, "startdate", startdate, "enddate", enddate, "Benutzerkürzel", Benutzerkürzel)
        End Function

        Public Function ShowListe(ByVal Benutzerkürzel As String, ByVal startdate As Date, ByVal enddate As Date, ByRef Count As Integer) As Boolean
            Return Komponente.Fenster(Me, "ShowListe", False, Nothing, "Benutzerkürzel", Benutzerkürzel, "startdate", startdate, "enddate", enddate, "Count", Count)
        End Function

        Public Function ShowMonteurauswahl(ByRef Personal As Global.ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsUsers, ByVal sCaption As String) As Boolean
            Return Komponente.Fenster(Me, "ShowMonteurauswahl", False, Nothing, "Personal", Personal, "sCaption", sCaption)
        End Function

        Public Function TerminezumVorgang(ByRef ObjTermin As Global.ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin, ByVal Vorgangsnummer As String, ByVal Art As Global.ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg) As Boolean
            Komponente.Aufruf(Me, "TerminezumVorgang", "ObjTermin", ObjTermin, "Vorgangsnummer", Vorgangsnummer, "Art", Art)
            Return True
        End Function

        Public Enum enuBenMonstrg
            Monteursteuerung = 1
            Benutzerkalender = 2
        End Enum

        Public Enum enuBenMonstrgListe
            Projekt = 1
            Regie = 2
            Wartung = 3
            Adresse = 4
            Geraet = 5
            unerledigteTermine = 6
        End Enum

    End Class

End Namespace
