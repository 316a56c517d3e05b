Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Connector.Adressverwaltung.bnNETAdress
Imports ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal

''' <summary>Je Connector-Klasse ein Durchlauf: Komponente laden, anlegen, Aufruf mit Argumenten weiterreichen, Ereignis zurück.</summary>
Public Class ConnectorTests

    ''' <summary>
    ''' Reading Datenordner forces the Umgebung setup to run first, so ProgramFiles, the data folder
    ''' with logging on, AppPath and LoginInfo are in place before any test creates a connector.
    ''' </summary>
    Public Sub New()
        Assert.NotEmpty(Datenordner)
    End Sub

    <Fact>
    Public Sub Adressverwaltung_uebernimmt_Adresse_und_meldet_Ereignisse()
        ' Only the event handlers below fill these two values, so they show whether the connector
        ' raised its events.
        Dim sUebernommen As String = Nothing, nKondition As Integer
        ' This connector is built through its constructor with the session values from
        ' clsBnNETInit, not through Neu and Init. Using disposes it before the captured values are
        ' checked.
        Using o As New clsBnNETAdress(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, False, False, "", False)
            AddHandler o.AdrÜbernahme, Sub(sAdrNrGes) sUebernommen = sAdrNrGes
            AddHandler o.KonditionsNrChanged, Sub(n) nKondition = n
            ' The returned object must carry the address number that was handed in, and the same
            ' call is expected to raise AdrÜbernahme with it.
            Assert.Equal("F01-4711", o.AdressUebernahme("F01-4711").AdrNrGes)
            Assert.True(o.ShowKonditionen(3))
            ' The expected text is built with ToShortDateString under the same culture, so the
            ' check holds whatever date format the machine uses.
            Assert.Equal(New Date(2026, 12, 24).ToShortDateString, o.GetDate(New Date(2026, 12, 24)))
        End Using
        Assert.Equal("F01-4711", sUebernommen)
        Assert.Equal(3, nKondition)
    End Sub

    <Fact>
    Public Sub Rechner_berechnet_den_Ausdruck()
        Using o As New Servers.clsRechner
            ' Worked example: the parenthesis goes first, 120 + 30 = 150, then 150 * 2 = 300,
            ' returned as a Decimal.
            Assert.Equal(300D, o.Berechne("(120 + 30) * 2"))
        End Using
    End Sub

    <Fact>
    Public Sub Auftragsjournal_reicht_Auswahl_mit_Aufzaehlungen_weiter_und_meldet_Schliessen()
        Dim bGeschlossen As Boolean
        ' Neu creates the connector and calls its Init with a new clsBnNETInit, as the main
        ' program does. The test fails if Init returns False.
        Dim o = Neu(Of clsAuftragsjournal)()
        AddHandler o.JournalGeschlossen, Sub() bGeschlossen = True
        Dim oAuswahl As New clsAuftragsjournal.clsSelektionskriterien(clsAuftragsjournal.clsSelektionskriterien.eVorgangsart.Wartung)
        oAuswahl.AbteilungsNr = 5
        oAuswahl.StautsWartung = Aufträge.enumStatiWartung.Freigegeben
        Dim aAuftraege() As Aufträge.clsAuftrag = Nothing
        ' Konsole redirects Console.Out only while the call runs. The component's trace must list
        ' the process type and both criteria in the order they were set above.
        Dim sKonsole As String = Konsole(Sub() aAuftraege = o.Unternehmenszahlen(oAuswahl))
        Assert.Contains("Unternehmenszahlen(Vorgangsart=Wartung, AbteilungsNr=5, StautsWartung=Freigegeben)", sKonsole)
        ' For this selection the connector must hand back an empty array, not Nothing.
        Assert.Empty(aAuftraege)
        ' The journal is shown non-modally, and Close is expected to raise JournalGeschlossen
        ' before Dispose releases it.
        o.show(False)
        o.Close()
        Assert.True(bGeschlossen)
        o.Dispose()
    End Sub

    <Fact>
    Public Sub Unternehmenszahlen_kommen_als_Auftraege_des_Connectors_zurueck()
        Dim o = Neu(Of clsAuftragsjournal)()
        ' A project selection over the number range P-1 to P-2 in department 3.
        Dim oAuswahl As New clsAuftragsjournal.clsSelektionskriterien(clsAuftragsjournal.clsSelektionskriterien.eVorgangsart.Projekt) With {.VorgangsNrVon = "P-1", .VorgangsNrBis = "P-2", .AbteilungsNr = 3}
        Dim aAuftraege() As Aufträge.clsAuftrag = o.Unternehmenszahlen(oAuswahl)
        ' The result must hold exactly the two bound numbers, in this order, as the connector's
        ' own clsAuftrag entries.
        Assert.Equal({"P-1", "P-2"}, aAuftraege.Select(Function(a) a.Vorgangsnummer).ToArray)
        ' Each returned order must carry the process type and the department taken from the
        ' criteria.
        Assert.All(aAuftraege, Sub(a)
                                   Assert.Equal(enumVorgangsArt.Projekt, a.Auftragsart)
                                   Assert.Equal(3, a.Abteilungsnummer)
                               End Sub)
        o.Dispose()
    End Sub

    <Fact>
    Public Sub Artikelauswahl_nimmt_die_Positionsart_des_Connectors()
        Dim o = Neu(Of Artikel.bnNetArtikelAuswahl.clsArtAusw)()
        Assert.True(o.show(False, "DATANORM"))
        ' The value comes from the enumeration in the global bnArtDetails namespace. Comparing as
        ' integers checks that its number survives the property round trip.
        o.PositionsArt = Global.bnArtDetails.enuPositionsArt.TextPos
        Assert.Equal(CInt(Global.bnArtDetails.enuPositionsArt.TextPos), CInt(o.PositionsArt))
        ' This connector type is released through _Dispose rather than Dispose.
        o._Dispose()
    End Sub

    <Fact>
    Public Sub Artikelverwaltung_reicht_Vorgangsart_als_Zahl_weiter()
        Dim o = Neu(Of Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung)()
        Dim bOk As Boolean
        ' The Regie member of the connector's own enumeration goes in. The trace must name Regie
        ' right after the article number, so the value arriving at the component stands for the
        ' same process type.
        Dim sKonsole As String = Konsole(Sub() bOk = o.ShowArtikelverwaltung(False, "DATANORM", "4711", Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung.Vorgangsart.Regie, "R-1", "F01-1", ""))
        Assert.True(bOk)
        Assert.Contains("sArtikelNr=4711, Vorgangsart=Regie", sKonsole)
        o._Dispose()
    End Sub

    <Fact>
    Public Sub Artikelverwaltung_gibt_die_Positionsart_des_Hosts_an_die_Komponente_zurueck()
        Dim o = Neu(Of Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung)()
        ' The host handler overwrites the ByRef position type with "T". The test checks that this
        ' value travels back to the component.
        AddHandler o.Auswahl, Sub(sDDEText As String, slangtext As String, iMenge As Double, oArtikel As ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis, ByRef sPosart As String) sPosart = "T"
        ' A Visual Basic event keeps its handlers in a private field named after the event plus
        ' the suffix Event. Reading AuswahlEvent from the inner component therefore yields the
        ' delegate the component itself would call.
        Dim oAuswahl As [Delegate] = CType(o.oArtikelverwaltung.GetType.GetField("AuswahlEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(o.oArtikelverwaltung), [Delegate])
        ' The last element is the ByRef position type and starts as "N". DynamicInvoke writes
        ' ByRef results back into this array.
        Dim aArgumente() As Object = {"", "", 1.0, Nothing, "N"}
        oAuswahl.DynamicInvoke(aArgumente)
        ' "N" turning into "T" shows that the connector copies the host's ByRef value back into
        ' the component's argument.
        Assert.Equal("T", aArgumente(4))
        o._Dispose()
    End Sub

    <Fact>
    Public Sub Textbausteine_um_ein_vorhandenes_Objekt_melden_Schliessen()
        Dim bGeschlossen As Boolean
        Dim oErster = Neu(Of Common.bnNetTextBausteine.clsbnnetTextBausteine)()
        ' The second connector wraps the inner component of the first one through the enumDummy
        ' constructor, and it needs its own Init call.
        Dim o As New Common.bnNetTextBausteine.clsbnnetTextBausteine(oErster.oBnnetTextBausteine, enumDummy.dummy)
        AddHandler o.FormGeschlossen, Sub() bGeschlossen = True
        Assert.True(CBool(CallByName(o, "Init", CallType.Method, New clsBnNETInit)))
        Assert.True(o.Show(False, Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart.Projekt, "P-1", "", ""))
        ' Show with False leaves the window open. Closing the most recently opened form does what
        ' a user would do and must raise FormGeschlossen.
        Application.OpenForms.Cast(Of Form).Last.Close()
        Assert.True(bGeschlossen)
        o.Dispose()
    End Sub

    <Fact>
    Public Sub Eingangsrechnungsbuch_setzt_Zahlstatus_und_meldet_Schliessen()
        Dim bGeschlossen As Boolean
        Dim o = Neu(Of Eingangsrechnungsbuch.bnNETERBuch.clsERBuch)()
        AddHandler o.Closed, Sub() bGeschlossen = True
        ' The status goes in as the connector's enumeration and must appear by name, bezahlt, next
        ' to the invoice number in the trace.
        Dim sKonsole As String = Konsole(Sub() Assert.True(o.setZahlstatus("ER-7", Eingangsrechnungsbuch.bnNETERBuch.enuEinReStatus.bezahlt, "", "")))
        Assert.Contains("ERBuchNr=ER-7, Zahlstatus=bezahlt", sKonsole)
        o.callEinRechBuch(False, "")
        o._Dispose()
        ' The flag is checked only after _Dispose. By then Closed must have been raised for the
        ' book opened by callEinRechBuch.
        Assert.True(bGeschlossen)
    End Sub

    <Fact>
    Public Sub Kassenbuch_meldet_geschlossenes_Fenster_mit_Absender()
        Dim oAbsender As Object = Nothing
        Dim o = Neu(Of Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch)()
        ' The handler keeps the sender so the test can check that the event carries one.
        AddHandler o.KassenbuchGeschlossen, Sub(sender, e) oAbsender = sender
        o.showKassenbuch(False)
        Application.OpenForms.Cast(Of Form).Last.Close()
        Assert.NotNull(oAbsender)
        o.Dispose()
    End Sub

    <Fact>
    Public Sub Projekt_und_Regie_melden_Schliessen()
        ' Counts Close events from both connectors. Each has to raise it once for the total of 2
        ' below.
        Dim nGeschlossen As Integer
        Dim frm As Form = Nothing, bModal As Boolean = False
        Dim oProjekt = Neu(Of Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung)()
        AddHandler oProjekt.Close, Sub() nGeschlossen += 1
        Assert.True(oProjekt.show(False, frm, bModal, "P-1", ""))
        ' CloseProjekt must return True and raise Close. The same steps follow for Regie.
        Assert.True(oProjekt.CloseProjekt())
        Dim oRegie = Neu(Of Regie.clsbnNetRegie.clsbnNetRegieverwaltung)()
        AddHandler oRegie.Close, Sub() nGeschlossen += 1
        Assert.True(oRegie.show(False, frm, bModal, "R-1", ""))
        Assert.True(oRegie.CloseRegie())
        Assert.Equal(2, nGeschlossen)
    End Sub

    <Fact>
    Public Sub Journale_reichen_ihre_Vorgangsarten_weiter()
        Dim oMont = Neu(Of Journale.bnNetMontJourn.clsbnMontJourn)()
        ' Each journal has its own process-type enumeration. Every trace check expects the chosen
        ' member's name and, where one is given, the process number.
        Dim sKonsole As String = Konsole(Sub() Assert.True(oMont.showMontageauftraege(False, Journale.bnNetMontJourn.VorgangsartMontJourn.Wartung, "W-1", "", "", "", "")))
        Assert.Contains("Vorgangsart=Wartung, Vorgangsnummer=W-1", sKonsole)
        Dim oRech = Neu(Of Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal)()
        sKonsole = Konsole(Sub() Assert.True(oRech.SHOW(False, False, Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal.VorgangsartRechJourn.Vorgangslos, "", "", "", "", "")))
        Assert.Contains("Vorgangsart=Vorgangslos", sKonsole)
        Dim oBedarf = Neu(Of Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung)()
        sKonsole = Konsole(Sub() Assert.True(oBedarf.ShowBedarfsmeldung(Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung.EnuVorgangsart.Lager, "L-1", "", "")))
        Assert.Contains("Vorgangsart=Lager, Vorgangsnummer=L-1", sKonsole)
    End Sub

    <Fact>
    Public Sub Monteursteuerung_Position_und_Geraete_nehmen_ihre_Aufzaehlungen()
        Dim oGantt = Neu(Of Monteursteuerung.bnNetGantt.clsGantt)()
        ' Calendar, position entry and device management each take a member of their own connector
        ' enumeration and must open with True.
        Assert.True(oGantt.ShowKalender(False, "ADMIN", Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg.Benutzerkalender))
        Dim oPos = Neu(Of Positionserfassung.bnNETPosition.clsBnNETPosition)()
        Assert.True(oPos.ShowPostionserfassung(False, Positionserfassung.bnNETPosition.clsBnNETPosition.enuProgrammTeil.Projekt, "P-1"))
        Dim oGeraete = Neu(Of Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete)()
        Assert.True(oGeraete.ShowGeraeteVerwaltung(False, Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete.enuGeraeteVorgang.Projektverwaltung, "P-1"))
    End Sub

    <Fact>
    Public Sub Infocenter_gibt_die_Serie_der_Komponente_zurueck()
        Dim o = Neu(Of Monteursteuerung.bnNetGantt.clsGantt)()
        ' The empty array goes in and must be replaced by the component's series. That series
        ' holds a single appointment built from the short name, end date and kind passed in.
        Dim aSerie() As Monteursteuerung.bnNetGantt.clsArraySort = {}
        Assert.True(o.SerieInfocenter("MM", New Date(2026, 3, 2), New Date(2026, 3, 6), aSerie, "Montage"))
        Dim oTermin As Monteursteuerung.bnNetGantt.clsArraySort = Assert.Single(aSerie)
        Assert.Equal("MM", oTermin.Kurzbezeichnung)
        Assert.Equal(New Date(2026, 3, 6), oTermin.TerminBis)
        Assert.Equal("Montage", oTermin.Art)
    End Sub

    <Fact>
    Public Sub Bestandslager_Komplettumstellung_reicht_die_Meldungen_der_Komponente_weiter()
        Neu(Of Lager.bnNetBstLager.clsBstLgVerwaltung)().getNextBstlgNr()
        Dim oKonvert = Neu(Of Lager.bnNetBstLager.clsBstlgKomplettKonvert)()
        ' aGemeldet collects what the connector reports, and aKomponente what the inner component
        ' reports directly.
        Dim aGemeldet As New List(Of String), aKomponente As New List(Of String)
        AddHandler oKonvert.Uebernahme, Sub(sProjNr, sZaehlung) aGemeldet.Add(sProjNr & " " & sZaehlung)
        Dim oMelden As Action(Of String, String) = Sub(sProjNr, sZaehlung) aKomponente.Add(sProjNr & " " & sZaehlung)
        Dim oEreignis As Reflection.EventInfo = oKonvert.oBstlgKomplettKonvert.GetType.GetEvent("Uebernahme")
        ' The component's event uses its own delegate type. The Action is therefore turned into a
        ' delegate of EventHandlerType with the same target and method before it is attached.
        oEreignis.AddEventHandler(oKonvert.oBstlgKomplettKonvert, [Delegate].CreateDelegate(oEreignis.EventHandlerType, oMelden.Target, oMelden.Method))
        Dim sAnzahl As String = oKonvert.bstlAltToNeuKonvert()
        Assert.NotEmpty(aKomponente)
        ' Equal lists in the same order mean the connector forwards each message of the component
        ' one to one.
        Assert.Equal(aKomponente, aGemeldet)
        ' Running the component directly raises Uebernahme again, so this call comes after the
        ' list checks. Its count string must equal the connector's result.
        Assert.Equal(CStr(CallByName(oKonvert.oBstlgKomplettKonvert, "bstlAltToNeuKonvert", CallType.Method)), sAnzahl)
    End Sub

    <Fact>
    Public Sub Benutzerverwaltung_gibt_die_Gruppenauswahl_zurueck()
        Dim o = Neu(Of Common.Benutzerverwaltung.clsUserVerw)()
        Dim aGruppen As New List(Of ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe) From {New ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe(4, "Monteure", "")}
        ' One group is offered, and the returned selection must hold exactly that group.
        Assert.Equal("Monteure", o.ZeigeGruppenauswahl(True, aGruppen).Single.Name)
        o._Dispose()
    End Sub

    <Fact>
    Public Sub Workflow_legt_die_Komponente_mit_dem_Konstruktor_der_Sitzung_an()
        Dim o As New WorkFlow.bnNETWorkFlow.clsNETWorkFlow(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, False, False)
        Assert.True(o.WorkFlowManagement(False, ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Projekt, "P-1"))
        ' The id handed to AktivitaetenUebernahme must come back on the returned activity.
        Assert.Equal(12, o.AktivitaetenUebernahme(12).AktivitaetenId)
    End Sub

    <Fact>
    Public Sub Texteditor_gibt_den_gesetzten_Text_zurueck()
        Dim o = Neu(Of Common.bnNetTextBausteine.clsTXControl)()
        Dim sText As String = "Sehr geehrte Damen und Herren,"
        Assert.True(o.SETTEXT(False, sText))
        Dim sZurueck As String = ""
        ' GETTEXT fills sZurueck by reference and must return exactly the text set before.
        Assert.True(o.GETTEXT(False, sZurueck))
        Assert.Equal(sText, sZurueck)
        Assert.IsType(Of TXTextControl.TextControl)(o.TextControl1)
    End Sub

    <Fact>
    Public Sub Stundenbuchung_meldet_Erfolg()
        Dim o = Neu(Of Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung)()
        Assert.True(o.bucheStunden("B-1", 7, "Monteur", 1, "", "P-1", Date.Today, 7.5F, "", 0, 1, "", "", 1))
    End Sub

    <Fact>
    Public Sub SMS_wird_mit_Text_und_Nummer_gesendet()
        Dim o = Neu(Of Schnittstellen.SMS.bnNetSMS.clsSMS)()
        Dim sKonsole As String = Konsole(Sub() Assert.True(o.SendSMS("Termin morgen", "0170 1234567", False, "")))
        Assert.Contains("sText=Termin morgen, sEmpfängerHandynummer=0170 1234567", sKonsole)
    End Sub

    <Fact>
    Public Sub Archiveingabe_reicht_die_Eingaben_weiter_und_gibt_die_Vorgaben_der_Komponente_zurueck()
        ' GetTempFileName creates an empty file on disk, which the test deletes at its end.
        Dim aDateien() As String = {Path.GetTempFileName}
        Dim o As New Archiv.bnNETArchiv.ucArchiveExt(New ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)
        ' The defaults name a project as the first main reference, P-7, and that number is
        ' expected back in the Neuanlage infos.
        Dim oVorgabe As New ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault With {.HBezugsArt1 = ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuBezugsArt._01_Projekt, .HBezugsNr1 = "P-7"}
        Dim oBezug As New ALVEDOR.Archiv.bnNETArchivSrv.clsArchivRelation(ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuBezugsArt._04_Adresse, "10001", "Bauherr")
        Dim sKonsole As String = Konsole(Sub()
                                             Assert.True(o.Init(Nothing, oVorgabe, 3, aDateien))
                                             o.setBetreff("Aufmaß")
                                             Assert.True(o.addBezugExtern(oBezug))
                                         End Sub)
        ' The trace writes Nothing as the word, the defaults object through its ToString, and the
        ' file array as its path in braces.
        Assert.Contains("Init(oInitAnzeigefilter=Nothing, oInitNeuanlageDefault=" & oVorgabe.ToString & ", iNeuanlageOrdnerId=3, sFiles={" & aDateien(0) & "})", sKonsole)
        Assert.Contains("setBetreff(sText=Aufmaß)", sKonsole)
        Dim oInfos As ALVEDOR.Archiv.bnNETArchivSrv.clsNeuanlageInfos = o.getNeuanlageInfos()
        ' The infos combine all three inputs: the subject from setBetreff, the main reference
        ' number from the defaults, and the single extra reference from addBezugExtern.
        Assert.Equal({"Aufmaß", "P-7", "10001"}, {oInfos.Betreff, oInfos.HBezugsNr1, oInfos.WeitereBezuege.ItemList.Single.BezugsNr})
        o.DisposeMyObjects()
        File.Delete(aDateien(0))
    End Sub

    <Fact>
    Public Sub Jeder_Aufruf_wird_im_ConnectorLog_gezaehlt()
        Using o As New Servers.clsRechner
            o.Berechne("1")
            o.Berechne("2")
        End Using
        Using oDB As New clsConnDB, oRS As New clsConnRS
            oDB.OpenDatabase(Datenordner & "Standard.db")
            oRS.Database = oDB
            ' The log lands in Datenordner's Standard.db because Umgebung set Logging to 1. Rows
            ' are matched on method signatures as reflection prints them, and filtering on this
            ' test's method keeps calls from other tests out.
            oRS.SQL("SELECT * FROM ConnectorLog WHERE ConnectorFunction = 'System.Decimal Berechne(System.String)' AND CallingFunction = 'Void Jeder_Aufruf_wird_im_ConnectorLog_gezaehlt()'", "ConnectorLog")
            Assert.False(oRS.EOF)
            ' The row counts calls rather than adding one per call, so the two Berechne calls
            ' above give 2.
            Assert.Equal(2, CInt(oRS.Field("Count")))
            Assert.Equal("ALVEDOR.Connector.Tests.ConnectorTests", CStr(oRS.Field("CallingType")))
            oDB.CloseDatabase()
        End Using
    End Sub

End Class
