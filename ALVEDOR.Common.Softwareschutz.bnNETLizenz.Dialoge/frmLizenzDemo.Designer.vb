<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLizenzDemo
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
        Dim lblInfo As System.Windows.Forms.Label
        Me.UcObereLeiste1 = New ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.ucObereLeiste()
        Me.btnDemo = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnLizenzieren = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnBeenden = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        lblInfo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'UcObereLeiste1
        '
        Me.UcObereLeiste1.Location = New System.Drawing.Point(0, 0)
        Me.UcObereLeiste1.Name = "UcObereLeiste1"
        Me.UcObereLeiste1.Size = New System.Drawing.Size(644, 50)
        '
        'lblInfo
        '
        lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        lblInfo.Location = New System.Drawing.Point(13, 70)
        lblInfo.Name = "lblInfo"
        lblInfo.Size = New System.Drawing.Size(480, 150)
        lblInfo.Text = "Willkommen!" & vbCrLf & vbCrLf & "Es wurde kein Kopierschutz gefunden. Sie können das Programm als Demoversion starten; " & _
            "alle lizenzpflichtigen Module sind dann gesperrt." & vbCrLf & vbCrLf & _
            "Haben Sie den Kopierschutz eingerichtet (Lizenzdatei, Dongle oder Lizenzserver), wählen Sie ""Lizenzieren""."
        '
        'btnDemo
        '
        Me.btnDemo.bnInfoObject = Me.lblStatus
        Me.btnDemo.bnInfoText = "Das Programm als Demoversion starten..."
        Me.btnDemo.Location = New System.Drawing.Point(515, 130)
        Me.btnDemo.Name = "btnDemo"
        Me.btnDemo.Size = New System.Drawing.Size(113, 29)
        Me.btnDemo.TabIndex = 0
        Me.btnDemo.Text = "&Demoversion"
        '
        'btnLizenzieren
        '
        Me.btnLizenzieren.bnInfoObject = Me.lblStatus
        Me.btnLizenzieren.bnInfoText = "Den Kopierschutz erneut suchen..."
        Me.btnLizenzieren.Location = New System.Drawing.Point(515, 160)
        Me.btnLizenzieren.Name = "btnLizenzieren"
        Me.btnLizenzieren.Size = New System.Drawing.Size(113, 29)
        Me.btnLizenzieren.TabIndex = 1
        Me.btnLizenzieren.Text = "&Lizenzieren"
        '
        'btnBeenden
        '
        Me.btnBeenden.bnInfoObject = Me.lblStatus
        Me.btnBeenden.bnInfoText = "Das Programm beenden..."
        Me.btnBeenden.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBeenden.Location = New System.Drawing.Point(515, 190)
        Me.btnBeenden.Name = "btnBeenden"
        Me.btnBeenden.Size = New System.Drawing.Size(113, 29)
        Me.btnBeenden.TabIndex = 2
        Me.btnBeenden.Text = "&Beenden"
        '
        'frmLizenzDemo
        '
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnBeenden
        Me.ClientSize = New System.Drawing.Size(640, 260)
        Me.Controls.Add(Me.UcObereLeiste1)
        Me.Controls.Add(lblInfo)
        Me.Controls.Add(Me.btnDemo)
        Me.Controls.Add(Me.btnLizenzieren)
        Me.Controls.Add(Me.btnBeenden)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLizenzDemo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "alvedor-bnWin.net - Demoversion"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UcObereLeiste1 As ucObereLeiste
    Friend WithEvents btnDemo As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnLizenzieren As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnBeenden As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
End Class
