''' <summary>
''' Defines a second fixture collection, so the license test gets its own temporary data folder,
''' archive and index, apart from the "Archiv" tests. The single test first checks that an
''' unlicensed server reports demo mode without the OCR or audit-proof licenses. It then inserts
''' bare items until the count passes 100. After that, an ordinary archiving must fail with a
''' message naming the limit, while an invoice archived with auto_Rechnung switched on must still
''' succeed and return a revision marker.
''' </summary>
<CollectionDefinition("Demo")>
Public Class DemoSammlung
    Implements ICollectionFixture(Of Archivumgebung)
End Class

' Lizenz: ohne Lizenz läuft das Archiv als Demoversion. Eigene Umgebung, da sie das
' Archiv über die Demogrenze füllt.
<Collection("Demo")>
Public Class LizenzTests

    Private ReadOnly oUmgebung As Archivumgebung

    Public Sub New(oUmgebung As Archivumgebung)
        Me.oUmgebung = oUmgebung
        oUmgebung.Aktivieren()
    End Sub

    <Fact>
    Public Sub Demoversion_nimmt_hoechstens_100_Dokumente_an_ausser_automatisch_archivierten_Rechnungen()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Assert.True(oSrv.IsDemoVersion)
            Assert.False(oSrv.IsOCRLizenzAktiv)
            Assert.False(oSrv.IsRevisionsSicherheitLizenzAktiv)

            ' The loop stops as soon as the count exceeds 100, so the archive ends past the limit
            ' whatever the copied data folder already held.
            While oSrv.getArchivItemsCount() <= 100
                Assert.True(oSrv.insertArchivItem(New clsArchivItem With {.Betreff = "Demo", .StrukturFix = 0, .ErstelltVon = "ADMIN", .ErstelltAm = Now}) > 0)
            End While
            Dim r = oSrv.archiveFilesExt(New clsNeuanlageInfos With {.Betreff = "zu viel"}, {oUmgebung.Datei("zuviel.txt", "x")}, False, True, True, "")
            Assert.False(r.state)
            Assert.Contains("100", r.sMessage)

            ' Eine automatisch archivierte Rechnung zählt nicht gegen die Grenze.
            oSrv.objSettings.auto_Rechnung = True
            ' The invoice reference type together with auto_Rechnung on this server's settings
            ' object is what lets this call through the limit.
            Dim oRechnung As New clsNeuanlageInfos With {.Betreff = "Rechnung 1", .HBezugsArt1 = clsEnums.enuBezugsArt._n110_Rechnung, .HBezugsNr1 = "R-1"}
            r = oSrv.archiveFilesExt(oRechnung, {oUmgebung.Datei("R-1.txt", "Rechnung")}, False, False, True, "")
            Assert.True(r.state, r.sMessage)
            Assert.StartsWith("@@@ARCHIVREVID=", r.sMessage)
        End Using
    End Sub

End Class
