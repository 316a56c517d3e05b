Partial Class bnNETProgressBar
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        '
        'clsBnNETProgress
        '
        Me.Name = "clsBnNETProgress"
        Me.Size = New System.Drawing.Size(100, 23)
    End Sub
End Class
