Imports System.Text.RegularExpressions

' Die Jobs des Archivservers über seine öffentlichen Methoden, wie das Hauptprogramm sie ruft.
<Collection("Archiv")>
Public Class ArchivierenTests

    Private ReadOnly oUmgebung As Archivumgebung

    Public Sub New(oUmgebung As Archivumgebung)
        Me.oUmgebung = oUmgebung
        oUmgebung.Aktivieren()
    End Sub

    Private Shared Function RevisionsID(oErgebnis As clsArchiveResult) As Integer
        Assert.True(oErgebnis.state, oErgebnis.sMessage)
        Return CInt(Regex.Match(oErgebnis.sMessage, "@@@ARCHIVREVID=(\d+)@@@").Groups(1).Value)
    End Function

    ''' <summary>
    ''' Writes one fresh file, archives it as a new document and returns the ID of its first
    ''' revision.
    ''' </summary>
    Private Function Archivieren(oSrv As clsbnNETArchivSrv, sName As String, sInhalt As String, oInfos As clsNeuanlageInfos) As Integer
        Return RevisionsID(oSrv.archiveFilesExt(oInfos, {oUmgebung.Datei(sName, sInhalt)}, False, True, True, ""))
    End Function

    ''' <summary>
    ''' Follows the revision to its archive, item and file, has the server unpack it and reads the
    ''' text back; sMeldung only serves as the out argument for the call and is never checked.
    ''' </summary>
    Private Shared Function Auspacken(oSrv As clsbnNETArchivSrv, iRevisionsID As Integer) As String
        Dim c = oSrv.getArchivFilesRevisionFull(iRevisionsID)
        Dim sMeldung As String = ""
        Return File.ReadAllText(oSrv.getFileRevisionPathUnzipped(c.objArchiv, c.objArchivItem, c.objArchivFile, c.objArchivFileRevision, sMeldung, False, False))
    End Function

    <Fact>
    Public Sub Archivieren_legt_Dokument_mit_Revision_0_in_der_ZIP_Ablage_an()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim iRev As Integer = Archivieren(oSrv, "Angebot-815.txt", "Angebot 815 fuer Familie Huber", New clsNeuanlageInfos With {.Betreff = "Angebot 815"})
            Dim c = oSrv.getArchivFilesRevisionFull(iRev)
            Assert.Equal(0, c.objArchivFileRevision.Revision)
            Assert.Equal("Angebot 815", c.objArchivItem.Betreff)
            Assert.Equal("Angebot-815.txt", c.objArchivFileRevision.Dateiname)
            ' The new revision is already packed into the ZIP store, and its file exists at the
            ' path the server computes for it.
            Assert.True(c.objArchivFileRevision.ZipLocked)
            Assert.True(File.Exists(oSrv.zipGetPath(c.objArchiv, c.objArchivFileRevision)))
            ' Reading the text back through the ZIP shows that the content survived packing and
            ' unpacking.
            Assert.Equal("Angebot 815 fuer Familie Huber", Auspacken(oSrv, iRev))
        End Using
    End Sub

    <Fact>
    Public Sub Neue_Revision_zaehlt_hoch_und_die_alte_bleibt_lesbar()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim iRev0 As Integer = Archivieren(oSrv, "Vertrag.txt", "Fassung eins", New clsNeuanlageInfos With {.Betreff = "Vertrag"})
            Dim oDatei = oSrv.getArchivFilesRevisionFull(iRev0).objArchivFile
            ' A new revision is based on an existing revision ID, not on the file ID; the ID for
            ' the next step comes from LastFileRevision of the file.
            Dim r = oSrv.archiveFileExtNewRevision(iRev0, oUmgebung.Datei("Vertrag.txt", "Fassung zwei"), "geändert", True, "")
            Assert.True(r.state, r.sMessage)
            Dim iRev1 As Integer = oDatei.LastFileRevision(oSrv, True).ID
            r = oSrv.archiveFileExtNewRevision(iRev1, oUmgebung.Datei("Vertrag.txt", "Fassung drei"), "", True, "")
            Assert.True(r.state, r.sMessage)

            ' Revisions come back newest first, and each one is numbered one above its
            ' predecessor.
            Assert.Equal({2, 1, 0}, oSrv.getArchivFilesRevision(oDatei.ID).Select(Function(x) x.Revision).ToArray())
            Dim iRev2 As Integer = oDatei.LastFileRevision(oSrv, True).ID
            ' Each older revision keeps its own content after newer ones were added.
            Assert.Equal("Fassung eins", Auspacken(oSrv, iRev0))
            Assert.Equal("Fassung zwei", Auspacken(oSrv, iRev1))
            Assert.Equal("Fassung drei", Auspacken(oSrv, iRev2))
        End Using
    End Sub

    <Fact>
    Public Sub Gleichzeitig_angelegte_Revisionen_bekommen_verschiedene_Laufnummern()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv1 = oUmgebung.Server(), oSrv2 = oUmgebung.Server()
            ' Revision 0 of Plan.txt comes from a normal archiving run; the concurrent inserts
            ' attach to its archive and file IDs.
            Dim c = oSrv1.getArchivFilesRevisionFull(Archivieren(oSrv1, "Plan.txt", "Plan eins", New clsNeuanlageInfos With {.Betreff = "Plan"}))
            ' Zwei Server (zwei Aufrufer) legen zugleich je 20 Revisionen derselben Datei an.
            Dim Anlegen = Function(oSrv As clsbnNETArchivSrv) Threading.Tasks.Task.Run(
                Sub()
                    clsBnNETErrorLog.SilentMode = True
                    For i As Integer = 1 To 20
                        ' Both tasks insert the same revision numbers 1 to 20 and leave ZipName
                        ' unset, so any unique name has to come from the server.
                        oSrv.insertArchivFilesRevision(New clsArchivFileRevision With {.fkArchivFiles = c.objArchivFile.ID, .fkArchive = c.objArchiv.ID, .Revision = i, .Dateiname = "Plan.txt", .ErstelltAm = Now})
                    Next
                End Sub)
            ' Both tasks are started before the wait, so the inserts of the two servers overlap.
            Threading.Tasks.Task.WaitAll(Anlegen(oSrv1), Anlegen(oSrv2))
            Dim revisionen = oSrv1.getArchivFilesRevision(c.objArchivFile.ID)
            ' 41 is revision 0 plus 2 × 20 inserts, so no insert was lost.
            Assert.Equal(41, revisionen.Count)
            ' All 41 ZIP names differ, even though each of the Revision numbers 1 to 20 appears
            ' twice.
            Assert.Equal(41, revisionen.Select(Function(r) r.ZipName).Distinct().Count())
        End Using
    End Sub

    <Fact>
    Public Sub Klonen_uebernimmt_Dateien_und_Bezuege_der_Quelle_und_des_Aufrufers()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim oInfos As New clsNeuanlageInfos With {.Betreff = "Aufmass Bad"}
            ' Besides its own data, the source carries an address reference to K-100.
            oInfos.WeitereBezuege.Add(New clsArchivRelation(clsEnums.enuBezugsArt._04_Adresse, "K-100", ""))
            Dim iRev As Integer = Archivieren(oSrv, "Aufmass.txt", "Bad 12 qm", oInfos)
            Dim oQuelle As clsArchivItem = oSrv.getArchivFilesRevisionFull(iRev).objArchivItem

            Dim oNeu As New clsNeuanlageInfos With {.Betreff = "Aufmass Bad (Projekt)"}
            oNeu.WeitereBezuege.Add(New clsArchivRelation(clsEnums.enuBezugsArt._01_Projekt, "P-7", ""))
            Dim sFehler As String = ""
            ' When cloning fails, sFehler receives the reason and the assert shows it.
            Assert.True(oSrv.archiveFilesCloneExt(oNeu, oQuelle, sFehler, True), sFehler)

            ' Single only passes if exactly one item refers to P-7, namely the clone; the source
            ' never got that reference.
            Dim oKlon = oSrv.getArchivItemsListAlle(New clsInitAnzeigefilter(clsEnums.enuBezugsArt._01_Projekt, "P-7"), -1, False).Single()
            Assert.Equal("Aufmass Bad (Projekt)", oKlon.Betreff)
            ' Each reference becomes its kind as a number plus its number, for example _01_Projekt
            ' with P-7 gives 1:P-7; the expected strings rely on the enum values 1 and 4.
            Dim bezuege = oSrv.getArchivRelations(oKlon.ID).Select(Function(r) CInt(r.BezugsArt) & ":" & r.BezugsNr).ToList()
            Assert.Contains("1:P-7", bezuege)
            Assert.Contains("4:K-100", bezuege)
            ' The clone holds exactly one file, and its latest revision unpacks to the source's
            ' content.
            Dim oKlonDatei = oKlon.Files(oSrv).Single().LastFileRevision(oSrv)
            Assert.Equal("Bad 12 qm", Auspacken(oSrv, oKlonDatei.ID))
        End Using
    End Sub

    <Fact>
    Public Sub Liste_filtert_nach_Bezug_und_zaehlt_Dateien()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim oInfos As New clsNeuanlageInfos With {.Betreff = "Wartung Heizung", .HBezugsArt1 = clsEnums.enuBezugsArt._02_Wartungsanlage, .HBezugsNr1 = "W-42"}
            Dim iRev As Integer = Archivieren(oSrv, "Wartung.txt", "Brenner gereinigt", oInfos)
            Dim oItem = oSrv.getArchivFilesRevisionFull(iRev).objArchivItem

            Dim gefunden = oSrv.getArchivItemsListAlle(New clsInitAnzeigefilter(clsEnums.enuBezugsArt._02_Wartungsanlage, "W-42"), -1, False)
            Assert.Equal({oItem.ID}, gefunden.Select(Function(i) i.ID).ToArray())
            ' Another number of the same kind finds nothing, so the filter compares the number and
            ' not only the kind.
            Assert.Empty(oSrv.getArchivItemsListAlle(New clsInitAnzeigefilter(clsEnums.enuBezugsArt._02_Wartungsanlage, "W-43"), -1, False))
            ' List entries carry the file count and the last file extension without its dot, here
            ' 1 and txt.
            Assert.Equal(1, gefunden(0).tempCountFiles)
            Assert.Equal("txt", gefunden(0).tempLastDateiendung)
            ' Looking up by ID returns the same item as the filtered list.
            Assert.Equal(oItem.ID, oSrv.getArchivItemsListByIDs(New List(Of Integer) From {oItem.ID}).Single().ID)
        End Using
    End Sub

    <Fact>
    Public Sub Verzeichnisse_Zuordnen_Verschieben_Loeschen_und_Entsperren()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            ' ParentID 0 puts both folders at the top level, and their IDs grow in the order they
            ' are inserted.
            Dim iVzA As Integer = oSrv.insertArchivVerzeichnis(New clsArchivVerzeichnis With {.Bezeichnung = "Baustelle A", .ParentID = 0})
            Dim iVzB As Integer = oSrv.insertArchivVerzeichnis(New clsArchivVerzeichnis With {.Bezeichnung = "Baustelle B", .ParentID = 0})
            Assert.True(iVzA > 0 AndAlso iVzB > iVzA)
            ' OrdnerId files the new item directly into folder A.
            Dim iRev As Integer = Archivieren(oSrv, "Foto.txt", "Rohbau", New clsNeuanlageInfos With {.Betreff = "Foto Rohbau", .OrdnerId = iVzA})
            Dim iID As Integer = oSrv.getArchivFilesRevisionFull(iRev).objArchivItem.ID
            Dim lIDs As New List(Of Integer) From {iID}

            ' The counts are keyed by folder ID as a string.
            Assert.Equal(1, oSrv.getArchivVzAnzahlItems(New clsInitAnzeigefilter)(iVzA.ToString))
            Assert.True(oSrv.moveArchivItemInVz(lIDs, iVzB))
            Dim oAnzahl = oSrv.getArchivVzAnzahlItems(New clsInitAnzeigefilter)
            ' After the move, folder A has no entry at all rather than a count of 0.
            Assert.False(oAnzahl.ContainsKey(iVzA.ToString))
            Assert.Equal(1, oAnzahl(iVzB.ToString))

            ' Deleting only marks the item: it is still found by ID with Geloescht set, and
            ' entsperreArchivItems clears the mark again.
            Assert.True(oSrv.deleteArchivItems(lIDs))
            Assert.True(oSrv.getArchivItemsListByIDs(lIDs).Single().Geloescht)
            Assert.True(oSrv.entsperreArchivItems(lIDs))
            Assert.False(oSrv.getArchivItemsListByIDs(lIDs).Single().Geloescht)
        End Using
    End Sub

    <Fact>
    Public Sub Bezuege_anlegen_lesen_und_loeschen()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim iID As Integer = oSrv.getArchivFilesRevisionFull(Archivieren(oSrv, "Brief.txt", "Brief", New clsNeuanlageInfos With {.Betreff = "Brief"})).objArchivItem.ID
            Dim oBezug As New clsArchivRelation(clsEnums.enuBezugsArt._23_Artikel, "ART-9", "Ersatzteil")
            ' The relation refers to its item only through fkArchivHeader, which is set here
            ' before inserting.
            oBezug.fkArchivHeader = iID
            Assert.True(oSrv.insertArchivRelation(oBezug))
            Dim r = oSrv.getArchivRelations(iID).Single()
            Assert.Equal(clsEnums.enuBezugsArt._23_Artikel, r.BezugsArt)
            Assert.Equal("ART-9", r.BezugsNr)
            ' Relations are deleted by their own IDs, not by the item ID.
            Assert.True(oSrv.deleteArchivRelations(New List(Of Integer) From {r.ID}))
            Assert.Empty(oSrv.getArchivRelations(iID))
        End Using
    End Sub

    <Fact>
    Public Sub Persoenliche_Stempel_sieht_nur_ihr_Ersteller()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            ' Zugriff 1 makes a stamp personal to ErstelltVon, while Zugriff 0 shares it with
            ' everyone, as the queries below show.
            Dim iEigen As Integer = oSrv.insertArchivStempel(New clsArchivStempel With {.Bezeichnung = "Geprüft", .Daten = "ok", .Zugriff = 1, .ErstelltVon = "ADMIN"})
            Dim iFremd As Integer = oSrv.insertArchivStempel(New clsArchivStempel With {.Bezeichnung = "Fremd", .Daten = "x", .Zugriff = 1, .ErstelltVon = "ANDERER"})
            Dim iAlle As Integer = oSrv.insertArchivStempel(New clsArchivStempel With {.Bezeichnung = "Eingang", .Daten = "e", .Zugriff = 0, .ErstelltVon = "ANDERER"})
            ' ADMIN's personal stamps contain only iEigen; iFremd, which is personal to ANDERER,
            ' is left out.
            Assert.Equal({iEigen}, oSrv.getArchivStempel(1, "ADMIN").Select(Function(s) s.ID).ToArray())
            ' Contains is used instead of Equal because stamps shared from other tests in the same
            ' environment may be listed too.
            Assert.Contains(iAlle, oSrv.getArchivStempel(0, "ADMIN").Select(Function(s) s.ID))
            ' The single-argument overload fetches one stamp by ID, and updateArchivStempel writes
            ' the change back.
            Dim oStempel = oSrv.getArchivStempel(iEigen)
            oStempel.Daten = "geändert"
            Assert.True(oSrv.updateArchivStempel(oStempel))
            Assert.Equal("geändert", oSrv.getArchivStempel(iEigen).Daten)
            Assert.True(oSrv.deleteArchivStempel(oSrv.getArchivStempel(iFremd)))
            ' With iFremd deleted, ANDERER has no personal stamp left; iAlle has Zugriff 0 and
            ' does not appear in this list.
            Assert.Empty(oSrv.getArchivStempel(1, "ANDERER"))
        End Using
    End Sub

    <Fact>
    Public Sub Archive_anlegen_und_das_neueste_ist_aktiv()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim iVorher As Integer = oSrv.getArchivAktiv().ID
            Dim iNeu As Integer = oSrv.insertArchiv(New clsArchiv With {.Name = "Zweites", .Pfad = oUmgebung.Ablage, .Typ = 0, .Attribut = 0, .ErstelltVon = "ADMIN", .ErstelltAm = Now})
            ' getArchivAktiv picks the newest archive, so the fresh one with the higher ID becomes
            ' active.
            Assert.True(iNeu > iVorher)
            Assert.Equal(iNeu, oSrv.getArchivAktiv().ID)
            Dim iRev As Integer = Archivieren(oSrv, "Neu.txt", "ins zweite Archiv", New clsNeuanlageInfos With {.Betreff = "Zweites Archiv"})
            Assert.Equal(iNeu, oSrv.getArchivFilesRevisionFull(iRev).objArchiv.ID)
            ' New documents go into the active archive; the count is a Long, hence 1L.
            Assert.Equal(1L, oSrv.specialArchivGetAnzFileRevisions(iNeu))
            ' Das erste Archiv wieder aktiv setzen: das zweite bekommt ein anderes Attribut.
            Dim oZweites = oSrv.getArchivByID(iNeu)
            oZweites.Attribut = 1
            Assert.True(oSrv.updateArchiv(oZweites))
            ' With Attribut 1 the second archive is passed over, and the older one is active
            ' again.
            Assert.Equal(iVorher, oSrv.getArchivAktiv().ID)
        End Using
    End Sub

    <Fact>
    Public Sub Ohne_Schreibrecht_wird_nicht_von_Hand_archiviert()
        clsBnNETErrorLog.SilentMode = True
        ' Ein Benutzer, den die Benutzerverwaltung nicht kennt, hat kein Recht am Archiv.
        clsBnNETInit.LoginInfo = "Firma" & vbTab & "GAST"
        Try
            Using oSrv = oUmgebung.Server()
                Assert.Equal(0, oSrv.RechtAllgArchiv)
                Dim r = oSrv.archiveFilesExt(New clsNeuanlageInfos With {.Betreff = "Gast"}, {oUmgebung.Datei("gast.txt", "x")}, False, True, True, "")
                Assert.False(r.state)
                ' The server refuses the manual archiving through the result and its message, not
                ' through an exception.
                Assert.Contains("Berechtigung", r.sMessage)
                ' Kassenbelege archiviert das Programm auch für Benutzer ohne Archivrecht.
                oSrv.objSettings.auto_Kassenbeleg = True
                ' With auto_Kassenbeleg set and the main reference being a Kassenbeleg, the same
                ' user without rights now succeeds.
                r = oSrv.archiveFilesExt(New clsNeuanlageInfos With {.Betreff = "Kasse", .HBezugsArt1 = clsEnums.enuBezugsArt._n200_Kassenbeleg, .HVorgangsNr = "KASSE-1"}, {oUmgebung.Datei("kasse.txt", "x")}, False, True, True, "")
                Assert.True(r.state, r.sMessage)
            End Using
        Finally
            ' Runs even when an assert fails, because the static LoginInfo is shared with every
            ' later test in the collection.
            oUmgebung.Aktivieren()
        End Try
    End Sub

End Class
