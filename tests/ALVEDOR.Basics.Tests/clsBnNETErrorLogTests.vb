Imports System.Windows.Forms

Public Class clsBnNETErrorLogTests

    <Fact>
    Public Sub SilentMode_speichert_die_Meldung_statt_sie_anzuzeigen()
        Dim sOrdner As String = Path.Combine(Path.GetTempPath(), "basics-log-" & Guid.NewGuid.ToString("N"))
        Environment.SetEnvironmentVariable("ProgramFiles", sOrdner)
        clsBnNETErrorLog.SilentMode = True
        Try
            Throw New InvalidOperationException("kaputt")
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Test", "Meldung an den Benutzer")
        End Try
        Assert.True(clsBnNETErrorLog.SilentModeError(""))
        Assert.StartsWith("Meldung an den Benutzer", clsBnNETErrorLog.SilentErrorMessage(""))
        Assert.Contains("kaputt", clsBnNETErrorLog.SilentErrorMessage(""))
        ' Switching silent mode off again keeps later tests in this assembly from running silently
        ' by accident.
        clsBnNETErrorLog.SilentMode = False
        Assert.False(clsBnNETErrorLog.SilentMode)
        ' Geschrieben wird trotzdem, in log\ unter BNWINLOCAL_PATH.
        Assert.Contains("kaputt", File.ReadAllText(Directory.GetFiles(sOrdner, "*.log", SearchOption.AllDirectories).Single()))
        Directory.Delete(sOrdner, True)
    End Sub

End Class
