Namespace bnNETButton

    ''' <summary>
    ''' Schaltfläche der Dialoge: aktiv nur, wenn Recht, Logik und Lizenz vorhanden sind; zeigt ihren
    ''' Infotext im bnInfoObject (meist die Statuszeile der Form), solange die Maus darüber steht;
    ''' Standardschaltflächen bringen ihre Beschriftung mit; bnImage/bnImageDown/bnImageDisabled
    ''' sind die Bilder für die Zustände.
    ''' </summary>
    Public Class clsBnNETButton
        Inherits Button

        ''' <summary>
        ''' Setting bnStandardButton turns these values into a caption and, for OK, Abbrechen and
        ''' the two close values, a DialogResult. Schließen and Schliessen behave the same, as do
        ''' Zurück and btnBack_03, and Keiner changes nothing.
        ''' </summary>
        Public Enum enuStandardButton
            Keiner = 0
            OK
            Abbrechen
            Schließen
            Schliessen
            Zurück
            bnStandardButton_Weiter
            btnBack_03
            Enfernen
        End Enum

        ''' <summary>
        ''' The value is only stored through bnPositionierung, and this class never acts on it.
        ''' </summary>
        Public Enum enuPositionierung
            Normal = 0
            OhneInitialisierung
            Rechts
            Rechts_Unten
            Unten_Rechts
            Unterhalb
            OberhalbVom
            Über
            Anschliessend
            vorPrennt
            V2
            V3
        End Enum

        Public Enum enuAppearance
            Standard = 0
            WindowsXPThemed
        End Enum

        Public Enum enuBnWinStyle
            Standard = 0
        End Enum

        ''' <summary>
        ''' All three flags start as True, so a new button is enabled until one of them is cleared.
        ''' </summary>
        Private m_bRecht As Boolean = True
        Private m_bLogik As Boolean = True
        Private m_bLizenz As Boolean = True
        Private m_nStandardButton As enuStandardButton = enuStandardButton.Keiner
        ''' <summary>
        ''' These hold the images for the normal, pressed and disabled states. Only the normal and
        ''' disabled images trigger an immediate redraw when set.
        ''' </summary>
        Private m_oImage, m_oImageDown, m_oImageDisabled As Bitmap
        Private m_sInfoText As String
        ''' <summary>
        ''' This holds the info control's text from before the mouse entered. Nothing means there is
        ''' nothing to restore.
        ''' </summary>
        Private m_sInfoAlt As String

        Public Property bnInfoObject As Object
        Public Property bnParentButton As clsBnNETButton
        Public Property bnPositionierung As enuPositionierung
        Public Property bnAppearance As enuAppearance
        Public Property bnWinStyle As enuBnWinStyle
        Public Property bnAnzahl As Object
        Public Property bnValue As Object

        ''' <summary>Ob die Schaltfläche die Standardschaltfläche der Form ist (Button.IsDefault ist geschützt).</summary>
        Public Shadows Property IsDefault As Boolean
            Get
                ' Shadows exposes the base member publicly and passes reads and writes straight to
                ' it.
                Return MyBase.IsDefault
            End Get
            Set(ByVal value As Boolean)
                MyBase.IsDefault = value
            End Set
        End Property

        Public Property bnRechtVorhanden As Boolean
            Get
                Return m_bRecht
            End Get
            Set(ByVal value As Boolean)
                ' Each of the three flag setters recomputes the state, so the order of setting
                ' them does not matter. For example, Recht=False disables the button even when
                ' Logik and Lizenz are True.
                m_bRecht = value
                ZustandSetzen()
            End Set
        End Property

        Public Property bnLogikVorhanden As Boolean
            Get
                Return m_bLogik
            End Get
            Set(ByVal value As Boolean)
                m_bLogik = value
                ZustandSetzen()
            End Set
        End Property

        Public Property bnLizenzVorhanden As Boolean
            Get
                Return m_bLizenz
            End Get
            Set(ByVal value As Boolean)
                m_bLizenz = value
                ZustandSetzen()
            End Set
        End Property

        ''' <summary>Eine Standardschaltfläche: setzt Beschriftung und das Ergebnis des Dialogs.</summary>
        Public Property bnStandardButton As enuStandardButton
            Get
                Return m_nStandardButton
            End Get
            Set(ByVal value As enuStandardButton)
                ' The value is stored before the caption is applied. Keiner and any value without
                ' a case leave Text and DialogResult unchanged.
                m_nStandardButton = value
                Select Case value
                    Case enuStandardButton.OK
                        Text = "OK"
                        DialogResult = DialogResult.OK
                    Case enuStandardButton.Abbrechen
                        Text = "Abbrechen"
                        DialogResult = DialogResult.Cancel
                    Case enuStandardButton.Schließen, enuStandardButton.Schliessen
                        Text = "Schließen"
                        DialogResult = DialogResult.Cancel
                    Case enuStandardButton.Zurück, enuStandardButton.btnBack_03
                        Text = "< Zurück"
                    Case enuStandardButton.bnStandardButton_Weiter
                        Text = "Weiter >"
                    Case enuStandardButton.Enfernen
                        Text = "Entfernen"
                End Select
            End Set
        End Property

        Public Property bnInfoText As String
            Get
                Return m_sInfoText
            End Get
            Set(ByVal value As String)
                ' The control is not updated here, so new text only appears on the next mouse
                ' enter.
                m_sInfoText = value
            End Set
        End Property

        Public Property bnImage As Bitmap
            Get
                Return m_oImage
            End Get
            Set(ByVal value As Bitmap)
                ' The image is reapplied at once through ZustandSetzen. The pressed image below is
                ' not, because it is only shown while the mouse button is down.
                m_oImage = value
                ZustandSetzen()
            End Set
        End Property

        Public Property bnImageDown As Bitmap
            Get
                Return m_oImageDown
            End Get
            Set(ByVal value As Bitmap)
                m_oImageDown = value
            End Set
        End Property

        Public Property bnImageDisabled As Bitmap
            Get
                Return m_oImageDisabled
            End Get
            Set(ByVal value As Bitmap)
                m_oImageDisabled = value
                ZustandSetzen()
            End Set
        End Property

        Private Sub ZustandSetzen()
            ' The button is enabled only when right, logic and licence are all present. The
            ' disabled image is used only when the button is disabled and such an image is set;
            ' otherwise the normal image is used, which may be Nothing.
            Enabled = m_bRecht AndAlso m_bLogik AndAlso m_bLizenz
            Image = If(Enabled OrElse m_oImageDisabled Is Nothing, m_oImage, m_oImageDisabled)
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ' This repeats the image choice because Enabled can also be set directly, bypassing
            ' the three flags.
            Image = If(Enabled OrElse m_oImageDisabled Is Nothing, m_oImage, m_oImageDisabled)
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            ' bnInfoObject is typed Object, so a value that is not a Control makes the hover text
            ' do nothing.
            Dim oInfo As Control = TryCast(bnInfoObject, Control)
            If oInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(m_sInfoText) Then
                ' The previous text is saved for OnMouseLeave. With an empty info text nothing is
                ' saved, so leaving restores nothing.
                m_sInfoAlt = oInfo.Text
                oInfo.Text = m_sInfoText
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            Dim oInfo As Control = TryCast(bnInfoObject, Control)
            ' Clearing the saved text after restoring it keeps a second leave without an enter
            ' from overwriting newer text.
            If oInfo IsNot Nothing AndAlso m_sInfoAlt IsNot Nothing Then
                oInfo.Text = m_sInfoAlt
                m_sInfoAlt = Nothing
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' The pressed image is shown only when one is set; otherwise the current image stays.
            If m_oImageDown IsNot Nothing Then Image = m_oImageDown
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' On release the image goes back by the same rule as ZustandSetzen, but only if a
            ' pressed image had replaced it.
            If m_oImageDown IsNot Nothing Then Image = If(Enabled OrElse m_oImageDisabled Is Nothing, m_oImage, m_oImageDisabled)
        End Sub

    End Class

End Namespace
