''' <summary>
''' Die Lizenzprüfung des Starts als eigener Prozess (die Schutzart wird je Prozess einmal gelesen):
''' ohne Kopierschutz der Demomodus, mit jedem eingerichteten Schutz die Abweisung durch die
''' Stellvertreter, nach der der Start endet (Rückgabe 3).
''' </summary>
<Collection("Lizenz")>
Public Class LizenzpruefungTests

    Private Shared Function Starten(datenordner As String, ParamArray argumente() As String) As (Rückgabe As Integer, Ausgabe As String)
        ' Der Start prüft über den Connector (003), der bnNETLizenzierung.dll aus bnwinlocal\bin lädt: dort liegt der Ordner des Starts.
        Directory.CreateDirectory(datenordner & "bnwinlocal")
        Process.Start("ln", "-sfn """ & AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & """ """ & datenordner & "bnwinlocal/bin""").WaitForExit()
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Start.exe") & """ " & String.Join(" ", argumente)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.EnvironmentVariables("ALVEDOR_DATA") = datenordner
        info.EnvironmentVariables("ALVEDOR_DIALOGANTWORT") = "btnDemo"
        info.EnvironmentVariables("ProgramFiles") = Path.GetFullPath(datenordner)
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using prozess As Process = Process.Start(info)
            Dim fehler = prozess.StandardError.ReadToEndAsync()
            Dim ausgabe As String = prozess.StandardOutput.ReadToEnd()
            Assert.True(prozess.WaitForExit(120000), "Start endet nicht")
            Return (prozess.ExitCode, ausgabe & fehler.Result)
        End Using
    End Function

    <Fact>
    Public Sub Ohne_Kopierschutz_laeuft_der_Befehl_im_Demomodus()
        Dim ergebnis = Starten(Datenordner(""), "lizenzinfo")
        Assert.Equal(0, ergebnis.Rückgabe)
        Assert.Contains("Lizenz: Demomodus", ergebnis.Ausgabe)
        Assert.Contains("Lizenznehmer:  Muster Software GmbH", ergebnis.Ausgabe)
    End Sub

    <Theory>
    <InlineData("[ALVEDOR]|elbeLiaNeu=ALVEDORDongle|[Allgemein]|LicServer=127.0.0.1|", "", "Lizenz verweigert")>
    <InlineData("[ALVEDOR]|elbeLiaNeu=Version3|", "", "(HaspLizenzException): Anmeldung Benutzer fehlgeschlagen")>
    <InlineData("[HASP]|NetHASP=1|", "", "(HaspLizenzException): Login in Lizenz")>
    <InlineData("", "bnNETMCust.lic", "(MirageLizenzException): Lizenz prüfen")>
    Public Sub Ein_eingerichteter_Schutz_weist_ab_und_der_Start_endet(ini As String, lizenzdatei As String, meldung As String)
        Dim ordner As String = Datenordner(ini)
        If lizenzdatei <> "" Then File.WriteAllText(ordner & lizenzdatei, "Lizenz")
        Dim ergebnis = Starten(ordner, "lizenzinfo")
        Assert.Equal(3, ergebnis.Rückgabe)
        Assert.Contains(meldung, ergebnis.Ausgabe)
        Assert.DoesNotContain("Seriennummer:", ergebnis.Ausgabe)
    End Sub

    <Fact>
    Public Sub Eine_Lizenzdatei_im_relativ_genannten_Datenordner_weist_ab()
        Dim ordner As String = Datenordner("")
        File.WriteAllText(ordner & "bnNETMCust.lic", "Lizenz")
        ' Derselbe Ordner als Verweis im Arbeitsordner, den der Start erbt, und so relativ genannt (ohne ./ davor).
        Dim verweis As String = Path.GetFileName(ordner.TrimEnd("/"c))
        Process.Start("ln", "-sfn """ & ordner & """ " & verweis).WaitForExit()
        Try
            Dim ergebnis = Starten(verweis & "/", "schutzart")
            Assert.Equal(3, ergebnis.Rückgabe)
            Assert.Contains("(MirageLizenzException): Lizenz prüfen", ergebnis.Ausgabe)
        Finally
            File.Delete(verweis)
        End Try
    End Sub

End Class
