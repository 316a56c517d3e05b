<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPassword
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
        Me.lblSeriennummer = New System.Windows.Forms.Label()
        Me.tbPasswort = New System.Windows.Forms.TextBox()
        Me.tbWiederholung = New System.Windows.Forms.TextBox()
        Me.btnOk = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnAbbrechen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        lblFeld1 = New System.Windows.Forms.Label()
        lblFeld2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSeriennummer
        '
        Me.lblSeriennummer.Location = New System.Drawing.Point(13, 12)
        Me.lblSeriennummer.Name = "lblSeriennummer"
        Me.lblSeriennummer.Size = New System.Drawing.Size(330, 20)
        '
        'lblFeld1
        '
        lblFeld1.Location = New System.Drawing.Point(13, 45)
        lblFeld1.Name = "lblFeld1"
        lblFeld1.Size = New System.Drawing.Size(120, 20)
        lblFeld1.Text = "Passwort:"
        '
        'tbPasswort
        '
        Me.tbPasswort.Location = New System.Drawing.Point(140, 42)
        Me.tbPasswort.Name = "tbPasswort"
        Me.tbPasswort.PasswordChar = "*"c
        Me.tbPasswort.Size = New System.Drawing.Size(200, 20)
        Me.tbPasswort.TabIndex = 0
        '
        'lblFeld2
        '
        lblFeld2.Location = New System.Drawing.Point(13, 75)
        lblFeld2.Name = "lblFeld2"
        lblFeld2.Size = New System.Drawing.Size(120, 20)
        lblFeld2.Text = "Wiederholung:"
        '
        'tbWiederholung
        '
        Me.tbWiederholung.Location = New System.Drawing.Point(140, 72)
        Me.tbWiederholung.Name = "tbWiederholung"
        Me.tbWiederholung.PasswordChar = "*"c
        Me.tbWiederholung.Size = New System.Drawing.Size(200, 20)
        Me.tbWiederholung.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.bnInfoObject = Me.lblStatus
        Me.btnOk.bnInfoText = "Das Passwort übernehmen..."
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
        'frmPassword
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnAbbrechen
        Me.ClientSize = New System.Drawing.Size(485, 140)
        Me.Controls.Add(Me.lblSeriennummer)
        Me.Controls.Add(lblFeld1)
        Me.Controls.Add(Me.tbPasswort)
        Me.Controls.Add(lblFeld2)
        Me.Controls.Add(Me.tbWiederholung)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPassword"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Passwort für die Lizenz"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSeriennummer As System.Windows.Forms.Label
    Friend WithEvents tbPasswort As System.Windows.Forms.TextBox
    Friend WithEvents tbWiederholung As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnAbbrechen As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
End Class
