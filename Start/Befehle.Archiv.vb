Imports System.ComponentModel
Imports System.IO
Imports ALVEDOR.Archiv.bnNETArchivSrv

' Befehle für 001 (Archivserver, ALVEDOR.Archiv.bnNETArchivSrv).
Partial Public Class Befehle

    ''' <summary>Der Archivserver, wie das Hauptprogramm ihn anlegt: mit den Anmeldedaten aus clsBnNETInit.</summary>
    Private Shared Function ArchivServer() As clsbnNETArchivSrv
        ' Each command gets a fresh archive server built from the process-wide values in
        ' clsBnNETInit; the Boolean result of Init is not checked, and the caller's Using block
        ' disposes the server.
        Dim oSrv As New clsbnNETArchivSrv
        oSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
        Return oSrv
    End Function

    ''' <summary>
    ''' Skips the first iAb arguments and converts the rest with CInt, so any non-numeric ID throws
    ''' InvalidCastException. Example: args {"5", "10", "11"} with iAb 1 gives the list 10, 11.
    ''' </summary>
    Private Shared Function IDListe(args() As String, iAb As Integer) As List(Of Integer)
        Return args.Skip(iAb).Select(Function(s) CInt(s)).ToList()
    End Function

    ''' <summary>Schreibt OK oder Fehler; liefert den Rückgabewert des Befehls (0 oder 1).</summary>
    Private Shared Function OKAusgeben(bOK As Boolean) As Integer
        ' Maps success to the process exit code: True prints "OK" and returns 0, False prints
        ' "Fehler" and returns 1.
        Console.WriteLine(If(bOK, "OK", "Fehler"))
        Return If(bOK, 0, 1)
    End Function

    Private Shared Sub ErgebnisAusgeben(oErgebnis As clsArchiveResult)
        Console.WriteLine("Ergebnis:  " & If(oErgebnis.state, "OK", "Fehler"))
        Console.WriteLine("Meldung:   " & oErgebnis.sMessage)
        ' The search index line appears only when the index update failed, so a clean run prints
        ' just two lines.
        If Not oErgebnis.stateLuceneUpdate Then Console.WriteLine("Suchindex: " & oErgebnis.sLuceneUpdateExMessage)
    End Sub

    <Description("ArchivAnlegen <Name> <Ordner> [Bemerkung]: neues Archiv (ZIP-Ablage im Ordner) anlegen und aktiv setzen")>
    Public Shared Function ArchivAnlegen(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' A relative folder is resolved against the current directory, and a trailing
            ' separator is added so the stored path always ends with one. Example: "ablage" run
            ' from C:\Daten becomes "C:\Daten\ablage\".
            Dim sOrdner As String = Path.GetFullPath(args(1))
            If Not sOrdner.EndsWith(Path.DirectorySeparatorChar) Then sOrdner &= Path.DirectorySeparatorChar
            ' Typ and Attribut are fixed at 0; the optional third argument becomes the remark,
            ' otherwise it is empty.
            Dim oArchiv As New clsArchiv With {.Name = args(0), .Pfad = sOrdner, .Typ = 0, .Attribut = 0,
                .Bemerkung = If(args.Length > 2, args(2), ""), .ErstelltVon = clsBnNETInit.BenutzerID, .ErstelltAm = Now}
            Dim iID As Integer = oSrv.insertArchiv(oArchiv)
            Console.WriteLine("Archiv-ID: " & iID)
            ' Only an ID greater than 0 counts as success, so the command returns 0 in that case
            ' and 1 otherwise.
            Return If(iID > 0, 0, 1)
        End Using
    End Function

    <Description("Archive: die Archive und das aktive Archiv")>
    Public Shared Function Archive(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' The active archive's ID is read once and compared with each listed ID to place the
            ' "*" marker.
            Dim iAktiv As Integer = oSrv.getArchivAktiv().ID
            For Each a In oSrv.getArchivListe()
                ' The widths in the format string keep the columns aligned. ID is right-aligned in
                ' 4 characters and Name is left-aligned in 20. A revision count is fetched
                ' separately for every archive.
                Console.WriteLine(String.Format("{0,4} {1} {2,-20} Typ {3}  {4}  Revisionen: {5}", a.ID, If(a.ID = iAktiv, "*", " "), a.Name, a.Typ, a.Pfad, oSrv.specialArchivGetAnzFileRevisions(a.ID)))
            Next
        End Using
        Return 0
    End Function

    <Description("Archivieren <Datei> [Betreff] [Verzeichnis-ID]: Datei als neues Dokument archivieren")>
    Public Shared Function Archivieren(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' Without a subject, the file name without its extension is used, and the document
            ' type is the extension without its dot, in upper case. Example: "Rechnung.pdf" gives
            ' subject "Rechnung" and type "PDF". Without a third argument the folder ID is 0.
            Dim oInfos As New clsNeuanlageInfos With {.Betreff = If(args.Length > 1, args(1), Path.GetFileNameWithoutExtension(args(0))),
                .DokumentTyp = Path.GetExtension(args(0)).TrimStart("."c).ToUpper, .OrdnerId = If(args.Length > 2, CInt(args(2)), 0)}
            ' The single file is passed as a one-element array holding its full path.
            Dim oErgebnis = oSrv.archiveFilesExt(oInfos, {Path.GetFullPath(args(0))}, False, True, True, "")
            ErgebnisAusgeben(oErgebnis)
            Return If(oErgebnis.state, 0, 1)
        End Using
    End Function

    <Description("Revision <Revisions-ID> <Datei> [Bemerkung]: neue Revision einer archivierten Datei")>
    Public Shared Function Revision(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' The first argument is the revision ID and the second the file, resolved to a full
            ' path; the remark is optional.
            Dim oErgebnis = oSrv.archiveFileExtNewRevision(CInt(args(0)), Path.GetFullPath(args(1)), If(args.Length > 2, args(2), ""), True, "")
            ErgebnisAusgeben(oErgebnis)
            Return If(oErgebnis.state, 0, 1)
        End Using
    End Function

    <Description("Klonen <Eintrag-ID> <Betreff> [Bezugsart Bezugsnummer]: Dokument in einen neuen Zusammenhang kopieren")>
    Public Shared Function Klonen(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' First() throws InvalidOperationException when no entry with that ID comes back, so
            ' an unknown ID ends the command with an exception rather than exit code 1.
            Dim oQuelle As clsArchivItem = oSrv.getArchivItemsListByIDs(New List(Of Integer) From {CInt(args(0))}).First()
            Dim oNeu As New clsNeuanlageInfos With {.Betreff = args(1)}
            ' A relation is added only when both the relation type and the number are given. With
            ' exactly three arguments the third is ignored. The type number is cast directly to
            ' enuBezugsArt.
            If args.Length > 3 Then oNeu.WeitereBezuege.Add(New clsArchivRelation(CType(CInt(args(2)), clsEnums.enuBezugsArt), args(3), ""))
            Dim sFehler As String = ""
            Dim bOK As Boolean = oSrv.archiveFilesCloneExt(oNeu, oQuelle, sFehler, True)
            ' sFehler is printed only after "Fehler", so a successful clone shows just "OK".
            Console.WriteLine("Ergebnis:  " & If(bOK, "OK", "Fehler " & sFehler))
            Return If(bOK, 0, 1)
        End Using
    End Function

    <Description("Entpacken <Revisions-ID>: gespeicherte Revision auspacken, Pfad der Datei ausgeben")>
    Public Shared Function Entpacken(args() As String) As Integer
        Using oSrv = ArchivServer()
            Dim c = oSrv.getArchivFilesRevisionFull(CInt(args(0)))
            Dim sMeldung As String = ""
            ' The unpacked path is requested only when the full revision loaded; otherwise it
            ' stays empty.
            Dim sPfad As String = If(c.state, oSrv.getFileRevisionPathUnzipped(c.objArchiv, c.objArchivItem, c.objArchivFile, c.objArchivFileRevision, sMeldung, False, False), "")
            Console.WriteLine("Datei:   " & sPfad)
            ' Both messages are joined without a separator and printed only if either is
            ' non-empty.
            If sMeldung <> "" OrElse c.sMessage <> "" Then Console.WriteLine("Meldung: " & sMeldung & c.sMessage)
            ' Success is judged by whether the file exists; an empty path counts as not found, so
            ' a failed load returns 1.
            Return If(File.Exists(sPfad), 0, 1)
        End Using
    End Function

    <Description("Liste [Bezugsart Bezugsnummer]: archivierte Dokumente (mit Dateien und Revisionen)")>
    Public Shared Function Liste(args() As String) As Integer
        Using oSrv = ArchivServer()
            Dim oFilter As New clsInitAnzeigefilter
            ' The filter for a relation applies only when both type and number are given. With a
            ' single argument the default filter lists everything.
            If args.Length > 1 Then oFilter = New clsInitAnzeigefilter(CType(CInt(args(0)), clsEnums.enuBezugsArt), args(1))
            For Each oItem In oSrv.getArchivItemsListAlle(oFilter, -1, True)
                ' Deleted entries are still listed, marked with "(gelöscht)". The date format
                ' includes hours and minutes.
                Console.WriteLine(String.Format("{0,5} {1,-30} {2,-6} {3}{4}", oItem.ID, oItem.Betreff, oItem.DokumentTyp, oItem.ErstelltAm.ToString("dd.MM.yyyy HH:mm"), If(oItem.Geloescht, "  (gelöscht)", "")))
                ' Files and their revisions are fetched through oSrv for each entry and printed
                ' indented under it.
                For Each oFile In oItem.Files(oSrv)
                    For Each r In oFile.ArchivFileRevisions(oSrv)
                        Console.WriteLine(String.Format("        Datei {0} Revision {1} (ID {2}): {3}", oFile.ID, r.Revision, r.ID, r.Dateiname))
                    Next
                Next
            Next
        End Using
        Return 0
    End Function

    <Description("Verzeichnisse [Name [Eltern-ID]]: Ordnerbaum des Archivs ausgeben oder einen Ordner anlegen")>
    Public Shared Function Verzeichnisse(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' A given name first creates the folder, so the tree printed afterwards already
            ' contains it. Without a parent ID it gets ParentID 0.
            If args.Length > 0 Then
                Dim oVz As New clsArchivVerzeichnis
                oVz.Bezeichnung = args(0)
                oVz.ParentID = If(args.Length > 1, CInt(args(1)), 0)
                Console.WriteLine("Verzeichnis-ID: " & oSrv.insertArchivVerzeichnis(oVz))
            End If
            ' The item counts are keyed by folder ID as a string.
            Dim oAnzahl = oSrv.getArchivVzAnzahlItems(New clsInitAnzeigefilter)
            ' Standard folders are listed first, then the dynamic ones.
            For Each oVz In oSrv.getArchivVzStandardItems().Concat(oSrv.getArchivVzDynamicItems(True, 0))
                Dim iAnzahl As Integer = 0
                ' When a folder has no count entry, TryGetValue leaves iAnzahl at 0, so it prints
                ' 0.
                oAnzahl.TryGetValue(oVz.ID.ToString, iAnzahl)
                Console.WriteLine(String.Format("{0,6}  {1,-35} {2}", oVz.ID, oVz.Bezeichnung, iAnzahl))
            Next
        End Using
        Return 0
    End Function

    <Description("Einordnen <Verzeichnis-ID> <Eintrag-ID>...: Dokumente einem Ordner zuordnen")>
    Public Shared Function Einordnen(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' The first argument is the target folder and all others are entry IDs. Example:
            ' "Einordnen 5 10 11" files entries 10 and 11 under folder 5.
            Return OKAusgeben(oSrv.insertArchivVzLinks(IDListe(args, 1), CInt(args(0))))
        End Using
    End Function

    <Description("Verschieben <Ziel-Verzeichnis-ID> <Eintrag-ID>...: Dokumente in einen anderen Ordner verschieben")>
    Public Shared Function Verschieben(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' AndAlso updates the search index only after the database move succeeded; a failed
            ' move skips the index and returns 1.
            Return OKAusgeben(oSrv.moveArchivItemInVz(IDListe(args, 1), CInt(args(0))) AndAlso oSrv.luceneMoveArchivItems(IDListe(args, 1), CInt(args(0))))
        End Using
    End Function

    <Description("Loeschen <Eintrag-ID>...: Dokumente als gelöscht sperren")>
    Public Shared Function Loeschen(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' The index entries are removed only if the database delete succeeded, so the two
            ' steps happen in this order.
            Return OKAusgeben(oSrv.deleteArchivItems(IDListe(args, 0)) AndAlso oSrv.luceneDeleteArchivItems(IDListe(args, 0)))
        End Using
    End Function

    <Description("Entsperren <Eintrag-ID>...: gelöschte Dokumente wieder freigeben")>
    Public Shared Function Entsperren(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' Unlocking in the index runs only after the database unlock succeeded.
            Return OKAusgeben(oSrv.entsperreArchivItems(IDListe(args, 0)) AndAlso oSrv.luceneEntsperreArchivItems(IDListe(args, 0)))
        End Using
    End Function

    <Description("Bezuege <Eintrag-ID> [Bezugsart Bezugsnummer [Bemerkung]]: Bezüge eines Dokuments ausgeben oder hinzufügen")>
    Public Shared Function Bezuege(args() As String) As Integer
        Using oSrv = ArchivServer()
            Dim iID As Integer = CInt(args(0))
            ' Three or more arguments add a relation first; a fourth argument is its remark.
            If args.Length > 2 Then
                Dim oBezug As New clsArchivRelation(CType(CInt(args(1)), clsEnums.enuBezugsArt), args(2), If(args.Length > 3, args(3), ""))
                oBezug.fkArchivHeader = iID
                oBezug.ErstelltVon = clsBnNETInit.BenutzerID
                oBezug.ErstelltAm = Now
                ' A failed insert returns 1 before anything is listed or indexed.
                If Not oSrv.insertArchivRelation(oBezug) Then Return 1
                ' The entry is reloaded and passed to the index update so the search index
                ' reflects the new relation.
                oSrv.luceneUpdateArchivItem(oSrv.getArchivItemsListByIDs(New List(Of Integer) From {iID}).First())
            End If
            ' The listing runs in both modes and, after an insert, includes the new relation.
            For Each r In oSrv.getArchivRelations(iID)
                Console.WriteLine(String.Format("{0,5}  {1,-28} {2,-12} {3}", r.ID, oSrv.enum_GetLabelBezugsArt(r.BezugsArt), r.BezugsNr, r.BezugsBemerkung))
            Next
        End Using
        Return 0
    End Function

    <Description("Stempel [Bezeichnung Text [persoenlich]]: Stempel ausgeben oder anlegen")>
    Public Shared Function Stempel(args() As String) As Integer
        Using oSrv = ArchivServer()
            If args.Length > 1 Then
                ' A third argument of any value makes the stamp personal (Zugriff 1); without it
                ' Zugriff is 0.
                Dim oStempel As New clsArchivStempel With {.Bezeichnung = args(0), .Daten = args(1), .Zugriff = If(args.Length > 2, 1, 0),
                    .ErstelltVon = clsBnNETInit.BenutzerID, .ErstelltAm = Now}
                Console.WriteLine("Stempel-ID: " & oSrv.insertArchivStempel(oStempel))
            End If
            ' Both access levels are queried in turn, and stamps from level 1 are marked
            ' "(persönlich)".
            For iZugriff As Integer = 0 To 1
                For Each s In oSrv.getArchivStempel(iZugriff, clsBnNETInit.BenutzerID)
                    Console.WriteLine(String.Format("{0,4}  {1,-20} {2}{3}", s.ID, s.Bezeichnung, s.Daten, If(iZugriff = 1, "  (persönlich)", "")))
                Next
            Next
        End Using
        Return 0
    End Function

    <Description("AltArchiv <Datenbank>: Archive und Einträge eines alten Archivs lesen")>
    Public Shared Function AltArchiv(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' The old archive database is addressed by full path; the active archive name is
            ' printed before the list.
            Dim sPfad As String = Path.GetFullPath(args(0))
            Console.WriteLine("Aktiv: " & oSrv.getAltArchivAktiv(sPfad).Name)
            For Each a In oSrv.getAltArchivListe(sPfad)
                Console.WriteLine(String.Format("{0,4}  {1,-20} {2}  {3}", a.ID, a.Name, a.Pfad, a.Attribut))
                For Each i In oSrv.getAltArchivItemsListe(sPfad, a.ID)
                    Console.WriteLine(String.Format("      {0,4}  {1,-30} {2}  {3}", i.ID, i.Betreff, i.Dateiname, i.Datum.ToString("dd.MM.yyyy")))
                Next
            Next
        End Using
        Return 0
    End Function

    <Description("Einstellungen [Name=Wert]...: Archiv-Einstellungen ausgeben oder ändern (z.B. VolltextSuche=1)")>
    Public Shared Function Einstellungen(args() As String) As Integer
        Using oSrv = ArchivServer()
            Dim oSettings As clsSettings = oSrv.objSettings
            For Each sPaar In args
                ' The field name is the text before the first "=" and the value is everything
                ' after it, so values may contain "=". An argument without "=" uses the whole
                ' argument as both name and value.
                Dim oFeld = GetType(clsSettings).GetField(sPaar.Split("="c)(0))
                ' Convert.ChangeType converts the text to the field's own type before it is set by
                ' reflection.
                oFeld.SetValue(oSettings, Convert.ChangeType(sPaar.Substring(sPaar.IndexOf("="c) + 1), oFeld.FieldType))
            Next
            ' Settings are saved only when at least one argument was given; a failed save returns
            ' 1 before anything is printed.
            If args.Length > 0 AndAlso Not oSrv.saveSettings(oSettings) Then Return 1
            ' Every public field is printed after any change, with names padded to 32 characters.
            For Each oFeld In GetType(clsSettings).GetFields()
                Console.WriteLine(oFeld.Name.PadRight(32) & Convert.ToString(oFeld.GetValue(oSrv.objSettings)))
            Next
        End Using
        Return 0
    End Function

    <Description("Suche <Text> [mitText]: Schnellsuche im Volltextindex (lokal oder über den Suchproxy, je nach Einstellung)")>
    Public Shared Function Suche(args() As String) As Integer
        Using oSrv = ArchivServer()
            ' The index is opened at the path held in the archive settings.
            Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)
            ' Any second argument, whatever its value, turns the mitText flag on.
            Dim oTreffer = oLucene.searchQuick(args(0), args.Length > 1)
            Console.WriteLine("Treffer im Index: " & oTreffer._LuceneCount)
            For Each oItem In oSrv.getArchivItemsListByIDs(oTreffer.ArchivItemIDs)
                Console.WriteLine(String.Format("{0,5} {1}", oItem.ID, oItem.Betreff))
            Next
            ' The command returns 1 when the hits map to no archive entry.
            Return If(oTreffer.ArchivItemIDs.Count > 0, 0, 1)
        End Using
    End Function

    <Description("Livesuche <Text>: Vorschläge der Livesuche zum angefangenen Wort")>
    Public Shared Function Livesuche(args() As String) As Integer
        Using oSrv = ArchivServer()
            Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)
            ' All arguments are joined with single spaces into one search text. Each suggestion
            ' prints its count and value.
            For Each v In oLucene.searchLive(String.Join(" ", args), True).Suchergebnisse
                Console.WriteLine(String.Format("{0,4}  {1}", v.Count, v.Value))
            Next
        End Using
        Return 0
    End Function

    <Description("Status: Rechte, Lizenz (Demo, OCR) und Revisionssicherheit des Archivs")>
    Public Shared Function Status(args() As String) As Integer
        ' Only reports values and always returns 0.
        Using oSrv = ArchivServer()
            Console.WriteLine("Demoversion:              " & oSrv.IsDemoVersion)
            Console.WriteLine("OCR-Lizenz:               " & oSrv.IsOCRLizenzAktiv)
            Console.WriteLine("Revisionssicherheit Liz.: " & oSrv.IsRevisionsSicherheitLizenzAktiv)
            Console.WriteLine("Revisionssicherheit:      " & oSrv.RevisionsSicherheitsStatus.ToString)
            Console.WriteLine("manipuliert:              " & oSrv.IsRevisionsSicherheitManipuliert)
            Console.WriteLine("Recht Archiv:             " & oSrv.RechtAllgArchiv)
            Console.WriteLine("Recht Einstellungen:      " & oSrv.RechtAllgEinstellungen)
            Console.WriteLine("Recht vorgangsbezogen:    " & oSrv.RechtVorgangsbezogen)
            Console.WriteLine("Recht privat:             " & oSrv.RechtPrivat)
        End Using
        Return 0
    End Function

    <Description("OCRPruefen <Datei>: Text der Datei lesen und im Prüffenster zeigen, geprüften Text ausgeben")>
    Public Shared Function OCRPruefen(args() As String) As Integer
        Using oSrv = ArchivServer()
            Dim oLucene As New clsLucene(oSrv.objSettings.VolltextIndexpfad, Nothing, oSrv)
            Dim sText As String = "", sFehler As String = ""
            ' When extraction fails, the error is printed but the dialog still opens with whatever
            ' text was returned.
            If Not oLucene.ocrExtractDokument(args(0), Path.GetExtension(args(0)), sText, sFehler) Then Console.WriteLine("Fehler: " & sFehler)
            Using frm As New frmOCRResultcheck
                frm.OCRText = sText
                ' ShowDialog blocks until the form closes, so the printed text is the version left
                ' in the form.
                frm.ShowDialog()
                Console.WriteLine(frm.OCRText)
            End Using
        End Using
        Return 0
    End Function

    <Description("Exportzuordnung: Zuordnung der Archivfelder zum DocuWare-Export (Vorlagen\ALVEDOR2DWMapping.xml) und der Exportordner")>
    Public Shared Function Exportzuordnung(args() As String) As Integer
        ' No archive server is needed. The export folder is read from a shared member and the
        ' field list from the mapping instance.
        Dim oMapping As New clsALVEDOR2DWMapping
        Console.WriteLine("Exportordner: " & clsALVEDOR2DWMapping.DokuwarePfad)
        For Each r In oMapping.Relations
            ' Further target fields are appended with "; " separators only when bWeitere is set.
            Console.WriteLine(String.Format("{0,4}  {1}{2}", r.dwindex, r.ALVEDORTablenameDotFieldName, If(r.bWeitere, "; " & String.Join("; ", r.WeitereList), "")))
        Next
        Return 0
    End Function

End Class
