' Lets the user pick an activation file and hands its path to a license connector for activation.
' Clicking the text box opens a file picker that fills in the path. The Aktivieren button checks
' the path, calls the connector, and on success sets AktivierungDurchgeführt. Errors go to the
' shared error log. The connector comes from the constructor and is used only when activating.
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis

''' <summary>
''' Dialog zur Aktivierung der Lizenz via Safenet
''' </summary>
Friend Class frmAktivierungSafenet
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Private _connector As ILizenzConnector
    ''' <summary>
    ''' Starts False and is set True only after the connector call returns without an exception.
    ''' </summary>
    Private _aktivierungDurchgeführt As Boolean


    Public Sub New(ByVal connector As ILizenzConnector)

        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        Me._connector = connector
    End Sub

    Private Sub PositioniereSchaltflächen()
        Dim yAbstandZwischenButtons As Integer = 30
        Dim yAbstandVomUnterenRand As Integer = 55
        Dim xAbstandVomRechtenRand As Integer
        Dim yAbstandVomOberenRand As Integer

        xAbstandVomRechtenRand = 5
        yAbstandVomOberenRand = 42

        ' Both buttons share one x position, right-aligned with a 5 px margin. Example: client
        ' area 400×300 with a 75-wide button gives left 320, Zurück top 245 and Aktivieren top
        ' 215.
        Dim left As Integer = Me.ClientSize.Width - btnZurück.Width - xAbstandVomRechtenRand
        btnZurück.Location = New Point(left, Me.ClientSize.Height - yAbstandVomUnterenRand)
        btnAktivieren.Location = New Point(left, btnZurück.Top - yAbstandZwischenButtons)
    End Sub

    Private Sub frmAktivierungSafenet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Richtige Position der Schaltflächen einstellen
        PositioniereSchaltflächen()

    End Sub

    ''' <summary>
    ''' If the user cancels the picker, the previous text stays as it was.
    ''' </summary>
    Private Sub tbAktivierungsCodeTeilA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAktivierungsCodeTeilA.Click
        Using fDialog As New OpenFileDialog()
            fDialog.DefaultExt = "v2c"
            fDialog.Filter = "Aktivierungscode|*.v2c|Alle Dateien|*.*"
            If fDialog.ShowDialog() = DialogResult.OK Then
                tbAktivierungsCodeTeilA.Text = fDialog.FileName
            End If
        End Using
    End Sub

    Private Sub btnAktivieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAktivieren.Click

        If String.IsNullOrEmpty(tbAktivierungsCodeTeilA.Text) Or _
            String.IsNullOrEmpty(tbAktivierungsCodeTeilA.Text) Then
            MessageBox.Show(Me, "Wählen Sie beide Dateien aus", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf Not System.IO.File.Exists(tbAktivierungsCodeTeilA.Text) Then
            MessageBox.Show(Me, "Die Datei """ & tbAktivierungsCodeTeilA.Text & """ exisitiert nicht", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            ' The path is passed as typed or picked. If this throws, the next line is skipped and
            ' the flag stays False.
            Me._connector.AktiviereLizenzschlüssel(tbAktivierungsCodeTeilA.Text)
            Me.AktivierungDurchgeführt = True

        Catch ex As Exception
            ' The error log is initialised before each report and disposed right after, so the
            ' three calls must stay in this order.
            clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Aktivieren der Lizenz", ex.Message, MessageBoxIcon.Error)
            clsBnNETErrorLog.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Nothing in this class ever resets it to False.
    ''' </summary>
    Public Property AktivierungDurchgeführt() As Boolean
        Get
            Return _aktivierungDurchgeführt
        End Get
        Private Set(ByVal value As Boolean)
            _aktivierungDurchgeführt = value
        End Set
    End Property


End Class
