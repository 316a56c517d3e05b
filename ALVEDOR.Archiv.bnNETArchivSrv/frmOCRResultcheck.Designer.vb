<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOCRResultcheck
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOCRResultcheck))
        Me.but_Weiter = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.lbl_Beschreibung = New System.Windows.Forms.Label()
        Me.tb_OCRText = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        '
        'but_Weiter
        '
        resources.ApplyResources(Me.but_Weiter, "but_Weiter")
        Me.but_Weiter.bnAppearance = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuAppearance.WindowsXPThemed
        Me.but_Weiter.BackColor = System.Drawing.SystemColors.Control
        Me.but_Weiter.bnWinStyle = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuBnWinStyle.Standard
        Me.but_Weiter.CausesValidation = False
        Me.but_Weiter.DialogResult = System.Windows.Forms.DialogResult.None
        Me.but_Weiter.bnImage = CType(resources.GetObject("but_Weiter.Image"), System.Drawing.Bitmap)
        Me.but_Weiter.bnImageDisabled = CType(resources.GetObject("but_Weiter.ImageDisabled"), System.Drawing.Bitmap)
        Me.but_Weiter.bnImageDown = CType(resources.GetObject("but_Weiter.ImageDown"), System.Drawing.Bitmap)
        Me.but_Weiter.bnInfoObject = Me.lblStatus
        Me.but_Weiter.bnInfoText = ""
        Me.but_Weiter.IsDefault = False
        Me.but_Weiter.Name = "but_Weiter"
        Me.but_Weiter.bnStandardButton = ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.bnStandardButton_Weiter
        Me.but_Weiter.bnValue = False
        '
        'lbl_Beschreibung
        '
        resources.ApplyResources(Me.lbl_Beschreibung, "lbl_Beschreibung")
        Me.lbl_Beschreibung.Name = "lbl_Beschreibung"
        '
        'tb_OCRText
        '
        resources.ApplyResources(Me.tb_OCRText, "tb_OCRText")
        Me.tb_OCRText.Name = "tb_OCRText"
        '
        'frmOCRResultcheck
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.but_Weiter)
        Me.Controls.Add(Me.lbl_Beschreibung)
        Me.Controls.Add(Me.tb_OCRText)
        Me.MinimizeBox = False
        Me.Name = "frmOCRResultcheck"
        Me.bnShowInfoPanel = True
        Me.Controls.SetChildIndex(Me.tb_OCRText, 0)
        Me.Controls.SetChildIndex(Me.lbl_Beschreibung, 0)
        Me.Controls.SetChildIndex(Me.but_Weiter, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents but_Weiter As ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton
    Friend WithEvents lbl_Beschreibung As System.Windows.Forms.Label
    Friend WithEvents tb_OCRText As System.Windows.Forms.TextBox
End Class
