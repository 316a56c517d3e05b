<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdressänderung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdressänderung))
        Dim Label1 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Dim Label4 As System.Windows.Forms.Label
        Dim Label5 As System.Windows.Forms.Label
        Dim PictureBox1 As System.Windows.Forms.PictureBox
        Me.lblAktivierungscode = New System.Windows.Forms.Label()
        Me.lblInfoAdressänderung = New System.Windows.Forms.Label()
        Me.lblHilfe = New System.Windows.Forms.Label()
        Me.btnAbbrechen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnOk = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.tbFirma = New System.Windows.Forms.TextBox()
        Me.tbStrasse = New System.Windows.Forms.TextBox()
        Me.tbPLZ = New System.Windows.Forms.TextBox()
        Me.tbOrt = New System.Windows.Forms.TextBox()
        Me.tbÄnderungsschlüssel = New System.Windows.Forms.TextBox()
        Label1 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
        Label4 = New System.Windows.Forms.Label()
        Label5 = New System.Windows.Forms.Label()
        PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 610)
        Me.lblStatus.Size = New System.Drawing.Size(679, 22)
        '
        'Label1
        '
        Label1.Location = New System.Drawing.Point(187, 196)
        Label1.Margin = New System.Windows.Forms.Padding(3, 0, 7, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(45, 17)
        Label1.TabIndex = 7
        Label1.Text = "Name"
        Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Label2.Location = New System.Drawing.Point(146, 222)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(86, 17)
        Label2.TabIndex = 8
        Label2.Text = "Firmenname"
        Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Label3.Location = New System.Drawing.Point(176, 248)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(56, 17)
        Label3.TabIndex = 9
        Label3.Text = "Strasse"
        Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Label4.Location = New System.Drawing.Point(198, 274)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(34, 17)
        Label4.TabIndex = 10
        Label4.Text = "PLZ"
        Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Label5.Location = New System.Drawing.Point(204, 300)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(28, 17)
        Label5.TabIndex = 11
        Label5.Text = "Ort"
        Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox1
        '
        PictureBox1.Image = Global.ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.My.Resources.Resources.Alerts256
        PictureBox1.Location = New System.Drawing.Point(12, 12)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New System.Drawing.Size(142, 142)
        PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        PictureBox1.TabIndex = 21
        PictureBox1.TabStop = False
        '
        'lblAktivierungscode
        '
        Me.lblAktivierungscode.Location = New System.Drawing.Point(97, 352)
        Me.lblAktivierungscode.Name = "lblAktivierungscode"
        Me.lblAktivierungscode.Size = New System.Drawing.Size(135, 17)
        Me.lblAktivierungscode.TabIndex = 12
        Me.lblAktivierungscode.Text = "Änderungsschlüssel"
        Me.lblAktivierungscode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInfoAdressänderung
        '
        Me.lblInfoAdressänderung.AutoSize = True
        Me.lblInfoAdressänderung.Location = New System.Drawing.Point(236, 12)
        Me.lblInfoAdressänderung.Name = "lblInfoAdressänderung"
        Me.lblInfoAdressänderung.Size = New System.Drawing.Size(281, 85)
        Me.lblInfoAdressänderung.TabIndex = 19
        Me.lblInfoAdressänderung.Text = "Um die in der Lizenz eingetragene Adresse" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "zu ändern, benötigen Sie einen gültigen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Aktivierungsschlüssel." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Diesen können Sie anfordern bei:"
        '
        'lblHilfe
        '
        Me.lblHilfe.AutoSize = True
        Me.lblHilfe.Location = New System.Drawing.Point(262, 105)
        Me.lblHilfe.Name = "lblHilfe"
        Me.lblHilfe.Size = New System.Drawing.Size(216, 68)
        Me.lblHilfe.TabIndex = 20
        Me.lblHilfe.Text = "Beispiel Softwarehaus GmbH" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Abt. Lizenzierung - " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "+49 (000) 0000 - 00" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "support@softwarehaus.example"
        Me.lblHilfe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.btnAbbrechen.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Unten_Rechts
        Me.btnAbbrechen.bnRechtVorhanden = True
        Me.btnAbbrechen.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Abbrechen
        Me.btnAbbrechen.CausesValidation = False
        Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbbrechen.IsDefault = False
        Me.btnAbbrechen.Location = New System.Drawing.Point(564, 407)
        Me.btnAbbrechen.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnAbbrechen.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(113, 29)
        Me.btnAbbrechen.TabIndex = 5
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
        Me.btnOk.bnPositionierung = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.Über
        Me.btnOk.bnRechtVorhanden = True
        Me.btnOk.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.OK
        Me.btnOk.CausesValidation = False
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.IsDefault = False
        Me.btnOk.Location = New System.Drawing.Point(564, 372)
        Me.btnOk.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(113, 29)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "&Ok"
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(239, 193)
        Me.tbName.MaxLength = 255
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(209, 22)
        Me.tbName.TabIndex = 13
        '
        'tbFirma
        '
        Me.tbFirma.Location = New System.Drawing.Point(239, 219)
        Me.tbFirma.MaxLength = 255
        Me.tbFirma.Name = "tbFirma"
        Me.tbFirma.Size = New System.Drawing.Size(209, 22)
        Me.tbFirma.TabIndex = 14
        '
        'tbStrasse
        '
        Me.tbStrasse.Location = New System.Drawing.Point(239, 245)
        Me.tbStrasse.MaxLength = 255
        Me.tbStrasse.Name = "tbStrasse"
        Me.tbStrasse.Size = New System.Drawing.Size(209, 22)
        Me.tbStrasse.TabIndex = 15
        '
        'tbPLZ
        '
        Me.tbPLZ.Location = New System.Drawing.Point(239, 271)
        Me.tbPLZ.MaxLength = 10
        Me.tbPLZ.Name = "tbPLZ"
        Me.tbPLZ.Size = New System.Drawing.Size(209, 22)
        Me.tbPLZ.TabIndex = 16
        '
        'tbOrt
        '
        Me.tbOrt.Location = New System.Drawing.Point(239, 297)
        Me.tbOrt.MaxLength = 255
        Me.tbOrt.Name = "tbOrt"
        Me.tbOrt.Size = New System.Drawing.Size(209, 22)
        Me.tbOrt.TabIndex = 17
        '
        'tbÄnderungsschlüssel
        '
        Me.tbÄnderungsschlüssel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.tbÄnderungsschlüssel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tbÄnderungsschlüssel.Location = New System.Drawing.Point(239, 349)
        Me.tbÄnderungsschlüssel.MaxLength = 255
        Me.tbÄnderungsschlüssel.Name = "tbÄnderungsschlüssel"
        Me.tbÄnderungsschlüssel.Size = New System.Drawing.Size(209, 22)
        Me.tbÄnderungsschlüssel.TabIndex = 18
        '
        'frmAdressänderung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.bnShowInfoPanel = True
        Me.CancelButton = Me.btnAbbrechen
        Me.ClientSize = New System.Drawing.Size(679, 461)
        Me.Controls.Add(PictureBox1)
        Me.Controls.Add(Me.lblHilfe)
        Me.Controls.Add(Me.lblInfoAdressänderung)
        Me.Controls.Add(Me.tbÄnderungsschlüssel)
        Me.Controls.Add(Me.tbOrt)
        Me.Controls.Add(Me.tbPLZ)
        Me.Controls.Add(Me.tbStrasse)
        Me.Controls.Add(Me.tbFirma)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lblAktivierungscode)
        Me.Controls.Add(Label5)
        Me.Controls.Add(Label4)
        Me.Controls.Add(Label3)
        Me.Controls.Add(Label2)
        Me.Controls.Add(Label1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdressänderung"
        Me.Text = "Änderung der Lizenzadresse"
        Me.Controls.SetChildIndex(Me.btnAbbrechen, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnOk, 0)
        Me.Controls.SetChildIndex(Label1, 0)
        Me.Controls.SetChildIndex(Label2, 0)
        Me.Controls.SetChildIndex(Label3, 0)
        Me.Controls.SetChildIndex(Label4, 0)
        Me.Controls.SetChildIndex(Label5, 0)
        Me.Controls.SetChildIndex(Me.lblAktivierungscode, 0)
        Me.Controls.SetChildIndex(Me.tbName, 0)
        Me.Controls.SetChildIndex(Me.tbFirma, 0)
        Me.Controls.SetChildIndex(Me.tbStrasse, 0)
        Me.Controls.SetChildIndex(Me.tbPLZ, 0)
        Me.Controls.SetChildIndex(Me.tbOrt, 0)
        Me.Controls.SetChildIndex(Me.tbÄnderungsschlüssel, 0)
        Me.Controls.SetChildIndex(Me.lblInfoAdressänderung, 0)
        Me.Controls.SetChildIndex(Me.lblHilfe, 0)
        Me.Controls.SetChildIndex(PictureBox1, 0)
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnAbbrechen As Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents btnOk As Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents tbName As TextBox
    Friend WithEvents tbFirma As TextBox
    Friend WithEvents tbStrasse As TextBox
    Friend WithEvents tbPLZ As TextBox
    Friend WithEvents tbOrt As TextBox
    Friend WithEvents tbÄnderungsschlüssel As TextBox
    Friend WithEvents lblHilfe As Label
    Friend WithEvents lblAktivierungscode As Label
    Friend WithEvents lblInfoAdressänderung As Label
End Class
