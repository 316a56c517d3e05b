''' <summary>
''' Each test gets a fresh data folder from NeuerDatenOrdner, with an Ereignisse folder inside it,
''' and an EDIServerConfig.ini written into the test binaries folder. That ini points AppPath and
''' DbOutputPath at the new folders and sets the Firma/ADMIN login and an interval of 5.
''' DienstLaufen resets AppPath first, so the service has to take its paths from that ini; it then
''' runs init, testConfig, startService and stopService in that order. Betreffe builds its own
''' clsWorkFlowSrv on the same AppPath and returns the subjects of the activities found for a
''' project number. The tests check that an event file becomes activities and is deleted, that a
''' file arriving while the service runs is picked up within 20 seconds, that an unreadable file
''' becomes .err and is not read again, and that a missing event folder makes the configuration
''' invalid.
''' </summary>
Public Class WFlowServiceTests

    Private ReadOnly m_sAppPath As String
    Private ReadOnly m_sOrdner As String

    ''' <summary>
    ''' Wie beim Host: EDIServerConfig.ini liegt neben den Plug-ins (hier im Testordner bin), der Dienst liest die Ereignis-XML
    ''' aus DbOutputPath.
    ''' </summary>
    Public Sub New()
        m_sAppPath = NeuerDatenOrdner()
        m_sOrdner = m_sAppPath & "Ereignisse"
        Directory.CreateDirectory(m_sOrdner)
        File.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "EDIServerConfig.ini",
                          "[EDIServer]" & vbLf & "AppPath=" & m_sAppPath & vbLf & "DbOutputPath=" & m_sOrdner & vbLf &
                          "LoginFirma=Firma" & vbLf & "LoginBenutzer=ADMIN" & vbLf & "Intervall=5" & vbLf & "Log=1" & vbLf & "LogFull=0" & vbLf)
    End Sub

    Private Sub DienstLaufen()
        ' Der Dienst läuft im Prozess des Hosts, der selbst keinen AppPath gesetzt hat.
        ALVEDOR.Common.bnNETBasis.clsBnNETInit.ResetAppPath()
        Using oDienst As New clsBnNETWFlowService
            oDienst.init("")
            Assert.True(oDienst.testConfig())
            oDienst.startService()
            oDienst.stopService(Nothing, 0)
        End Using
    End Sub

    Private Function Betreffe(sProjNr As String) As String()
        ALVEDOR.Common.bnNETBasis.clsBnNETInit.ResetAppPath()
        Dim aAkt As New Aktivitaeten(New clsWorkFlowSrv(m_sAppPath, "Firma" & vbTab & "ADMIN", False, False))
        aAkt.Find(clsWorkFlowSrv.enuVorgang.Projekt, sProjNr)
        Return Enumerable.Range(0, aAkt.Count).Select(Function(i) aAkt.Item(i).Betreff).ToArray()
    End Function

    <Fact>
    Public Sub Dienst_macht_aus_Ereignisdatei_Aktivitaeten_und_loescht_sie()
        File.Copy(RepoDaten(Path.Combine("Ereignisse", "AuftragAngelegt.xml")), Path.Combine(m_sOrdner, "AuftragAngelegt.xml"))

        DienstLaufen()

        Assert.Empty(Directory.GetFiles(m_sOrdner))
        Assert.Equal({"Auftrag 4711 angelegt"}, Betreffe("P1001"))
        ' Das Ereignis ohne Platzhalter wird ebenso gemeldet, die Datei nicht bei jedem Lauf wieder gelesen.
        Assert.Equal({"Auftrag #NR# angelegt"}, Betreffe("P1002"))
    End Sub

    <Fact>
    Public Sub Dienst_liest_Dateien_die_waehrend_des_Laufs_kommen()
        ALVEDOR.Common.bnNETBasis.clsBnNETInit.ResetAppPath()
        Using oDienst As New clsBnNETWFlowService
            oDienst.init("")
            oDienst.startService()
            File.Copy(RepoDaten(Path.Combine("Ereignisse", "AuftragAngelegt.xml")), Path.Combine(m_sOrdner, "AuftragAngelegt.xml"))
            Dim dEnde As Date = Now.AddSeconds(20)
            Do While Directory.GetFiles(m_sOrdner).Length > 0 AndAlso Now < dEnde
                Threading.Thread.Sleep(200)
            Loop
            oDienst.stopService(Nothing, 0)
        End Using

        Assert.Empty(Directory.GetFiles(m_sOrdner))
        Assert.Equal({"Auftrag 4711 angelegt"}, Betreffe("P1001"))
    End Sub

    <Fact>
    Public Sub Unlesbare_Datei_wird_err_und_nicht_wieder_gelesen()
        File.Copy(RepoDaten(Path.Combine("Ereignisse", "Defekt.xml")), Path.Combine(m_sOrdner, "Defekt.xml"))

        DienstLaufen()
        DienstLaufen()

        Assert.Equal({"Defekt.xml.err"}, Directory.GetFiles(m_sOrdner).Select(Function(s) Path.GetFileName(s)).ToArray())
        Assert.Empty(Betreffe("P1001"))
    End Sub

    <Fact>
    Public Sub Ohne_Ordner_ist_die_Konfiguration_ungueltig()
        Directory.Delete(m_sOrdner)
        Using oDienst As New clsBnNETWFlowService
            oDienst.init("")
            Assert.False(oDienst.testConfig())
        End Using
    End Sub

End Class
