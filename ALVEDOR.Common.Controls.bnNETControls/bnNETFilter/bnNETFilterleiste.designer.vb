Namespace bnNETFilter
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class bnNETFilterleiste
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.lilaAdrKuerzel = New System.Windows.Forms.LinkLabel()
        Me.pnlFilterElemente = New System.Windows.Forms.Panel()
        Me.lblGesetzteFilter = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.lilaAdrKuerzel)
        Me.pnlMain.Controls.Add(Me.pnlFilterElemente)
        Me.pnlMain.Location = New System.Drawing.Point(3, 12)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(930, 53)
        Me.pnlMain.TabIndex = 0
        '
        'lilaAdrKuerzel
        '
        Me.lilaAdrKuerzel.AutoSize = True
        Me.lilaAdrKuerzel.LinkColor = System.Drawing.Color.SteelBlue
        Me.lilaAdrKuerzel.Location = New System.Drawing.Point(9, 7)
        Me.lilaAdrKuerzel.Name = "lilaAdrKuerzel"
        Me.lilaAdrKuerzel.Size = New System.Drawing.Size(97, 17)
        Me.lilaAdrKuerzel.TabIndex = 2
        Me.lilaAdrKuerzel.TabStop = True
        Me.lilaAdrKuerzel.Text = "Filter setzen..."
        '
        'pnlFilterElemente
        '
        Me.pnlFilterElemente.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFilterElemente.AutoScroll = True
        Me.pnlFilterElemente.Location = New System.Drawing.Point(116, 0)
        Me.pnlFilterElemente.Name = "pnlFilterElemente"
        Me.pnlFilterElemente.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.pnlFilterElemente.Size = New System.Drawing.Size(814, 53)
        Me.pnlFilterElemente.TabIndex = 3
        '
        'lblGesetzteFilter
        '
        Me.lblGesetzteFilter.AutoSize = True
        Me.lblGesetzteFilter.Location = New System.Drawing.Point(13, 0)
        Me.lblGesetzteFilter.Name = "lblGesetzteFilter"
        Me.lblGesetzteFilter.Size = New System.Drawing.Size(101, 17)
        Me.lblGesetzteFilter.TabIndex = 0
        Me.lblGesetzteFilter.Text = "gesetzte Filter:"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 100
        '
        'bnNETFilterleiste
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblGesetzteFilter)
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "bnNETFilterleiste"
        Me.Size = New System.Drawing.Size(933, 68)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblGesetzteFilter As System.Windows.Forms.Label
    Friend WithEvents lilaAdrKuerzel As System.Windows.Forms.LinkLabel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlFilterElemente As System.Windows.Forms.Panel

End Class
End Namespace
