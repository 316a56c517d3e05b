<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lisence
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonBar1 = New TXTextControl.ButtonBar
        Me.TextControl1 = New TXTextControl.TextControl
        Me.TxSpellChecker1 = New TXTextControl.Proofing.TXSpellChecker
        Me.SuspendLayout()
        '
        'ButtonBar1
        '
        Me.ButtonBar1.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBar1.Location = New System.Drawing.Point(41, 143)
        Me.ButtonBar1.Name = "ButtonBar1"
        Me.ButtonBar1.Size = New System.Drawing.Size(200, 28)
        Me.ButtonBar1.TabIndex = 0
        Me.ButtonBar1.Text = "ButtonBar1"
        '
        'TextControl1
        '
        Me.TextControl1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TextControl1.Location = New System.Drawing.Point(41, 88)
        Me.TextControl1.Name = "TextControl1"
        Me.TextControl1.Size = New System.Drawing.Size(600, 200)
        Me.TextControl1.TabIndex = 1
        Me.TextControl1.Text = "TextControl1"
        '
        'Lisence
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 260)
        Me.Controls.Add(Me.TextControl1)
        Me.Controls.Add(Me.ButtonBar1)
        Me.Name = "Lisence"
        Me.Text = "Lisence"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonBar1 As TXTextControl.ButtonBar
    Friend WithEvents TextControl1 As TXTextControl.TextControl
    Friend WithEvents TxSpellChecker1 As TXTextControl.Proofing.TXSpellChecker
End Class
