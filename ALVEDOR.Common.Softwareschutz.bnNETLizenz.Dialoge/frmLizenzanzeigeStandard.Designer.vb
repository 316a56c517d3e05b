<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLizenzanzeigeStandard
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
        Dim lblBeschriftung As System.Windows.Forms.Label
        Dim lblModule As System.Windows.Forms.Label
        Me.UcObereLeiste1 = New ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.ucObereLeiste()
        Me.lblLizenznehmer = New System.Windows.Forms.Label()
        Me.lblWerte = New System.Windows.Forms.Label()
        Me.lstModule = New System.Windows.Forms.ListBox()
        Me.btnAktivieren = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnAdresse = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnUmzug = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnSchließen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        lblBeschriftung = New System.Windows.Forms.Label()
        lblModule = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'UcObereLeiste1
        '
        Me.UcObereLeiste1.Location = New System.Drawing.Point(0, 0)
        Me.UcObereLeiste1.Name = "UcObereLeiste1"
        Me.UcObereLeiste1.Size = New System.Drawing.Size(644, 50)
        '
        'lblLizenznehmer
        '
        Me.lblLizenznehmer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblLizenznehmer.Location = New System.Drawing.Point(13, 65)
        Me.lblLizenznehmer.Name = "lblLizenznehmer"
        Me.lblLizenznehmer.Size = New System.Drawing.Size(480, 75)
        Me.lblLizenznehmer.Text = "Kein Lizenznehmer hinterlegt"
        '
        'lblBeschriftung
        '
        lblBeschriftung.Location = New System.Drawing.Point(13, 150)
        lblBeschriftung.Name = "lblBeschriftung"
        lblBeschriftung.Size = New System.Drawing.Size(150, 70)
        lblBeschriftung.Text = "Softwareschutz:" & vbCrLf & "Benutzer:" & vbCrLf & "Updatenummer:" & vbCrLf & "Laufzeit bis:"
        '
        'lblWerte
        '
        Me.lblWerte.Location = New System.Drawing.Point(170, 150)
        Me.lblWerte.Name = "lblWerte"
        Me.lblWerte.Size = New System.Drawing.Size(320, 70)
        '
        'lblModule
        '
        lblModule.Location = New System.Drawing.Point(13, 225)
        lblModule.Name = "lblModule"
        lblModule.Size = New System.Drawing.Size(150, 20)
        lblModule.Text = "Gültige Module:"
        '
        'lstModule
        '
        Me.lstModule.Location = New System.Drawing.Point(13, 245)
        Me.lstModule.Name = "lstModule"
        Me.lstModule.Size = New System.Drawing.Size(480, 120)
        Me.lstModule.TabIndex = 0
        '
        'btnAktivieren
        '
        Me.btnAktivieren.bnInfoObject = Me.lblStatus
        Me.btnAktivieren.bnInfoText = "Weiter zur Aktivierung der Lizenz..."
        Me.btnAktivieren.Location = New System.Drawing.Point(515, 245)
        Me.btnAktivieren.Name = "btnAktivieren"
        Me.btnAktivieren.Size = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.TabIndex = 1
        Me.btnAktivieren.Text = "&Aktivieren"
        '
        'btnAdresse
        '
        Me.btnAdresse.bnInfoObject = Me.lblStatus
        Me.btnAdresse.bnInfoText = "Die Lizenzadresse ändern..."
        Me.btnAdresse.Location = New System.Drawing.Point(515, 275)
        Me.btnAdresse.Name = "btnAdresse"
        Me.btnAdresse.Size = New System.Drawing.Size(113, 29)
        Me.btnAdresse.TabIndex = 2
        Me.btnAdresse.Text = "A&dresse ändern"
        '
        'btnUmzug
        '
        Me.btnUmzug.bnInfoObject = Me.lblStatus
        Me.btnUmzug.bnInfoText = "Die Lizenz verschieben..."
        Me.btnUmzug.Location = New System.Drawing.Point(515, 305)
        Me.btnUmzug.Name = "btnUmzug"
        Me.btnUmzug.Size = New System.Drawing.Size(113, 29)
        Me.btnUmzug.TabIndex = 3
        Me.btnUmzug.Text = "&Umzug"
        '
        'btnSchließen
        '
        Me.btnSchließen.bnInfoObject = Me.lblStatus
        Me.btnSchließen.bnInfoText = "Die Lizenzanzeige schließen..."
        Me.btnSchließen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSchließen.Location = New System.Drawing.Point(515, 335)
        Me.btnSchließen.Name = "btnSchließen"
        Me.btnSchließen.Size = New System.Drawing.Size(113, 29)
        Me.btnSchließen.TabIndex = 4
        Me.btnSchließen.Text = "&Schließen"
        '
        'frmLizenzanzeigeStandard
        '
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnSchließen
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.UcObereLeiste1)
        Me.Controls.Add(Me.lblLizenznehmer)
        Me.Controls.Add(lblBeschriftung)
        Me.Controls.Add(Me.lblWerte)
        Me.Controls.Add(lblModule)
        Me.Controls.Add(Me.lstModule)
        Me.Controls.Add(Me.btnAktivieren)
        Me.Controls.Add(Me.btnAdresse)
        Me.Controls.Add(Me.btnUmzug)
        Me.Controls.Add(Me.btnSchließen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLizenzanzeigeStandard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "alvedor-bnWin.net - Lizenz"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UcObereLeiste1 As ucObereLeiste
    Friend WithEvents lblLizenznehmer As System.Windows.Forms.Label
    Friend WithEvents lblWerte As System.Windows.Forms.Label
    Friend WithEvents lstModule As System.Windows.Forms.ListBox
    Friend WithEvents btnAktivieren As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnAdresse As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnUmzug As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnSchließen As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
End Class
