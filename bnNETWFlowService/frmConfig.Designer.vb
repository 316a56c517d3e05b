<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
	Inherits System.Windows.Forms.Form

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

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
		Me.lblAppPath = New System.Windows.Forms.Label()
		Me.txtAppPath = New System.Windows.Forms.TextBox()
		Me.btnAppPath = New System.Windows.Forms.Button()
		Me.lblDbOutputPath = New System.Windows.Forms.Label()
		Me.txtDbOutputPath = New System.Windows.Forms.TextBox()
		Me.btnDbOutputPath = New System.Windows.Forms.Button()
		Me.lblLoginFirma = New System.Windows.Forms.Label()
		Me.txtLoginFirma = New System.Windows.Forms.TextBox()
		Me.lblLoginBenutzer = New System.Windows.Forms.Label()
		Me.txtLoginBenutzer = New System.Windows.Forms.TextBox()
		Me.lblIntervall = New System.Windows.Forms.Label()
		Me.numIntervall = New System.Windows.Forms.NumericUpDown()
		Me.chkLog = New System.Windows.Forms.CheckBox()
		Me.chkLogFull = New System.Windows.Forms.CheckBox()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnAbbrechen = New System.Windows.Forms.Button()
		CType(Me.numIntervall, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblAppPath
		'
		resources.ApplyResources(Me.lblAppPath, "lblAppPath")
		Me.lblAppPath.Location = New System.Drawing.Point(12, 18)
		Me.lblAppPath.Size = New System.Drawing.Size(170, 20)
		Me.lblAppPath.Name = "lblAppPath"
		'
		'txtAppPath
		'
		Me.txtAppPath.Location = New System.Drawing.Point(190, 15)
		Me.txtAppPath.Size = New System.Drawing.Size(300, 23)
		Me.txtAppPath.Name = "txtAppPath"
		'
		'btnAppPath
		'
		resources.ApplyResources(Me.btnAppPath, "btnAppPath")
		Me.btnAppPath.Location = New System.Drawing.Point(496, 14)
		Me.btnAppPath.Size = New System.Drawing.Size(32, 25)
		Me.btnAppPath.Name = "btnAppPath"
		'
		'lblDbOutputPath
		'
		resources.ApplyResources(Me.lblDbOutputPath, "lblDbOutputPath")
		Me.lblDbOutputPath.Location = New System.Drawing.Point(12, 50)
		Me.lblDbOutputPath.Size = New System.Drawing.Size(170, 20)
		Me.lblDbOutputPath.Name = "lblDbOutputPath"
		'
		'txtDbOutputPath
		'
		Me.txtDbOutputPath.Location = New System.Drawing.Point(190, 47)
		Me.txtDbOutputPath.Size = New System.Drawing.Size(300, 23)
		Me.txtDbOutputPath.Name = "txtDbOutputPath"
		'
		'btnDbOutputPath
		'
		resources.ApplyResources(Me.btnDbOutputPath, "btnDbOutputPath")
		Me.btnDbOutputPath.Location = New System.Drawing.Point(496, 46)
		Me.btnDbOutputPath.Size = New System.Drawing.Size(32, 25)
		Me.btnDbOutputPath.Name = "btnDbOutputPath"
		'
		'lblLoginFirma
		'
		resources.ApplyResources(Me.lblLoginFirma, "lblLoginFirma")
		Me.lblLoginFirma.Location = New System.Drawing.Point(12, 82)
		Me.lblLoginFirma.Size = New System.Drawing.Size(170, 20)
		Me.lblLoginFirma.Name = "lblLoginFirma"
		'
		'txtLoginFirma
		'
		Me.txtLoginFirma.Location = New System.Drawing.Point(190, 79)
		Me.txtLoginFirma.Size = New System.Drawing.Size(150, 23)
		Me.txtLoginFirma.Name = "txtLoginFirma"
		'
		'lblLoginBenutzer
		'
		resources.ApplyResources(Me.lblLoginBenutzer, "lblLoginBenutzer")
		Me.lblLoginBenutzer.Location = New System.Drawing.Point(12, 114)
		Me.lblLoginBenutzer.Size = New System.Drawing.Size(170, 20)
		Me.lblLoginBenutzer.Name = "lblLoginBenutzer"
		'
		'txtLoginBenutzer
		'
		Me.txtLoginBenutzer.Location = New System.Drawing.Point(190, 111)
		Me.txtLoginBenutzer.Size = New System.Drawing.Size(150, 23)
		Me.txtLoginBenutzer.Name = "txtLoginBenutzer"
		'
		'lblIntervall
		'
		resources.ApplyResources(Me.lblIntervall, "lblIntervall")
		Me.lblIntervall.Location = New System.Drawing.Point(12, 146)
		Me.lblIntervall.Size = New System.Drawing.Size(170, 20)
		Me.lblIntervall.Name = "lblIntervall"
		'
		'numIntervall
		'
		Me.numIntervall.Location = New System.Drawing.Point(190, 143)
		Me.numIntervall.Size = New System.Drawing.Size(80, 23)
		Me.numIntervall.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
		Me.numIntervall.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
		Me.numIntervall.Name = "numIntervall"
		Me.numIntervall.Value = New Decimal(New Integer() {5, 0, 0, 0})
		'
		'chkLog
		'
		resources.ApplyResources(Me.chkLog, "chkLog")
		Me.chkLog.Location = New System.Drawing.Point(190, 175)
		Me.chkLog.Size = New System.Drawing.Size(250, 22)
		Me.chkLog.Name = "chkLog"
		'
		'chkLogFull
		'
		resources.ApplyResources(Me.chkLogFull, "chkLogFull")
		Me.chkLogFull.Location = New System.Drawing.Point(190, 201)
		Me.chkLogFull.Size = New System.Drawing.Size(250, 22)
		Me.chkLogFull.Name = "chkLogFull"
		'
		'btnOK
		'
		resources.ApplyResources(Me.btnOK, "btnOK")
		Me.btnOK.Location = New System.Drawing.Point(334, 237)
		Me.btnOK.Size = New System.Drawing.Size(94, 28)
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Name = "btnOK"
		'
		'btnAbbrechen
		'
		resources.ApplyResources(Me.btnAbbrechen, "btnAbbrechen")
		Me.btnAbbrechen.Location = New System.Drawing.Point(434, 237)
		Me.btnAbbrechen.Size = New System.Drawing.Size(94, 28)
		Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnAbbrechen.Name = "btnAbbrechen"
		'
		'frmConfig
		'
		Me.AcceptButton = Me.btnOK
		resources.ApplyResources(Me, "$this")
		Me.ClientSize = New System.Drawing.Size(544, 279)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.CancelButton = Me.btnAbbrechen
		Me.Controls.Add(Me.lblAppPath)
		Me.Controls.Add(Me.txtAppPath)
		Me.Controls.Add(Me.btnAppPath)
		Me.Controls.Add(Me.lblDbOutputPath)
		Me.Controls.Add(Me.txtDbOutputPath)
		Me.Controls.Add(Me.btnDbOutputPath)
		Me.Controls.Add(Me.lblLoginFirma)
		Me.Controls.Add(Me.txtLoginFirma)
		Me.Controls.Add(Me.lblLoginBenutzer)
		Me.Controls.Add(Me.txtLoginBenutzer)
		Me.Controls.Add(Me.lblIntervall)
		Me.Controls.Add(Me.numIntervall)
		Me.Controls.Add(Me.chkLog)
		Me.Controls.Add(Me.chkLogFull)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.btnAbbrechen)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmConfig"
		CType(Me.numIntervall, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lblAppPath As System.Windows.Forms.Label
	Friend WithEvents txtAppPath As System.Windows.Forms.TextBox
	Friend WithEvents btnAppPath As System.Windows.Forms.Button
	Friend WithEvents lblDbOutputPath As System.Windows.Forms.Label
	Friend WithEvents txtDbOutputPath As System.Windows.Forms.TextBox
	Friend WithEvents btnDbOutputPath As System.Windows.Forms.Button
	Friend WithEvents lblLoginFirma As System.Windows.Forms.Label
	Friend WithEvents txtLoginFirma As System.Windows.Forms.TextBox
	Friend WithEvents lblLoginBenutzer As System.Windows.Forms.Label
	Friend WithEvents txtLoginBenutzer As System.Windows.Forms.TextBox
	Friend WithEvents lblIntervall As System.Windows.Forms.Label
	Friend WithEvents numIntervall As System.Windows.Forms.NumericUpDown
	Friend WithEvents chkLog As System.Windows.Forms.CheckBox
	Friend WithEvents chkLogFull As System.Windows.Forms.CheckBox
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnAbbrechen As System.Windows.Forms.Button
End Class
