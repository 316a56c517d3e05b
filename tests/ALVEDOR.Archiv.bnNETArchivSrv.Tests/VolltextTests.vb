Imports System.Text.RegularExpressions

' Volltextindex und Suche: lokal und über den Suchproxy-Ersatz, beide auf demselben Index.
<Collection("Archiv")>
Public Class VolltextTests

    Private ReadOnly oUmgebung As Archivumgebung

    Public Sub New(oUmgebung As Archivumgebung)
        Me.oUmgebung = oUmgebung
        ' Restores the shared clsBnNETInit to this collection's data folder before each test.
        oUmgebung.Aktivieren()
    End Sub

    ''' <summary>
    ''' Besides the archiving result, this also requires that the index update succeeded. It returns
    ''' the item ID rather than the revision.
    ''' </summary>
    Private Function Archivieren(oSrv As clsbnNETArchivSrv, sBetreff As String, sName As String, sInhalt As String) As Integer
        Dim r = oSrv.archiveFilesExt(New clsNeuanlageInfos With {.Betreff = sBetreff}, {oUmgebung.Datei(sName, sInhalt)}, False, True, True, "")
        Assert.True(r.state, r.sMessage)
        Assert.True(r.stateLuceneUpdate, r.sLuceneUpdateExMessage)
        Return oSrv.getArchivFilesRevisionFull(CInt(Regex.Match(r.sMessage, "@@@ARCHIVREVID=(\d+)@@@").Groups(1).Value)).objArchivItem.ID
    End Function

    <Fact>
    Public Sub Schnellsuche_findet_Betreff_und_Dokumenttext()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim iID As Integer = Archivieren(oSrv, "Heizungsangebot Schröder", "Angebot.htm", "<html><head><title>Angebot</title></head><body><p>Gasbrennwertkessel mit Solarspeicher</p></body></html>")
            Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)

            Assert.Contains(iID, oLucene.searchQuick("schröder", False).ArchivItemIDs)
            Assert.Contains(iID, oLucene.searchQuick("heizungs", False).ArchivItemIDs)
            ' Der Text der HTML-Datei wird beim Archivieren gelesen und nur mit "Dokumenttext" durchsucht.
            Assert.DoesNotContain(iID, oLucene.searchQuick("solarspeicher", False).ArchivItemIDs)
            Dim oTreffer = oLucene.searchQuick("solarspeicher", True)
            Assert.Equal({iID}, oTreffer.ArchivItemIDs.ToArray())
            Assert.Equal(1, oTreffer.DicVerzAnzahl("-10"))

            ' Gesperrte (gelöschte) Dokumente verschwinden aus dem Index.
            Assert.True(oSrv.deleteArchivItems(New List(Of Integer) From {iID}))
            ' Marking the item deleted in the database and removing it from the index are separate
            ' calls. The test makes both before expecting the body word to find nothing.
            Assert.True(oSrv.luceneDeleteArchivItems(New List(Of Integer) From {iID}))
            Assert.Empty(oLucene.searchQuick("solarspeicher", True).ArchivItemIDs)
        End Using
    End Sub

    <Fact>
    Public Sub Gesperrte_und_wieder_entsperrte_Dokumente_werden_mit_Text_gefunden()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim lIDs As New List(Of Integer) From {
                Archivieren(oSrv, "Sperrprobe Dachrinne", "d.htm", "<html><head></head><body>Kupferfallrohr</body></html>"),
                Archivieren(oSrv, "Sperrprobe Fenster", "f.htm", "<html><head></head><body>Dreifachverglasung</body></html>")}
            Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)

            ' Mehrere Dokumente auf einmal: jedes wird gesperrt und wieder freigegeben.
            Assert.True(oSrv.deleteArchivItems(lIDs) AndAlso oSrv.luceneDeleteArchivItems(lIDs))
            Assert.All(oSrv.getArchivItemsListByIDs(lIDs), Sub(o) Assert.True(o.Geloescht))
            Assert.Empty(oLucene.searchQuick("sperrprobe", False).ArchivItemIDs)
            Assert.True(oSrv.entsperreArchivItems(lIDs) AndAlso oSrv.luceneEntsperreArchivItems(lIDs))
            Assert.All(oSrv.getArchivItemsListByIDs(lIDs), Sub(o) Assert.False(o.Geloescht))

            ' Das Entsperren schreibt nur die Metadaten neu; Ordner, Archiv und Text kommen aus dem gesperrten Dokument.
            Assert.Equal(lIDs.OrderBy(Function(i) i), oLucene.searchQuick("sperrprobe", False).ArchivItemIDs.OrderBy(Function(i) i))
            Assert.Equal({lIDs(0)}, oLucene.searchQuick("kupferfallrohr", True).ArchivItemIDs.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Livesuche_schlaegt_Woerter_mit_Haeufigkeit_vor()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Archivieren(oSrv, "Kundendienst Pumpe", "a.txt", "Umwaelzpumpe getauscht")
            Archivieren(oSrv, "Kundendienst Pumpe Keller", "b.txt", "Pumpe entlueftet")
            Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)
            Dim vorschlaege = oLucene.searchLive("kundendienst pum", True).Suchergebnisse
            Dim oPumpe = vorschlaege.Single(Function(v) v.Value = "kundendienst pumpe")
            Assert.Equal(2, oPumpe.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Suche_ueber_den_Suchproxy_liefert_dieselben_Treffer()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim iID As Integer = Archivieren(oSrv, "Proxyprüfung Wärmepumpe", "p.txt", "Luftwaermepumpe Aussengeraet")
            ' FreierPort releases its listener before returning, so the proxy can bind the port.
            Dim sAdresse As String = "http://127.0.0.1:" & oUmgebung.FreierPort() & "/searchproxy/Service.asmx"
            Using oProxy As New SearchProxy.SearchProxyServer(sAdresse, oSrv.objSettings.VolltextIndexpfad)
                oProxy.Start()
                oSrv.objSettings.VolltextProxyBenutzen = 1
                oSrv.objSettings.VolltextProxyAdresse = sAdresse
                Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)
                Assert.Equal({iID}, oLucene.searchQuick("proxyprüfung", False).ArchivItemIDs.ToArray())
                Assert.Contains(oLucene.searchLive("proxypr", False).Suchergebnisse, Function(v) v.Value = "proxypruefung")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Text_wird_aus_Datei_und_Mail_gelesen()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)
            Dim sText As String = "", sFehler As String = ""
            Dim sEml As String = oUmgebung.Datei("Mail.eml", "From: Max Muster <max@example.org>" & vbCrLf & "To: info@example.org" & vbCrLf & "Subject: Termin Wartung" & vbCrLf & vbCrLf & "Bitte am Montag kommen." & vbCrLf)
            Assert.True(oLucene.ocrExtractDokument(sEml, ".eml", sText, sFehler), sFehler)
            Assert.Contains("max@example.org", sText)
            Assert.Contains("Termin Wartung", sText)
            Assert.Contains("Bitte am Montag kommen.", sText)
        End Using
    End Sub

End Class
