<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAktivierungSafenet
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
        Dim lblInfoTeilA As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAktivierungSafenet))
        btnAktivieren = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        btnZurück = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        tbAktivierungsCodeTeilA = New ALVEDOR.Common.Controls.bnNETControls.bnNETTextWithButton()
        lblInfoTeilA = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(-74, 239)
        Me.lblStatus.Size = New System.Drawing.Size(680, 22)
        '
        'lblInfoTeilA
        '
        lblInfoTeilA.AutoSize = True
        lblInfoTeilA.Location = New System.Drawing.Point(27, 29)
        lblInfoTeilA.Name = "lblInfoTeilA"
        lblInfoTeilA.Size = New System.Drawing.Size(183, 13)
        lblInfoTeilA.TabIndex = 11
        lblInfoTeilA.Text = "Wählen Sie die Aktivierungsdatei aus"
        '
        'btnAktivieren
        '
        Me.btnAktivieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAktivieren.BackColor = System.Drawing.SystemColors.Control
        Me.btnAktivieren.bnImage = CType(resources.GetObject("btnAktivieren.bnImage"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnImageDisabled = CType(resources.GetObject("btnAktivieren.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnImageDown = CType(resources.GetObject("btnAktivieren.bnImageDown"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnInfoObject = Me.lblStatus
        Me.btnAktivieren.bnInfoText = "Mit der Aktivierung fortfahren...."
        Me.btnAktivieren.bnLizenzVorhanden = True
        Me.btnAktivieren.bnLogikVorhanden = True
        Me.btnAktivieren.bnParentButton = Me.btnZurück
        Me.btnAktivieren.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Rechts
        Me.btnAktivieren.bnRechtVorhanden = True
        Me.btnAktivieren.CausesValidation = False
        Me.btnAktivieren.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAktivieren.IsDefault = False
        Me.btnAktivieren.Location = New System.Drawing.Point(415, 26)
        Me.btnAktivieren.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.Name = "btnAktivieren"
        Me.btnAktivieren.Size = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.TabIndex = 10
        Me.btnAktivieren.Text = "&Aktivieren"
        '
        'btnZurück
        '
        Me.btnZurück.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZurück.BackColor = System.Drawing.SystemColors.Control
        Me.btnZurück.bnImage = CType(resources.GetObject("btnZurück.bnImage"), System.Drawing.Bitmap)
        Me.btnZurück.bnImageDisabled = CType(resources.GetObject("btnZurück.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnZurück.bnImageDown = CType(resources.GetObject("btnZurück.bnImageDown"), System.Drawing.Bitmap)
        Me.btnZurück.bnInfoObject = Me.lblStatus
        Me.btnZurück.bnInfoText = "Zurück..."
        Me.btnZurück.bnLizenzVorhanden = True
        Me.btnZurück.bnLogikVorhanden = True
        Me.btnZurück.bnParentButton = Nothing
        Me.btnZurück.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Rechts_Unten
        Me.btnZurück.bnRechtVorhanden = True
        Me.btnZurück.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Zurück
        Me.btnZurück.CausesValidation = False
        Me.btnZurück.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnZurück.IsDefault = False
        Me.btnZurück.Location = New System.Drawing.Point(415, 56)
        Me.btnZurück.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnZurück.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnZurück.Name = "btnZurück"
        Me.btnZurück.Size = New System.Drawing.Size(113, 29)
        Me.btnZurück.TabIndex = 9
        Me.btnZurück.Text = "&Zurück"
        '
        'tbAktivierungsCodeTeilA
        '
        Me.tbAktivierungsCodeTeilA.bnButtonEnabled = True
        Me.tbAktivierungsCodeTeilA.bnTextBoxEnabled = True
        Me.tbAktivierungsCodeTeilA.Location = New System.Drawing.Point(30, 48)
        Me.tbAktivierungsCodeTeilA.MaxLength = 32767
        Me.tbAktivierungsCodeTeilA.Name = "tbAktivierungsCodeTeilA"
        Me.tbAktivierungsCodeTeilA.SelectedText = ""
        Me.tbAktivierungsCodeTeilA.SelectionLength = 0
        Me.tbAktivierungsCodeTeilA.SelectionStart = 0
        Me.tbAktivierungsCodeTeilA.Size = New System.Drawing.Size(367, 24)
        Me.tbAktivierungsCodeTeilA.TabIndex = 12
        '
        'frmAktivierungSafenet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.bnShowInfoPanel = True
        Me.CancelButton = Me.btnZurück
        Me.ClientSize = New System.Drawing.Size(533, 97)
        Me.Controls.Add(Me.tbAktivierungsCodeTeilA)
        Me.Controls.Add(lblInfoTeilA)
        Me.Controls.Add(Me.btnAktivieren)
        Me.Controls.Add(Me.btnZurück)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAktivierungSafenet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Aktivierung/Änderung Lizenzierung"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnZurück, 0)
        Me.Controls.SetChildIndex(Me.btnAktivieren, 0)
        Me.Controls.SetChildIndex(lblInfoTeilA, 0)
        Me.Controls.SetChildIndex(Me.tbAktivierungsCodeTeilA, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAktivieren As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnZurück As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents tbAktivierungsCodeTeilA As ALVEDOR.Common.Controls.bnNETControls.bnNETTextWithButton
End Class
