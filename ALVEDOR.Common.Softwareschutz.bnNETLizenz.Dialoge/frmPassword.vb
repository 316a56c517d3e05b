''' <summary>
''' Vergabe des Passworts, unter dem die Lizenz beim Auslagern ins Internet abgelegt wird.
''' Das Passwort wird zweimal eingegeben; Ok gibt es erst, wenn beide Eingaben gleich und nicht leer sind.
''' </summary>
Friend Class frmPassword
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Public Sub New(ByVal Seriennummer As String)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        lblSeriennummer.Text = "Lizenz S/N " & Seriennummer
    End Sub

    Friend Function getPasswd() As String
        Return tbPasswort.Text
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If String.IsNullOrEmpty(tbPasswort.Text) Then
            MessageBox.Show("Geben Sie ein Passwort ein.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf Not String.Equals(tbPasswort.Text, tbWiederholung.Text) Then
            MessageBox.Show("Die beiden Eingaben stimmen nicht überein.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

End Class
