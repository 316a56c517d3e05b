' Top bar control that shows a serial number; its constructor switches to alternate bar images and
' black label text when IS_SOLTERIA is set.
Imports System.Windows.Forms
Imports System.Drawing

Public Class ucObereLeiste
    Private _SerienNr As String

    Public Sub New()
        ' Delegating gives the parameterless designer path the same styling.
        Me.New(String.Empty)
    End Sub


    Public Sub New(ByVal Seriennummer As String)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' The flag is read only during construction, so a later change to it leaves an existing
        ' bar unchanged.
        If ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.IS_SOLTERIA Then
            PictureHintergrundTop.Image = My.Resources.winsoft_leiste_mitte
            PictureLinks.Image = My.Resources.winsoft_leiste_links_komp
            PictureLinks.SizeMode = PictureBoxSizeMode.CenterImage
            PictureRechts.Image = My.Resources.winsoft_leiste_rechts
            PictureRechts.SizeMode = PictureBoxSizeMode.CenterImage
            lblSerialNumber.Image = My.Resources.winsoft_leiste_mitte
            lblSerialNumber.ForeColor = Color.Black
        End If

        _SerienNr = Seriennummer
        lblSerialNumber.Text = "S/N " & Seriennummer

    End Sub
End Class
