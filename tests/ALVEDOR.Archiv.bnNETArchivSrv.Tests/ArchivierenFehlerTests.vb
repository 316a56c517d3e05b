Imports System.Text.RegularExpressions

' Archivieren, das mitten in der Transaktion scheitert: es bleibt nichts halb im Archiv, und keine
' Quelldatei geht verloren.
<Collection("Archiv")>
Public Class ArchivierenFehlerTests

    ''' <summary>
    ''' Shared environment that xUnit passes in for the Archiv collection; xUnit runs the tests of
    ''' one collection one after another, so they can change its settings in turn.
    ''' </summary>
    Private ReadOnly oUmgebung As Archivumgebung

    Public Sub New(oUmgebung As Archivumgebung)
        Me.oUmgebung = oUmgebung
        ' xUnit creates a new instance of the class for every test, so Aktivieren runs again
        ' before each one.
        oUmgebung.Aktivieren()
    End Sub

    ''' <summary>
    ''' OCR-Übergabe (VolltextOCR 2) in einen Ordner, den es nicht gibt: das Kopieren einer .htm
    ''' wirft. Der Index liegt für diesen Server in einem eigenen Ordner.
    ''' </summary>
    Private Sub OcrUebergabeOhneOrdner(oSrv As clsbnNETArchivSrv)
        oSrv.objSettings.VolltextIndexpfad = Path.Combine(oUmgebung.Ablage, "index-fehler")
        oSrv.objSettings.VolltextOCR = 2
        oSrv.objSettings.VolltextOCRUebergabepfad = Path.Combine(oUmgebung.Ablage, "fehlt", "ocr")
    End Sub

    <Fact>
    Public Sub Fehler_bei_der_zweiten_Datei_rollt_zurueck_und_loescht_keine_Quelle()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            OcrUebergabeOhneOrdner(oSrv)
            ' The .txt comes before the .htm, so the failure only occurs after the first file has
            ' been taken into the same call; the checks below show that this first file left
            ' nothing behind.
            Dim sBrief As String = oUmgebung.Datei("Brief.txt", "Brief")
            Dim sSeite As String = oUmgebung.Datei("Seite.htm", "<p>Seite</p>")
            Dim oInfos As New clsNeuanlageInfos With {.Betreff = "Mappe", .HBezugsArt1 = clsEnums.enuBezugsArt._02_Wartungsanlage, .HBezugsNr1 = "W-99"}

            ' ThrowsAny also accepts subclasses of IOException such as DirectoryNotFoundException.
            ' DELETE=1 asks for the sources to be removed, so the File.Exists check shows that no
            ' source was deleted before the failure.
            Assert.ThrowsAny(Of IOException)(Function() oSrv.archiveFilesExt(oInfos, {sBrief, sSeite}, False, True, True, "DELETE=1"))
            ' An empty result for W-99 means the rolled-back transaction kept no item at all, not
            ' even one for Brief.txt.
            Assert.Empty(oSrv.getArchivItemsListAlle(New clsInitAnzeigefilter(clsEnums.enuBezugsArt._02_Wartungsanlage, "W-99"), -1, False))
            Assert.True(File.Exists(sBrief))
        End Using
    End Sub

    <Fact>
    Public Sub Fehler_in_einer_neuen_Revision_rollt_sie_zurueck()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim r = oSrv.archiveFilesExt(New clsNeuanlageInfos With {.Betreff = "Seite"}, {oUmgebung.Datei("Seite.htm", "<p>eins</p>")}, False, True, True, "")
            Assert.True(r.state, r.sMessage)
            ' The new revision ID comes back inside sMessage as a marker; from
            ' @@@ARCHIVREVID=17@@@ the group yields 17.
            Dim iRev As Integer = CInt(Regex.Match(r.sMessage, "@@@ARCHIVREVID=(\d+)@@@").Groups(1).Value)
            Dim iDatei As Integer = oSrv.getArchivFilesRevisionFull(iRev).objArchivFile.ID
            ' The settings are broken only after revision 0 exists, so that only the next revision
            ' hits the missing OCR folder.
            OcrUebergabeOhneOrdner(oSrv)

            Assert.ThrowsAny(Of IOException)(Function() oSrv.archiveFileExtNewRevision(iRev, oUmgebung.Datei("Seite.htm", "<p>zwei</p>"), "", True, ""))
            ' Only revision 0 is left, so the failed revision 1 was not kept.
            Assert.Single(oSrv.getArchivFilesRevision(iDatei))
        End Using
    End Sub

End Class
