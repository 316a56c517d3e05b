Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETMirage
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETHasp
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge

''' <summary>
''' Die Jobs der Lizenzierung im Prozess: Schutzart aus der ini, Demomodus, Laufzeitwarnung,
''' Updatefreischaltung, Adressänderung, Druck der Anforderung und die Abweisungen.
''' </summary>
<Collection("Lizenz")>
Public Class LizenzierungTests

    ''' <summary>
    ''' Each row gives the ini text with | for line breaks, an optional license file and the
    ''' expected kind: the ALVEDOR dongle entry with bnNETMCust.lic gives ALVEDORDongle, NetHASP=1
    ''' with the file gives Mirage, NetHASP=2 without it gives Safenet, and NetHASP=3 or an empty
    ''' ini gives Keiner.
    ''' </summary>
    <Theory>
    <InlineData("", "", "Keiner")>
    <InlineData("[ALVEDOR]|elbeLiaNeu=ALVEDORDongle|", "bnNETMCust.lic", "ALVEDORDongle")>
    <InlineData("[HASP]|NetHASP=1|", "bnNETMCust.lic", "Mirage")>
    <InlineData("[HASP]|NetHASP=2|", "", "Safenet")>
    <InlineData("[HASP]|NetHASP=3|", "", "Keiner")>
    Public Sub Die_Schutzart_folgt_ini_und_Lizenzdatei(ini As String, lizenzdatei As String, schutz As String)
        Dim ordner As String = Datenordner(ini)
        ' Only the file's presence matters to this check; its content is arbitrary text.
        If lizenzdatei <> "" Then File.WriteAllText(ordner & lizenzdatei, "Lizenz")
        ' The protection kind is kept once it has been read, so it is reset before the check so
        ' that this folder's ini is read, and reset again afterwards so the next test starts
        ' without it.
        InitLizenzParams.ResetLizenzart()
        Assert.Equal(schutz, InitLizenzParams.Lizenzschutz().ToString)
        InitLizenzParams.ResetLizenzart()
    End Sub

    <Fact>
    Public Sub Im_Demomodus_ist_kein_Modul_gueltig_und_die_Lizenz_hat_feste_Werte()
        Datenordner("")
        InitLizenzParams.ResetLizenzart()
        ' The timer presses btnDemo in whatever dialog opens while the license is set up; leaving
        ' the Using block disposes both the timer and the license.
        Using antwort As Timer = Antworten("btnDemo"), lizenz As New Lizenzierung
            lizenz.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, False)
            lizenz.InitialisiereLizenz(New InitLizenzParams With {.Hauptversion = 7, .Nebenversion = 2})
            lizenz.LogOnLizenz("ADMIN")
            ' In demo mode the license reports fixed values: no valid module, serial 0, the sample
            ' licensee, and no logged-on users even after ADMIN has logged on.
            Assert.True(lizenz.Demomodus)
            Assert.False(lizenz.ModulInfo(EnumModulliste.Archiv).Gültig())
            Assert.Equal(0L, lizenz.LiefereSeriennummer())
            Assert.Equal("Muster Software GmbH", lizenz.LiefereLizenznehmer().Firmenname)
            Assert.Empty(lizenz.LiefereAngemeldeteBenutzer())
        End Using
    End Sub

    ''' <summary>
    ''' With ten days left, btnWeiter continues with the old date; with a run time that ended
    ''' yesterday (-1), the same button still ends in Abbrechen.
    ''' </summary>
    <Theory>
    <InlineData(10, EnumEndeStatus.WeiterMitAltemDatum)>
    <InlineData(-1, EnumEndeStatus.Abbrechen)>
    Public Sub Die_Laufzeitwarnung_laesst_nur_eine_laufende_Lizenz_weiter(resttage As Integer, erwartet As EnumEndeStatus)
        Datenordner("")
        ' Laufzeit is set relative to today, so both rows hold on any run date.
        Dim dialoge As IDialog = New Dialog With {.LizenzConnector = New Testconnector(1234567) With {.Laufzeit = Date.Today.AddDays(resttage)}}
        Using antwort As Timer = Antworten("btnWeiter")
            Assert.Equal(erwartet, dialoge.anzeigeDialoge(EnumAnzeigeStatus.LaufzeitWarnung))
        End Using
    End Sub

    <Fact>
    Public Sub Ein_Fehler_im_Lizenzdialog_heisst_Abbruch()
        Datenordner("")
        ' SilentMode keeps the error log from showing a window while the dialog fails; it is
        ' switched back at the end.
        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.SilentMode = True
        ' Ohne Laufzeit wirft das Fenster schon beim Anlegen; der Dialog protokolliert still.
        Dim dialoge As IDialog = New Dialog With {.LizenzConnector = New Testconnector(1234567)}
        ' The dialog catches the failure and answers Abbrechen rather than throwing.
        Assert.Equal(EnumEndeStatus.Abbrechen, dialoge.anzeigeDialoge(EnumAnzeigeStatus.LaufzeitWarnung))
        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.SilentMode = False
    End Sub

    <Fact>
    Public Sub Die_Updatefreischaltung_nimmt_nur_den_Code_der_Version()
        Datenordner("")
        Dim connector As New Testconnector(1234567)
        Dim freischaltung As New Freischaltung(New InitLizenzParams With {.Hauptversion = 7, .Nebenversion = 2}, connector)
        ' For version 7.2 and a connector whose Updatenummer is still 0, an upgrade is reported as
        ' needed.
        Assert.True(freischaltung.PrüfeUpgradeNötig())
        ' Cancelling, even with a code typed in, throws UserAbortException and leaves the update
        ' number unwritten.
        Using antwort As Timer = Antworten("btnAbbrechen", "tbFreischaltcode", "4711")
            Assert.Throws(Of UserAbortException)(Sub() freischaltung.FordereUpgradeCode())
        End Using
        Assert.False(connector.UpdatenummerGeschrieben)
        ' The accepted code is the serial divided by 72, times 2014, truncated by Fix: 1234567 /
        ' 72 * 2014 is about 34533582.47, so the text is 34533582.
        Dim code As String = Fix(1234567 / 72 * 2014).ToString
        Using antwort As Timer = Antworten("btnOk", "tbFreischaltcode", code)
            freischaltung.FordereUpgradeCode()
        End Using
        ' Accepting the code makes the Freischaltung call SchreibeUpdateNummer and set the
        ' connector's Updatenummer to 72.
        Assert.True(connector.UpdatenummerGeschrieben)
        Assert.Equal(72, connector.Updatenummer)
        ' The two reset codes differ only in their first character, so here the leading M decides.
        Assert.True(Freischaltung.PrüfeCodeAufRücksetzCode("M20129812"))
        Assert.False(Freischaltung.PrüfeCodeAufRücksetzCode("X20129812"))
    End Sub

    <Fact>
    Public Sub Die_Adressaenderung_braucht_den_Code_aus_Stunde_Seriennummer_Tag_und_Monat()
        Datenordner("")
        Dim connector As New Testconnector(4711)
        ' btnOk is pressed with the wrong code 1 and then btnAbbrechen; the timer closes any
        ' message box that appears in between.
        Using formular As New frmAdressänderung(connector), antwort As Timer = Antworten({"btnOk", "btnAbbrechen"}, "tbÄnderungsschlüssel", "1")
            ' Der falsche Code lässt das Fenster offen; erst Abbrechen schließt es.
            formular.ShowDialog()
            Assert.Null(connector.GesetzterLizenznehmer)
            Assert.Equal(EnumEndeStatus.ProgrammAbbruch, formular.ReturnCode)
        End Using
        ' The code is hour times serial, times day, plus month: at hour 10 on day 5 of month 3
        ' with serial 4711, 10 * 4711 = 47110, * 5 = 235550, + 3 = 235553.
        Dim code As String = ((Date.Now.Hour * 4711L) * Date.Now.Day + Date.Now.Month).ToString
        Using formular As New frmAdressänderung(connector), antwort As Timer = Antworten("btnOk", "tbÄnderungsschlüssel", code)
            formular.ShowDialog()
            ' The licensee passed back to SetzeLizenznehmer carries the connector's firm name
            ' together with the typed code.
            Assert.Equal(code, connector.Änderungscode)
            Assert.Equal("Meier GmbH", connector.GesetzterLizenznehmer.Firmenname)
            Assert.Equal(EnumEndeStatus.ÄnderungGesichert, formular.ReturnCode)
        End Using
    End Sub

    <Fact>
    Public Sub Das_Anforderungsformular_traegt_Lizenznehmer_und_Seriennummer_ein()
        Datenordner("")
        Using drucker As New clsDrucker
            ' Print returns True and writes a preview into the file named by LlCore.LetzteAusgabe,
            ' which is read next.
            Assert.True(drucker.Print(IntPtr.Zero, clsBnNETInit.AppPath & "Formular\Freischaltung.egf", 2, 1, New Testconnector(1234567)))
        End Using
        Dim vorschau As String = File.ReadAllText(combit.ListLabel19.LlCore.LetzteAusgabe)
        ' The serial and the connector's postcode and town must appear with the spacing of the
        ' request form.
        Assert.Contains("Seriennummer:       1234567", vorschau)
        Assert.Contains("PLZ, Ort:      12345 Musterstadt", vorschau)
    End Sub

    <Fact>
    Public Sub Fehlen_die_Formulare_beim_ersten_Druck_kopiert_der_naechste_sie()
        Dim ordner As String = Datenordner("")
        ' Without the Formular folder, the printer constructor throws DirectoryNotFoundException.
        Directory.Delete(ordner & "Formular", True)
        Assert.Throws(Of DirectoryNotFoundException)(Function() New clsDrucker)
        Directory.CreateDirectory(ordner & "Formular")
        ' Once the folder holds Drucker.lsp, the next constructor copies it into Printdef\admin.
        File.WriteAllText(Path.Combine(ordner, "Formular", "Drucker.lsp"), "")
        Using drucker As New clsDrucker
        End Using
        Assert.True(File.Exists(Path.Combine(ordner, "Printdef", "admin", "Drucker.lsp")))
    End Sub

    <Fact>
    Public Sub Kein_Weg_aktiviert_eine_Lizenz()
        Datenordner("")
        Using mirage As New MirageConnect
            ' With only an empty ini and no license file, Mirage reports a faulty license without
            ' modules and rejects the key; Hasp throws on reading its license and answers
            ' activation and C2V requests with ERROR texts.
            Assert.Equal(EnumLizenzStatus.Fehlerhaft, mirage.Lizenz.LizenzStatus)
            Assert.Empty(mirage.Lizenz.GültigeModule)
            Assert.Throws(Of MirageLizenzException)(Sub() mirage.AktiviereLizenzschlüssel("AAAA-BBBBB"))
            Assert.False(mirage.PrüfeAusgelagerteDatei(clsBnNETInit.AppPath & "bnContrl.ini"))
        End Using
        Using hasp As New HaspConnect
            Assert.Throws(Of HaspLizenzException)(Function() hasp.Lizenz)
            Assert.StartsWith("ERROR", hasp.AktiviereLizenz("PRODUKTSCHLUESSEL"))
            Assert.Equal("ERROR: EmptyScopeResults", hasp.getC2V("updateinfo"))
        End Using
    End Sub

    <Fact>
    Public Sub Die_Modulnummern_des_Connectors_und_das_Ende_null_als_Abbruch()
        ' 16384 is bit 14 and &H80000000L is bit 31 as a positive Long; Archiv shares its value
        ' with Vorgangsarchivierung, and Ok and ProgrammAbbruch are both 0.
        Assert.Equal(16384L, CLng(EnumModulliste.Adresskonvertierung))
        Assert.Equal(&H80000000L, CLng(EnumModulliste.RevisionssicheresArchiv))
        Assert.Equal(EnumModulliste.Vorgangsarchivierung, EnumModulliste.Archiv)
        Assert.Equal(EnumEndeStatus.ProgrammAbbruch, CType(0, EnumEndeStatus))
        Assert.Equal(EnumEndeStatus.ProgrammAbbruch, EnumEndeStatus.Ok)
    End Sub

    <Fact>
    Public Sub Ein_lokaler_Pfad_hat_keinen_Server()
        ' GetUNCName throws for the local temp path, and the message starts with a number in
        ' parentheses followed by a space.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() UncConverter.GetUNCName(Path.GetTempPath()))
        Assert.Matches("^\(\d+\) ", ex.Message)
    End Sub

End Class
