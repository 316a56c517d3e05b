Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Reflection

' Befehle für 003 (ALVEDOR.Connector): je Connector-Klasse ein Befehl. Er legt die Klasse an, wie das
' Hauptprogramm es tut, initialisiert sie mit clsBnNETInit, ruft ihre Hauptaufrufe mit den Argumenten
' auf und zeigt, was zurückkommt und welche Ereignisse der Connector von der Komponente weitergibt.
Partial Public Class Befehle

    ''' <summary>Meldet jedes Ereignis des Connectors mit seinen Argumenten auf der Konsole.</summary>
    Private Shared Sub ZeigeEreignisse(ByVal oConnector As Object)
        ' Attaches one handler to every event, whatever its delegate signature. From the
        ' delegate's Invoke parameters it builds an expression that packs all arguments into an
        ' Object array and calls Ereignis with the event name. It then compiles this as an
        ' instance of the event's own delegate type.
        Dim miEreignis As MethodInfo = GetType(Befehle).GetMethod("Ereignis", BindingFlags.NonPublic Or BindingFlags.Static)
        For Each ev As EventInfo In oConnector.GetType.GetEvents
            Dim aPar = ev.EventHandlerType.GetMethod("Invoke").GetParameters.Select(Function(p) Expression.Parameter(p.ParameterType, p.Name)).ToArray
            ' Convert to Object boxes value-type parameters so they fit the Object array.
            Dim aWerte = Expression.NewArrayInit(GetType(Object), aPar.Select(Function(p) CType(Expression.Convert(p, GetType(Object)), Expression)))
            Dim oAufruf = Expression.Call(miEreignis, Expression.Constant(ev.Name), aWerte)
            ev.AddEventHandler(oConnector, Expression.Lambda(ev.EventHandlerType, oAufruf, aPar).Compile)
        Next
    End Sub

    Private Shared Sub Ereignis(ByVal sName As String, ByVal aWerte() As Object)
        ' Each argument is formatted by Wert, so nested arrays and Nothing print readably.
        Console.WriteLine("Ereignis " & sName & "(" & String.Join(", ", aWerte.Select(AddressOf Wert)) & ")")
    End Sub

    Private Shared Sub Zeige(ByVal sAufruf As String, ByVal oErgebnis As Object)
        Console.WriteLine(sAufruf & " = " & Wert(oErgebnis))
    End Sub

    ''' <summary>
    ''' Formats for output: Nothing as "Nothing", strings in quotes, arrays recursively in braces,
    ''' everything else by ToString. For example, {1, "a", Nothing}.
    ''' </summary>
    Private Shared Function Wert(ByVal o As Object) As String
        If o Is Nothing Then Return "Nothing"
        If TypeOf o Is String Then Return """" & CStr(o) & """"
        If TypeOf o Is Array Then Return "{" & String.Join(", ", CType(o, Array).Cast(Of Object).Select(AddressOf Wert)) & "}"
        Return o.ToString
    End Function

    ''' <summary>
    ''' Returns argument i or the default, so every command runs without arguments on sample values.
    ''' </summary>
    Private Shared Function Arg(ByVal args() As String, ByVal i As Integer, ByVal sVorgabe As String) As String
        Return If(args.Length > i, args(i), sVorgabe)
    End Function

    <Description("Adressen [AdrNrGes]: Adressverwaltung öffnen, Adresse übernehmen, Konditionen, Datum (bnNETAdress)")>
    Public Shared Function Adressen(args() As String) As Integer
        ' Built directly from the login values instead of through Neu. Events are hooked before
        ' the calls so events raised during them are printed, and Using disposes the object at the
        ' end.
        Using o As New Connector.Adressverwaltung.bnNETAdress.clsBnNETAdress(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False, "", False)
            ZeigeEreignisse(o)
            ' The same argument, or its default, serves as the address number for both calls.
            Zeige("AdressVerwaltung(False, AdrNrGes)", o.AdressVerwaltung(False, Arg(args, 0, "F01-10001")))
            Zeige("AdressUebernahme(AdrNrGes).AdrNrGes", o.AdressUebernahme(Arg(args, 0, "F01-10001")).AdrNrGes)
            Zeige("ShowKonditionen(3)", o.ShowKonditionen(3))
            Zeige("GetDate(#2026-12-24#)", o.GetDate(#12/24/2026#))
        End Using
        Return 0
    End Function

    <Description("Rechner <Ausdruck>: Ausdruck mit dem Rechner des Auftragsjournals berechnen (bnNETAuftragsJournal)")>
    Public Shared Function Rechner(args() As String) As Integer
        Using o As New Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Servers.clsRechner
            ' The label and the calculation use the same expression string.
            Zeige("Berechne(" & Arg(args, 0, "(120 + 30) * 1.19") & ")", o.Berechne(Arg(args, 0, "(120 + 30) * 1.19")))
        End Using
        Return 0
    End Function

    ''' <summary>
    ''' Creates the object, hooks its events, then calls Init late-bound through CallByName with a
    ''' new clsBnNETInit and prints the result. A type without a matching Init fails only at run
    ''' time. Because events are hooked first, events raised during Init are printed too.
    ''' </summary>
    Private Shared Function Neu(Of T As New)() As T
        Dim o As New T
        ZeigeEreignisse(o)
        Zeige(GetType(T).Name & ".Init(clsBnNETInit)", CallByName(o, "Init", CallType.Method, New clsBnNETInit))
        Return o
    End Function

    <Description("Artikelauswahl [Katalog]: Artikelauswahl öffnen, Positionsart setzen (bnnetArtikelAuswahl)")>
    Public Shared Function Artikelauswahl(args() As String) As Integer
        Dim o = Neu(Of Connector.Artikel.bnNetArtikelAuswahl.clsArtAusw)()
        Dim sKatalog As String = Arg(args, 0, "DATANORM")
        Zeige("show(False, Katalog)", o.show(False, sKatalog))
        ' The property is set and then read back to show the value it holds.
        o.PositionsArt = Global.bnArtDetails.enuPositionsArt.Alternativ
        Zeige("PositionsArt", o.PositionsArt)
        ' These objects are not in a Using block, so _Dispose is called explicitly at the end.
        o._Dispose()
        Return 0
    End Function

    <Description("Artikeldruck [Katalog]: Artikeldruck-Maske öffnen (bnNetArtikelDruck)")>
    Public Shared Function Artikeldruck(args() As String) As Integer
        Dim o = Neu(Of Connector.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU)()
        o.showArtdruckMaske(False, Arg(args, 0, "DATANORM"))
        o._Dispose()
        Return 0
    End Function

    <Description("Artikelverwaltung [Katalog] [ArtNr]: Artikelverwaltung öffnen (bnNetArtikelVerwaltung)")>
    Public Shared Function Artikelverwaltung(args() As String) As Integer
        Dim o = Neu(Of Connector.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung)()
        ' The catalog and article number come from the arguments; the process type, numbers and
        ' address are fixed sample values.
        Zeige("ShowArtikelverwaltung", o.ShowArtikelverwaltung(False, Arg(args, 0, "DATANORM"), Arg(args, 1, "4711"), Connector.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung.Vorgangsart.Projekt, "P-1", "F01-10001", ""))
        o._Dispose()
        Return 0
    End Function

    <Description("Katalogverwaltung: Katalogverwaltung und Katalogauswahl öffnen (bnnetKatVerwaltung)")>
    Public Shared Function Katalogverwaltung(args() As String) As Integer
        Dim o = Neu(Of Connector.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung)()
        Zeige("showKatverwaltung(False)", o.showKatverwaltung(False))
        ' An empty catalog item is passed to the catalog selection.
        Dim oKatalog As New ALVEDOR.Artikelverwaltung.Katalogverwaltung.Srv.clsKatverwaltungSrvItem
        Zeige("Katalogauswahl(False)", o.Katalogauswahl(False, oKatalog, ""))
        o._Dispose()
        Return 0
    End Function

    <Description("Benutzerverwaltung [Gruppe]: Benutzerverwaltung und Gruppenauswahl öffnen (bnNETBenVerw)")>
    Public Shared Function Benutzerverwaltung(args() As String) As Integer
        Dim o = Neu(Of Connector.Common.Benutzerverwaltung.clsUserVerw)()
        o.ZeigeBenuterverwaltung()
        ' A one-entry list holds a group with ID 1 and the given name. The names of the groups the
        ' selection returns are printed.
        Dim aGruppen As New List(Of ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe) From {New ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe(1, Arg(args, 0, "Monteure"), "")}
        Zeige("ZeigeGruppenauswahl(True, Gruppen)", o.ZeigeGruppenauswahl(True, aGruppen).Select(Function(g) g.Name).ToArray)
        o._Dispose()
        Return 0
    End Function

    <Description("Workflow [AktivitätenId]: Aktivitätenverwaltung öffnen, Aktivität übernehmen (bnNETWorkFlow)")>
    Public Shared Function Workflow(args() As String) As Integer
        ' Built directly and without ZeigeEreignisse, so this connector's events are not printed.
        Dim o As New Connector.WorkFlow.bnNETWorkFlow.clsNETWorkFlow(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False)
        Zeige("WorkFlowManagement(False, Projekt, P-1)", o.WorkFlowManagement(False, ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Projekt, "P-1"))
        ' The activity ID goes through CInt; without an argument it is 12.
        Zeige("AktivitaetenUebernahme(Id).AktivitaetenId", o.AktivitaetenUebernahme(CInt(Arg(args, 0, "12"))).AktivitaetenId)
        Return 0
    End Function

    <Description("Textbausteine [Schlüssel]: Text eines Textbausteins holen, Platzhalter füllen (bnNetTextBausteine)")>
    Public Shared Function Textbausteine(args() As String) As Integer
        Dim o = Neu(Of Connector.Common.bnNetTextBausteine.clsbnnetTextBausteine)()
        Zeige("GetTexte(Schlüssel, False)", o.GetTexte(Arg(args, 0, "GRUSS"), False, ""))
        Dim sText As String = "Sehr geehrte Damen und Herren"
        Zeige("Platzhalterfuellen(False, Text)", o.Platzhalterfuellen(False, sText))
        o._Dispose()
        ' The editor object is created after the text-module object has been disposed.
        Dim oEditor = Neu(Of Connector.Common.bnNetTextBausteine.clsTXControl)()
        Zeige("SETTEXT(False, Text)", oEditor.SETTEXT(False, sText))
        Dim sZurueck As String = ""
        ' sZurueck is printed after the call to show the text the call left in it.
        Zeige("GETTEXT(True, Text)", oEditor.GETTEXT(True, sZurueck))
        Console.WriteLine(sZurueck)
        Return 0
    End Function

    <Description("Eingangsrechnungsbuch [ERBuchNr]: Rechnungsbuch öffnen, Zahlstatus setzen (bnNETERBuch)")>
    Public Shared Function Eingangsrechnungsbuch(args() As String) As Integer
        Dim o = Neu(Of Connector.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch)()
        o.callEinRechBuch(False, "")
        Zeige("setZahlstatus(ERBuchNr, 1)", o.setZahlstatus(Arg(args, 0, "ER-1"), Connector.Eingangsrechnungsbuch.bnNETERBuch.enuEinReStatus.alle, "", ""))
        o._Dispose()
        Return 0
    End Function

    <Description("Rechnungseingang [ERNr]: neues Eingangsrechnungsbuch öffnen, Rechnung aufrufen (bnNETERBuch.UI)")>
    Public Shared Function Rechnungseingang(args() As String) As Integer
        ' This class is created directly, without Init, but its events are still hooked.
        Dim o As New Connector.Eingangsrechnungsbuch.bnNETERBuch72.ErBuch
        ZeigeEreignisse(o)
        o.AufrufEingangsrechnung(Arg(args, 0, "ER-1"))
        Zeige("AufrufÜbernahme()", o.AufrufÜbernahme())
        Return 0
    End Function

    <Description("Auftragsjournal [VonNr] [BisNr]: Journal öffnen, Unternehmenszahlen der Projekte VonNr bis BisNr (bnNETAuftragsJournal)")>
    Public Shared Function Auftragsjournal(args() As String) As Integer
        Dim o = Neu(Of Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal)()
        o.show(False)
        ' The selection covers project numbers from VonNr to BisNr, by default P-1 to P-3.
        Dim oAuswahl As New Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal.clsSelektionskriterien(Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal.clsSelektionskriterien.eVorgangsart.Projekt) With {.VorgangsNrVon = Arg(args, 0, "P-1"), .VorgangsNrBis = Arg(args, 1, "P-3")}
        Dim aZahlen = o.Unternehmenszahlen(oAuswahl)
        ' A result of Nothing is reported in words; otherwise each entry is printed as number and
        ' order type.
        If aZahlen Is Nothing Then
            Console.WriteLine("Unternehmenszahlen(Projekt, VonNr, BisNr): nichts zurückgekommen")
        Else
            Zeige("Unternehmenszahlen(Projekt, VonNr, BisNr)", aZahlen.Select(Function(a) a.Vorgangsnummer & " " & a.Auftragsart.ToString).ToArray)
        End If
        ' The journal is closed and then disposed.
        o.Close()
        o.Dispose()
        Return 0
    End Function

    <Description("Bedarfsmeldung: Bedarfsmeldungen öffnen, alte und neue (bnnetBedarfsmeldung, bnNETBedarf2)")>
    Public Shared Function Bedarfsmeldung(args() As String) As Integer
        Dim o = Neu(Of Connector.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung)()
        Zeige("ShowBedarfsmeldung(Projekt, P-1)", o.ShowBedarfsmeldung(Connector.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung.EnuVorgangsart.Projekt, Arg(args, 0, "P-1"), "", ""))
        ' The newer implementation is opened with the same process number, so both versions can be
        ' compared.
        Dim o2 = Neu(Of Connector.Journale.Bedarfsmeldung2.clsbnnetBedarf2)()
        Zeige("ShowBedarfsmeldung(Projekt, P-1)", o2.ShowBedarfsmeldung(ALVEDOR.Journale.bnNETBedarfSrv.EnuVorgangsart.Projekt, Arg(args, 0, "P-1"), "", ""))
        Return 0
    End Function

    <Description("Kassenbuch [modal]: Kassenbuch öffnen und schließen; modal wartet es auf OK (bnNETKassenbuch)")>
    Public Shared Function Kassenbuch(args() As String) As Integer
        Dim o = Neu(Of Connector.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch)()
        ' Modal only when the first argument is "modal".
        o.showKassenbuch(Arg(args, 0, "") = "modal")
        o.Dispose()
        Return 0
    End Function

    <Description("Montagejournal [VorgangsNr]: Montageauftrag erzeugen, zählen und zeigen, Druckdialog (bnNetMontJourn)")>
    Public Shared Function Montagejournal(args() As String) As Integer
        Dim o = Neu(Of Connector.Journale.bnNetMontJourn.clsbnMontJourn)()
        Dim eArt = Connector.Journale.bnNetMontJourn.VorgangsartMontJourn.Projekt
        Dim nID As Integer, sNummer As String = ""
        ' nID and sNummer are passed as variables and printed afterwards, showing what the call
        ' left in them.
        Zeige("erzeugeMontageauftrag", o.erzeugeMontageauftrag(nID, eArt, Arg(args, 0, "P-1"), "", sNummer, 0, Connector.Journale.bnNetMontJourn.clsbnMontJourn.MontageVorgangsart.Montageauftrag, "Montage", 8, ""))
        ' Both values are printed as one array through Wert.
        Zeige("  MontageAuftragsJournalID, Montageauftragsnummer", New Object() {nID, sNummer})
        Zeige("CountVorgang", o.CountVorgang(eArt, Arg(args, 0, "P-1"), "", ""))
        Zeige("showMontageauftraege", o.showMontageauftraege(False, eArt, Arg(args, 0, "P-1"), "", "", "", ""))
        Dim o2 = Neu(Of Connector.Journale.bnNetMontJourn.clsbnMontJournDruckdialog)()
        Zeige("showDruckdialog", o2.showDruckdialog(False, eArt, Arg(args, 0, "P-1"), "", False, Connector.Journale.bnNetMontJourn.clsbnMontJournDruckdialog.Montageauftragsart.Montageauftrag, ""))
        Return 0
    End Function

    <Description("Rechnungsjournal [VorgangsNr]: Rechnungsjournal öffnen (bnnetRechnungsjournal)")>
    Public Shared Function Rechnungsjournal(args() As String) As Integer
        Dim o = Neu(Of Connector.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal)()
        Dim sRechnung As String = ""
        ' sRechnung is passed as a variable; the fixed arguments are empty sample values.
        Zeige("SHOW(Projekt)", o.SHOW(False, False, Connector.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal.VorgangsartRechJourn.Projekt, Arg(args, 0, "P-1"), "", "", sRechnung, ""))
        o._Dispose()
        Return 0
    End Function

    <Description("Lager [ProjNr]: Bestandslager öffnen, nächste Lagernummer, Komplettkonvertierung (bnNetBstLager)")>
    Public Shared Function Lager(args() As String) As Integer
        Dim o = Neu(Of Connector.Lager.bnNetBstLager.clsBstLgVerwaltung)()
        ' The process number comes from the argument; the letter "P" is fixed.
        o.showLagerVerwaltung(False, Arg(args, 0, "P-1"), "P")
        Zeige("getNextBstlgNr()", o.getNextBstlgNr())
        Dim o2 = Neu(Of Connector.Lager.bnNetBstLager.clsBstlgKomplettKonvert)()
        Zeige("bstlAltToNeuKonvert()", o2.bstlAltToNeuKonvert())
        Return 0
    End Function

    <Description("Geraete [VorgangsNr]: Geräteverwaltung öffnen (bnNetGuMVV2, bnNetGuMV)")>
    Public Shared Function Geraete(args() As String) As Integer
        Dim o = Neu(Of Connector.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete)()
        Zeige("ShowGeraeteVerwaltung", o.ShowGeraeteVerwaltung(False, CType(1, Connector.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete.enuGeraeteVorgang), Arg(args, 0, "P-1")))
        Dim o2 = Neu(Of Connector.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVnichtmehraktiv.clsBnNETGeraete)()
        Zeige("ShowGeraeteVerwaltung", o2.ShowGeraeteVerwaltung(False, Connector.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVnichtmehraktiv.clsBnNETGeraete.enuGeraeteVorgang.Projektverwaltung, Arg(args, 0, "P-1")))
        Return 0
    End Function

    <Description("Stunden [PersNr]: Stunden buchen, Soll-RAZ ermitteln, Stundenverwaltung öffnen (bnNETStdErfassung, bnNetStdErfassungTab)")>
    Public Shared Function Stunden(args() As String) As Integer
        Dim oBuchung = Neu(Of Connector.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung)()
        ' The personnel number (default 7) is also used for the RAZ calculation below. The 7.5
        ' hours and the other values are fixed samples.
        Zeige("bucheStunden", oBuchung.bucheStunden("B-1", CInt(Arg(args, 0, "7")), "Monteur", 1, "", "P-1", Date.Today, 7.5F, "", 0, 1, "", "", 1))
        Dim oRAZ = Neu(Of Connector.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln)()
        Dim siStunden As Single, sFehler As String = ""
        ' The range runs from today to seven days ahead. The hours and error text come back
        ' through the variables printed next.
        Zeige("ermittleRAZ(heute, heute + 7)", oRAZ.ermittleRAZ(Date.Today, Date.Today.AddDays(7), CInt(Arg(args, 0, "7")), siStunden, sFehler))
        Zeige("  rueckgabeStunden, rueckgabeFehlerMeldung", New Object() {siStunden, sFehler})
        Dim oVerw = Neu(Of Connector.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung)()
        oVerw.showStdVerw(False)
        Dim oTab = Neu(Of Connector.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung)()
        oTab.showTabStdVerwaltung(False, "P-1")
        Return 0
    End Function

    <Description("Monteursteuerung [Benutzer]: Kalender öffnen, neuer Termin, Serie im Infocenter (bnNetGantt)")>
    Public Shared Function Monteursteuerung(args() As String) As Integer
        Dim o = Neu(Of Connector.Monteursteuerung.bnNetGantt.clsGantt)()
        Dim eArt = CType(0, Connector.Monteursteuerung.bnNetGantt.clsGantt.enuBenMonstrg)
        Zeige("ShowKalender(False, Benutzer)", o.ShowKalender(False, Arg(args, 0, "ADMIN"), eArt))
        Dim oTermin As New ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin With {.Betreff = "Wartung", .TerminVon = Date.Today}
        Zeige("NeuerTermin", o.NeuerTermin(oTermin, eArt))
        ' An empty array is passed and printed after the call, so entries appear only if the call
        ' fills it.
        Dim aSerie() As Connector.Monteursteuerung.bnNetGantt.clsArraySort = {}
        Zeige("SerieInfocenter(Benutzer, heute, heute + 7, Serie, Kategorien)", o.SerieInfocenter(Arg(args, 0, "ADMIN"), Date.Today, Date.Today.AddDays(7), aSerie, "Montage"))
        Zeige("  Serie", aSerie.Select(Function(t) t.Kurzbezeichnung & " " & t.TerminVon.ToShortDateString & "-" & t.TerminBis.ToShortDateString & " " & t.Art).ToArray)
        Return 0
    End Function

    <Description("Positionen [VorgangsNr]: Positionserfassung öffnen (bnNETPosition)")>
    Public Shared Function Positionen(args() As String) As Integer
        Dim o = Neu(Of Connector.Positionserfassung.bnNETPosition.clsBnNETPosition)()
        Zeige("ShowPostionserfassung", o.ShowPostionserfassung(False, Connector.Positionserfassung.bnNETPosition.clsBnNETPosition.enuProgrammTeil.Regie, Arg(args, 0, "P-1")))
        Return 0
    End Function

    <Description("Projekte [ProjNr]: Projekt- und Regieverwaltung öffnen (bnnetProjektverwaltung, bnNetRegie)")>
    Public Shared Function Projekte(args() As String) As Integer
        Dim frm As Form = Nothing, bModal As Boolean = False
        Dim o = Neu(Of Connector.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung)()
        Zeige("show(Projekt)", o.show(False, frm, bModal, Arg(args, 0, "P-1"), ""))
        Zeige("CloseProjekt()", o.CloseProjekt())
        Dim o2 = Neu(Of Connector.Regie.clsbnNetRegie.clsbnNetRegieverwaltung)()
        Zeige("show(Regie)", o2.show(False, frm, bModal, Arg(args, 0, "R-1"), ""))
        Zeige("CloseRegie()", o2.CloseRegie())
        Return 0
    End Function

    <Description("Bietertext <Langtext>: enthält der Langtext Bieterergänzungen? (bnNETGAEBBietertext)")>
    Public Shared Function Bietertext(args() As String) As Integer
        Dim o = Neu(Of Connector.Schnittstellen.GAEB.clsNETGAEBBietertext)()
        Zeige("EnthaeltLangTextBieterergaenzungen", o.EnthaeltLangTextBieterergaenzungen(Arg(args, 0, "Fabrikat: ....")))
        Return 0
    End Function

    <Description("SMS <Nummer> <Text>: SMS senden (bnNETSMS)")>
    Public Shared Function SMS(args() As String) As Integer
        Dim o = Neu(Of Connector.Schnittstellen.SMS.bnNetSMS.clsSMS)()
        ' The command takes the number first, but the call receives the text first and the number
        ' second.
        Zeige("SendSMS", o.SendSMS(Arg(args, 1, "Termin morgen 8 Uhr"), Arg(args, 0, "0170 1234567"), False, ""))
        Return 0
    End Function

    <Description("EPost [RevisionsID]: E-Post-Fenster öffnen (bnNetEPost)")>
    Public Shared Function EPost(args() As String) As Integer
        Dim o = Neu(Of Connector.Schnittstellen.bnNetEPost.clsbnnetEPost)()
        Zeige("ShowEPost", o.ShowEPost(CInt(Arg(args, 0, "1"))))
        Return 0
    End Function

    <Description("Personal [PersNr]: Urlaubstage, Personalverwaltung öffnen (bnNetPersonal)")>
    Public Shared Function Personal(args() As String) As Integer
        Dim o = Neu(Of Connector.Verwaltung.Personal.clsPersVerwaltung)()
        Zeige("getUrlaubstage", o.getUrlaubstage(Arg(args, 0, "7")))
        o.showPersverwaltung(False)
        Return 0
    End Function

    <Description("Ordnerbeschriftung: Dialog der Ordnerbeschriftung öffnen (BnNetOrdnerBeschriftung)")>
    Public Shared Function Ordnerbeschriftung(args() As String) As Integer
        Dim o As New Connector.Verwaltung.bnNETOrdnerBeschriftung.clsBnNetOrdnerBeschriftung
        ' This class is initialized with the three login values instead of a clsBnNETInit, and the
        ' result of Init is printed.
        Zeige("Init", o.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten))
        o.showDialog()
        Return 0
    End Function

    <Description("Bankverbindungen: Bankverwaltung öffnen (bnNetBankVerb)")>
    Public Shared Function Bankverbindungen(args() As String) As Integer
        Dim o = Neu(Of Connector.Verwaltung.bnNetBankVerbindungen.clsBankVerb)()
        o.showBankverw(False)
        Return 0
    End Function

    ''' <summary>Der Anzeigefilter eines Projekts, wie das Hauptprogramm ihn dem Archiv mitgibt.</summary>
    Private Shared Function ProjektFilter(ByVal sProjektNr As String) As ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter
        ' Both archive commands use this filter: reference type project plus the given project
        ' number.
        Return New ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter(ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuBezugsArt._01_Projekt, sProjektNr)
    End Function

    <Description("ArchivNeuaufnahme <ProjNr> <Datei>...: Neuaufnahme-Fenster des Archivs mit den Dateien; OK archiviert sie zum Projekt (bnNETArchiv)")>
    Public Shared Function ArchivNeuaufnahme(args() As String) As Integer
        ' Without a project number, usage is printed and 2 returned. Otherwise the exit code is 0
        ' when the dialog reports success and 1 otherwise, including when it returns Nothing.
        If args.Length = 0 Then Console.WriteLine("Aufruf: archivneuaufnahme <ProjNr> <Datei>..., z. B. archivneuaufnahme P-7 /tmp/Aufmass.txt /tmp/Lieferschein.txt") : Return 2
        ' Using disposes the connector and then the server.
        Using oSrv = ArchivServer(), o As New Connector.Archiv.bnNETArchiv.clsbnNETArchiv(oSrv)
            ZeigeEreignisse(o)
            Dim oVorgabe As New ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault With {.Betreff = "Projekt " & args(0), .HBezugsArt1 = ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuBezugsArt._01_Projekt, .HBezugsNr1 = args(0)}
            ' Files are made absolute against the current directory; if no files are given, an
            ' empty array is passed.
            Dim oErgebnis = o.ShowArchivNeuaufnahme(True, ProjektFilter(args(0)), oVorgabe, 0, args.Skip(1).Select(AddressOf IO.Path.GetFullPath).ToArray)
            Zeige("ShowArchivNeuaufnahme(True, Projekt, Vorgaben, 0, Dateien)", If(oErgebnis Is Nothing, Nothing, oErgebnis.state & " " & oErgebnis.sMessage))
            Return If(oErgebnis IsNot Nothing AndAlso oErgebnis.state, 0, 1)
        End Using
    End Function

    <Description("ArchivFenster <ProjNr>: Archivfenster mit den Dokumenten des Projekts, dann im Übernahmemodus (OK übernimmt die Datei) (bnNETArchiv)")>
    Public Shared Function ArchivFenster(args() As String) As Integer
        If args.Length = 0 Then Console.WriteLine("Aufruf: archivfenster <ProjNr>, z. B. archivfenster P-7") : Return 2
        Using oSrv = ArchivServer(), o As New Connector.Archiv.bnNETArchiv.clsbnNETArchiv(oSrv)
            ZeigeEreignisse(o)
            ' Wie das Hauptprogramm: die übernommene Datei wird gelesen, solange der Archivserver sie ausgepackt hält.
            AddHandler o.ArchivFileUebernahme, Sub(sPfad, iRevisionId) Console.WriteLine("Übernommen: " & IO.File.ReadAllLines(sPfad).FirstOrDefault)
            ' The archive opens first in standard mode with False and is closed, then in takeover
            ' mode with True.
            o.ShowArchiv(False, ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus.Standardanzeige, ProjektFilter(args(0)), New ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)
            o.CloseArchivForm()
            o.ShowArchiv(True, ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus.Uebernahmemodus, ProjektFilter(args(0)), New ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)
        End Using
        Return 0
    End Function

    <Description("ArchivSteuerelemente <ProjNr> <Datei> [Betreff]: Archiveingabe und -anzeige auf einem Fenster (offen bis Schließen); eine vollständige Eingabe wird archiviert, die Anzeige neu gelesen (bnNETArchiv)")>
    Public Shared Function ArchivSteuerelemente(args() As String) As Integer
        If args.Length < 2 Then Console.WriteLine("Aufruf: archivsteuerelemente <ProjNr> <Datei> [Betreff], z. B. archivsteuerelemente P-7 /tmp/Aufmass.txt Aufmaß") : Return 2
        ' Only one file is used, made absolute; it serves both the input control and the archiving
        ' call.
        Dim aDateien() As String = {IO.Path.GetFullPath(args(1))}
        ' Using disposes the window and then the server.
        Using oSrv = ArchivServer(), frm As New Form With {.Text = "Archiv " & args(0), .Size = New Drawing.Size(640, 400)}
            Dim oEingabe As New Connector.Archiv.bnNETArchiv.ucArchiveExt(oSrv)
            Dim oAnzeige As New Connector.Archiv.bnNETArchiv.ucAnzeigeExt
            ZeigeEreignisse(oAnzeige)
            Zeige("ucAnzeigeExt.Init(clsBnNETInit)", oAnzeige.Init(New clsBnNETInit))
            ' Die Anzeige füllt, was die Eingabe links lässt: sie kommt zuerst auf das Fenster.
            oAnzeige.Parent = frm
            oAnzeige.Dock = DockStyle.Fill
            oEingabe.Parent = frm
            oEingabe.Dock = DockStyle.Left
            oEingabe.Width = 260
            Dim oFilter = ProjektFilter(args(0))
            Zeige("ucArchiveExt.Init(Projekt, Vorgaben, 0, Dateien)", oEingabe.Init(oFilter, New ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, 0, aDateien))
            ' Validated once without a subject, then again after subject, remark and an extra
            ' address reference are set, to show the difference.
            Zeige("validateVorgaben() ohne Betreff", oEingabe.validateVorgaben())
            oEingabe.setBetreff(Arg(args, 2, "Aufmaß"))
            oEingabe.setBemerkung("über die Archiveingabe")
            Zeige("addBezugExtern(Adresse 10001)", oEingabe.addBezugExtern(New ALVEDOR.Archiv.bnNETArchivSrv.clsArchivRelation(ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuBezugsArt._04_Adresse, "10001", "Bauherr")))
            Zeige("validateVorgaben()", oEingabe.validateVorgaben())
            ' The input is read once here, and this same object goes to archiveFilesExt, so later
            ' changes in the control are not archived.
            Dim oInfos = oEingabe.getNeuanlageInfos()
            Console.WriteLine("getNeuanlageInfos(): Betreff=" & oInfos.Betreff & ", Bemerkung=" & oInfos.Bemerkung & ", Bezug 1=" & oInfos.HBezugsArt1.ToString & " " & oInfos.HBezugsNr1 & ", weitere Bezüge=" & String.Join("; ", oInfos.WeitereBezuege.ItemList.Select(Function(r) r.BezugsArt.ToString & " " & r.BezugsNr)))
            oAnzeige.SetFilter(oFilter, Nothing)
            oAnzeige.AktualisiereAnzeige()
            Zeige("AnzahlEintraege", oAnzeige.AnzahlEintraege)
            ' Wie das Hauptprogramm: vollständige Eingaben werden mit dem Archivserver archiviert, die Anzeige neu gelesen.
            Dim bVollstaendig As Boolean = oEingabe.validateVorgaben()
            If bVollstaendig Then
                ErgebnisAusgeben(oSrv.archiveFilesExt(oInfos, aDateien, False, True, True, ""))
                ' The display is refreshed and counted again, so the count before and after shows
                ' the new entry.
                oAnzeige.AktualisiereAnzeige()
                Zeige("AnzahlEintraege", oAnzeige.AnzahlEintraege)
            Else
                Console.WriteLine("Eingaben unvollständig (Betreff und vorhandene Datei nötig): nichts archiviert")
            End If
            ' Das Fenster bleibt offen, bis der Bediener es schließt (Schließen oder das Fenster-X).
            Dim btnClose As New Button With {.Name = "btnClose", .Text = "Schließen", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
            frm.Controls.Add(btnClose)
            frm.CancelButton = btnClose
            frm.ShowDialog()
            ' Both controls are released after the dialog returns. The exit code is 0 if archived,
            ' 1 if not.
            oEingabe.DisposeMyObjects()
            oAnzeige.Dispose()
            Return If(bVollstaendig, 0, 1)
        End Using
    End Function

    <Description("OCRDienst [hh:mm-hh:mm] [hh:mm]: Arbeitszeit (Wochentage) und nächtliche Indexoptimierung des OCR-Dienstes setzen und lesen, Statusangaben (bnNETArchiv)")>
    Public Shared Function OCRDienst(args() As String) As Integer
        ' "07:00-18:30" split at both "-" and ":" gives [7, 0, 18, 30]: from hour, from minute, to
        ' hour, to minute. A non-numeric part throws in CInt, and fewer than four parts throws at
        ' the indexing below.
        Dim a() As Integer = Arg(args, 0, "07:00-18:30").Split("-"c, ":"c).Select(Function(s) CInt(s)).ToArray
        ' "02:30" gives [2, 30], the hour and minute of the index optimization.
        Dim u() As Integer = Arg(args, 1, "02:30").Split(":"c).Select(Function(s) CInt(s)).ToArray
        Using o As New Connector.Archiv.bnNETArchiv.clsOCRDienstSteuerung
            o.dt_WoVonStd = a(0) : o.dt_WoVonMin = a(1) : o.dt_WoBisStd = a(2) : o.dt_WoBisMin = a(3)
            o.IndexOptimierungAktiv = True : o.IndexOptimierungArt = 1 : o.IndexOptimierungWoechentlichTag = 0
            o.IndexOptimierungUhrzeitStd = u(0) : o.IndexOptimierungUhrzeitMin = u(1)
            ' The Saturday fields are not set here, so the values the object already holds are
            ' printed.
            Console.WriteLine(String.Format("OCR-Dienst: wochentags {0:00}:{1:00}-{2:00}:{3:00}, Samstag {4:00}:{5:00}-{6:00}:{7:00}, Indexoptimierung {8} (Art {9}) um {10:00}:{11:00}",
                o.dt_WoVonStd, o.dt_WoVonMin, o.dt_WoBisStd, o.dt_WoBisMin, o.dt_SaVonStd, o.dt_SaVonMin, o.dt_SaBisStd, o.dt_SaBisMin, o.IndexOptimierungAktiv, o.IndexOptimierungArt, o.IndexOptimierungUhrzeitStd, o.IndexOptimierungUhrzeitMin))
        End Using
        Dim dJetzt As Date = Now
        Using oStatus As New Connector.Archiv.bnNETArchiv.clsOCRDienstStatus, oInstalliert As New Connector.Archiv.bnNETArchiv.clsOCRDienstInstalliert, oOptimiert As New Connector.Archiv.bnNETArchiv.clsOCRDienstOptimierungDurchgefuehrt
            ' "Running" means from-time ≤ now < to-time; with the defaults, 18:29 counts and 18:30
            ' does not. A window across midnight such as 22:00-06:00 never counts, because both
            ' conditions cannot hold at once.
            oStatus.dtDienstLaeuft = dJetzt.TimeOfDay >= New TimeSpan(a(0), a(1), 0) AndAlso dJetzt.TimeOfDay < New TimeSpan(a(2), a(3), 0)
            ' The last start is today at the from-time.
            oStatus.dtDienstLetzterStart = dJetzt.Date.AddHours(a(0)).AddMinutes(a(1))
            oInstalliert.dtErstkonfiguration = dJetzt
            oInstalliert.dtLetztekonfiguration = dJetzt
            ' The last optimization is today at the optimization time.
            oOptimiert.dtDienstLetzteOptimierung = dJetzt.Date.AddHours(u(0)).AddMinutes(u(1))
            Zeige("Status: läuft", oStatus.dtDienstLaeuft)
            Zeige("Status: letzter Start", oStatus.dtDienstLetzterStart)
            Zeige("Installiert: Erstkonfiguration", oInstalliert.dtErstkonfiguration)
            Zeige("Optimierung: zuletzt", oOptimiert.dtDienstLetzteOptimierung)
        End Using
        Return 0
    End Function

End Class
