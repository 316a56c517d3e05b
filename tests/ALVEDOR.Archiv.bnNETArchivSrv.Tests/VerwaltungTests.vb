Imports System.Text.RegularExpressions

' Einstellungen, altes Archiv, OCR-Prüffenster, DocuWare-Export.
<Collection("Archiv")>
Public Class VerwaltungTests

    Private ReadOnly oUmgebung As Archivumgebung

    Public Sub New(oUmgebung As Archivumgebung)
        Me.oUmgebung = oUmgebung
        ' Points clsBnNETInit back at this collection's data folder, because the shared static
        ' state may still name the "Demo" folder.
        oUmgebung.Aktivieren()
    End Sub

    <Fact>
    Public Sub Einstellungen_werden_gespeichert_und_vom_naechsten_Server_gelesen()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim oSettings = oSrv.objSettings
            oSettings.lblBenutzerfeld1 = "Bauvorhaben"
            Dim oPers = oSrv.objSettingsPersoenlich
            oPers.AnzeigeMax = 77
            Assert.True(oSrv.saveSettings(oSettings, oPers))
        End Using
        Using oSrv = oUmgebung.Server()
            Assert.Equal("Bauvorhaben", oSrv.objSettings.lblBenutzerfeld1)
            Assert.Equal(77, oSrv.objSettingsPersoenlich.AnzeigeMax)
            Assert.Equal(1, oSrv.objSettings.VolltextSuche)
        End Using
    End Sub

    <Fact>
    Public Sub Unlesbare_gespeicherte_Einstellungen_geben_die_Vorgaben()
        clsBnNETErrorLog.SilentMode = True
        Using oGrd As New ALVEDOR.Basics.bnNETGrdSrv.clsBnNETGrdSrv
            ' Uses the same path, login and flag as Archivumgebung.Server, so it reads and writes
            ' the record the archive server uses.
            oGrd.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            Dim sGespeichert As String = oGrd.Lesen("bnNETArchiv", ALVEDOR.Basics.bnNETGrdSrv.enumFeldtyp.t1_Memo)
            oGrd.Schreiben("bnNETArchiv", ALVEDOR.Basics.bnNETGrdSrv.enumFeldtyp.t1_Memo, "<clsSettings><VolltextSuche>eins")
            Try
                Using oSrv = oUmgebung.Server()
                    Assert.False(oSrv.loadSettings())
                    Assert.Equal(0, oSrv.objSettings.VolltextSuche)
                    Assert.True(oSrv.objSettings.RechtevergabeAktiv20Scharf)
                End Using
            Finally
                ' Restoring the saved text in Finally keeps the fixture's settings for the other
                ' tests of the shared collection, even when an assertion fails.
                oGrd.Schreiben("bnNETArchiv", ALVEDOR.Basics.bnNETGrdSrv.enumFeldtyp.t1_Memo, sGespeichert)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Altes_Archiv_wird_gelesen()
        clsBnNETErrorLog.SilentMode = True
        Dim sDb As String = oUmgebung.AltesArchiv()
        Using oSrv = oUmgebung.Server()
            Dim oAktiv = oSrv.getAltArchivAktiv(sDb)
            Assert.Equal("Archiv 2009", oAktiv.Name)
            ' The list is expected in insertion order, 2008 before 2009.
            Assert.Equal({"Archiv 2008", "Archiv 2009"}, oSrv.getAltArchivListe(sDb).Select(Function(a) a.Name).ToArray())
            Dim oItem = oSrv.getAltArchivItemsListe(sDb, oAktiv.ID).Single()
            Assert.Equal("Rechnung 17", oItem.Betreff)
            Assert.Equal("R17.zip", oItem.ZipName)
            ' Only the date part is compared, because the entry was stored at 10:00.
            Assert.Equal(New Date(2009, 3, 4), oItem.Datum.Date)
        End Using
    End Sub

    <Fact>
    Public Sub OCR_Pruefenster_gibt_den_bearbeiteten_Text_zurueck()
        clsBnNETErrorLog.SilentMode = True
        Using frm As New frmOCRResultcheck
            frm.OCRText = "Rechnunq 4711"
            frm.txtWindow = "OCR-Ergebnis"
            frm.Show()
            Dim tb = frm.Controls.OfType(Of Windows.Forms.TextBox)().Single()
            tb.Text = tb.Text.Replace("Rechnunq", "Rechnung")
            frm.Controls.OfType(Of Windows.Forms.Button)().Single().PerformClick()
            Assert.False(frm.Visible)
            Assert.Equal("Rechnung 4711", frm.OCRText)
        End Using
    End Sub

    <Fact>
    Public Sub Archivieren_schreibt_den_DocuWare_Export_nach_der_Zuordnung()
        clsBnNETErrorLog.SilentMode = True
        Using oSrv = oUmgebung.Server()
            Dim oInfos As New clsNeuanlageInfos With {.Betreff = "Export Bauakte", .Bemerkung = "Kellergeschoss", .HBezugsArt1 = clsEnums.enuBezugsArt._04_Adresse, .HBezugsNr1 = "K-9"}
            Dim r = oSrv.archiveFilesExt(oInfos, {oUmgebung.Datei("Bauakte.txt", "Plan")}, False, True, True, "")
            Assert.True(r.state, r.sMessage)
            Dim sXml As String = Directory.GetFiles(oUmgebung.Exportordner, "Bauakte_*.xml").Single()
            Dim oDoc As New Xml.XmlDocument
            oDoc.Load(sXml)
            ' The fields are keyed by their dwindex attribute. ToDictionary throws if the export
            ' repeats an index.
            Dim felder = oDoc.SelectNodes("//field").Cast(Of Xml.XmlNode)().ToDictionary(Function(n) n.Attributes("dwindex").Value, Function(n) n.InnerText)
            Assert.Equal("Export Bauakte", felder("1"))
            ' Field 3 joins the reference number and the remark with " / ".
            Assert.Equal("K-9 / Kellergeschoss", felder("3"))
            Assert.Equal("Bauakte.txt", felder("4"))
            ' The archived file is expected next to the XML under the same name with the ".txt"
            ' extension, holding the original content.
            Assert.Equal("Plan", File.ReadAllText(sXml.Replace(".xml", ".txt")))
        End Using
    End Sub

End Class
