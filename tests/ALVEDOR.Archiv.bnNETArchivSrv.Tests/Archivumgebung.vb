Imports System.Diagnostics

' Die Tests teilen clsBnNETInit (Shared) und laufen darum nacheinander.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

<CollectionDefinition("Archiv")>
Public Class ArchivSammlung
    Implements ICollectionFixture(Of Archivumgebung)
End Class

''' <summary>
''' Ein Datenordner wie data\ (bnContrl.ini, die SQLite-Datenbanken aus data\*.sql) in einem
''' Temp-Ordner, mit einem aktiven Archiv (ZIP-Ablage), eingeschaltetem Volltextindex und
''' DocuWare-Export in einen Ordner.
''' </summary>
Public Class Archivumgebung
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "alvedor-archiv-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Property DatenOrdner As String = Path.Combine(Ordner, "data") & Path.DirectorySeparatorChar
    Public ReadOnly Property Ablage As String = Path.Combine(Ordner, "ablage") & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Der Exportordner ist einer je Prozess: das Archiv liest Dokuwarepfad einmal je Prozess.
    ''' </summary>
    Public Shared ReadOnly Property Exportordner As String = Path.Combine(Path.GetTempPath(), "alvedor-archiv-docuware-" & Process.GetCurrentProcess().Id)
    Private ReadOnly Dateien As String = Path.Combine(Ordner, "dateien")
    Private iDatei As Integer = 0

    ' Ohne Lizenz zeigt die Lizenzierung bei jedem Archivserver den Willkommensdialog; die Tests
    ' wählen darin "Demoversion", wie ein Bediener (und wie der Start mit ALVEDOR_DIALOGANTWORT).
    Private Shared oDemoWaehlen As Threading.Timer

    Private Shared Sub DemoWaehlen(o As Object)
        For Each frm As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
            Try
                frm.BeginInvoke(Sub()
                                    Dim knopf = frm.Controls.Find("btnDemo", True)
                                    If knopf.Length > 0 AndAlso knopf(0).Visible Then CType(knopf(0), Windows.Forms.IButtonControl).PerformClick()
                                End Sub)
            Catch
            End Try
        Next
    End Sub
    Private ReadOnly sQuelle As String

    Public Sub New()
        ' Wie im Start: bnwinlocal (Protokolle, bin) liegt unter ProgramFiles.
        Environment.SetEnvironmentVariable("ProgramFiles", Ordner)
        ' Fehler nur protokollieren: ein Meldungsfenster hielte den Lauf an. Der stille Modus gilt für
        ' die Methode, die ihn setzt, und alles, was sie ruft; darum setzt ihn auch jeder Test.
        clsBnNETErrorLog.SilentMode = True
        If oDemoWaehlen Is Nothing Then oDemoWaehlen = New Threading.Timer(AddressOf DemoWaehlen, Nothing, 200, 200)
        sQuelle = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "data"))
        Directory.CreateDirectory(DatenOrdner)
        Directory.CreateDirectory(Ablage)
        Directory.CreateDirectory(Exportordner)
        Directory.CreateDirectory(Dateien)
        For Each sDatei In Directory.GetFiles(sQuelle, "*", SearchOption.AllDirectories)
            If sDatei.EndsWith(".db") Then Continue For
            Dim sZiel As String = Path.Combine(DatenOrdner, sDatei.Substring(sQuelle.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(sZiel))
            If sDatei.EndsWith(".sql") Then
                SqlAusfuehren(Path.ChangeExtension(sZiel, ".db"), File.ReadAllText(sDatei))
            Else
                File.Copy(sDatei, sZiel)
            End If
        Next
        ' Der DocuWare-Export schreibt jedes archivierte Dokument in den Exportordner.
        File.AppendAllText(Path.Combine(DatenOrdner, "bnContrl.ini"), vbCrLf & "[Archiv]" & vbCrLf & "Dokuwarepfad=" & Exportordner & vbCrLf & "Dokuwarefilter=0" & vbCrLf)

        Aktivieren()
        Using oSrv = Server()
            Dim oArchiv As New clsArchiv With {.Name = "Test", .Pfad = Ablage, .Typ = 0, .Attribut = 0, .ErstelltVon = "ADMIN", .ErstelltAm = Now}
            If oSrv.insertArchiv(oArchiv) < 1 Then Throw New InvalidOperationException("Archiv nicht angelegt")
            Dim oSettings = oSrv.objSettings
            oSettings.VolltextSuche = 1
            oSettings.VolltextOCR = 1
            oSettings.VolltextIndexpfad = Path.Combine(Ordner, "index")
            If Not oSrv.saveSettings(oSettings) Then Throw New InvalidOperationException("Einstellungen nicht gespeichert")
        End Using
    End Sub

    Private Shared Sub SqlAusfuehren(sDatenbank As String, sSql As String)
        Dim oInfo As New ProcessStartInfo("sqlite3", """" & sDatenbank & """") With {.UseShellExecute = False, .RedirectStandardInput = True}
        Using p = Process.Start(oInfo)
            p.StandardInput.Write(sSql)
            p.StandardInput.Close()
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>Setzt die Anmeldung des Hauptprogramms auf diesen Datenordner.</summary>
    Public Sub Aktivieren()
        ' Der Wechsel des Datenordners ist gewollt (eine Umgebung je Testsammlung), keine Warnung.
        clsBnNETInit.ResetAppPath()
        clsBnNETInit.AppPath = DatenOrdner
        clsBnNETInit.LoginInfo = "Firma" & vbTab & "ADMIN"
        clsBnNETInit.EigeneGrundDaten = False
    End Sub

    ''' <summary>Ein Archivserver, wie das Hauptprogramm ihn anlegt.</summary>
    Public Function Server() As clsbnNETArchivSrv
        Dim oSrv As New clsbnNETArchivSrv
        oSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
        Return oSrv
    End Function

    ''' <summary>Legt eine Datei zum Archivieren an (jede in einem eigenen Ordner).</summary>
    Public Function Datei(sName As String, sInhalt As String) As String
        iDatei += 1
        Dim sPfad As String = Path.Combine(Dateien, iDatei.ToString, sName)
        Directory.CreateDirectory(Path.GetDirectoryName(sPfad))
        File.WriteAllText(sPfad, sInhalt)
        Return sPfad
    End Function

    ''' <summary>Ein altes Archiv (data\AltArchiv.sql) mit zwei Archiven und einem Eintrag.</summary>
    Public Function AltesArchiv() As String
        Dim sDb As String = Path.Combine(Ordner, "alt-" & Guid.NewGuid().ToString("N") & ".db")
        SqlAusfuehren(sDb, File.ReadAllText(Path.Combine(sQuelle, "AltArchiv.sql")) &
            "INSERT INTO ArchivVerw (Name, Pfad, UserId, Datum, Attribut) VALUES ('Archiv 2008', 'X:\alt\', 'ADMIN', '2008-01-01 00:00:00', 'inaktiv');" &
            "INSERT INTO ArchivVerw (Name, Pfad, UserId, Datum, Attribut) VALUES ('Archiv 2009', 'X:\alt\', 'ADMIN', '2009-01-01 00:00:00', 'aktiv');" &
            "INSERT INTO Archiv (ArchivID, Art, Dateiname, ZipName, Datum, UserID, Betreff, BezugsAdrId, Qualifikation, Vorgang, Dateiendung, AktivitaetenID) " &
            "VALUES (2, 1, 'R17.pdf', 'R17.zip', '2009-03-04 10:00:00', 'ADMIN', 'Rechnung 17', 0, 0, 0, 'pdf', 0);")
        Return sDb
    End Function

    ''' <summary>Ein freier TCP-Port auf 127.0.0.1.</summary>
    Public Function FreierPort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return iPort
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        clsbnNETArchivSrv.DeleteTmpFolderAtDispose = True
        Try
            Directory.Delete(Ordner, True)
            Directory.Delete(Exportordner, True)
        Catch
        End Try
    End Sub

End Class
