' Stand-in for bnNetBstLager.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Lager.bnNetBstLager

    Public Class clsBstLgVerwaltung

        ''' <summary>Die Bestandsläger dieses Laufs, in der Reihenfolge ihrer Anlage: vergebene Nummern und umgestellte Projekte.</summary>
        Friend Shared ReadOnly Bestandslager As New System.Collections.Generic.List(Of String)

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

        Public Function getNextBstlgNr() As String
            ' Vergibt die nächste Nummer: eins mehr als Bestandsläger angelegt sind.
            Komponente.Aufruf(Me, "getNextBstlgNr")
            Bestandslager.Add(CStr(Bestandslager.Count + 1))
            Return Bestandslager(Bestandslager.Count - 1)
        End Function

        Public Sub showLagerVerwaltung(ByVal bModal As Boolean, ByVal sUebergabeProjNr As String, ByVal sUebergabeProjArt As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showLagerVerwaltung", bModal, Nothing, "bModal", bModal, "sUebergabeProjNr", sUebergabeProjNr, "sUebergabeProjArt", sUebergabeProjArt)
        End Sub

    End Class

    Public Class clsBstlgEinzelProjKonvert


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

        Public Function bstlAltToNeuKonvert(ByVal sProjNummer As String, ByVal sQuellProjDBmitPfad As String) As String
            ' Das Projekt wird ein Bestandslager; zurück kommt seine Nummer.
            Komponente.Aufruf(Me, "bstlAltToNeuKonvert", "sProjNummer", sProjNummer, "sQuellProjDBmitPfad", sQuellProjDBmitPfad)
            clsBstLgVerwaltung.Bestandslager.Add(sProjNummer)
            Return sProjNummer
        End Function

    End Class

    Public Class clsBstlgKomplettKonvert

        Public Event ErrorMeldung(ByVal sFehlerRueckgabeText As String)
        Public Event Uebernahme(ByVal sProjNrBearbeitung As String, ByVal sProjZaehlung As String)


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

        Public Function bstlAltToNeuKonvert() As String
            ' Stellt jedes Bestandslager um, meldet es mit Zählung (Uebernahme) und gibt ihre Zahl zurück.
            Komponente.Aufruf(Me, "bstlAltToNeuKonvert")
            Dim aLager() As String = clsBstLgVerwaltung.Bestandslager.ToArray
            For i As Integer = 0 To aLager.Length - 1
                RaiseEvent Uebernahme(aLager(i), (i + 1) & "/" & aLager.Length)
            Next
            Return CStr(aLager.Length)
        End Function

    End Class

    Public Class clsDatenToBstlSchreiben

        Public Property eLager As Global.BnLagerSrv.clsLagerBuchen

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

        Public Function koaFeldUpdt(ByRef iBuchungsId As Integer, ByVal iKoArt As Integer) As Boolean
            Komponente.Aufruf(Me, "koaFeldUpdt", "iBuchungsId", iBuchungsId, "iKoArt", iKoArt)
            Return True
        End Function

        Public Function lagerInfoAusDatensatzHolen(ByVal iBuchungsId As Integer, ByRef sErmittelterLAO As String, ByRef sErmittelteLNR As String) As Boolean
            Komponente.Aufruf(Me, "lagerInfoAusDatensatzHolen", "iBuchungsId", iBuchungsId, "sErmittelterLAO", sErmittelterLAO, "sErmittelteLNR", sErmittelteLNR)
            Return True
        End Function

        Public Function schreibeBstlBelegKopf(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sBelegBezeichnung As String, ByVal dtBelegDatum As Date, ByVal sLieferantAdr As String, ByVal sBezeichnung1 As String, ByVal sBezeichnung2 As String, ByVal sBezeichnung3 As String, ByVal sBezeichnung4 As String, ByVal sBezeichnung5 As String, ByVal sBezeichnung6 As String, ByVal sHerkunft As String, ByVal sBezugsNr As String, ByVal sFremdbeleg As String, ByVal AusProg As Global.ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben.enumKommeVonProgram) As String
            Komponente.Aufruf(Me, "schreibeBstlBelegKopf", "sProjektNr", sProjektNr, "sBelegNr", sBelegNr, "sBelegBezeichnung", sBelegBezeichnung, "dtBelegDatum", dtBelegDatum, "sLieferantAdr", sLieferantAdr, "sBezeichnung1", sBezeichnung1, "sBezeichnung2", sBezeichnung2, "sBezeichnung3", sBezeichnung3, "sBezeichnung4", sBezeichnung4, "sBezeichnung5", sBezeichnung5, "sBezeichnung6", sBezeichnung6, "sHerkunft", sHerkunft, "sBezugsNr", sBezugsNr, "sFremdbeleg", sFremdbeleg, "AusProg", AusProg)
            Return Nothing
        End Function

        Public Function schreibeBstlDaten(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sArtKtxt1 As String, ByVal sArtKtxt2 As String, ByVal sArtMengenEinh As String, ByVal iKoArt As Integer, ByVal sHKZ As String, ByVal sArtikelnummer As String, ByVal dblZugangsMenge As Double, ByVal iPreisEinheit As Integer, ByVal dblNettoMat As Double, ByVal dblNettoRohstoff As Double, ByVal dblNettoPreis As Double, ByVal dblBruttoPreis As Double, ByVal sBemerkText As String, ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String, ByVal sLagerNummer As String, ByVal bPosMehrfachErfassung As Boolean, ByRef iBuchungsId As Integer, ByVal dtAendOrErfassDatum As Date, ByRef sPosLagerort As String, ByVal AusProg As Global.ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben.enumKommeVonProgram, ByVal sHerkunftPoskey As String) As String
            Komponente.Aufruf(Me, "schreibeBstlDaten", "sProjektNr", sProjektNr, "sBelegNr", sBelegNr, "sArtKtxt1", sArtKtxt1, "sArtKtxt2", sArtKtxt2, "sArtMengenEinh", sArtMengenEinh, "iKoArt", iKoArt, "sHKZ", sHKZ, "sArtikelnummer", sArtikelnummer, "dblZugangsMenge", dblZugangsMenge, "iPreisEinheit", iPreisEinheit, "dblNettoMat", dblNettoMat, "dblNettoRohstoff", dblNettoRohstoff, "dblNettoPreis", dblNettoPreis, "dblBruttoPreis", dblBruttoPreis, "sBemerkText", sBemerkText, "sTitelNr", sTitelNr, "sPositionsNr", sPositionsNr, "sUPositionsNr", sUPositionsNr, "sLagerNummer", sLagerNummer, "bPosMehrfachErfassung", bPosMehrfachErfassung, "iBuchungsId", iBuchungsId, "dtAendOrErfassDatum", dtAendOrErfassDatum, "sPosLagerort", sPosLagerort, "AusProg", AusProg, "sHerkunftPoskey", sHerkunftPoskey)
            Return Nothing
        End Function

        Public Function schreibeBstlDaten(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sArtKtxt1 As String, ByVal sArtKtxt2 As String, ByVal sArtMengenEinh As String, ByVal iKoArt As Integer, ByVal sHKZ As String, ByVal sArtikelnummer As String, ByVal dblZugangsMenge As Double, ByVal iPreisEinheit As Integer, ByVal dblNettoMat As Double, ByVal dblNettoRohstoff As Double, ByVal dblNettoPreis As Double, ByVal dblBruttoPreis As Double, ByVal sBemerkText As String, ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String, ByVal sLagerNummer As String, ByVal bPosMehrfachErfassung As Boolean, ByRef iBuchungsId As Integer, ByVal dtAendOrErfassDatum As Date, ByRef sPosLagerort As String, ByVal AusProg As Global.ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben.enumKommeVonProgram, ByVal sHerkunftPoskey As String, ByVal bLagerbuchung As Boolean) As String
            Komponente.Aufruf(Me, "schreibeBstlDaten", "sProjektNr", sProjektNr, "sBelegNr", sBelegNr, "sArtKtxt1", sArtKtxt1, "sArtKtxt2", sArtKtxt2, "sArtMengenEinh", sArtMengenEinh, "iKoArt", iKoArt, "sHKZ", sHKZ, "sArtikelnummer", sArtikelnummer, "dblZugangsMenge", dblZugangsMenge, "iPreisEinheit", iPreisEinheit, "dblNettoMat", dblNettoMat, "dblNettoRohstoff", dblNettoRohstoff, "dblNettoPreis", dblNettoPreis, "dblBruttoPreis", dblBruttoPreis, "sBemerkText", sBemerkText, "sTitelNr", sTitelNr, "sPositionsNr", sPositionsNr, "sUPositionsNr", sUPositionsNr, "sLagerNummer", sLagerNummer, "bPosMehrfachErfassung", bPosMehrfachErfassung, "iBuchungsId", iBuchungsId, "dtAendOrErfassDatum", dtAendOrErfassDatum, "sPosLagerort", sPosLagerort, "AusProg", AusProg, "sHerkunftPoskey", sHerkunftPoskey, "bLagerbuchung", bLagerbuchung)
            Return Nothing
        End Function

        Public Function schreibeBstlDaten(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sArtKtxt1 As String, ByVal sArtKtxt2 As String, ByVal sArtMengenEinh As String, ByVal iKoArt As Integer, ByVal sHKZ As String, ByVal sArtikelnummer As String, ByVal dblZugangsMenge As Double, ByVal iPreisEinheit As Integer, ByVal dblNettoMat As Double, ByVal dblNettoRohstoff As Double, ByVal dblNettoPreis As Double, ByVal dblBruttoPreis As Double, ByVal sBemerkText As String, ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String, ByVal sLagerNummer As String, ByVal bPosMehrfachErfassung As Boolean, ByRef iBuchungsId As Integer, ByVal dtAendOrErfassDatum As Date, ByRef sPosLagerort As String, ByVal AusProg As Global.ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben.enumKommeVonProgram, ByVal sHerkunftPoskey As String, ByVal bLagerbuchung As Boolean, ByVal dtBuchungsDatum As Date) As String
            Komponente.Aufruf(Me, "schreibeBstlDaten", "sProjektNr", sProjektNr, "sBelegNr", sBelegNr, "sArtKtxt1", sArtKtxt1, "sArtKtxt2", sArtKtxt2, "sArtMengenEinh", sArtMengenEinh, "iKoArt", iKoArt, "sHKZ", sHKZ, "sArtikelnummer", sArtikelnummer, "dblZugangsMenge", dblZugangsMenge, "iPreisEinheit", iPreisEinheit, "dblNettoMat", dblNettoMat, "dblNettoRohstoff", dblNettoRohstoff, "dblNettoPreis", dblNettoPreis, "dblBruttoPreis", dblBruttoPreis, "sBemerkText", sBemerkText, "sTitelNr", sTitelNr, "sPositionsNr", sPositionsNr, "sUPositionsNr", sUPositionsNr, "sLagerNummer", sLagerNummer, "bPosMehrfachErfassung", bPosMehrfachErfassung, "iBuchungsId", iBuchungsId, "dtAendOrErfassDatum", dtAendOrErfassDatum, "sPosLagerort", sPosLagerort, "AusProg", AusProg, "sHerkunftPoskey", sHerkunftPoskey, "bLagerbuchung", bLagerbuchung, "dtBuchungsDatum", dtBuchungsDatum)
            Return Nothing
        End Function

        Public Function schreibeBstlDaten(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sArtKtxt1 As String, ByVal sArtKtxt2 As String, ByVal sArtMengenEinh As String, ByVal iKoArt As Integer, ByVal sHKZ As String, ByVal sArtikelnummer As String, ByVal dblZugangsMenge As Double, ByVal iPreisEinheit As Integer, ByRef dblNettoMat As Double, ByVal dblNettoRohstoff As Double, ByRef dblNettoPreis As Double, ByVal dblBruttoPreis As Double, ByVal sBemerkText As String, ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String, ByVal sLagerNummer As String, ByVal bPosMehrfachErfassung As Boolean, ByRef iBuchungsId As Integer, ByVal dtAendOrErfassDatum As Date, ByRef sPosLagerort As String, ByVal AusProg As Global.ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben.enumKommeVonProgram, ByVal sHerkunftPoskey As String, ByVal bLagerbuchung As Boolean, ByVal dtBuchungsDatum As Date, ByRef sParam As String) As String
            Komponente.Aufruf(Me, "schreibeBstlDaten", "sProjektNr", sProjektNr, "sBelegNr", sBelegNr, "sArtKtxt1", sArtKtxt1, "sArtKtxt2", sArtKtxt2, "sArtMengenEinh", sArtMengenEinh, "iKoArt", iKoArt, "sHKZ", sHKZ, "sArtikelnummer", sArtikelnummer, "dblZugangsMenge", dblZugangsMenge, "iPreisEinheit", iPreisEinheit, "dblNettoMat", dblNettoMat, "dblNettoRohstoff", dblNettoRohstoff, "dblNettoPreis", dblNettoPreis, "dblBruttoPreis", dblBruttoPreis, "sBemerkText", sBemerkText, "sTitelNr", sTitelNr, "sPositionsNr", sPositionsNr, "sUPositionsNr", sUPositionsNr, "sLagerNummer", sLagerNummer, "bPosMehrfachErfassung", bPosMehrfachErfassung, "iBuchungsId", iBuchungsId, "dtAendOrErfassDatum", dtAendOrErfassDatum, "sPosLagerort", sPosLagerort, "AusProg", AusProg, "sHerkunftPoskey", sHerkunftPoskey, "bLagerbuchung", bLagerbuchung, "dtBuchungsDatum", dtBuchungsDatum, "sParam", sParam)
            Return Nothing
        End Function

        Public Function schreibeBstlSerienNrDirekt(ByVal iBuchungsId As Integer, ByVal sUebergabeSN As String, ByVal sPosBebuchLagerOrt As String) As Boolean
            Komponente.Aufruf(Me, "schreibeBstlSerienNrDirekt", "iBuchungsId", iBuchungsId, "sUebergabeSN", sUebergabeSN, "sPosBebuchLagerOrt", sPosBebuchLagerOrt)
            Return True
        End Function

        Public Function schreibePosnrToBstlg(ByVal iBuchungsId As Integer, ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String) As Boolean
            Komponente.Aufruf(Me, "schreibePosnrToBstlg", "iBuchungsId", iBuchungsId, "sTitelNr", sTitelNr, "sPositionsNr", sPositionsNr, "sUPositionsNr", sUPositionsNr)
            Return True
        End Function

        Public Enum enumKommeVonProgram As Integer
            EingangsRechBuch = 0
            Bestellwesen = 1
            Scanner = 2
            ManuellErfasst = 3
            Bedarfsmeldung = 4
            Buchungsautomat = 5
            MobilerMonteur = 6
            ManuellBPEinzelSatz = 7
            GeraeteVerwOhneMeldung = 8
        End Enum

    End Class

End Namespace
