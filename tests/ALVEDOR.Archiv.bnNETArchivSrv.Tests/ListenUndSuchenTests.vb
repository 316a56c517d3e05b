Imports System.Text.RegularExpressions

' Dokumentlisten, Nachschlagen und Suche mit Eingaben, bei denen Joins, fehlende Nummern oder
' Umlaute ins Spiel kommen.
<Collection("Archiv")>
Public Class ListenUndSuchenTests

    ''' <summary>
    ''' The fixture is shared by every class in the "Archiv" collection, so documents archived by
    ''' other tests stay in the same database and index. The assertions here therefore narrow
    ''' results by reference number or by ID.
    ''' </summary>
    Private ReadOnly oUmgebung As Archivumgebung

    Public Sub New(oUmgebung As Archivumgebung)
        Me.oUmgebung = oUmgebung
        ' clsBnNETInit is shared, and the "Demo" collection points AppPath at its own data folder,
        ' so each test class switches back to this fixture's folder before any server is created.
        oUmgebung.Aktivieren()
    End Sub

    Private Function Archivieren(oSrv As clsbnNETArchivSrv, sName As String, oInfos As clsNeuanlageInfos) As clsArchivFileRevisionContainer
        ' Datei puts each file in its own numbered folder, so tests may reuse a file name without
        ' overwriting.
        Dim r = oSrv.archiveFilesExt(oInfos, {oUmgebung.Datei(sName, oInfos.Betreff)}, False, True, True, "")
        Assert.True(r.state, r.sMessage)
        Return oSrv.getArchivFilesRevisionFull(CInt(Regex.Match(r.sMessage, "@@@ARCHIVREVID=(\d+)@@@").Groups(1).Value))
    End Function

    <Fact>
    Public Sub Listen_zaehlen_jede_Datei_einmal_auch_bei_mehreren_Bezuegen()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim oInfos As New clsNeuanlageInfos With {.Betreff = "Kesseltausch", .HBezugsArt1 = clsEnums.enuBezugsArt._02_Wartungsanlage, .HBezugsNr1 = "W-77"}
            oInfos.WeitereBezuege.Add(New clsArchivRelation(clsEnums.enuBezugsArt._01_Projekt, "P-77", ""))
            oInfos.WeitereBezuege.Add(New clsArchivRelation(clsEnums.enuBezugsArt._04_Adresse, "K-77", ""))
            Dim iID As Integer = Archivieren(oSrv, "Kesseltausch.txt", oInfos).objArchivItem.ID
            Dim oFilter As New clsInitAnzeigefilter(clsEnums.enuBezugsArt._02_Wartungsanlage, "W-77")

            ' Single() also checks that the document appears only once in the list filtered by
            ' W-77.
            Assert.Equal(1, oSrv.getArchivItemsListAlle(oFilter, -1, False).Single().tempCountFiles)
            Assert.Equal(1, oSrv.getArchivItemsList(oFilter, "0", 1).Single().tempCountFiles)
            Assert.Equal(1, oSrv.getArchivItemsListByIDs(New List(Of Integer) From {iID}).Single().tempCountFiles)
        End Using
    End Sub

    <Fact>
    Public Sub Neue_Revision_ohne_Nummern_legt_ein_neues_Dokument_an()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim iErstes As Integer = Archivieren(oSrv, "Aktennotiz-12.txt", New clsNeuanlageInfos With {.Betreff = "Aktennotiz Baustelle"}).objArchivItem.ID

            ' Ohne Vorgangs- und Bezugsnummern passt kein vorhandenes Dokument, auch nicht eines mit
            ' gleichem Dateinamen.
            Dim r = oSrv.archiveFileExtNewRevision(New clsNeuanlageInfos With {.Betreff = "Aktennotiz Büro"}, oUmgebung.Datei("Aktennotiz-12.txt", "Büro"), "", True, True, "")
            Assert.True(r.state, r.sMessage)
            Dim c = oSrv.getArchivFilesRevisionFull(CInt(Regex.Match(r.sMessage, "@@@ARCHIVREVID=(\d+)@@@").Groups(1).Value))
            Assert.NotEqual(iErstes, c.objArchivItem.ID)
            Assert.Equal(0, c.objArchivFileRevision.Revision)
        End Using
    End Sub

    <Fact>
    Public Sub Seriennummern_nachschlagen_meldet_Erfolg_und_markiert_Treffer()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Archivieren(oSrv, "Geraetepass.txt", New clsNeuanlageInfos With {.Betreff = "Gerätepass", .HBezugsArt1 = clsEnums.enuBezugsArt._30_Seriennummer, .HBezugsNr1 = "SN-4711"})
            Dim oSeriennummern As New Dictionary(Of String, Boolean) From {{"SN-4711", False}, {"SN-4712", False}}
            Assert.True(oSrv.getArchivItemsVorhandenFuerSeriennummer(oSeriennummern))
            Assert.True(oSeriennummern("SN-4711"))
            Assert.False(oSeriennummern("SN-4712"))
        End Using
    End Sub

    <Fact>
    Public Sub Suche_mit_Umlaut_und_mit_leerem_Suchtext()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim iID As Integer = Archivieren(oSrv, "Pruefung.txt", New clsNeuanlageInfos With {.Betreff = "Prüfbericht Öltank"}).objArchivItem.ID
            ' The index path comes from the settings saved by the fixture constructor.
            Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)

            Assert.Contains(oLucene.searchLive("prüfb", False).Suchergebnisse, Function(v) v.Value = "pruefbericht")
            Assert.Contains(iID, oLucene.searchQuick("", True).ArchivItemIDs)
        End Using
    End Sub

End Class
