''' <summary>
''' Seriennummer und Passwort, mit denen eine ins Internet ausgelagerte Lizenz zurückgeholt wird.
''' </summary>
Friend Class frmPasswordRetrieve
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    Friend ReadOnly Property Passwd As String
        Get
            Return tbPasswort.Text
        End Get
    End Property

    Friend ReadOnly Property SerialNr As String
        Get
            Return tbSeriennummer.Text.Trim
        End Get
    End Property

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If String.IsNullOrEmpty(SerialNr) OrElse String.IsNullOrEmpty(Passwd) Then
            MessageBox.Show("Geben Sie Seriennummer und Passwort ein.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

End Class
