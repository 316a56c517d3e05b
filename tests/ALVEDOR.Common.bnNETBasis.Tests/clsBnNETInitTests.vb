' Fenster und Umgebungsvariablen (ProgramFiles) vertragen keine parallelen Tests.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class clsBnNETInitTests

    <Fact>
    Public Sub LoginInfo_liefert_Firma_und_Benutzer()
        ' LoginInfo is shared state, so it is reset before each assignment. The value is split at
        ' the tab into company and user.
        clsBnNETInit.ResetLoginInfo()
        clsBnNETInit.LoginInfo = "F01" & vbTab & "U7"
        Assert.Equal("F01", clsBnNETInit.FirmenID)
        Assert.Equal("U7", clsBnNETInit.BenutzerID)

        ' Ohne Tabulator ist der Wert allein der Benutzer.
        clsBnNETInit.ResetLoginInfo()
        clsBnNETInit.LoginInfo = "U8"
        Assert.Equal("", clsBnNETInit.FirmenID)
        Assert.Equal("U8", clsBnNETInit.BenutzerID)
    End Sub

    <Fact>
    Public Sub Verschluesselung_kehrt_um()
        ' The ciphertext must differ from the input and decrypt back to it.
        Dim sGeheim As String = Security.encryptString("Hallo Welt")
        Assert.NotEqual("Hallo Welt", sGeheim)
        Assert.Equal("Hallo Welt", Security.decryptString(sGeheim))
        ' Was sich nicht entschlüsseln lässt, ist ein Fehler und kein Klartext.
        Assert.Throws(Of FormatException)(Function() Security.decryptString("kein Base64"))
    End Sub

    <Fact>
    Public Sub Adresseinschraenkung_ohne_Benutzerverwaltung_ist_ein_Fehler()
        ' ProgramFiles is pointed at a new, empty temp folder, so the DLL looked up under it
        ' cannot be found. The old value is restored in Finally.
        Dim sVorher As String = Environment.GetEnvironmentVariable("ProgramFiles")
        Environment.SetEnvironmentVariable("ProgramFiles", IO.Path.Combine(IO.Path.GetTempPath(), "ohneBenVerw-" & Guid.NewGuid.ToString("N")))
        clsBnNETInit.ResetLoginInfo()
        clsBnNETInit.LoginInfo = "F01" & vbTab & "U7"
        ' SilentMode keeps the error log from opening a window during the test.
        clsBnNETErrorLog.SilentMode = True
        Try
            ' Ohne bin\bnNETBenVerwSrv.dll ist die Einschränkung unbekannt, nicht leer (= alle Adressen).
            Assert.Throws(Of IO.FileNotFoundException)(Function() clsBnNETUserRights.GetAdressEinschraenkung())
        Finally
            clsBnNETErrorLog.SilentMode = False
            Environment.SetEnvironmentVariable("ProgramFiles", sVorher)
        End Try
    End Sub

    <Fact>
    Public Sub Kalenderwoche_nach_ISO()
#Disable Warning BC40008
        ' ISO weeks start on Monday, and week 1 is the week containing the year's first Thursday.
        ' Early January days before that belong to the previous year's last week, here 53. Late
        ' December days in the next year's week 1 return 1.
        Assert.Equal(53, clsBnNETRessources.getKW(New Date(2021, 1, 1)))
        Assert.Equal(1, clsBnNETRessources.getKW(New Date(2024, 12, 30)))
#Enable Warning BC40008
    End Sub

    <Fact>
    Public Sub Icons_Cursor_und_bnwinlocal_Pfad()
#Disable Warning BC40008
        ' The class is obsolete; the warning directives around this test suppress that.
        Dim oRes As New clsBnNETRessources
        Assert.Equal(New Drawing.Size(32, 32), oRes.APP_ICON32x32AsBitmap.Size)
        Assert.Equal(New Drawing.Size(16, 16), oRes.APP_ICON16x16.Size)
        ' The context-menu hand must be a cursor of its own, not the default.
        Assert.NotSame(Windows.Forms.Cursors.Default, oRes(clsBnNETRessources.enuCursors.ContextMenuHand))

        Dim sVorher As String = Environment.GetEnvironmentVariable("ProgramFiles")
        Environment.SetEnvironmentVariable("ProgramFiles", IO.Path.GetTempPath() & "pf")
        ' The path is built from ProgramFiles when read, with "\bnwinlocal\" appended using
        ' backslashes.
        Assert.Equal(IO.Path.GetTempPath() & "pf\bnwinlocal\", clsBnNETRessources.BNWINLOCAL_PATH)
        Environment.SetEnvironmentVariable("ProgramFiles", sVorher)
#Enable Warning BC40008
    End Sub

    <Fact>
    Public Sub Fehlerprotokoll_auch_fuer_eine_nie_geworfene_Ausnahme()
        Dim sVorher As String = Environment.GetEnvironmentVariable("ProgramFiles")
        ' A fresh folder keeps log files of this test apart from others.
        Environment.SetEnvironmentVariable("ProgramFiles", IO.Path.Combine(IO.Path.GetTempPath(), "log013-" & Guid.NewGuid.ToString("N")))
        clsBnNETErrorLog.SilentMode = True
        ' The exception is never thrown, so it carries no stack trace. Logging must still record
        ' its message.
        clsBnNETErrorLog.ErrorLog(New InvalidOperationException("nie geworfen"), "Test", "Meldung", Windows.Forms.MessageBoxIcon.Error)
        ' In silent mode the message is collected and returned by SilentErrorMessage instead of
        ' being shown.
        Assert.Contains("nie geworfen", clsBnNETErrorLog.SilentErrorMessage(""))
        clsBnNETErrorLog.SilentMode = False
        Environment.SetEnvironmentVariable("ProgramFiles", sVorher)
    End Sub

    <Fact>
    Public Sub Fehlerfenster_zeigt_Meldung_und_Details()
        Dim sVorher As String = Environment.GetEnvironmentVariable("ProgramFiles")
        Environment.SetEnvironmentVariable("ProgramFiles", IO.Path.Combine(IO.Path.GetTempPath(), "log013-" & Guid.NewGuid.ToString("N")))
        Dim sTitel As String = "", sMeldung As String = "", sDetails As String = ""
        ' Without SilentMode, ErrorLog opens its window modally. This timer reads title and
        ' message, clicks Details so the details text is filled, then closes the window.
        Dim tmr As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                                     If frm.Name = "frmErrorMessage" Then
                                         tmr.Stop()
                                         sTitel = frm.Text
                                         sMeldung = frm.Controls.Find("lblMessage", True)(0).Text
                                         CType(frm.Controls.Find("btnDetails", True)(0), Windows.Forms.Button).PerformClick()
                                         sDetails = frm.Controls.Find("txtDetails", True)(0).Text
                                         CType(frm.Controls.Find("btnClose", True)(0), Windows.Forms.Button).PerformClick()
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        ' This call returns only after the timer has pressed btnClose.
        clsBnNETErrorLog.ErrorLog(New IO.FileNotFoundException("kwpvb001.dat fehlt"), "Vorlagen", "Die Vorlage fehlt.", Windows.Forms.MessageBoxIcon.Error)
        tmr.Dispose()
        Environment.SetEnvironmentVariable("ProgramFiles", sVorher)
        Assert.Equal("Vorlagen", sTitel)
        Assert.Equal("Die Vorlage fehlt.", sMeldung)
        Assert.Contains("kwpvb001.dat fehlt", sDetails)
    End Sub

End Class
