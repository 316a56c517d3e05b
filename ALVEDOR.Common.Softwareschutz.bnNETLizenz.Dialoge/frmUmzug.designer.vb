<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUmzug
	Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

	'Form overrides dispose to clean up the component list.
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

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim lblInfo As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUmzug))
        Me.grpAuslagern = New System.Windows.Forms.GroupBox()
        Me.rdBnWinToWww = New System.Windows.Forms.RadioButton()
        Me.rdBnwinToDisk = New System.Windows.Forms.RadioButton()
        Me.grpZurückholen = New System.Windows.Forms.GroupBox()
        Me.rdDiskToBnwin = New System.Windows.Forms.RadioButton()
        Me.rdWwwToBnWin = New System.Windows.Forms.RadioButton()
        Me.btnSchließen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnWeiter = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.FolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        lblInfo = New System.Windows.Forms.Label()
        Me.grpAuslagern.SuspendLayout()
        Me.grpZurückholen.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 521)
        Me.lblStatus.Size = New System.Drawing.Size(627, 22)
        '
        'lblInfo
        '
        lblInfo.Location = New System.Drawing.Point(13, 9)
        lblInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        lblInfo.Name = "lblInfo"
        lblInfo.Size = New System.Drawing.Size(470, 78)
        lblInfo.TabIndex = 21
        lblInfo.Text = "Über diesen Aufruf können Sie die Lizenz von einem" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ort (Verzeichnis bzw. PC) auf einen anderen verschieben." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Dazu stehen I" & _
    "hnen folgende Möglichkeiten zur Verfügung:"
        '
        'grpAuslagern
        '
        Me.grpAuslagern.Controls.Add(Me.rdBnWinToWww)
        Me.grpAuslagern.Controls.Add(Me.rdBnwinToDisk)
        Me.grpAuslagern.Location = New System.Drawing.Point(16, 90)
        Me.grpAuslagern.Name = "grpAuslagern"
        Me.grpAuslagern.Size = New System.Drawing.Size(467, 135)
        Me.grpAuslagern.TabIndex = 30
        Me.grpAuslagern.TabStop = False
        Me.grpAuslagern.Text = "Lizenz für den Umzug wegsichern"
        '
        'rdBnWinToWww
        '
        Me.rdBnWinToWww.AutoSize = True
        Me.rdBnWinToWww.Location = New System.Drawing.Point(6, 24)
        Me.rdBnWinToWww.Name = "rdBnWinToWww"
        Me.rdBnWinToWww.Size = New System.Drawing.Size(253, 30)
        Me.rdBnWinToWww.TabIndex = 21
        Me.rdBnWinToWww.Text = "Die Lizenz zur Übertragung im Internet abstellen." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(empfohlen)"
        Me.rdBnWinToWww.UseVisualStyleBackColor = True
        '
        'rdBnwinToDisk
        '
        Me.rdBnwinToDisk.AutoSize = True
        Me.rdBnwinToDisk.Location = New System.Drawing.Point(6, 74)
        Me.rdBnwinToDisk.Name = "rdBnwinToDisk"
        Me.rdBnwinToDisk.Size = New System.Drawing.Size(251, 30)
        Me.rdBnwinToDisk.TabIndex = 23
        Me.rdBnwinToDisk.Text = "Die Lizenz aus dem Programmverzeichnis in ein " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "anderes Verzeichnis verschieben."
        Me.rdBnwinToDisk.UseVisualStyleBackColor = True
        '
        'grpZurückholen
        '
        Me.grpZurückholen.Controls.Add(Me.rdDiskToBnwin)
        Me.grpZurückholen.Controls.Add(Me.rdWwwToBnWin)
        Me.grpZurückholen.Location = New System.Drawing.Point(16, 258)
        Me.grpZurückholen.Name = "grpZurückholen"
        Me.grpZurückholen.Size = New System.Drawing.Size(467, 118)
        Me.grpZurückholen.TabIndex = 31
        Me.grpZurückholen.TabStop = False
        Me.grpZurückholen.Text = "Lizenz zurücksichern"
        '
        'rdDiskToBnwin
        '
        Me.rdDiskToBnwin.AutoSize = True
        Me.rdDiskToBnwin.Location = New System.Drawing.Point(6, 65)
        Me.rdDiskToBnwin.Name = "rdDiskToBnwin"
        Me.rdDiskToBnwin.Size = New System.Drawing.Size(224, 30)
        Me.rdDiskToBnwin.TabIndex = 27
        Me.rdDiskToBnwin.Text = "Die Lizenz aus einem anderen Verzeichnis" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "wieder in den Programmordner laden."
        Me.rdDiskToBnwin.UseVisualStyleBackColor = True
        '
        'rdWwwToBnWin
        '
        Me.rdWwwToBnWin.AutoSize = True
        Me.rdWwwToBnWin.Location = New System.Drawing.Point(6, 24)
        Me.rdWwwToBnWin.Name = "rdWwwToBnWin"
        Me.rdWwwToBnWin.Size = New System.Drawing.Size(232, 17)
        Me.rdWwwToBnWin.TabIndex = 22
        Me.rdWwwToBnWin.Text = "Die Lizenz wieder aus dem Internet abrufen."
        Me.rdWwwToBnWin.UseVisualStyleBackColor = True
        '
        'btnSchließen
        '
        Me.btnSchließen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSchließen.BackColor = System.Drawing.SystemColors.Control
        Me.btnSchließen.bnImage = CType(resources.GetObject("btnSchließen.bnImage"), System.Drawing.Bitmap)
        Me.btnSchließen.bnImageDisabled = CType(resources.GetObject("btnSchließen.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSchließen.bnImageDown = CType(resources.GetObject("btnSchließen.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSchließen.bnInfoObject = Nothing
        Me.btnSchließen.bnInfoText = Nothing
        Me.btnSchließen.bnLizenzVorhanden = True
        Me.btnSchließen.bnLogikVorhanden = True
        Me.btnSchließen.bnParentButton = Nothing
        Me.btnSchließen.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.OhneInitialisierung
        Me.btnSchließen.bnRechtVorhanden = True
        Me.btnSchließen.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Schließen
        Me.btnSchließen.CausesValidation = False
        Me.btnSchließen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSchließen.IsDefault = False
        Me.btnSchließen.Location = New System.Drawing.Point(512, 317)
        Me.btnSchließen.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSchließen.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSchließen.Name = "btnSchließen"
        Me.btnSchließen.Size = New System.Drawing.Size(113, 29)
        Me.btnSchließen.TabIndex = 32
        Me.btnSchließen.Text = "Schli&eßen"
        '
        'btnWeiter
        '
        Me.btnWeiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWeiter.BackColor = System.Drawing.SystemColors.Control
        Me.btnWeiter.bnImage = CType(resources.GetObject("btnWeiter.bnImage"), System.Drawing.Bitmap)
        Me.btnWeiter.bnImageDisabled = CType(resources.GetObject("btnWeiter.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnWeiter.bnImageDown = CType(resources.GetObject("btnWeiter.bnImageDown"), System.Drawing.Bitmap)
        Me.btnWeiter.bnInfoObject = Nothing
        Me.btnWeiter.bnInfoText = Nothing
        Me.btnWeiter.bnLizenzVorhanden = True
        Me.btnWeiter.bnLogikVorhanden = True
        Me.btnWeiter.bnParentButton = Me.btnSchließen
        Me.btnWeiter.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.vorPrennt
        Me.btnWeiter.bnRechtVorhanden = True
        Me.btnWeiter.CausesValidation = False
        Me.btnWeiter.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnWeiter.IsDefault = False
        Me.btnWeiter.Location = New System.Drawing.Point(512, 282)
        Me.btnWeiter.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnWeiter.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnWeiter.Name = "btnWeiter"
        Me.btnWeiter.Size = New System.Drawing.Size(113, 29)
        Me.btnWeiter.TabIndex = 33
        Me.btnWeiter.Text = "&Weiter"
        '
        'FolderDialog
        '
        Me.FolderDialog.Description = "Wählen Sie das neue Verzeichnis für die Lizenzdatei aus."
        '
        'frmUmzug
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnSchließen
        Me.ClientSize = New System.Drawing.Size(627, 383)
        Me.Controls.Add(Me.btnWeiter)
        Me.Controls.Add(Me.btnSchließen)
        Me.Controls.Add(Me.grpAuslagern)
        Me.Controls.Add(Me.grpZurückholen)
        Me.Controls.Add(lblInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUmzug"
        Me.Text = " Lizenzumzug"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(lblInfo, 0)
        Me.Controls.SetChildIndex(Me.grpZurückholen, 0)
        Me.Controls.SetChildIndex(Me.grpAuslagern, 0)
        Me.Controls.SetChildIndex(Me.btnSchließen, 0)
        Me.Controls.SetChildIndex(Me.btnWeiter, 0)
        Me.grpAuslagern.ResumeLayout(False)
        Me.grpAuslagern.PerformLayout()
        Me.grpZurückholen.ResumeLayout(False)
        Me.grpZurückholen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpAuslagern As System.Windows.Forms.GroupBox
    Friend WithEvents rdBnWinToWww As System.Windows.Forms.RadioButton
    Friend WithEvents rdBnwinToDisk As System.Windows.Forms.RadioButton
    Friend WithEvents grpZurückholen As System.Windows.Forms.GroupBox
    Friend WithEvents rdDiskToBnwin As System.Windows.Forms.RadioButton
    Friend WithEvents rdWwwToBnWin As System.Windows.Forms.RadioButton
    Friend WithEvents btnSchließen As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnWeiter As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents FolderDialog As System.Windows.Forms.FolderBrowserDialog
End Class
