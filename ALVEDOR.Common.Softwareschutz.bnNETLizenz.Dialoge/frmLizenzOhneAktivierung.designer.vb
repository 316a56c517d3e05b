<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLizenzOhneAktivierung
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim lblInfoAblauf1 As System.Windows.Forms.Label
        Dim lblRestlaufzeit As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLizenzOhneAktivierung))
        Me.tbAblaufdatum = New System.Windows.Forms.TextBox()
        Me.lblInfoVP = New System.Windows.Forms.Label()
        Me.btnAktivieren = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnWeiter = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.UcObereLeiste1 = New ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.ucObereLeiste()
        lblInfoAblauf1 = New System.Windows.Forms.Label()
        lblRestlaufzeit = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 625)
        Me.lblStatus.Size = New System.Drawing.Size(770, 22)
        '
        'lblInfoAblauf1
        '
        lblInfoAblauf1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblInfoAblauf1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblInfoAblauf1.Location = New System.Drawing.Point(13, 121)
        lblInfoAblauf1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        lblInfoAblauf1.Name = "lblInfoAblauf1"
        lblInfoAblauf1.Size = New System.Drawing.Size(619, 218)
        lblInfoAblauf1.TabIndex = 7
        lblInfoAblauf1.Text = resources.GetString("lblInfoAblauf1.Text")
        lblInfoAblauf1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblRestlaufzeit
        '
        lblRestlaufzeit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblRestlaufzeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblRestlaufzeit.Location = New System.Drawing.Point(13, 362)
        lblRestlaufzeit.Name = "lblRestlaufzeit"
        lblRestlaufzeit.Size = New System.Drawing.Size(619, 27)
        lblRestlaufzeit.TabIndex = 8
        lblRestlaufzeit.Text = "Ihre Lizenz läuft noch bis zum"
        lblRestlaufzeit.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tbAblaufdatum
        '
        Me.tbAblaufdatum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAblaufdatum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.tbAblaufdatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbAblaufdatum.Location = New System.Drawing.Point(264, 392)
        Me.tbAblaufdatum.Name = "tbAblaufdatum"
        Me.tbAblaufdatum.Size = New System.Drawing.Size(124, 24)
        Me.tbAblaufdatum.TabIndex = 9
        Me.tbAblaufdatum.Text = "31.12.2010"
        Me.tbAblaufdatum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInfoVP
        '
        Me.lblInfoVP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoVP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoVP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblInfoVP.Location = New System.Drawing.Point(13, 442)
        Me.lblInfoVP.Name = "lblInfoVP"
        Me.lblInfoVP.Size = New System.Drawing.Size(619, 48)
        Me.lblInfoVP.TabIndex = 10
        Me.lblInfoVP.Text = "Ihre Lizenz läuft in Kürze ab!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Wen" & _
            "den Sie sich an Ihren zuständigen Vertriebspartner!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblInfoVP.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnAktivieren
        '
        Me.btnAktivieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAktivieren.BackColor = System.Drawing.SystemColors.Control
        Me.btnAktivieren.bnImage = CType(resources.GetObject("btnAktivieren.bnImage"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnImageDisabled = CType(resources.GetObject("btnAktivieren.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnImageDown = CType(resources.GetObject("btnAktivieren.bnImageDown"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnInfoObject = Me.lblStatus
        Me.btnAktivieren.bnInfoText = "Weiter zur Aktivierung der Lizenz übers Internet oder Schlüsseleingabe..."
        Me.btnAktivieren.bnLizenzVorhanden = True
        Me.btnAktivieren.bnLogikVorhanden = True
        Me.btnAktivieren.bnParentButton = Me.btnWeiter
        Me.btnAktivieren.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.OberhalbVom
        Me.btnAktivieren.bnRechtVorhanden = True
        Me.btnAktivieren.CausesValidation = False
        Me.btnAktivieren.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAktivieren.IsDefault = False
        Me.btnAktivieren.Location = New System.Drawing.Point(655, 387)
        Me.btnAktivieren.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.Name = "btnAktivieren"
        Me.btnAktivieren.Size = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.TabIndex = 6
        Me.btnAktivieren.Text = "&Aktivieren"
        '
        'btnWeiter
        '
        Me.btnWeiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWeiter.BackColor = System.Drawing.SystemColors.Control
        Me.btnWeiter.bnImage = CType(resources.GetObject("btnWeiter.bnImage"), System.Drawing.Bitmap)
        Me.btnWeiter.bnImageDisabled = CType(resources.GetObject("btnWeiter.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnWeiter.bnImageDown = CType(resources.GetObject("btnWeiter.bnImageDown"), System.Drawing.Bitmap)
        Me.btnWeiter.bnInfoObject = Me.lblStatus
        Me.btnWeiter.bnInfoText = "Weiter zum Hauptprogramm..."
        Me.btnWeiter.bnLizenzVorhanden = True
        Me.btnWeiter.bnLogikVorhanden = True
        Me.btnWeiter.bnParentButton = Nothing
        Me.btnWeiter.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Unterhalb
        Me.btnWeiter.bnRechtVorhanden = True
        Me.btnWeiter.CausesValidation = False
        Me.btnWeiter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnWeiter.IsDefault = False
        Me.btnWeiter.Location = New System.Drawing.Point(655, 420)
        Me.btnWeiter.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnWeiter.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnWeiter.Name = "btnWeiter"
        Me.btnWeiter.Size = New System.Drawing.Size(113, 29)
        Me.btnWeiter.TabIndex = 5
        Me.btnWeiter.Text = "&Weiter"
        '
        'UcObereLeiste1
        '
        Me.UcObereLeiste1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcObereLeiste1.Location = New System.Drawing.Point(0, 0)
        Me.UcObereLeiste1.Margin = New System.Windows.Forms.Padding(0)
        Me.UcObereLeiste1.Name = "UcObereLeiste1"
        Me.UcObereLeiste1.Size = New System.Drawing.Size(644, 50)
        Me.UcObereLeiste1.TabIndex = 11
        '
        'frmLizenzOhneAktivierung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.bnShowInfoPanel = True
        Me.CancelButton = Me.btnWeiter
        Me.ClientSize = New System.Drawing.Size(770, 483)
        Me.Controls.Add(Me.UcObereLeiste1)
        Me.Controls.Add(Me.lblInfoVP)
        Me.Controls.Add(Me.tbAblaufdatum)
        Me.Controls.Add(lblRestlaufzeit)
        Me.Controls.Add(lblInfoAblauf1)
        Me.Controls.Add(Me.btnAktivieren)
        Me.Controls.Add(Me.btnWeiter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLizenzOhneAktivierung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "alvedor-bnWin.net - Lizenzierung"
        Me.Controls.SetChildIndex(Me.btnWeiter, 0)
        Me.Controls.SetChildIndex(Me.btnAktivieren, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(lblInfoAblauf1, 0)
        Me.Controls.SetChildIndex(lblRestlaufzeit, 0)
        Me.Controls.SetChildIndex(Me.tbAblaufdatum, 0)
        Me.Controls.SetChildIndex(Me.lblInfoVP, 0)
        Me.Controls.SetChildIndex(Me.UcObereLeiste1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnWeiter As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnAktivieren As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents tbAblaufdatum As System.Windows.Forms.TextBox
    Friend WithEvents lblInfoVP As System.Windows.Forms.Label
    Friend WithEvents UcObereLeiste1 As ucObereLeiste
End Class
