''' <summary>
''' A filter-bar item made of a checkbox, a caption label and a remove label, drawn on a push-button
''' background. Checking the box raises bnCheckedChanged. Clicking the body or caption raises
''' bnClicked unless the item is locked. Clicking the remove label raises bnClosed. Locked disables
''' the checkbox and hides the remove label, and the item's width follows the caption label.
''' </summary>
Friend Class ucFilterLeistenElement

    Public Event bnCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event bnClosed(ByVal sender As Object)
    Public Event bnClicked(ByVal sender As Object, ByVal e As EventArgs)

    Private _Id As String

    Public Property Id() As String
        Get
            Return _Id
        End Get
        Set(ByVal value As String)
            _Id = value
        End Set
    End Property
    Public Property Bezeichnung() As String
        Get
            Return lblBezeichnung.Text
        End Get
        Set(ByVal value As String)
            lblBezeichnung.Text = value

            ' The tooltip keeps the full caption, because the shortening in
            ' lblBezeichnung_SizeChanged writes to the label directly, not through this property.
            ToolTip1.SetToolTip(Me, value)
            ToolTip1.SetToolTip(lblBezeichnung, value)
        End Set
    End Property
    Public Property Checked() As Boolean
        Get
            Return chkActive.Checked
        End Get
        Set(ByVal value As Boolean)
            chkActive.Checked = value
        End Set
    End Property

    Private _Locked As Boolean
    Public Property Locked() As Boolean
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
            chkActive.Enabled = Not (_Locked)
            lblEntfernen.Visible = Not (_Locked)
        End Set
    End Property

    Public Sub New(ByVal bLocked As Boolean)
        InitializeComponent()

        lblEntfernen.Left = Me.ClientSize.Width - lblEntfernen.Width
        lblEntfernen.Top = -2
        lblEntfernen.Anchor = AnchorStyles.Right

        Me.Locked = bLocked
        chkActive.Enabled = Not (bLocked)
        lblEntfernen.Visible = Not (bLocked)

    End Sub

    Private Sub ucFilterLeistenElement_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paints the whole client area as an unpressed button behind the child controls.
        ButtonRenderer.DrawButton(e.Graphics, Me.ClientRectangle, False, System.Windows.Forms.VisualStyles.PushButtonState.Normal)

    End Sub

    Private Sub lblBezeichnung_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBezeichnung.SizeChanged
        If (Me.DesignMode) Then Exit Sub

        ' A zero width with text present means the label has no room. The loop then cuts the text
        ' from the end, starting four characters short, until a version shows with a positive
        ' width. For example, "Kundennummer" (12 characters) tries "Kundennu..." first. Text of
        ' four characters or fewer is left as is.
        If (lblBezeichnung.Width = 0 And lblBezeichnung.Text.Length > 0) Then
            Dim sText As String = lblBezeichnung.Text

            For i As Integer = sText.Length - 4 To 1 Step -1
                lblBezeichnung.Text = sText.Substring(0, i) & "..."
                If (lblBezeichnung.Width > 0) Then Exit For

            Next
        End If

        ' The item resizes to the caption plus the remove label plus 2 pixels whenever the
        ' caption's size changes.
        Me.Width = lblBezeichnung.Left + lblBezeichnung.Width + lblEntfernen.Width + 2
    End Sub

    Private Sub lblEntfernen_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEntfernen.MouseEnter
        lblEntfernen.ForeColor = SystemColors.HotTrack
    End Sub
    Private Sub lblEntfernen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEntfernen.MouseLeave
        lblEntfernen.ForeColor = Me.ForeColor
    End Sub

    Private Sub chkActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged
        RaiseEvent bnCheckedChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Locked items ignore clicks. Their remove label is hidden, so bnClosed cannot be raised
    ''' either.
    ''' </summary>
    Private Sub Me_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, lblBezeichnung.Click
        If Not (Locked) Then
            RaiseEvent bnClicked(Me, e)
        End If
    End Sub

    Private Sub lblEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEntfernen.Click
        RaiseEvent bnClosed(Me)
    End Sub
End Class
