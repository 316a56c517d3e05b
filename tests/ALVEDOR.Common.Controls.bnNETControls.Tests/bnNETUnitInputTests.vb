Imports ALVEDOR.Common.bnNETBasis

''' <summary>Die Einheiten-Auswahl liest MengenEh: Haupteinheit und Nachkommastellen je Einheit.</summary>
<Collection("Fenster")>
Public Class bnNETUnitInputTests

    <Fact>
    Public Sub Einheit_liefert_Haupteinheit_und_Nachkommastellen()
        ' Reading Pfad builds the data folder and sets AppPath, LoginInfo and the de-DE culture
        ' that Init relies on. The returned value itself is not used.
        Dim sDaten As String = Testdaten.Pfad
        Using oForm As New Form, oEinheit As New bnNETUnitInput
            oForm.Controls.Add(oEinheit)
            Assert.True(oEinheit.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, False))
            oEinheit.bnEinheit = "M"
            ' The lookup ignores case and returns the spelling stored in MengenEh ("M" comes back
            ' as "m"), together with that unit's decimals.
            Assert.Equal("m", oEinheit.bnEinheit)
            Assert.Equal(2, oEinheit.bnNachkommastellen)
            oEinheit.bnEinheit = "Stk"
            Assert.Equal(0, oEinheit.bnNachkommastellen)
            ' Eine Einheit, die die Liste nicht kennt, bleibt als Text mit 2 Nachkommastellen.
            oEinheit.bnEinheit = "Sack"
            ' An unknown unit is kept as typed and falls back to 2 decimals, as the test comment
            ' states.
            Assert.Equal("Sack", oEinheit.bnEinheit)
            Assert.Equal(2, oEinheit.bnNachkommastellen)
        End Using
    End Sub

    <Fact>
    Public Sub Einheitenverwaltung_speichert_Einheiten_und_Nachkommastellen()
        Dim sDaten As String = Testdaten.Pfad
        Using oForm As New Form, oEinheit As New bnNETUnitInput
            oForm.Controls.Add(oEinheit)
            oForm.Show()
            oEinheit.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, False)
            ' Der Dialog ist modal: ein Zeitgeber bearbeitet die erste Zeile (Gewicht) und schließt ihn.
            Dim oZeitgeber As New Timer With {.Interval = 200}
            ' The dialog opened below is modal, so this tick runs inside its message loop. It
            ' stops itself first so it acts only once.
            AddHandler oZeitgeber.Tick, Sub()
                                            oZeitgeber.Stop()
                                            ' The unit dialog is the most recently opened form.
                                            Dim oDialog As Form = Application.OpenForms.Cast(Of Form)().Last()
                                            Dim txtEinheiten As TextBox = clsFenster.Steuerelement(Of TextBox)(oDialog, "txtEinheiten")
                                            Dim oStellen As Control = clsFenster.Steuerelement(Of Control)(oDialog, "C1neNachkommaStellen")
                                            txtEinheiten.Text = "kg;g;t;Zentner;"
                                            ' No focus change happens here, so OnLeave is raised
                                            ' by hand after each change, which is when the dialog
                                            ' takes over the value.
                                            Leave(txtEinheiten)
                                            oStellen.Text = "7"
                                            Leave(oStellen)
                                            oDialog.Close()
                                        End Sub
            oZeitgeber.Start()
            ' PerformClick returns only after the timer has closed the dialog.
            clsFenster.Steuerelement(Of Button)(oEinheit, "btnUnitEdit").PerformClick()
            ' 7 Nachkommastellen werden auf 4 begrenzt; die Auswahl liest die Einheiten neu.
            oEinheit.bnEinheit = "kg"
            ' The 7 typed in is clipped to 4. Setting bnEinheit afterwards shows the selection
            ' reads the edited list.
            Assert.Equal(4, oEinheit.bnNachkommastellen)
            ' Exactly one MengenEh row in datacVer must hold the edited units string with the
            ' clipped 4 decimals.
            Assert.Equal(1, Testdaten.Anzahl("datacVer", "SELECT * FROM MengenEh WHERE MengenInt = 'kg;g;t;Zentner;' AND MengenNk = 4"))
        End Using
    End Sub

    ''' <summary>
    ''' OnLeave is protected, so it is called by reflection.
    ''' </summary>
    Private Shared Sub Leave(oControl As Control)
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oControl, New Object() {EventArgs.Empty})
    End Sub

End Class
