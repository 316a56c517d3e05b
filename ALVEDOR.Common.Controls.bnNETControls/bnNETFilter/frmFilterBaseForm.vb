Namespace bnNETFilter
''' <summary>
''' Rahmen der Filterdialoge: zeigt das Filter-Control (IBnNETFilterControl) unter der Spalte an,
''' gibt OK frei, solange das Control gültige Werte meldet, und liest die Werte bei OK aus.
''' Das Ergebnis geht über Deactivate an den bnNETFilterManager: OK setzt DialogResult.OK,
''' Abbrechen, Escape oder ein Klick außerhalb lassen es auf None.
''' </summary>
Friend Class frmFilterBaseForm
    Inherits System.Windows.Forms.Form

    Private WithEvents _FilterControl As IBnNETFilterControl
    Private WithEvents btnOK As New Button
    Private WithEvents btnAbbrechen As New Button
    Private pnlButtons As New Panel
    ''' <summary>
    ''' Deactivate wird nur einmal weitergegeben, danach schließt sich der Dialog.
    ''' </summary>
    Private bErledigt As Boolean = False

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.KeyPreview = True
        Me.Text = "Filter"
        Me.Width = 270
        btnOK.Text = "OK"
        btnAbbrechen.Text = "Abbrechen"
        btnOK.SetBounds(8, 6, 110, 26)
        btnAbbrechen.SetBounds(126, 6, 110, 26)
        pnlButtons.Height = 38
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.Controls.Add(btnOK)
        pnlButtons.Controls.Add(btnAbbrechen)
        Me.Controls.Add(pnlButtons)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnAbbrechen
    End Sub

    ''' <summary>
    ''' Das angezeigte Filter-Control; beim Setzen wird es in den Dialog eingefügt.
    ''' </summary>
    Public Property bnFilterControl As IBnNETFilterControl
        Get
            Return _FilterControl
        End Get
        Set(value As IBnNETFilterControl)
            _FilterControl = value
            If value Is Nothing Then Exit Property
            Dim oControl As Control = DirectCast(value, Control)
            oControl.Location = New Point(0, 0)
            Me.Controls.Add(oControl)
            Me.ClientSize = New Size(Math.Max(oControl.Width, 250), oControl.Height + pnlButtons.Height)
        End Set
    End Property

    Private Sub _FilterControl_bnFilterValid(ByVal Valid As Boolean) Handles _FilterControl.bnFilterValid
        btnOK.Enabled = Valid
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        _FilterControl.bnFilterAuslesen()
        Me.DialogResult = DialogResult.OK
        OnDeactivate(EventArgs.Empty)
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        OnDeactivate(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnDeactivate(e As EventArgs)
        If bErledigt Then Exit Sub
        bErledigt = True
        MyBase.OnDeactivate(e)
        If Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
    End Sub
End Class
End Namespace
