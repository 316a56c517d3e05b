Namespace bnNETForm

    ''' <summary>
    ''' Grundform der Dialoge: unten eine Statuszeile (lblStatus), in die die Schaltflächen ihren
    ''' Infotext schreiben, und eine Fortschrittsanzeige für lange Vorgänge.
    ''' </summary>
    Public Class clsBnNETForm
        Inherits Form

        ''' <summary>Art der Fortschrittsanzeige in der Statuszeile.</summary>
        Public Enum enuStatusProgress
            ''' <summary>
            ''' With keine the bar shows a Continuous value from Min, Max and Value, Endlos shows a
            ''' marquee, and Aus hides the bar. Because the bar starts hidden, it first appears when
            ''' this property is set.
            ''' </summary>
            keine = 0
            Aus = 1
            Endlos = 2
        End Enum

        ''' <summary>
        ''' The constructor creates this label and docks the progress bar on its right side.
        ''' </summary>
        Protected WithEvents lblStatus As Label
        Private ReadOnly m_oFortschritt As ProgressBar
        Private m_bShowInfoPanel As Boolean = True
        Private m_nStatusProgress As enuStatusProgress = enuStatusProgress.keine

        Public Sub New()
            lblStatus = New Label With {.Name = "lblStatus", .Dock = DockStyle.Bottom, .Height = 22, _
                                        .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
            m_oFortschritt = New ProgressBar With {.Name = "pbStatus", .Dock = DockStyle.Right, .Width = 160, .Visible = False}
            ' The bar is a child of the status label, so hiding the status line also hides the
            ' bar.
            lblStatus.Controls.Add(m_oFortschritt)
            Controls.Add(lblStatus)
        End Sub

        ''' <summary>Zeigt die Statuszeile.</summary>
        Public Property bnShowInfoPanel() As Boolean
            Get
                Return m_bShowInfoPanel
            End Get
            Set(ByVal value As Boolean)
                m_bShowInfoPanel = value
                ' Hiding the label removes the status line and the progress bar together.
                lblStatus.Visible = value
            End Set
        End Property

        ''' <summary>Fortschritt: keine (Wert aus Min/Max/Value), Endlos (Laufband) oder Aus.</summary>
        Public Property bnStatusProgress() As enuStatusProgress
            Get
                Return m_nStatusProgress
            End Get
            Set(ByVal value As enuStatusProgress)
                m_nStatusProgress = value
                ' Only Aus hides the bar, while keine and Endlos both show it.
                m_oFortschritt.Visible = (value <> enuStatusProgress.Aus)
                m_oFortschritt.Style = If(value = enuStatusProgress.Endlos, ProgressBarStyle.Marquee, ProgressBarStyle.Continuous)
                ' DoEvents lets the form repaint while a caller runs long work on the UI thread,
                ' but it also processes other pending input.
                Application.DoEvents()
            End Set
        End Property

        Public Property bnStatusProgressBarMin() As Integer
            Get
                Return m_oFortschritt.Minimum
            End Get
            Set(ByVal value As Integer)
                m_oFortschritt.Minimum = value
            End Set
        End Property

        Public Property bnStatusProgressBarMax() As Integer
            Get
                Return m_oFortschritt.Maximum
            End Get
            Set(ByVal value As Integer)
                m_oFortschritt.Maximum = value
            End Set
        End Property

        Public Property bnStatusProgressBarValue() As Integer
            Get
                Return m_oFortschritt.Value
            End Get
            Set(ByVal value As Integer)
                ' The value is clamped to the current range, e.g. with Min 0 and Max 100 a value
                ' of 150 becomes 100 and -5 becomes 0. This avoids the exception ProgressBar.Value
                ' throws for values outside the range.
                m_oFortschritt.Value = Math.Max(m_oFortschritt.Minimum, Math.Min(value, m_oFortschritt.Maximum))
                Application.DoEvents()
            End Set
        End Property

        ''' <summary>Text in der Statuszeile während des Vorgangs.</summary>
        Public Property bnStatusProgressText() As String
            Get
                Return lblStatus.Text
            End Get
            Set(ByVal value As String)
                lblStatus.Text = value
                ' Pumping messages makes the new status text visible at once during a long-running
                ' operation.
                Application.DoEvents()
            End Set
        End Property

    End Class

End Namespace
