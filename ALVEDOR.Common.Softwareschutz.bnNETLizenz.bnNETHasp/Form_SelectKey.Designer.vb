Partial Class Form_SelectKey
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer = Nothing

    Private dgvSentinelKeys As System.Windows.Forms.DataGridView
    Private btnOK As System.Windows.Forms.Button

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvSentinelKeys = New System.Windows.Forms.DataGridView
        Me.btnOK = New System.Windows.Forms.Button
        CType(Me.dgvSentinelKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvSentinelKeys
        '
        Me.dgvSentinelKeys.AllowUserToAddRows = False
        Me.dgvSentinelKeys.AllowUserToDeleteRows = False
        Me.dgvSentinelKeys.AllowUserToOrderColumns = True
        Me.dgvSentinelKeys.AllowUserToResizeColumns = False
        Me.dgvSentinelKeys.AllowUserToResizeRows = False
        Me.dgvSentinelKeys.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvSentinelKeys.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSentinelKeys.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvSentinelKeys.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSentinelKeys.Cursor = System.Windows.Forms.Cursors.Hand
        Me.dgvSentinelKeys.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvSentinelKeys.Location = New System.Drawing.Point(11, 12)
        Me.dgvSentinelKeys.MultiSelect = False
        Me.dgvSentinelKeys.Name = "dgvSentinelKeys"
        Me.dgvSentinelKeys.ReadOnly = True
        Me.dgvSentinelKeys.RowHeadersVisible = False
        Me.dgvSentinelKeys.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvSentinelKeys.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSentinelKeys.ShowCellErrors = False
        Me.dgvSentinelKeys.ShowCellToolTips = False
        Me.dgvSentinelKeys.ShowEditingIcon = False
        Me.dgvSentinelKeys.ShowRowErrors = False
        Me.dgvSentinelKeys.Size = New System.Drawing.Size(322, 94)
        Me.dgvSentinelKeys.TabIndex = 1
        Me.dgvSentinelKeys.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(112, 112)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(120, 35)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Form_SelectKey
        '
        Me.ClientSize = New System.Drawing.Size(345, 160)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.dgvSentinelKeys)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_SelectKey"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Wählen Sie Ihren Lizenz-Key aus:"
        CType(Me.dgvSentinelKeys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
