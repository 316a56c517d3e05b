' Draws a custom progress bar with a gradient fill and an optional caption or percentage. The
' range, value, step, style and alignment properties each store a private field, and most setters
' call Invalidate and then Update so the control repaints at once. OnPaint and OnResize both lead
' to Progress, which draws the border, rounds the value up to the step into the nValue field,
' fills the bar and draws the text. Because Minimum must stay below Maximum, raise Maximum before
' Minimum when moving the range up, and lower Minimum before Maximum when moving it down.
Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms


Public Class bnNETProgressBar

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' These set the base colors that Progress reads through MyBase, because the ForeColor and
        ' BackColor properties declared below are shadowed.
        MyBase.ForeColor = SystemColors.ActiveCaption
        MyBase.BackColor = SystemColors.Control
    End Sub

    Protected Overrides ReadOnly Property DefaultSize() As Size
        Get
            Return New Size(100, 23)
        End Get
    End Property

    Public Enum enuTextAlign
        Left
        Right
        Center
    End Enum

    Public Enum enuStyle
        ccNone
        ccText
        ccPercentage
        ccBoth
    End Enum

    Public Enum enuGradientMode
        None
        Horizontal
        Vertical
        HorizontalBlend
        VerticalBlend
    End Enum

    ''' <summary>
    ''' The range is 0 to 100 by default; both setters keep Minimum strictly below Maximum and
    ''' neither may go below 0.
    ''' </summary>
    Private m_nMaximum As Integer = 100
    Private m_nMinimum As Integer = 0

    ''' <summary>
    ''' With these defaults the bar draws 60, not 50: Progress turns an exact multiple of the step
    ''' into the next step.
    ''' </summary>
    Private m_nStep As Integer = 10
    Private m_nValue As Integer = 50

    <Category("Verhalten"), _
   RefreshProperties(RefreshProperties.Repaint), _
   Description("Die obere Begrenzung des Statusleistenbereichs.")> _
    Public Property Maximum() As Integer
        Get
            Return m_nMaximum
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then Throw New System.Exception("Der Wert für das Maximum darf nicht kleiner als 0 sein!")
            ' Equality is rejected too, which keeps Maximum - Minimum at least 1 for the divisions
            ' in Progress.
            If Value <= m_nMinimum Then Throw New System.Exception("Der Wert für das Maximum muss größer als das Minimum sein!")
            m_nMaximum = Value
            ' Value is clamped silently instead of raising an error, so lowering Maximum below
            ' Value never leaves Value outside the range.
            If m_nMaximum < m_nValue Then
                m_nValue = m_nMaximum
            End If
            ' Invalidate marks the control dirty and Update paints it synchronously, so the new
            ' state shows before the setter returns.
            Invalidate()
            Update()
        End Set
    End Property

    <Category("Verhalten"), _
    Description("Die untere Begrenzung des Statusleistenbereichs."), _
    RefreshProperties(RefreshProperties.Repaint)> _
    Public Property Minimum() As Integer
        Get
            Return m_nMinimum
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then Throw New System.Exception("Der Wert für das Minimum darf nicht kleiner als 0 sein!")
            If Value >= m_nMaximum Then Throw New System.Exception("Der Wert für das Minimum muss kleiner als das Maximum sein!")
            m_nMinimum = Value
            ' This mirrors the Maximum setter: Value is pulled up to the new Minimum.
            If m_nMinimum > m_nValue Then
                m_nValue = m_nMinimum
            End If
            Invalidate()
            Update()
        End Set
    End Property

    ''' <summary>
    ''' The step is not validated and does not trigger a repaint; a new step only shows on the next
    ''' paint. A step of 0 turns off rounding in Progress.
    ''' </summary>
    <Category("Verhalten")>
    Public Property [Step]() As Integer
        Get
            Return m_nStep
        End Get
        Set(ByVal Value As Integer)
            m_nStep = Value
        End Set
    End Property

    <Category("Verhalten"),
          Description("Die Anzahl um die der aktuelle Wert des Steuerelements erhöht werden soll.")>
    Public Property Value() As Integer
        Get
            Return m_nValue
        End Get
        Set(ByVal Value As Integer)
            ' Values outside Minimum..Maximum throw instead of being clamped, unlike the range
            ' setters.
            If Value < 0 Then Throw New System.Exception("Der Wert für Value darf nicht kleiner als 0 sein!")
            If Value < m_nMinimum Then Throw New System.Exception("Der Wert für Value darf nicht kleiner als das Minimum sein!")
            If Value > m_nMaximum Then Throw New System.Exception("Der Wert für Value darf nicht größer als das Maximum sein!")
            m_nValue = Value
            Invalidate()
            Update()
        End Set
    End Property

    Private m_nStyle As enuStyle = enuStyle.ccBoth

    <Category("ALVEDOR"),
      Description("Legt die Anzeige von Text und Prozent fest.")> _
    Public Property bnStyle() As enuStyle
        Get
            Return m_nStyle
        End Get
        Set(ByVal Value As enuStyle)
            m_nStyle = Value
            Invalidate()
            Update()
        End Set
    End Property

    ''' <summary>
    ''' No code here assigns this field, so Progress always takes the Fixed3D branch.
    ''' </summary>
    Private m_nBorderStyle As System.Windows.Forms.BorderStyle = BorderStyle.Fixed3D

    <Category("Darstellung"),
          Description("Gibt an, ob das Bearbeitungssteuerelement einen Rahmen hat.")>
    Public ReadOnly Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            BorderStyle = m_nBorderStyle
        End Get
    End Property

    ''' <summary>
    ''' The text is copied from Name once, when the instance is built; later renames do not change
    ''' it.
    ''' </summary>
    Private m_sText As String = Me.Name

    <Category("Darstelltung"),
        Description("Der Text im Steuerelement.")>
    Public Overrides Property Text() As String
        Get
            Return m_sText
        End Get
        Set(ByVal Value As String)
            m_sText = Value
            Invalidate()
            Update()
        End Set
    End Property

    Private m_nTextAlign As enuTextAlign = enuTextAlign.Center

    <Category("Darstellung"),
          Description("Ausrichtung des Textes im Steuerelement")>
    Public Property TextAlign() As enuTextAlign
        Get
            Return m_nTextAlign
        End Get
        Set(ByVal Value As enuTextAlign)
            m_nTextAlign = Value
            Invalidate()
            Update()
        End Set
    End Property

    ''' <summary>
    ''' This is the color of the caption brush, separate from ForeColor, which fills the bar.
    ''' </summary>
    Private m_oTextColor As System.Drawing.Color = SystemColors.Window

    Private m_nGradientMode As enuGradientMode = enuGradientMode.VerticalBlend

    ''' <summary>
    ''' nValue holds the step-rounded fill value computed on the last paint.
    ''' </summary>
    Private nValue As Integer

    <Category("Darstellung")>
    Public ReadOnly Property GradientMode() As enuGradientMode
        Get
            Return m_nGradientMode
        End Get
    End Property

    ''' <summary>
    ''' Progress paints in three stages: the border, then the filled rectangle sized from the
    ''' step-rounded value, then the caption. nBorder records how far the fill is inset from the
    ''' edges.
    ''' </summary>
    Private Sub Progress(ByVal gr As System.Drawing.Graphics)

        Dim nBorder As Integer
        Select Case m_nBorderStyle
            Case BorderStyle.None
                nBorder = 0
            Case BorderStyle.FixedSingle
                nBorder = 1
                Dim penBlack As New Pen(Color.Black)
                ' DrawRectangle covers width + 1 pixels, so Width - 1 and Height - 1 keep the
                ' outline inside the control.
                gr.DrawRectangle(penBlack, 0, 0, Width - 1, Height - 1)
                penBlack.Dispose()
            Case BorderStyle.Fixed3D
                nBorder = 1
                ' Dark top and left lines with light bottom and right lines give a sunken look.
                Dim penBlack As New Pen(Color.Black)
                penBlack.Color = SystemColors.ControlDark
                gr.DrawLine(penBlack, 0, 0, Width - 2, 0)
                gr.DrawLine(penBlack, 0, 0, 0, Height - 2)
                penBlack.Color = SystemColors.ControlLightLight
                gr.DrawLine(penBlack, 0, Height - 1, Width - 1, Height - 1)
                gr.DrawLine(penBlack, Width - 1, Height - 1, Width - 1, 0)
                penBlack.Dispose()
        End Select

        Try
            ' Any exception here is swallowed so painting goes on with nValue as last computed.
            Dim nStep As Integer = m_nStep
            ' The fill rounds up to the step. With step 10: 0 stays 0, 5 becomes 10, 43 becomes 50
            ' and 50 becomes 60.
            If m_nValue = 0 Then
                nValue = 0
            Else
                ' A step of 0 would make Mod and \ divide by zero, so the exact value is used
                ' instead.
                If nStep = 0 Then
                    nValue = m_nValue
                ElseIf m_nValue < nStep Then
                    nValue = m_nStep
                Else
                    ' An exact multiple still moves one step ahead, so the bar is always drawn
                    ' ahead of the true value.
                    If m_nValue Mod nStep = 0 Then
                        nValue = m_nValue + m_nStep
                    Else
                        nValue = (m_nValue \ nStep + 1) * nStep
                    End If
                End If
            End If
        Catch
        End Try

        ' Rounding can pass the range, for example value 95 with step 10 gives 100 and value 100
        ' gives 110; the clamp caps the fill at Maximum.
        If nValue > m_nMaximum Then
            nValue = m_nMaximum
        End If

        Dim pen As New Pen(MyBase.ForeColor)

        Dim rcFrom As Rectangle
        ' Maximum is above Minimum, so Maximum - Minimum is at least 1 and cannot divide by
        ' zero. Example: Width 100, range 0 to 100, nValue 60, Fixed3D border 1 gives
        ' CInt(60 - 2) = 58 pixels.
        rcFrom = New Rectangle(nBorder, nBorder, CInt(Width / (m_nMaximum - m_nMinimum) * (nValue - m_nMinimum) - nBorder * 2), Height - nBorder * 2)
        ' LinearGradientBrush rejects a rectangle with zero width or height, so a minimal 1-pixel
        ' size is forced.
        If rcFrom.Width = 0 Then rcFrom.Width = 1
        If rcFrom.Height = 0 Then rcFrom.Height = 1

        Dim brush As LinearGradientBrush

        ' Plain modes shade from white to ForeColor along one axis. The Blend modes use a sigma
        ' bell with focus 0.5, so the lightest band sits in the middle and ForeColor stays at both
        ' edges.
        Select Case m_nGradientMode
            Case enuGradientMode.Horizontal
                brush = New LinearGradientBrush(rcFrom, Color.White, MyBase.ForeColor, LinearGradientMode.Horizontal)
            Case enuGradientMode.Vertical
                brush = New LinearGradientBrush(rcFrom, Color.White, MyBase.ForeColor, LinearGradientMode.Vertical)
            Case enuGradientMode.HorizontalBlend
                brush = New LinearGradientBrush(rcFrom, MyBase.ForeColor, Color.White, LinearGradientMode.Horizontal)
                brush.SetSigmaBellShape(0.5F, 0.4F)
            Case enuGradientMode.VerticalBlend
                brush = New LinearGradientBrush(rcFrom, MyBase.ForeColor, Color.White, LinearGradientMode.Vertical)
                brush.SetSigmaBellShape(0.5F, 0.4F)
            ' None passes the same color for both ends, which gives a solid fill.
            Case Else
                brush = New LinearGradientBrush(rcFrom, MyBase.ForeColor, MyBase.ForeColor, LinearGradientMode.Horizontal)
        End Select

        gr.FillRectangle(brush, rcFrom)
        brush.Dispose()
        pen.Dispose()

        Dim sFillText As String = String.Empty

        Select Case m_nStyle
            Case enuStyle.ccNone
                sFillText = ""
            Case enuStyle.ccText
                sFillText = m_sText
            Case enuStyle.ccPercentage
                ' The percentage comes from the rounded nValue and not from Value, so with range 0
                ' to 100, value 43 and step 10 it reads "50 %". CInt rounds halves to even, so
                ' 62.5 becomes 62.
                sFillText = CInt((nValue - m_nMinimum) / (m_nMaximum - m_nMinimum) * 100).ToString & " %"
            Case enuStyle.ccBoth
                ' VB string comparison treats Nothing as "", so a null caption falls back to the
                ' percentage alone.
                If m_sText = "" Then
                    sFillText = CInt((nValue - m_nMinimum) / (m_nMaximum - m_nMinimum) * 100).ToString & " %"
                Else
                    Dim sSpace As String = ""
                    ' A single space is added only when the caption does not already end in one,
                    ' which avoids a double gap before the number.
                    If m_sText.EndsWith(" ") = False Then sSpace = " "
                    sFillText = m_sText & sSpace & CInt((nValue - m_nMinimum) / (m_nMaximum - m_nMinimum) * 100).ToString & " %"
                End If
        End Select


        ' This reads as (sFillText = "") = False, so it draws only non-empty text; a Nothing
        ' caption in ccText mode is skipped the same way.
        If sFillText = "" = False Then
            Dim BColor As Brush
            BColor = New SolidBrush(m_oTextColor)

            ' The text is centered vertically from its measured height. Right alignment puts it
            ' against the outer edge without the border inset, while Left starts at nBorder.
            Dim nYPos As Integer = CInt((Height - gr.MeasureString(sFillText, Font).Height) / 2)
            Dim nXPos As Integer
            Select Case m_nTextAlign
                Case enuTextAlign.Left
                    nXPos = nBorder
                Case enuTextAlign.Right
                    nXPos = CInt(Width - gr.MeasureString(sFillText, Font).Width)
                Case enuTextAlign.Center
                    nXPos = CInt((Width - gr.MeasureString(sFillText, Font).Width) / 2)
            End Select

            gr.DrawString(sFillText, Font, BColor, nXPos, nYPos)
            BColor.Dispose()
        End If

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Any exception thrown while drawing is swallowed, so a failed paint leaves the bar partly
        ' drawn and does not propagate out of the paint message.
        MyBase.OnPaint(e)
        Try
            Progress(e.Graphics)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The fill width scales with Width, so a resize needs a full repaint; this one is forced
    ''' before the base handler runs.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        Invalidate()
        Update()

        MyBase.OnResize(e)
    End Sub

    ''' <summary>
    ''' Hidden from the designer. Through a variable typed as this class, setting it does nothing
    ''' and reading it returns an empty Color; the painted colors stay the ones set in the
    ''' constructor.
    ''' </summary>
    <Browsable(False)>
    Public Overloads Property BackColor() As System.Drawing.Color
        Get
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property

    ''' <summary>
    ''' Same as BackColor: assignments through this type are discarded, and Progress reads
    ''' MyBase.ForeColor directly.
    ''' </summary>
    <Browsable(False)>
    Public Overloads Property ForeColor() As System.Drawing.Color
        Get
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property
End Class
