' Stand-in for bnnetArtikelAuswahl.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Artikel.bnNetArtikelAuswahl

    Public Class clsArtAusw

        Public Event Artikelauswahl(ByVal sdata As String)
        Public Event ArtikelauswahlObjekt(ByVal Artikel As Object, ByRef sPosArt As String)
        Public Event Textposition(ByVal sPlaintext As String, ByVal sRTFText As String)
        Public Event MovePosition(ByRef iPosition As Integer, ByRef bEOF As Boolean, ByRef sPosTitel As String, ByRef sTitelbezeichnung As String, ByRef sPosNr As String, ByRef sPosUNr As String, ByRef dMenge As Double, ByRef sEinheit As String, ByRef sPosART As String, ByRef sKT1 As String, ByRef sKT2 As String, ByRef sPosLangtext As String, ByRef sParam As String)
        Public Event SaveLangtextA(ByVal sLangtext As String, ByRef sParam As String)
        Public Event ChangeTitelA(ByVal sTitel As String, ByRef sParam As String)
        Public Event SetPositionA(ByVal sPosNr As String, ByRef bErgebnis As Boolean, ByRef sParam As String)
        Public Event PositionAUTOBepreist(ByVal sPosNr As String, ByRef sParam As String)
        Public Event Einzelerfassung(ByVal bEinzelerfassung As Boolean, ByRef sParam As String)

        Public m_bUseGaebEinzelerfassung As Boolean
        Public Property Artikelnummer As String
        Public Property EnableZiffernBlock As Boolean
        Public Property Langtext As String
        Public Property Menge As Double
        Public Property bUseGaebEinzelerfassung As Boolean
        Public Property bUseGaeb As Boolean
        Public Property AdrNrGes As String
        Public Property PositionsArt As Global.bnArtDetails.enuPositionsArt
        Public Property ReadonlyMengeEingabe As Boolean
        Public Property VisibleAuswahlPosart As Boolean
        Public Property VisibleVKs As Boolean
        Public Property VKMaterial As Double
        Public Property sTiteltexte As String
        Public Property BAbbruchUebernahme As Boolean

        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function showPosition(ByVal ssPosTitel As String, ByVal ssTitelBezeichnung As String, ByVal ssPosNr As String, ByVal ssPosUNr As String, ByVal ddMenge As Double, ByVal ssEinheit As String, ByVal ssPosArt As String, ByVal ssKT1 As String, ByVal ssKT2 As String, ByVal ssPosLangtext As String, ByVal sParan As String) As Boolean
            Return Komponente.Fenster(Me, "showPosition", False, Nothing, "ssPosTitel", ssPosTitel, "ssTitelBezeichnung", ssTitelBezeichnung, "ssPosNr", ssPosNr, "ssPosUNr", ssPosUNr, "ddMenge", ddMenge, "ssEinheit", ssEinheit, "ssPosArt", ssPosArt, "ssKT1", ssKT1, "ssKT2", ssKT2, "ssPosLangtext", ssPosLangtext, "sParan", sParan)
        End Function

        Public Function showEinlesenExtern(ByVal bModal As Boolean, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "showEinlesenExtern", bModal, Nothing, "bModal", bModal, "sParam", sParam)
        End Function

        Public Function InitNeueArtverW(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bBenutztEigeneGrdDaten As Boolean, ByRef sParam As String, ByVal bVorInitialisiert As Boolean, ByVal sVorgangsNummer As String, ByVal sAdresse As String, ByVal sVorgangsartArt As Global.ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw.Vorgangsart1, ByVal dMenge As Double, ByVal sPosart As Global.ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw.Positionsart1) As Boolean
            Komponente.Aufruf(Me, "InitNeueArtverW", "sAppPath", sAppPath, "sLoginInfo", sLoginInfo, "bBenutztEigeneGrdDaten", bBenutztEigeneGrdDaten, "sParam", sParam, "bVorInitialisiert", bVorInitialisiert, "sVorgangsNummer", sVorgangsNummer, "sAdresse", sAdresse, "sVorgangsartArt", sVorgangsartArt, "dMenge", dMenge, "sPosart", sPosart)
            Return True
        End Function

        Public Function show(ByVal bModal As Boolean, ByRef sKatalog As String) As Boolean
            Return Komponente.Fenster(Me, "show", bModal, Nothing, "bModal", bModal, "sKatalog", sKatalog)
        End Function

        Public Function show(ByVal bModal As Boolean, ByRef sKatalog As String, ByVal sArtikelnummer As String, ByVal iMaxArtikel As Integer) As Boolean
            Return Komponente.Fenster(Me, "show", bModal, Nothing, "bModal", bModal, "sKatalog", sKatalog, "sArtikelnummer", sArtikelnummer, "iMaxArtikel", iMaxArtikel)
        End Function

        Public Function showNoDetails(ByVal bModal As Boolean, ByRef sKatalog As String, ByVal bShowMenge As Boolean) As String
            Dim bOk As Boolean = Komponente.Fenster(Me, "showNoDetails", bModal, Nothing, "bModal", bModal, "sKatalog", sKatalog, "bShowMenge", bShowMenge)
            Return Nothing
        End Function

        Public Function showNoDetails(ByVal bModal As Boolean, ByRef sKatalog As String, ByVal sArtikelnummer As String, ByVal iMaxArtikel As Integer, ByVal bShowMenge As Boolean) As String
            Dim bOk As Boolean = Komponente.Fenster(Me, "showNoDetails", bModal, Nothing, "bModal", bModal, "sKatalog", sKatalog, "sArtikelnummer", sArtikelnummer, "iMaxArtikel", iMaxArtikel, "bShowMenge", bShowMenge)
            Return Nothing
        End Function

        Public Function initPreisVerarbeitung(ByVal sVorgangsNummer As String, ByVal sProjektArt As String, ByVal sVerarbeitungsArt As String, ByVal sAdresse As String) As Short
            Komponente.Aufruf(Me, "initPreisVerarbeitung", "sVorgangsNummer", sVorgangsNummer, "sProjektArt", sProjektArt, "sVerarbeitungsArt", sVerarbeitungsArt, "sAdresse", sAdresse)
            Return Nothing
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bBenutztEigeneGrdDaten As Boolean, ByRef sParam As String, ByVal bVorInitialisiert As Boolean) As Boolean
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

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal Adresse As String, ByVal Vorgangsnummer As String, ByVal Projektart As Global.ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw.Projektart, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Enum Vorgangsart1 As Integer
            Regie = 0
            Projekt = 1
            Wartung = 2
            Vorgangslos = 3
        End Enum

        Public Enum Positionsart1 As Integer
            Normalposition = 0
            Alternativposition = 1
            EventualposmPreis = 2
            EventualposoPreis = 3
            Unterposition = 4
            nurText = 5
            Kulanz = 6
            Garantie = 7
            Aleternativalternativ = 8
        End Enum

        Public Enum Projektart As Integer
            Regie = 0
            Projekt = 1
            Wartung = 2
        End Enum

    End Class

End Namespace

Namespace Global.bnArtDetails

    Public Enum enuPositionsArt
        Normal = 0
        Alternativ
        EventualMP
        EventualOP
        UnterPos
        TextPos
    End Enum

End Namespace
