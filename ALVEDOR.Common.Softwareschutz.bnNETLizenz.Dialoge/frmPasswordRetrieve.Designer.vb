<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPasswordRetrieve
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim lblFeld1 As System.Windows.Forms.Label
        Dim lblFeld2 As System.Windows.Forms.Label
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.tbSeriennummer = New System.Windows.Forms.TextBox()
        Me.tbPasswort = New System.Windows.Forms.TextBox()
        Me.btnOk = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnAbbrechen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        lblFeld1 = New System.Windows.Forms.Label()
        lblFeld2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(13, 12)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(330, 20)
        Me.lblInfo.Text = "Seriennummer und Passwort der ausgelagerten Lizenz:"
        '
        'lblFeld1
        '
        lblFeld1.Location = New System.Drawing.Point(13, 45)
        lblFeld1.Name = "lblFeld1"
        lblFeld1.Size = New System.Drawing.Size(120, 20)
        lblFeld1.Text = "Seriennummer:"
        '
        'tbSeriennummer
        '
        Me.tbSeriennummer.Location = New System.Drawing.Point(140, 42)
        Me.tbSeriennummer.Name = "tbSeriennummer"
        Me.tbSeriennummer.Size = New System.Drawing.Size(200, 20)
        Me.tbSeriennummer.TabIndex = 0
        '
        'lblFeld2
        '
        lblFeld2.Location = New System.Drawing.Point(13, 75)
        lblFeld2.Name = "lblFeld2"
        lblFeld2.Size = New System.Drawing.Size(120, 20)
        lblFeld2.Text = "Passwort:"
        '
        'tbPasswort
        '
        Me.tbPasswort.Location = New System.Drawing.Point(140, 72)
        Me.tbPasswort.Name = "tbPasswort"
        Me.tbPasswort.PasswordChar = "*"c
        Me.tbPasswort.Size = New System.Drawing.Size(200, 20)
        Me.tbPasswort.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.bnInfoObject = Me.lblStatus
        Me.btnOk.bnInfoText = "Die Lizenz mit Seriennummer und Passwort abrufen..."
        Me.btnOk.Location = New System.Drawing.Point(360, 40)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(113, 29)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "&Ok"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.bnInfoObject = Me.lblStatus
        Me.btnAbbrechen.bnInfoText = "Abbrechen..."
        Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbbrechen.Location = New System.Drawing.Point(360, 70)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(113, 29)
        Me.btnAbbrechen.TabIndex = 3
        Me.btnAbbrechen.Text = "&Abbrechen"
        '
        'frmPasswordRetrieve
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnAbbrechen
        Me.ClientSize = New System.Drawing.Size(485, 140)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(lblFeld1)
        Me.Controls.Add(Me.tbSeriennummer)
        Me.Controls.Add(lblFeld2)
        Me.Controls.Add(Me.tbPasswort)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPasswordRetrieve"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lizenz zurückholen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents tbSeriennummer As System.Windows.Forms.TextBox
    Friend WithEvents tbPasswort As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnAbbrechen As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
End Class
