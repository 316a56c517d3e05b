<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucObereLeiste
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
        Me.lblSerialNumber = New System.Windows.Forms.Label()
        Me.PictureRechts = New System.Windows.Forms.PictureBox()
        Me.PictureLinks = New System.Windows.Forms.PictureBox()
        Me.PictureHintergrundTop = New System.Windows.Forms.PictureBox()
        CType(Me.PictureRechts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureLinks, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureHintergrundTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblSerialNumber.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNumber.ForeColor = System.Drawing.Color.White
        Me.lblSerialNumber.Image = Global.ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.My.Resources.Resources.bnwin_leiste_mitte
        Me.lblSerialNumber.Location = New System.Drawing.Point(416, 11)
        Me.lblSerialNumber.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(215, 39)
        Me.lblSerialNumber.TabIndex = 22
        Me.lblSerialNumber.Text = "S/N"
        Me.lblSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureRechts
        '
        Me.PictureRechts.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureRechts.Image = Global.ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.My.Resources.Resources.bnwin_leiste_rechts
        Me.PictureRechts.Location = New System.Drawing.Point(639, 0)
        Me.PictureRechts.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureRechts.Name = "PictureRechts"
        Me.PictureRechts.Size = New System.Drawing.Size(220, 62)
        Me.PictureRechts.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureRechts.TabIndex = 21
        Me.PictureRechts.TabStop = False
        '
        'PictureLinks
        '
        Me.PictureLinks.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureLinks.Image = Global.ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.My.Resources.Resources.bnwin_leiste_links
        Me.PictureLinks.Location = New System.Drawing.Point(0, 0)
        Me.PictureLinks.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureLinks.Name = "PictureLinks"
        Me.PictureLinks.Size = New System.Drawing.Size(408, 62)
        Me.PictureLinks.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureLinks.TabIndex = 20
        Me.PictureLinks.TabStop = False
        '
        'PictureHintergrundTop
        '
        Me.PictureHintergrundTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureHintergrundTop.Image = Global.ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.My.Resources.Resources.bnwin_leiste_mitte
        Me.PictureHintergrundTop.Location = New System.Drawing.Point(0, 0)
        Me.PictureHintergrundTop.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureHintergrundTop.MaximumSize = New System.Drawing.Size(2667, 62)
        Me.PictureHintergrundTop.Name = "PictureHintergrundTop"
        Me.PictureHintergrundTop.Size = New System.Drawing.Size(859, 62)
        Me.PictureHintergrundTop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureHintergrundTop.TabIndex = 19
        Me.PictureHintergrundTop.TabStop = False
        '
        'ucObereLeiste
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSerialNumber)
        Me.Controls.Add(Me.PictureRechts)
        Me.Controls.Add(Me.PictureLinks)
        Me.Controls.Add(Me.PictureHintergrundTop)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucObereLeiste"
        Me.Size = New System.Drawing.Size(859, 62)
        CType(Me.PictureRechts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureLinks, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureHintergrundTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents PictureRechts As PictureBox
    Friend WithEvents PictureLinks As PictureBox
    Friend WithEvents PictureHintergrundTop As PictureBox
End Class
