<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAktivierung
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
        Dim lblInfo_Aktivierungsart As System.Windows.Forms.Label
        Dim lblInfo_FrageCodeErhalten As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAktivierung))
        Me.btnAktivieren = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnZurück = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.GrpManuelleAktivierung = New System.Windows.Forms.GroupBox()
        Me.tbSchlüsselDatei = New ALVEDOR.Common.Controls.bnNETControls.bnNETTextWithButton()
        Me.lblDatei = New System.Windows.Forms.Label()
        Me.lblSchlüssel = New System.Windows.Forms.Label()
        Me.tbSchlüssel = New System.Windows.Forms.TextBox()
        Me.cboLL_EngueltigeFreischaltung = New ALVEDOR.Common.Drucken.bnNETcboLL.clsBnNETcboLL()
        Me.rdCodeAnfordern = New System.Windows.Forms.RadioButton()
        Me.rdCodeErhalten = New System.Windows.Forms.RadioButton()
        Me.rdOnline = New System.Windows.Forms.RadioButton()
        Me.rdManuell = New System.Windows.Forms.RadioButton()
        Me.WorkerOnline = New System.ComponentModel.BackgroundWorker()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        lblInfo_Aktivierungsart = New System.Windows.Forms.Label()
        lblInfo_FrageCodeErhalten = New System.Windows.Forms.Label()
        Me.GrpManuelleAktivierung.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 634)
        Me.lblStatus.Size = New System.Drawing.Size(676, 22)
        '
        'lblInfo_Aktivierungsart
        '
        lblInfo_Aktivierungsart.AutoSize = True
        lblInfo_Aktivierungsart.Location = New System.Drawing.Point(13, 27)
        lblInfo_Aktivierungsart.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        lblInfo_Aktivierungsart.Name = "lblInfo_Aktivierungsart"
        lblInfo_Aktivierungsart.Size = New System.Drawing.Size(197, 13)
        lblInfo_Aktivierungsart.TabIndex = 9
        lblInfo_Aktivierungsart.Text = "Wie möchten Sie Ihre Lizenz aktivieren?"
        '
        'lblInfo_FrageCodeErhalten
        '
        lblInfo_FrageCodeErhalten.Location = New System.Drawing.Point(15, 30)
        lblInfo_FrageCodeErhalten.Name = "lblInfo_FrageCodeErhalten"
        lblInfo_FrageCodeErhalten.Size = New System.Drawing.Size(350, 41)
        lblInfo_FrageCodeErhalten.TabIndex = 0
        lblInfo_FrageCodeErhalten.Text = "Haben Sie Ihren endgültigen Aktivierungscode bereits erhalten?"
        '
        'btnAktivieren
        '
        Me.btnAktivieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAktivieren.BackColor = System.Drawing.SystemColors.Control
        Me.btnAktivieren.bnImage = CType(resources.GetObject("btnAktivieren.bnImage"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnImageDisabled = CType(resources.GetObject("btnAktivieren.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnImageDown = CType(resources.GetObject("btnAktivieren.bnImageDown"), System.Drawing.Bitmap)
        Me.btnAktivieren.bnInfoObject = Nothing
        Me.btnAktivieren.bnInfoText = "Mit der Aktivierung fortfahren...."
        Me.btnAktivieren.bnLizenzVorhanden = True
        Me.btnAktivieren.bnLogikVorhanden = True
        Me.btnAktivieren.bnParentButton = Me.btnZurück
        Me.btnAktivieren.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.V3
        Me.btnAktivieren.bnRechtVorhanden = True
        Me.btnAktivieren.CausesValidation = False
        Me.btnAktivieren.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAktivieren.IsDefault = False
        Me.btnAktivieren.Location = New System.Drawing.Point(563, 403)
        Me.btnAktivieren.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.Name = "btnAktivieren"
        Me.btnAktivieren.Size = New System.Drawing.Size(113, 29)
        Me.btnAktivieren.TabIndex = 8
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
        Me.btnZurück.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.V2
        Me.btnZurück.bnRechtVorhanden = True
        Me.btnZurück.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.btnBack_03
        Me.btnZurück.CausesValidation = False
        Me.btnZurück.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnZurück.IsDefault = False
        Me.btnZurück.Location = New System.Drawing.Point(563, 438)
        Me.btnZurück.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnZurück.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnZurück.Name = "btnZurück"
        Me.btnZurück.Size = New System.Drawing.Size(113, 29)
        Me.btnZurück.TabIndex = 7
        Me.btnZurück.Text = "&Zurück"
        '
        'GrpManuelleAktivierung
        '
        Me.GrpManuelleAktivierung.Controls.Add(Me.tbSchlüsselDatei)
        Me.GrpManuelleAktivierung.Controls.Add(Me.lblDatei)
        Me.GrpManuelleAktivierung.Controls.Add(Me.lblSchlüssel)
        Me.GrpManuelleAktivierung.Controls.Add(Me.tbSchlüssel)
        Me.GrpManuelleAktivierung.Controls.Add(Me.cboLL_EngueltigeFreischaltung)
        Me.GrpManuelleAktivierung.Controls.Add(Me.rdCodeAnfordern)
        Me.GrpManuelleAktivierung.Controls.Add(Me.rdCodeErhalten)
        Me.GrpManuelleAktivierung.Controls.Add(lblInfo_FrageCodeErhalten)
        Me.GrpManuelleAktivierung.Enabled = False
        Me.GrpManuelleAktivierung.Location = New System.Drawing.Point(31, 135)
        Me.GrpManuelleAktivierung.Name = "GrpManuelleAktivierung"
        Me.GrpManuelleAktivierung.Size = New System.Drawing.Size(499, 317)
        Me.GrpManuelleAktivierung.TabIndex = 12
        Me.GrpManuelleAktivierung.TabStop = False
        Me.GrpManuelleAktivierung.Text = "Manuelle Aktivierung"
        '
        'tbSchlüsselDatei
        '
        Me.tbSchlüsselDatei.bnButtonEnabled = True
        Me.tbSchlüsselDatei.bnTextBoxEnabled = True
        Me.tbSchlüsselDatei.Location = New System.Drawing.Point(21, 227)
        Me.tbSchlüsselDatei.MaxLength = 32767
        Me.tbSchlüsselDatei.Name = "tbSchlüsselDatei"
        Me.tbSchlüsselDatei.ReadOnly = True
        Me.tbSchlüsselDatei.SelectedText = ""
        Me.tbSchlüsselDatei.SelectionLength = 0
        Me.tbSchlüsselDatei.SelectionStart = 0
        Me.tbSchlüsselDatei.Size = New System.Drawing.Size(458, 24)
        Me.tbSchlüsselDatei.TabIndex = 10
        Me.tbSchlüsselDatei.Visible = False
        '
        'lblDatei
        '
        Me.lblDatei.AutoSize = True
        Me.lblDatei.Location = New System.Drawing.Point(18, 202)
        Me.lblDatei.Name = "lblDatei"
        Me.lblDatei.Size = New System.Drawing.Size(75, 13)
        Me.lblDatei.TabIndex = 9
        Me.lblDatei.Text = "Schlüsseldatei"
        Me.lblDatei.Visible = False
        '
        'lblSchlüssel
        '
        Me.lblSchlüssel.AutoSize = True
        Me.lblSchlüssel.Location = New System.Drawing.Point(18, 146)
        Me.lblSchlüssel.Name = "lblSchlüssel"
        Me.lblSchlüssel.Size = New System.Drawing.Size(108, 13)
        Me.lblSchlüssel.TabIndex = 8
        Me.lblSchlüssel.Text = "Aktivierungsschlüssel"
        Me.lblSchlüssel.Visible = False
        '
        'tbSchlüssel
        '
        Me.tbSchlüssel.Location = New System.Drawing.Point(18, 165)
        Me.tbSchlüssel.Name = "tbSchlüssel"
        Me.tbSchlüssel.Size = New System.Drawing.Size(461, 20)
        Me.tbSchlüssel.TabIndex = 7
        Me.tbSchlüssel.Visible = False
        '
        'cboLL_EngueltigeFreischaltung
        '
        Me.cboLL_EngueltigeFreischaltung.AktualFormularPath = "                                                                                                    "
        Me.cboLL_EngueltigeFreischaltung.DataSource = Nothing
        Me.cboLL_EngueltigeFreischaltung.ExtensionFormularFile = "egf"
        Me.cboLL_EngueltigeFreischaltung.ExtensionPreviewFile = "lsv"
        Me.cboLL_EngueltigeFreischaltung.ExtensionPrinterFile = "lsp"
        Me.cboLL_EngueltigeFreischaltung.FormularArt = 2
        Me.cboLL_EngueltigeFreischaltung.GrdNrFormular = "EGF0001"
        Me.cboLL_EngueltigeFreischaltung.Location = New System.Drawing.Point(18, 286)
        Me.cboLL_EngueltigeFreischaltung.Margin = New System.Windows.Forms.Padding(4)
        Me.cboLL_EngueltigeFreischaltung.Name = "cboLL_EngueltigeFreischaltung"
        Me.cboLL_EngueltigeFreischaltung.Size = New System.Drawing.Size(461, 24)
        Me.cboLL_EngueltigeFreischaltung.StandardFormulareLaden = True
        Me.cboLL_EngueltigeFreischaltung.SupportCoppies = False
        Me.cboLL_EngueltigeFreischaltung.TabIndex = 6
        Me.cboLL_EngueltigeFreischaltung.VerwaltCaption = Nothing
        Me.cboLL_EngueltigeFreischaltung.VerwaltLeft = 0
        Me.cboLL_EngueltigeFreischaltung.VerwaltTop = 0
        Me.cboLL_EngueltigeFreischaltung.Visible = False
        '
        'rdCodeAnfordern
        '
        Me.rdCodeAnfordern.AutoSize = True
        Me.rdCodeAnfordern.Checked = True
        Me.rdCodeAnfordern.Location = New System.Drawing.Point(18, 112)
        Me.rdCodeAnfordern.Name = "rdCodeAnfordern"
        Me.rdCodeAnfordern.Size = New System.Drawing.Size(278, 17)
        Me.rdCodeAnfordern.TabIndex = 2
        Me.rdCodeAnfordern.TabStop = True
        Me.rdCodeAnfordern.Text = "Nein, ich möchte den benötigten Schlüssel anfordern."
        Me.rdCodeAnfordern.UseVisualStyleBackColor = True
        '
        'rdCodeErhalten
        '
        Me.rdCodeErhalten.AutoSize = True
        Me.rdCodeErhalten.Location = New System.Drawing.Point(18, 74)
        Me.rdCodeErhalten.Name = "rdCodeErhalten"
        Me.rdCodeErhalten.Size = New System.Drawing.Size(201, 17)
        Me.rdCodeErhalten.TabIndex = 1
        Me.rdCodeErhalten.Text = "Ja, der Aktivierungscode liegt mir vor."
        Me.rdCodeErhalten.UseVisualStyleBackColor = True
        '
        'rdOnline
        '
        Me.rdOnline.AutoSize = True
        Me.rdOnline.Checked = True
        Me.rdOnline.Location = New System.Drawing.Point(31, 59)
        Me.rdOnline.Name = "rdOnline"
        Me.rdOnline.Size = New System.Drawing.Size(138, 17)
        Me.rdOnline.TabIndex = 13
        Me.rdOnline.TabStop = True
        Me.rdOnline.Text = "Online über das Internet"
        Me.rdOnline.UseVisualStyleBackColor = True
        '
        'rdManuell
        '
        Me.rdManuell.AutoSize = True
        Me.rdManuell.Location = New System.Drawing.Point(31, 95)
        Me.rdManuell.Name = "rdManuell"
        Me.rdManuell.Size = New System.Drawing.Size(113, 17)
        Me.rdManuell.TabIndex = 14
        Me.rdManuell.TabStop = True
        Me.rdManuell.Text = "Per Fax oder Email"
        Me.rdManuell.UseVisualStyleBackColor = True
        '
        'WorkerOnline
        '
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "*.keys"
        Me.OpenFileDialog1.FileName = "alvedorMCust"
        Me.OpenFileDialog1.Filter = "Schlüsseldatei|*.keys|Alle Dateien|*.*"
        Me.OpenFileDialog1.InitialDirectory = "C:\"
        Me.OpenFileDialog1.Title = "Auswahl Schlüsseldatei"
        '
        'frmAktivierung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnZurück
        Me.ClientSize = New System.Drawing.Size(676, 492)
        Me.Controls.Add(Me.rdManuell)
        Me.Controls.Add(Me.rdOnline)
        Me.Controls.Add(Me.GrpManuelleAktivierung)
        Me.Controls.Add(lblInfo_Aktivierungsart)
        Me.Controls.Add(Me.btnAktivieren)
        Me.Controls.Add(Me.btnZurück)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAktivierung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lizenz aktivieren"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnZurück, 0)
        Me.Controls.SetChildIndex(Me.btnAktivieren, 0)
        Me.Controls.SetChildIndex(lblInfo_Aktivierungsart, 0)
        Me.Controls.SetChildIndex(Me.GrpManuelleAktivierung, 0)
        Me.Controls.SetChildIndex(Me.rdOnline, 0)
        Me.Controls.SetChildIndex(Me.rdManuell, 0)
        Me.GrpManuelleAktivierung.ResumeLayout(False)
        Me.GrpManuelleAktivierung.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAktivieren As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnZurück As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents GrpManuelleAktivierung As System.Windows.Forms.GroupBox
    Friend WithEvents rdOnline As System.Windows.Forms.RadioButton
    Friend WithEvents rdManuell As System.Windows.Forms.RadioButton
    Friend WithEvents rdCodeAnfordern As System.Windows.Forms.RadioButton
    Friend WithEvents rdCodeErhalten As System.Windows.Forms.RadioButton
    Friend WithEvents WorkerOnline As System.ComponentModel.BackgroundWorker
    Private WithEvents cboLL_EngueltigeFreischaltung As ALVEDOR.Common.Drucken.bnNETcboLL.clsBnNETcboLL
    Friend WithEvents tbSchlüsselDatei As ALVEDOR.Common.Controls.bnNETControls.bnNETTextWithButton
    Friend WithEvents lblDatei As System.Windows.Forms.Label
    Friend WithEvents lblSchlüssel As System.Windows.Forms.Label
    Friend WithEvents tbSchlüssel As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
