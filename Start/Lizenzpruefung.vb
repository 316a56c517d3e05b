Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Die Lizenzprüfung des Hauptprogramms: Lizenzierung (bnNETLizenzierung) mit der Sitzung
''' initialisieren, die Lizenz ermitteln und den Benutzer anmelden, bevor ein Befehl läuft. Ohne Kopierschutz in bnContrl.ini
''' fragt der Willkommensdialog (Demoversion); ein eingerichteter Schutz, der abweist, beendet den Start.
''' ALVEDOR_DIALOGANTWORT (z. B. "btnDemo,btnZurück") nennt Schaltflächen, die der Start in einem
''' geöffneten Lizenzdialog selbst drückt, damit ein Lauf ohne Bediener nicht wartet.
''' </summary>
Public Module Lizenzpruefung

    ''' <summary>Programmversion 7.2, gegen die die Updatefreischaltung prüft.</summary>
    Public Const HAUPTVERSION As Integer = 7
    Public Const NEBENVERSION As Integer = 2

    ''' <summary>Die geprüfte Lizenz; die Befehle fragen sie ab.</summary>
    Public Property Lizenz As Lizenzierung

    Private _antwort As Timer

    ''' <summary>Der Connector (003), über den die Prüfung die Lizenzierung aufruft.</summary>
    Private _connector As Connector.bnNETLizenz.Lizenzierung

    ''' <summary>
    ''' Prüft die Lizenz und meldet das Ergebnis. False: die Lizenz wurde verweigert, der Start endet.
    ''' </summary>
    Public Function Pruefen() As Boolean
        DialogeBeantworten()
        Lizenz = New Lizenzierung
        AddHandler Lizenz.DongleNichtGefunden, Sub(sender, e) Console.Error.WriteLine("Dongle nicht gefunden: " & If(e Is Nothing, "Verbindung zum Lizenzdienst verloren", e.Meldung))
        ' Wie das Hauptprogramm: die Prüfung läuft über den Connector (003), der diese Lizenzierung aufruft.
        _connector = New Connector.bnNETLizenz.Lizenzierung(Lizenz, Connector.enumDummy.dummy)
        Try
            If Not _connector.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Throw New InvalidOperationException("Lizenzierung.Init fehlgeschlagen")
            _connector.InitialisiereLizenz(New Connector.bnNETLizenz.InitLizenzParams With {.Hauptversion = HAUPTVERSION, .Nebenversion = NEBENVERSION})
            _connector.LogOnLizenz(clsBnNETInit.BenutzerID)
        Catch ex As Exception
            Console.Error.WriteLine("Lizenz verweigert (" & ex.GetType.Name & "): " & ex.Message)
            Lizenz.Dispose()
            Lizenz = Nothing
            Return False
        End Try
        Console.Error.WriteLine(If(Lizenz.Demomodus, "Lizenz: Demomodus", "Lizenz: S/N " & Lizenz.LiefereSeriennummer()))
        Return True
    End Function

    ''' <summary>
    ''' Meldet den Benutzer bei Programmende wieder ab und gibt die Lizenzierung frei.
    ''' </summary>
    Public Sub Beenden()
        If Lizenz Is Nothing Then Exit Sub
        Try
            _connector.LogOffLizenz(clsBnNETInit.BenutzerID)
        Finally
            Lizenz.Dispose()
            Lizenz = Nothing
        End Try
    End Sub

    Private Sub DialogeBeantworten()
        Dim knöpfe As String = Environment.GetEnvironmentVariable("ALVEDOR_DIALOGANTWORT")
        If String.IsNullOrEmpty(knöpfe) OrElse _antwort IsNot Nothing Then Exit Sub
        _antwort = New Timer With {.Interval = 500}
        AddHandler _antwort.Tick, Sub()
                                      For Each formular As Form In Application.OpenForms.Cast(Of Form).ToList
                                          If Not formular.Visible Then Continue For
                                          For Each knopf As String In knöpfe.Split(","c)
                                              Dim treffer() As Control = formular.Controls.Find(knopf.Trim, True)
                                              If treffer.Length > 0 AndAlso treffer(0).Visible AndAlso treffer(0).Enabled AndAlso TypeOf treffer(0) Is IButtonControl Then
                                                  Console.Error.WriteLine("Dialog """ & formular.Text & """: " & treffer(0).Text.Replace("&", "") & " gedrückt")
                                                  formular.BeginInvoke(New MethodInvoker(AddressOf CType(treffer(0), IButtonControl).PerformClick))
                                                  Exit Sub
                                              End If
                                          Next
                                      Next
                                  End Sub
        _antwort.Start()
    End Sub

End Module
