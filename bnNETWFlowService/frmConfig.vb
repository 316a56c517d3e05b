''' <summary>
''' Einstellungen des WorkFlow-Service: zeigt die Werte, die der Service hält, und meldet sie mit OK über ValuesChanged
''' zurück.
''' </summary>
Public Class frmConfig

	Public Event ValuesChanged(AppPath As String, DbOutputPath As String, LoginFirma As String, LoginBenutzer As String, Intervall As Integer, Log As Boolean, LogFull As Boolean)

	''' <summary>
	''' Zeigt die Werte modal an; mit OK werden die geänderten Werte über ValuesChanged gemeldet.
	''' </summary>
	Public Sub ShowEinstellungen(AppPath As String, DbOutputPath As String, LoginFirma As String, LoginBenutzer As String, Intervall As Integer, Log As Boolean, LogFull As Boolean)
		txtAppPath.Text = AppPath
		txtDbOutputPath.Text = DbOutputPath
		txtLoginFirma.Text = LoginFirma
		txtLoginBenutzer.Text = LoginBenutzer
		numIntervall.Value = Math.Max(numIntervall.Minimum, Math.Min(numIntervall.Maximum, Intervall))
		chkLog.Checked = Log
		chkLogFull.Checked = LogFull

		If ShowDialog() = DialogResult.OK Then
			RaiseEvent ValuesChanged(txtAppPath.Text, txtDbOutputPath.Text, txtLoginFirma.Text, txtLoginBenutzer.Text, CInt(numIntervall.Value), chkLog.Checked, chkLogFull.Checked)
		End If
	End Sub

	Private Sub btnAppPath_Click(sender As Object, e As EventArgs) Handles btnAppPath.Click
		OrdnerWaehlen(txtAppPath)
	End Sub

	Private Sub btnDbOutputPath_Click(sender As Object, e As EventArgs) Handles btnDbOutputPath.Click
		OrdnerWaehlen(txtDbOutputPath)
	End Sub

	Private Sub OrdnerWaehlen(txtPfad As TextBox)
		Using dlg As New FolderBrowserDialog
			dlg.SelectedPath = txtPfad.Text
			If dlg.ShowDialog(Me) = DialogResult.OK Then txtPfad.Text = dlg.SelectedPath
		End Using
	End Sub

End Class
