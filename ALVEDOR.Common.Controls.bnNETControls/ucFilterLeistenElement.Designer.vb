<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFilterLeistenElement
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.lblEntfernen = New System.Windows.Forms.Label()
        Me.lblBezeichnung = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Location = New System.Drawing.Point(5, 4)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(18, 17)
        Me.chkActive.TabIndex = 0
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'lblEntfernen
        '
        Me.lblEntfernen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEntfernen.BackColor = System.Drawing.Color.Transparent
        Me.lblEntfernen.Location = New System.Drawing.Point(435, -2)
        Me.lblEntfernen.Name = "lblEntfernen"
        Me.lblEntfernen.Size = New System.Drawing.Size(17, 20)
        Me.lblEntfernen.TabIndex = 1
        Me.lblEntfernen.Text = "x"
        Me.lblEntfernen.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.AutoEllipsis = True
        Me.lblBezeichnung.AutoSize = True
        Me.lblBezeichnung.BackColor = System.Drawing.Color.Transparent
        Me.lblBezeichnung.Location = New System.Drawing.Point(26, 3)
        Me.lblBezeichnung.MaximumSize = New System.Drawing.Size(256, 17)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(133, 17)
        Me.lblBezeichnung.TabIndex = 2
        Me.lblBezeichnung.Text = ""
        '
        'ucFilterLeistenElement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblBezeichnung)
        Me.Controls.Add(Me.lblEntfernen)
        Me.Controls.Add(Me.chkActive)
        Me.MaximumSize = New System.Drawing.Size(0, 24)
        Me.MinimumSize = New System.Drawing.Size(0, 24)
        Me.Name = "ucFilterLeistenElement"
        Me.Size = New System.Drawing.Size(250, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents lblEntfernen As System.Windows.Forms.Label
    Friend WithEvents lblBezeichnung As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
