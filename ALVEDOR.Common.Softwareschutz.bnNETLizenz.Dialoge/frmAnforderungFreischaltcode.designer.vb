<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnforderungFreischaltcode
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
        Dim lblSN As System.Windows.Forms.Label
        Dim lblUpdate As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnforderungFreischaltcode))
        Me.btnAbbrechen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnOk = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.tbSN = New System.Windows.Forms.TextBox()
        Me.tbUpdateNr = New System.Windows.Forms.TextBox()
        Me.tbFreischaltcode = New System.Windows.Forms.TextBox()
        Me.lblFreischaltcode = New System.Windows.Forms.Label()
        Me.lblFalscherCode = New System.Windows.Forms.Label()
        lblInfo = New System.Windows.Forms.Label()
        lblSN = New System.Windows.Forms.Label()
        lblUpdate = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 326)
        Me.lblStatus.Size = New System.Drawing.Size(520, 22)
        '
        'lblInfo
        '
        lblInfo.AutoSize = True
        lblInfo.Location = New System.Drawing.Point(12, 9)
        lblInfo.Name = "lblInfo"
        lblInfo.Size = New System.Drawing.Size(287, 39)
        lblInfo.TabIndex = 7
        lblInfo.Text = "Geben Sie den Aktivierungsschlüsel für Ihre untenstehende" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Seriennummer ein." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Dies" & _
    "en finden Sie auf dem Lieferschein zu diesem Update." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSN
        '
        lblSN.AutoSize = True
        lblSN.Location = New System.Drawing.Point(12, 66)
        lblSN.Margin = New System.Windows.Forms.Padding(3, 0, 7, 0)
        lblSN.Name = "lblSN"
        lblSN.Size = New System.Drawing.Size(27, 13)
        lblSN.TabIndex = 8
        lblSN.Text = "S/N"
        '
        'lblUpdate
        '
        lblUpdate.AutoSize = True
        lblUpdate.Location = New System.Drawing.Point(257, 66)
        lblUpdate.Margin = New System.Windows.Forms.Padding(3, 0, 7, 0)
        lblUpdate.Name = "lblUpdate"
        lblUpdate.Size = New System.Drawing.Size(42, 13)
        lblUpdate.TabIndex = 10
        lblUpdate.Text = "Update"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbbrechen.BackColor = System.Drawing.SystemColors.Control
        Me.btnAbbrechen.bnAnzahl = Nothing
        Me.btnAbbrechen.bnImage = CType(resources.GetObject("btnAbbrechen.bnImage"), System.Drawing.Bitmap)
        Me.btnAbbrechen.bnImageDisabled = CType(resources.GetObject("btnAbbrechen.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnAbbrechen.bnImageDown = CType(resources.GetObject("btnAbbrechen.bnImageDown"), System.Drawing.Bitmap)
        Me.btnAbbrechen.bnInfoObject = Nothing
        Me.btnAbbrechen.bnInfoText = Nothing
        Me.btnAbbrechen.bnLizenzVorhanden = True
        Me.btnAbbrechen.bnLogikVorhanden = True
        Me.btnAbbrechen.bnParentButton = Nothing
        Me.btnAbbrechen.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Normal
        Me.btnAbbrechen.bnRechtVorhanden = True
        Me.btnAbbrechen.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Abbrechen
        Me.btnAbbrechen.CausesValidation = False
        Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbbrechen.IsDefault = False
        Me.btnAbbrechen.Location = New System.Drawing.Point(403, 155)
        Me.btnAbbrechen.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnAbbrechen.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(113, 29)
        Me.btnAbbrechen.TabIndex = 2
        Me.btnAbbrechen.Text = "&Abbrechen"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.bnAnzahl = Nothing
        Me.btnOk.bnImage = CType(resources.GetObject("btnOk.bnImage"), System.Drawing.Bitmap)
        Me.btnOk.bnImageDisabled = CType(resources.GetObject("btnOk.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnOk.bnImageDown = CType(resources.GetObject("btnOk.bnImageDown"), System.Drawing.Bitmap)
        Me.btnOk.bnInfoObject = Nothing
        Me.btnOk.bnInfoText = Nothing
        Me.btnOk.bnLizenzVorhanden = True
        Me.btnOk.bnLogikVorhanden = True
        Me.btnOk.bnParentButton = Me.btnAbbrechen
        Me.btnOk.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Anschliessend
        Me.btnOk.bnRechtVorhanden = True
        Me.btnOk.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Ok
        Me.btnOk.CausesValidation = False
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.IsDefault = False
        Me.btnOk.Location = New System.Drawing.Point(402, 120)
        Me.btnOk.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(113, 29)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&Ok"
        '
        'tbSN
        '
        Me.tbSN.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSN.Location = New System.Drawing.Point(49, 66)
        Me.tbSN.MaxLength = 100
        Me.tbSN.Name = "tbSN"
        Me.tbSN.ReadOnly = True
        Me.tbSN.Size = New System.Drawing.Size(170, 13)
        Me.tbSN.TabIndex = 9
        Me.tbSN.TabStop = False
        '
        'tbUpdateNr
        '
        Me.tbUpdateNr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbUpdateNr.Location = New System.Drawing.Point(309, 66)
        Me.tbUpdateNr.Name = "tbUpdateNr"
        Me.tbUpdateNr.ReadOnly = True
        Me.tbUpdateNr.Size = New System.Drawing.Size(60, 13)
        Me.tbUpdateNr.TabIndex = 11
        Me.tbUpdateNr.TabStop = False
        '
        'tbFreischaltcode
        '
        Me.tbFreischaltcode.Location = New System.Drawing.Point(12, 155)
        Me.tbFreischaltcode.MaxLength = 250
        Me.tbFreischaltcode.Name = "tbFreischaltcode"
        Me.tbFreischaltcode.Size = New System.Drawing.Size(357, 20)
        Me.tbFreischaltcode.TabIndex = 0
        '
        'lblFreischaltcode
        '
        Me.lblFreischaltcode.AutoSize = True
        Me.lblFreischaltcode.Location = New System.Drawing.Point(12, 133)
        Me.lblFreischaltcode.Name = "lblFreischaltcode"
        Me.lblFreischaltcode.Size = New System.Drawing.Size(123, 13)
        Me.lblFreischaltcode.TabIndex = 13
        Me.lblFreischaltcode.Text = "Ihr Aktivierungsschlüssel"
        '
        'lblFalscherCode
        '
        Me.lblFalscherCode.AutoSize = True
        Me.lblFalscherCode.ForeColor = System.Drawing.Color.Red
        Me.lblFalscherCode.Location = New System.Drawing.Point(12, 100)
        Me.lblFalscherCode.Name = "lblFalscherCode"
        Me.lblFalscherCode.Size = New System.Drawing.Size(222, 13)
        Me.lblFalscherCode.TabIndex = 17
        Me.lblFalscherCode.Text = "Der eingegebene Schlüssel war nicht korrekt."
        Me.lblFalscherCode.Visible = False
        '
        'frmAnforderungFreischaltcode
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAbbrechen
        Me.ClientSize = New System.Drawing.Size(520, 188)
        Me.Controls.Add(Me.lblFalscherCode)
        Me.Controls.Add(Me.lblFreischaltcode)
        Me.Controls.Add(Me.tbFreischaltcode)
        Me.Controls.Add(lblUpdate)
        Me.Controls.Add(Me.tbUpdateNr)
        Me.Controls.Add(lblSN)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tbSN)
        Me.Controls.Add(lblInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnforderungFreischaltcode"
        Me.ShowInTaskbar = False
        Me.Text = "Anforderung Freischaltcode"
        Me.Controls.SetChildIndex(lblInfo, 0)
        Me.Controls.SetChildIndex(Me.tbSN, 0)
        Me.Controls.SetChildIndex(Me.btnOk, 0)
        Me.Controls.SetChildIndex(Me.btnAbbrechen, 0)
        Me.Controls.SetChildIndex(lblSN, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.tbUpdateNr, 0)
        Me.Controls.SetChildIndex(lblUpdate, 0)
        Me.Controls.SetChildIndex(Me.tbFreischaltcode, 0)
        Me.Controls.SetChildIndex(Me.lblFreischaltcode, 0)
        Me.Controls.SetChildIndex(Me.lblFalscherCode, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAbbrechen As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnOk As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Private WithEvents tbSN As System.Windows.Forms.TextBox
    Private WithEvents tbUpdateNr As System.Windows.Forms.TextBox
    Friend WithEvents tbFreischaltcode As System.Windows.Forms.TextBox
    Friend WithEvents lblFreischaltcode As System.Windows.Forms.Label
    Public WithEvents lblFalscherCode As System.Windows.Forms.Label

End Class
