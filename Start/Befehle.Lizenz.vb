Imports System.ComponentModel
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETMirage
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung

' Befehle für die Lizenzierung (005, 007, 008, 009, 014). Die Lizenz hat der Start schon geprüft
' (Lizenzpruefung.Lizenz). Die Dialoge zeigen die Lizenz eines Mirage-Connectors ohne Lizenzdatei
' (ausgelagerte Lizenz: kein Kopierschutz, keine Module), denn jeder andere Schutz weist hier ab.
Partial Public Class Befehle

    ''' <summary>
    ''' Both lines read the license state that the startup check left behind. Lizenzpruefung.Lizenz
    ''' is Nothing when Pruefen refused the license, so this command requires a successful start.
    ''' The exit code is 0 in every case, so the command reports but never signals a problem.
    ''' </summary>
    <Description("Schutzart: Lizenzierungsart aus bnContrl.ini ([ALVEDOR] elbeLiaNeu) und die geprüfte Lizenz")>
    Public Shared Function Schutzart(args() As String) As Integer
        Console.WriteLine("elbeLiaNeu:  " & Lizenzierung.PrüfeElbeLiaLegacy().ToString)
        Console.WriteLine("Demomodus:   " & Lizenzpruefung.Lizenz.Demomodus)
        Return 0
    End Function

    ''' <summary>
    ''' Reads every value from the shared Lizenzierung object that Lizenzpruefung.Pruefen set up.
    ''' Nothing is changed, and the exit code is always 0.
    ''' </summary>
    <Description("Lizenzinfo: Seriennummer, Benutzer, Laufzeit und Lizenznehmer der Lizenz")>
    Public Shared Function Lizenzinfo(args() As String) As Integer
        With Lizenzpruefung.Lizenz
            Console.WriteLine("Demomodus:     " & .Demomodus)
            Console.WriteLine("Seriennummer:  " & .LiefereSeriennummer())
            Console.WriteLine("Benutzer:      " & .LiefereGesamtzahlBenutzer())
            Dim laufzeit As Date? = .LiefereGesamtLaufzeit()
            ' A Date? without a value means no end date and prints as unbegrenzt. Otherwise the
            ' date appears in the short format of the current culture.
            Console.WriteLine("Laufzeit bis:  " & If(laufzeit.HasValue, laufzeit.Value.ToShortDateString, "unbegrenzt"))
            Dim nehmer As ILizenznehmer = .LiefereLizenznehmer()
            ' The three fields are joined with a comma each, so missing parts show up as empty
            ' gaps such as ", , ".
            Console.WriteLine("Lizenznehmer:  " & nehmer.Firmenname & ", " & nehmer.Name & ", " & nehmer.Ort)
        End With
        Return 0
    End Function

    ''' <summary>
    ''' The exit codes separate the cases for scripts: 2 when the module argument is missing, 1 when
    ''' the module's license is not valid, and 0 when it is valid.
    ''' </summary>
    <Description("Modul <Name|Nummer>: Lizenz eines Moduls (EnumModulliste) und ob es gültig ist")>
    Public Shared Function Modul(args() As String) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("Aufruf: modul <Name|Nummer>")
            Return 2
        End If
        ' Enum.Parse ignores case and also accepts a numeric string, so both a number and a module
        ' name work. A number that matches no member still parses to that value, while an unknown
        ' name throws ArgumentException.
        Dim id As EnumModulliste = CType([Enum].Parse(GetType(EnumModulliste), args(0), True), EnumModulliste)
        Dim info As IModul = Lizenzpruefung.Lizenz.ModulInfo(id)
        ' CLng shows the numeric enum value next to the argument as typed, and a missing expiry
        ' date prints as keiner.
        Console.WriteLine(String.Format("{0} ({1}): {2} Lizenzen, Ablauf {3}, gültig: {4}", args(0), CLng(id), info.GesamtzahlLizenzen,
                                        If(info.Ablaufdatum.HasValue, info.Ablaufdatum.Value.ToShortDateString, "keiner"), info.Gültig()))
        Return If(info.Gültig(), 0, 1)
    End Function

    ''' <summary>
    ''' Lists the users the license reports as logged on. With an empty list only the line "0
    ''' angemeldet" appears.
    ''' </summary>
    <Description("Angemeldet: die am Lizenzserver angemeldeten Benutzer (Benutzer@PC)")>
    Public Shared Function Angemeldet(args() As String) As Integer
        Dim benutzer As List(Of String) = Lizenzpruefung.Lizenz.LiefereAngemeldeteBenutzer()
        Console.WriteLine(benutzer.Count & " angemeldet")
        For Each eintrag As String In benutzer
            Console.WriteLine("  " & eintrag)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Without an argument the session user is used, which is the same user Pruefen already logged
    ''' on at startup, so the call repeats that log-on. The call goes to the Lizenzierung object
    ''' directly, not through the connector that Pruefen used.
    ''' </summary>
    <Description("Lizenzanmelden [Benutzer]: den Benutzer an der Lizenz anmelden (Platz belegen)")>
    Public Shared Function Lizenzanmelden(args() As String) As Integer
        Dim benutzer As String = If(args.Length > 0, args(0), clsBnNETInit.BenutzerID)
        Lizenzpruefung.Lizenz.LogOnLizenz(benutzer)
        ' Im Demomodus meldet die Lizenzierung niemanden an.
        Console.WriteLine(If(Lizenzpruefung.Lizenz.Demomodus, "nicht angemeldet (Demomodus): ", "angemeldet: ") & benutzer)
        ' The exit code is 0 whatever the log-on did. The printed text depends only on Demomodus.
        Return 0
    End Function

    ''' <summary>
    ''' Mirrors Lizenzanmelden with the same default user. Lizenzpruefung.Beenden also logs the
    ''' session user off through the connector at program end.
    ''' </summary>
    <Description("Lizenzabmelden [Benutzer]: den Benutzer von der Lizenz abmelden")>
    Public Shared Function Lizenzabmelden(args() As String) As Integer
        Dim benutzer As String = If(args.Length > 0, args(0), clsBnNETInit.BenutzerID)
        Lizenzpruefung.Lizenz.LogOffLizenz(benutzer)
        Console.WriteLine(If(Lizenzpruefung.Lizenz.Demomodus, "nicht abgemeldet (Demomodus): ", "abgemeldet: ") & benutzer)
        Return 0
    End Function

    ''' <summary>
    ''' Shows whatever dialog the shared license chooses for its state and ignores the dialog's
    ''' outcome. The exit code is always 0.
    ''' </summary>
    <Description("Lizenzdialog: der Lizenzdialog der Schutzart (Demo: Willkommen, sonst Upgrades)")>
    Public Shared Function Lizenzdialog(args() As String) As Integer
        Lizenzpruefung.Lizenz.AnzeigeDialog()
        Return 0
    End Function

    ''' <summary>
    ''' Unlike the commands above, this one works on a fresh MirageConnect rather than the checked
    ''' license, so any dialog can be shown whatever the real protection is. args(0) must be given
    ''' and must name an EnumAnzeigeStatus member, matched without regard to case.
    ''' </summary>
    <Description("Dialog <Demo|AktivierungNötig|StandardAnzeige|StandardAnzeigeOhneUmzug|AdresseingabeDongel> [Resttage]: einen Lizenzdialog zeigen (Laufzeit in Resttagen, sonst 30), Ergebnis ausgeben")>
    Public Shared Function Dialog(args() As String) As Integer
        Dim status As EnumAnzeigeStatus = CType([Enum].Parse(GetType(EnumAnzeigeStatus), args(0), True), EnumAnzeigeStatus)
        Using connector As New MirageConnect
            ' The remaining days set the license end date relative to today. "dialog
            ' StandardAnzeige 5" sets Laufzeit to today plus 5 days, no second argument gives
            ' today plus 30, and a negative count gives a date in the past.
            connector.Lizenz.Laufzeit = Date.Today.AddDays(If(args.Length > 1, CInt(args(1)), 30))
            ' The dialog uses the connector only while anzeigeDialoge runs. The Using block
            ' disposes the connector right after the result is printed.
            Dim dialoge As IDialog = New Dialoge.Dialog With {.LizenzConnector = connector}
            Console.WriteLine("Ergebnis: " & Ende(dialoge.anzeigeDialoge(status)))
        End Using
        Return 0
    End Function

    ''' <summary>Das Ergebnis eines Dialogs mit seinem Namen im Vertrag (ProgrammAbbruch, ProgrammNeustart, ProgrammOk, DemoModus).</summary>
    Private Shared Function Ende(status As EnumEndeStatus) As String
        ' The name is picked by indexing the array with the numeric status, so the code relies on
        ' the four values being 0 to 3 in the listed order. Status 2 prints "2 ProgrammOk", and a
        ' value outside 0 to 3 throws IndexOutOfRangeException.
        Return CInt(status) & " " & {"ProgrammAbbruch", "ProgrammNeustart", "ProgrammOk", "DemoModus"}(CInt(status))
    End Function

    <Description("Aktivierung: Aktivierung der Lizenz (online, Code anfordern oder eingeben)")>
    Public Shared Function Aktivierung(args() As String) As Integer
        ' Using with two resources disposes them in reverse order: first the form, then the
        ' connector it was built with. AktivierungDurchgeführt is read before either is disposed.
        Using connector As New MirageConnect, formular As New frmAktivierung(connector)
            formular.ShowDialog()
            Console.WriteLine("Aktivierung durchgeführt: " & formular.AktivierungDurchgeführt)
        End Using
        Return 0
    End Function

    <Description("Adressaenderung [Name] [Firma] [Strasse] [PLZ] [Ort]: Lizenzadresse (die bisherige aus den Argumenten) mit Änderungscode ändern")>
    Public Shared Function Adressaenderung(args() As String) As Integer
        ' Appending five empty strings guarantees that indexes 0 to 4 exist whatever was passed.
        ' With args {"A", "B"} the array is {"A", "B", "", "", "", "", ""}, and only the first
        ' five entries are used, so extra arguments are ignored.
        Dim werte() As String = args.Concat(Enumerable.Repeat(String.Empty, 5)).ToArray
        Using connector As New MirageConnect, formular As New frmAdressänderung(connector)
            ' The address is set on the connector's license before ShowDialog, so the form starts
            ' from it as the current address.
            connector.Lizenz.Lizenznehmer = New MirageLizenznehmer With {.Name = werte(0), .Firmenname = werte(1), .Strasse = werte(2), .PLZ = werte(3), .Ort = werte(4)}
            formular.ShowDialog()
            ' ReturnCode goes through Ende, so it must be one of the four end statuses.
            Console.WriteLine("Ergebnis: " & Ende(formular.ReturnCode))
        End Using
        Return 0
    End Function

    <Description("Umzug: die Lizenz (bnNETMCust.lic) ins Internet oder in einen Ordner verschieben und zurückholen")>
    Public Shared Function Umzug(args() As String) As Integer
        ' Follows the same pattern as Aktivierung: a fresh connector, a modal form, and the result
        ' read before disposal.
        Using connector As New MirageConnect, formular As New frmUmzug(connector)
            formular.ShowDialog()
            Console.WriteLine("Ergebnis: " & Ende(formular.EndeStatus))
        End Using
        Return 0
    End Function

    <Description("Updatecode: Freischaltcode für das Update auf die Programmversion anfordern und prüfen")>
    Public Shared Function Updatecode(args() As String) As Integer
        Using connector As New MirageConnect
            ' The version passed in comes from Lizenzpruefung's constants. Changing those
            ' constants therefore also changes which update is checked and requested here.
            Dim freischaltung As New Freischaltung(New InitLizenzParams With {.Hauptversion = Lizenzpruefung.HAUPTVERSION, .Nebenversion = Lizenzpruefung.NEBENVERSION}, connector)
            Console.WriteLine("Update nötig: " & freischaltung.PrüfeUpgradeNötig())
            ' The code is requested even when PrüfeUpgradeNötig returned False. The check result
            ' is only printed.
            freischaltung.FordereUpgradeCode()
            Console.WriteLine("Updatenummer: " & connector.Lizenz.Updatenummer)
        End Using
        Return 0
    End Function

    <Description("Aktivierungsafenet: Aktivierung des Safenet-Schlüssels mit einer Aktivierungsdatei (*.v2c)")>
    Public Shared Function Aktivierungsafenet(args() As String) As Integer
        ' Works on a HaspConnect instead of a MirageConnect, so it targets the key-based
        ' protection rather than the Mirage license used by the other dialog commands.
        Using connector As New bnNETHasp.HaspConnect, formular As New frmAktivierungSafenet(connector)
            formular.ShowDialog()
            Console.WriteLine("Aktivierung durchgeführt: " & formular.AktivierungDurchgeführt)
        End Using
        Return 0
    End Function

    <Description("Emsaktivierung <Produktschlüssel>: Safenet-Lizenz beim Aktivierungsdienst (EMS, Adresse aus den Einstellungen) anfordern")>
    Public Shared Function Emsaktivierung(args() As String) As Integer
        ' Returns exit code 2 with a usage line when no product key is given, as Modul does.
        If args.Length = 0 Then
            Console.Error.WriteLine("Aufruf: emsaktivierung <Produktschlüssel>")
            Return 2
        End If
        Using connector As New bnNETHasp.HaspConnect
            ' Whatever AktiviereLizenz returns is written as text, and the exit code is 0
            ' regardless of that value.
            Console.WriteLine(connector.AktiviereLizenz(args(0)))
        End Using
        Return 0
    End Function

    <Description("Dongleauswahl: den Safenet-Schlüssel wählen, für den die Updateinformation (C2V) entsteht")>
    Public Shared Function Dongleauswahl(args() As String) As Integer
        Using connector As New bnNETHasp.HaspConnect
            Console.WriteLine(connector.getC2V("updateinfo"))
        End Using
        Return 0
    End Function

    <Description("Freischaltungdrucken [Name] [Firma] [Strasse] [PLZ] [Ort]: das Anforderungsformular (Formular\Freischaltung.egf) in der Vorschau")>
    Public Shared Function Freischaltungdrucken(args() As String) As Integer
        ' Pads the arguments to five address fields exactly as Adressaenderung does.
        Dim werte() As String = args.Concat(Enumerable.Repeat(String.Empty, 5)).ToArray
        Using connector As New MirageConnect, drucker As New clsDrucker
            connector.Lizenz.Lizenznehmer = New MirageLizenznehmer With {.Name = werte(0), .Firmenname = werte(1), .Strasse = werte(2), .PLZ = werte(3), .Ort = werte(4)}
            ' AppPath is joined by plain concatenation, so it has to end with a path separator.
            ' When Print returns False, the Return inside Using still disposes the printer and the
            ' connector first.
            If Not drucker.Print(IntPtr.Zero, clsBnNETInit.AppPath & "Formular\Freischaltung.egf", 2, 1, connector.Lizenz) Then Return 1
        End Using
        ' LetzteAusgabe is a shared member, so it can still be read after the printer was
        ' disposed. The file it names is then echoed to the console in full.
        Console.WriteLine("Vorschau: " & combit.ListLabel19.LlCore.LetzteAusgabe)
        Console.Write(IO.File.ReadAllText(combit.ListLabel19.LlCore.LetzteAusgabe))
        Return 0
    End Function

    <Description("Unc [Pfad]: Server hinter dem Netzlaufwerk eines Pfads und der Installationscode (Teil A) des Programmverzeichnisses")>
    Public Shared Function Unc(args() As String) As Integer
        ' The path argument only feeds the UNC lookup. The installation code below comes from a
        ' new MirageLizenz and does not depend on it.
        Dim pfad As String = If(args.Length > 0, args(0), clsBnNETInit.AppPath)
        ' A failing lookup is caught and its message is printed in place of the server, so the
        ' installation code is still shown.
        Try
            Console.WriteLine("Server:        " & UncConverter.GetUNCName(pfad))
        Catch ex As Exception
            Console.WriteLine("Server:        " & ex.Message)
        End Try
        Using lizenz As New MirageLizenz
            Console.WriteLine("Installationscode Teil A: " & lizenz.InstallationsCodeTeilA)
        End Using
        Return 0
    End Function

End Class
