Imports ALVEDOR.Basics.Controls.bnNETForm

''' <summary>
''' Fenster für Importerstellung der XML-Datei mit dem OCR-Text (Zwischenresultat) um eventuelle Prüfung zuzulassen
''' </summary>
''' <remarks></remarks>
Public Class frmOCRResultcheck

    ''' <summary>
    ''' Konstruktor der Klasse
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Must run after InitializeComponent, because the designer sets bnInfoText to an empty
        ' string, which would overwrite a value set earlier.
        Call setButtonInfoText()
        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Setzt beim Laden den Fokus auf den Weiter-Button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmOCRResultcheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        but_Weiter.Focus()
    End Sub

    Private Sub setButtonInfoText()
        ' Default info text from the resources. txtWeiterButtonInfotext replaces it when the
        ' caller sets it.
        but_Weiter.bnInfoText = My.Resources.txtLabels.frmOCRCheckInfoTextWeiter
    End Sub

    ''' <summary>
    ''' Gibt den im Fenster angezeigten OCR-Text aus bzw. kann diesen setzen
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OCRText() As String
        Get
            'Rückgabewert
            Return Me.tb_OCRText.Text
        End Get
        Set(ByVal value As String)
            ' The getter returns the text box content including any edits the user made, so the
            ' checked text is read back through this property.
            Me.tb_OCRText.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Setzt den WindowText
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property txtWindow() As String
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Setzt den Infotext
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property txtInfotext() As String
        Set(ByVal value As String)
            Me.lbl_Beschreibung.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Setzt den WeiterButtonText
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property txtWeiterButton() As String
        Set(ByVal value As String)
            Me.but_Weiter.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Setzt den WeiterButtonInfoText
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property txtWeiterButtonInfotext() As String
        Set(ByVal value As String)
            but_Weiter.bnInfoText = value
        End Set
    End Property


    ''' <summary>
    ''' User klickt auf Weiter-Button, somit ist der Vorgang abgeschlossen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub but_Weiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Weiter.Click
        'Schließen
        Me.Close()
    End Sub

    ''' <summary>
    ''' Has the EventHandler signature, so it can be attached to any such event of another object to
    ''' close this dialog.
    ''' </summary>
    Public Sub KillMe(Sender As Object, e As EventArgs)
        Me.Close()
    End Sub

End Class
