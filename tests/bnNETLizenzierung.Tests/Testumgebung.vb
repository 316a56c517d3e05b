Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETMirage

''' <summary>
''' Datenordner mit einer bnContrl.ini je Test, ProgramFiles für BNWINLOCAL_PATH und die Sitzung.
''' </summary>
Friend Module Testumgebung

    ''' <summary>Legt einen Datenordner mit dieser bnContrl.ini an und setzt ihn als AppPath.</summary>
    Public Function Datenordner(ini As String) As String
        ' Each call makes a new folder under the temp path, named with a GUID and ending in the
        ' separator, so callers can append file names directly.
        Dim pfad As String = Path.Combine(Path.GetTempPath(), "lizenz-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        ' CreateDirectory also creates bnwinlocal on its way to the log folder.
        Directory.CreateDirectory(pfad & "bnwinlocal" & Path.DirectorySeparatorChar & "log")
        Directory.CreateDirectory(pfad & "Formular")
        ' Test data separates ini lines with |, which become CRLF line breaks here; an empty
        ' string gives an empty ini.
        File.WriteAllText(pfad & "bnContrl.ini", ini.Replace("|", vbCrLf))
        ' Freischaltung.egf is taken from the Formular folder next to the test binaries; the print
        ' test reads it from this folder.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Formular", "Freischaltung.egf"), pfad & "Formular" & Path.DirectorySeparatorChar & "Freischaltung.egf")
        ' ProgramFiles is set only while it is still empty, so within one process it keeps
        ' pointing at the first folder created.
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("ProgramFiles")) Then Environment.SetEnvironmentVariable("ProgramFiles", pfad)
        ' AppPath and LoginInfo are reset before they are set, so no value from an earlier test is
        ' kept; the login is the firm and the user, separated by a tab.
        clsBnNETInit.ResetAppPath()
        clsBnNETInit.ResetLoginInfo()
        clsBnNETInit.AppPath = pfad
        clsBnNETInit.LoginInfo = "Firma" & vbTab & "ADMIN"
        Return pfad
    End Function

    ''' <summary>
    ''' Beantwortet die Fenster, die sich öffnen: ein Meldungsfenster wird geschlossen, sonst wird die
    ''' nächste der Schaltflächen gedrückt, sobald ein sichtbares Fenster sie hat (vor der ersten ggf.
    ''' Text in ein Feld).
    ''' </summary>
    Public Function Antworten(knöpfe() As String, Optional feld As String = Nothing, Optional text As String = Nothing) As Timer
        ' Button names are pressed in the given order; a name leaves the queue only once a visible
        ' form contains it.
        Dim offen As New Queue(Of String)(knöpfe)
        ' The Tick runs on the message-loop thread, so it fires while ShowDialog or any other
        ' modal dialog pumps messages; at most one step happens every 300 ms.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   Dim fenster As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
                                   ' A form whose type name contains MessageBox is closed first
                                   ' and the tick ends there, so message boxes never use up a
                                   ' button name.
                                   Dim meldung As Form = fenster.FirstOrDefault(Function(f) f.GetType.Name.Contains("MessageBox"))
                                   If meldung IsNot Nothing Then
                                       meldung.Close()
                                       Exit Sub
                                   End If
                                   ' Once the queue is empty, later ticks still close message
                                   ' boxes until the caller disposes the timer.
                                   If offen.Count = 0 Then Exit Sub
                                   For Each formular As Form In fenster
                                       ' Find also searches nested controls; only the next name in
                                       ' the queue is looked for, so later buttons wait their
                                       ' turn.
                                       Dim treffer() As Control = formular.Controls.Find(offen.Peek, True)
                                       If treffer.Length = 0 Then Continue For
                                       ' When a field is given, its text is set before each press
                                       ' from this call; the form that holds the button must also
                                       ' have a control with that name, because the first element
                                       ' of the search result is taken without a check.
                                       If feld IsNot Nothing Then formular.Controls.Find(feld, True)(0).Text = text
                                       ' The name is removed before the click is posted, so the
                                       ' next tick cannot press the same button again.
                                       offen.Dequeue()
                                       ' Nach dem Tick drücken: ein Meldungsfenster, das der Klick öffnet, blockiert sonst die Ticks.
                                       formular.BeginInvoke(New MethodInvoker(AddressOf CType(treffer(0), IButtonControl).PerformClick))
                                       Exit Sub
                                   Next
                               End Sub
        ' The caller owns the running timer and stops it by disposing it at the end of its Using
        ' block.
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' Single-button overload; it wraps the name in an array and calls the version above.
    ''' </summary>
    Public Function Antworten(knopf As String, Optional feld As String = Nothing, Optional text As String = Nothing) As Timer
        Return Antworten({knopf}, feld, text)
    End Function

End Module

''' <summary>
''' Ein Connector mit einer Lizenz, die der Test festlegt; er merkt sich, was die Dialoge schreiben.
''' </summary>
Friend Class Testconnector
    Implements ILizenzConnector, ILizenz

    ''' <summary>
    ''' These fields record what the dialogs write back through the connector and stay Nothing or
    ''' False until they do.
    ''' </summary>
    Public GesetzterLizenznehmer As ILizenznehmer
    Public Änderungscode As String
    Public UpdatenummerGeschrieben As Boolean
    Private _seriennummer As Long

    Public Sub New(seriennummer As Long)
        _seriennummer = seriennummer
        ' The licensee is fixed; the address-change and print tests look for its firm name,
        ' postcode and town.
        Lizenznehmer = New MirageLizenznehmer With {.Name = "Meier", .Firmenname = "Meier GmbH", .Strasse = "Hauptstr. 1", .PLZ = "12345", .Ort = "Musterstadt"}
    End Sub

    Public Sub SetzeLizenznehmer(nehmer As ILizenznehmer, codeAdressÄnderung As String) Implements ILizenzConnector.SetzeLizenznehmer
        GesetzterLizenznehmer = nehmer
        Änderungscode = codeAdressÄnderung
    End Sub
    ''' <summary>
    ''' This only records the call; Updatenummer itself is set through its property.
    ''' </summary>
    Public Sub SchreibeUpdateNummer() Implements ILizenzConnector.SchreibeUpdateNummer
        UpdatenummerGeschrieben = True
    End Sub
    Public ReadOnly Property Lizenz As ILizenz Implements ILizenzConnector.Lizenz
        Get
            ' The class is both connector and license, so each side returns the same object.
            Return Me
        End Get
    End Property
    Public ReadOnly Property Connector As ILizenzConnector Implements ILizenz.Connector
        Get
            Return Me
        End Get
    End Property
    Public ReadOnly Property Seriennummer As Long Implements ILizenz.Seriennummer
        Get
            Return _seriennummer
        End Get
    End Property
    Public Property Lizenznehmer As ILizenznehmer Implements ILizenz.Lizenznehmer
    Public Property Updatenummer As Integer Implements ILizenz.Updatenummer
    ''' <summary>
    ''' Laufzeit stays Nothing unless a test sets it through the initializer.
    ''' </summary>
    Public Property Laufzeit As Date? Implements ILizenz.Laufzeit
    Public Property LegacyInfo As String Implements ILizenz.LegacyInfo
    Public ReadOnly Property SeriennummerSerialisiert As String = "" Implements ILizenz.SeriennummerSerialisiert
    Public ReadOnly Property SoftwareschutzArtSerialisiert As String = "Test" Implements ILizenz.SoftwareschutzArtSerialisiert
    Public ReadOnly Property LizenzStatus As EnumLizenzStatus Implements ILizenz.LizenzStatus
    Public ReadOnly Property GesamtzahlBenutzer As Integer Implements ILizenz.GesamtzahlBenutzer
    Public ReadOnly Property GültigeModule As New List(Of IModul) Implements ILizenz.GültigeModule
    Public ReadOnly Property ProgramModule As New List(Of IModul) Implements ILizenz.ProgramModule
    ''' <summary>
    ''' Copy protection is reported as valid, the module lists are empty, and LiefereModulInfo
    ''' returns Nothing for every module.
    ''' </summary>
    Public ReadOnly Property KopierschutzStatus As EnumKopierschutzStatus = EnumKopierschutzStatus.gültig Implements ILizenz.KopierschutzStatus
    Public Function LiefereModulInfo(modID As EnumModulliste) As IModul Implements ILizenz.LiefereModulInfo
        Return Nothing
    End Function
    Public Sub AktiviereLizenzschlüssel(schlüssel As String) Implements ILizenzConnector.AktiviereLizenzschlüssel
    End Sub
    Public Sub ZeigeLizenzDialoge() Implements ILizenzConnector.ZeigeLizenzDialoge
    End Sub
    Public Sub ResetModul(modul As EnumModulliste) Implements ILizenzConnector.ResetModul
    End Sub
    Public Sub ResetModule() Implements ILizenzConnector.ResetModule
    End Sub
    Public Sub LogOnUser(name As String) Implements ILizenzConnector.LogOnUser
    End Sub
    Public Sub LogOffUser(name As String) Implements ILizenzConnector.LogOffUser
    End Sub
    ''' <summary>
    ''' Further logons are always allowed, and an empty list is returned for logged-on users.
    ''' </summary>
    Public Function PrüfeWeitereAnmeldungMöglich() As Boolean Implements ILizenzConnector.PrüfeWeitereAnmeldungMöglich
        Return True
    End Function
    Public Function RehashLizenz() As String Implements ILizenzConnector.RehashLizenz
        Return String.Empty
    End Function
    Public Function LiefereAngemeldeteBenutzer() As List(Of String) Implements ILizenzConnector.LiefereAngemeldeteBenutzer
        Return New List(Of String)
    End Function
    ''' <summary>
    ''' Both events exist only to satisfy the interface; this class never raises them.
    ''' </summary>
    Public Event ZeigeDialoge As ILizenzConnector.ZeigeDialogeEventHandler Implements ILizenzConnector.ZeigeDialoge
    Public Event LizenzverbindungUnterbrochenEvent(sender As Object, e As Exception) Implements ILizenzConnector.LizenzverbindungUnterbrochenEvent
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
