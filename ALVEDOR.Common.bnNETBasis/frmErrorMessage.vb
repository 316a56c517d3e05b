' Shows an error message as a modal dialog with a system icon, word-wrapped text and an expandable
' details box holding the exception text. A caller passes everything to ErrorLog, which stores the
' values, lays out the label, sizes the form and opens it with ShowDialog. The Load handler then
' repeats the same layout from the stored fields. The form's size after layout is kept so the
' Details button can grow and shrink it, and Copy puts the log text on the clipboard.
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing

Friend Class frmErrorMessage
    Inherits System.Windows.Forms.Form

    Dim m_oError As Exception
    Dim m_sLogText As String

    Dim m_sMessage As String = ""
    Dim m_sCaption As String = ""
    Dim m_nMessageIcon As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.None
    Dim bDetailsVisible As Boolean = False
    Dim mySize As Size

    Public Sub New()
        MyBase.New()

        '------------------------------------------------------------------------
        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        '------------------------------------------------------------------------
        'Control-Positionen anpassen
        ControlsPos()
        ' Pinning Details to the top left at a fixed point keeps it in place when the form is
        ' resized, unlike the buttons that ControlsPos places from the bottom right.
        btnDetails.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        btnDetails.Location = New Point(8, 72)
    End Sub

    ''' <summary>
    ''' Load rebuilds the layout from the stored original message and icon, so it gives the same
    ''' result ErrorLog produced before ShowDialog.
    ''' </summary>
    Private Sub frmErrorMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = m_sCaption
        lblMessage.Text = SplitText(m_sMessage, 440, lblMessage.Font)

        Select Case m_nMessageIcon
            Case MessageBoxIcon.Asterisk
                picMessageIcon.Image = SystemIcons.Asterisk.ToBitmap
            Case MessageBoxIcon.Error
                picMessageIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Exclamation
                picMessageIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Question
                picMessageIcon.Image = SystemIcons.Question.ToBitmap
        End Select

        With Me.lblMessage
            Dim nTempLabelWidth As Integer

            nTempLabelWidth = lblMessage.Width
            lblMessage.AutoSize = False
            lblMessage.Width = nTempLabelWidth
            ' Height is the line count times 16 px, so a message wrapped into three lines gives
            ' 48.
            lblMessage.Height = (Split(lblMessage.Text, vbCrLf).GetUpperBound(0) + 1) * 16

            ' The form grows only when the label is wider than 272 px or taller than 48 px; for
            ' example, a label at top 16 with five lines (80 px) gives a form height of 16 + 80 +
            ' 96 = 192.
            If .Width > (16 * 17) Then
                Me.Width = .Left + .Width + (16 * 9)
            End If
            If .Height > (16 * 3) Then
                Me.Height = .Top + .Height + (16 * 6)
            End If
        End With

        ' Stores the collapsed size; btnDetails_Click adds to it and restores from it.
        mySize = Me.Size

    End Sub

    ''' <summary>
    ''' Stacks Close, Copy and Info upward from the bottom right, 32 px apart; with a 400x200 client
    ''' area and a 75 px wide Close button, x = 400 - 75 - 5 = 320, and the buttons sit at y = 158,
    ''' 126 and 94.
    ''' </summary>
    Private Sub ControlsPos()

        Dim nInfoHeight As Integer = 20 + 12

        Dim nDistVert As Integer = 40
        Dim nDistHor As Integer = 2
        Dim nBorder As Integer = 5

        Dim nButtonX As Integer

        nButtonX = CInt(Me.ClientSize.Width - btnClose.Width - nBorder)

        btnClose.Location = New Point(nButtonX, (Me.ClientSize.Height - nDistHor - nDistVert))
        btnCopy.Location = New Point(nButtonX, btnClose.Top - nInfoHeight)

        btnInfo.Location = New Point(nButtonX, btnCopy.Top - nInfoHeight)

    End Sub

    ''' <summary>
    ''' Blocks until the user closes the dialog, because it ends with ShowDialog.
    ''' </summary>
    Friend Sub ErrorLog(ByVal oError As System.Exception, ByVal sCaption As String, ByVal sMessage As String, ByVal nMessageIcon As System.Windows.Forms.MessageBoxIcon, ByVal sLogText As String)

        m_oError = oError
        m_sLogText = sLogText

        m_sMessage = sMessage
        m_sCaption = sCaption
        m_nMessageIcon = nMessageIcon

        Me.Text = sCaption
        lblMessage.Text = SplitText(sMessage, 440, lblMessage.Font)

        Select Case nMessageIcon
            Case MessageBoxIcon.Asterisk
                picMessageIcon.Image = SystemIcons.Asterisk.ToBitmap
            Case MessageBoxIcon.Error
                picMessageIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Exclamation
                picMessageIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Question
                picMessageIcon.Image = SystemIcons.Question.ToBitmap
        End Select

        With Me.lblMessage
            Dim nTempLabelWidth As Integer

            nTempLabelWidth = lblMessage.Width
            lblMessage.AutoSize = False
            lblMessage.Width = nTempLabelWidth
            lblMessage.Height = (Split(lblMessage.Text, vbCrLf).GetUpperBound(0) + 1) * 16

            If .Width > (16 * 17) Then
                Me.Width = .Left + .Width + (16 * 9)
            End If
            If .Height > (16 * 3) Then
                Me.Height = .Top + .Height + (16 * 6)
            End If
        End With

        mySize = Me.Size

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Wraps greedily: words are added one at a time, and once the running line measures wider than
    ''' nMaxLength pixels a line break follows that word, so a line can overrun by one word; text
    ''' with no space is returned unchanged, otherwise it is trimmed first.
    ''' </summary>
    Private Function SplitText(ByVal sText As String, ByVal nMaxLength As Integer, ByVal oFont As System.Drawing.Font) As String
        Dim sTemp As String = ""
        Dim sNew As String = ""
        Dim oDraw As System.Drawing.Graphics
        Dim sArr() As String
        Dim i As Integer

        oDraw = Me.CreateGraphics

        If sText.Trim = "" Or sText.Trim.IndexOf(" ") = -1 Then
            oDraw.Dispose()
            Return sText
        Else
            sArr = sText.Trim.Split(CChar(" "))
            For i = 0 To sArr.GetUpperBound(0)
                If sTemp = "" Then
                    sTemp = sArr(i)
                    sNew = sNew & sArr(i)
                Else
                    sTemp = sTemp & " " & sArr(i)
                    sNew = sNew & " " & sArr(i)
                End If
                If oDraw.MeasureString(sTemp, oFont).Width > nMaxLength Then
                    sNew = sNew & vbCrLf
                    sTemp = ""
                End If
            Next
            oDraw.Dispose()
            Return sNew
        End If
    End Function

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        ' Expanding adds the details box height plus 16 px to the collapsed height and fills the
        ' box from the exception's ToString only the first time; collapsing returns to the stored
        ' size.
        bDetailsVisible = Not bDetailsVisible

        ' Detailausgabe einblenden
        If bDetailsVisible Then
            btnDetails.Text = "&Details  " & Chr(&HAB)
            Me.Height = CInt(mySize.Height + txtDetails.Height + (16))
            txtDetails.Visible = True
            If txtDetails.Text = "" Then
                txtDetails.Text = m_oError.ToString
            End If

        Else
            btnDetails.Text = "&Details  " & Chr(&HBB)
            Me.Height = CInt(mySize.Height)
            txtDetails.Visible = False

        End If
    End Sub

    Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Copies the log text given to ErrorLog, not the exception details.
        Clipboard.SetDataObject(m_sLogText)
    End Sub

End Class
