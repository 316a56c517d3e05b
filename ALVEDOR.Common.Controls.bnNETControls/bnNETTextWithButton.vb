''' <summary>
''' Combines a text box (txtText) and a button (btnEdit) into one control with a fixed height and a
''' minimum width. Its properties and methods read and write the text box directly, so the text,
''' selection and limits are stored only there. Key and mouse events from either child are handed to
''' the container's own On... methods, so handlers on this control see them with the child's event
''' data. The Click event comes only from the button or from F4, because the control's own click
''' handling is emptied.
''' </summary>
Public Class bnNETTextWithButton

    '============================================================================================
    '   Texthoehe (bnNETTextWithButton) ist immer konstant
    '============================================================================================
    Const CONTROL_MINWIDTH = 145
    ''' <summary>
    ''' The Resize handler enforces both constants: the height is always this value, and a width
    ''' below the minimum above is raised to it.
    ''' </summary>
    Const CONTROL_HEIGTH = 24
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Passes straight through to the inner text box, so the button stays usable while the text is
    ''' read-only.
    ''' </summary>
    <ComponentModel.DefaultValue(False)> _
    <ComponentModel.Description("Steuert, ob der Text im Bearbeitungssteuerelement geändert werden kann")> _
    <ComponentModel.Category("Verhalten")> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return txtText.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            txtText.ReadOnly = value
        End Set
    End Property
    ''' <summary>
    ''' Overrides the base Text so that getting and setting go to the inner text box rather than the
    ''' control's own text.
    ''' </summary>
    <ComponentModel.Description("Der Text im Steuerelement.")> _
    <ComponentModel.Category("Darstelltung")> _
    Overrides Property Text() As String
        Get
            Return txtText.Text
        End Get
        Set(ByVal value As String)
            txtText.Text = value
        End Set
    End Property
    <ComponentModel.DefaultValue(0)> _
    <ComponentModel.Description("Ausrichtung des Textes im Steuerelement")> _
    <ComponentModel.Category("Darstellung")> _
    Property TextAlign() As System.Windows.Forms.HorizontalAlignment
        Get
            Return txtText.TextAlign
        End Get
        Set(ByVal value As System.Windows.Forms.HorizontalAlignment)
            txtText.TextAlign = value
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the designer. It lets code disable the text box alone while the button keeps
    ''' working, and bnButtonEnabled below does the reverse.
    ''' </summary>
    <ComponentModel.Description("Gibt an, ob die TextBox aktiviert ist")> _
    <ComponentModel.Category("ALVEDOR")> _
    <ComponentModel.Browsable(False)> _
    Property bnTextBoxEnabled() As Boolean
        Get
            Return txtText.Enabled
        End Get
        Set(ByVal value As Boolean)
            txtText.Enabled = value
        End Set
    End Property
    <ComponentModel.Description("Gibt an, ob die Schaltfläche aktiviert ist")> _
    <ComponentModel.Browsable(False)> _
    <ComponentModel.Category("ALVEDOR")> _
    Property bnButtonEnabled() As Boolean
        Get
            Return btnEdit.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnEdit.Enabled = value
        End Set
    End Property
    <ComponentModel.Description("Gibt die maximale Anzahl der Zeichen an, die im Bearbeitungsssteuerelement eingegeben werden können.")> _
    <ComponentModel.Category("Verhalten")> _
    <ComponentModel.DefaultValue(32767)> _
    Property MaxLength() As Integer
        Get
            Return txtText.MaxLength
        End Get
        Set(ByVal value As Integer)
            txtText.MaxLength = value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Property SelectionStart() As Integer
        Get
            Return txtText.SelectionStart
        End Get
        Set(ByVal value As Integer)
            txtText.SelectionStart = value
        End Set
    End Property
    <ComponentModel.Browsable(False)> _
    Property SelectionLength() As Integer
        Get
            Return txtText.SelectionLength
        End Get
        Set(ByVal value As Integer)
            txtText.SelectionLength = value
        End Set
    End Property
    <ComponentModel.Browsable(False)> _
    Property SelectedText() As String
        Get
            Return txtText.SelectedText
        End Get
        Set(ByVal value As String)
            ' A null or empty value is ignored, so this setter cannot be used to delete the
            ' current selection.
            If value IsNot Nothing AndAlso _
                value.Length > 0 Then
                txtText.SelectedText = value
            End If
        End Set
    End Property

    Public Sub SelectText(ByVal index As Integer, ByVal length As Integer)
        txtText.Select(index, length)
    End Sub

    Public Sub SelectAll()
        txtText.SelectAll()
    End Sub

#Region "Nachrichten"
    Private Sub TextWithButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Setting the size here raises Resize again, but the second pass changes nothing and
        ' stops. For example, a resize to 100 x 40 ends at 145 x 24.
        Me.Height = CONTROL_HEIGTH
        If Me.Width < CONTROL_MINWIDTH Then Me.Width = CONTROL_MINWIDTH
    End Sub
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        ' Calls the base implementation directly and bypasses the empty override below, so a
        ' button click still raises Click.
        Call MyBase.OnClick(e)
    End Sub
    ''' <summary>
    ''' Left empty so that clicks on the control's own surface do not raise Click. Only the button
    ''' and F4 do.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Relays the inner text box's TextChanged, and the sender passed on is the text box, not this
    ''' control.
    ''' </summary>
    Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub txtText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.TextChanged
        RaiseEvent TextChanged(sender, e)
    End Sub

    Private Sub TextWihtButton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtText.KeyDown, btnEdit.KeyDown
        ' F4 acts like pressing the button and is not passed on as KeyDown. The KeyEventArgs is
        ' handed to OnClick as plain EventArgs.
        If e.KeyCode = Keys.F4 Then
            MyBase.OnClick(e)
        Else
            MyBase.OnKeyDown(e)
        End If
    End Sub
    Private Sub TextWihtButton_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtText.KeyPress, btnEdit.KeyPress
        MyBase.OnKeyPress(e)
    End Sub
    Private Sub TextWihtButton_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtText.KeyUp, btnEdit.KeyUp
        MyBase.OnKeyUp(e)
    End Sub
    ''' <summary>
    ''' The mouse coordinates in e stay relative to the child that was hit, not to this control.
    ''' </summary>
    Private Sub TextWihtButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtText.MouseDown, btnEdit.MouseDown
        MyBase.OnMouseDown(e)
    End Sub
    Private Sub TextWihtButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtText.MouseUp, btnEdit.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

    Private Sub TextWihtButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.MouseEnter, btnEdit.MouseEnter
        MyBase.OnMouseEnter(e)
    End Sub
    Private Sub TextWihtButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.MouseHover, btnEdit.MouseHover
        MyBase.OnMouseHover(e)
    End Sub
    Private Sub TextWihtButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.MouseLeave, btnEdit.MouseLeave
        MyBase.OnMouseLeave(e)
    End Sub
    Private Sub TextWihtButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtText.MouseMove, btnEdit.MouseMove
        MyBase.OnMouseMove(e)
    End Sub
#End Region

End Class
