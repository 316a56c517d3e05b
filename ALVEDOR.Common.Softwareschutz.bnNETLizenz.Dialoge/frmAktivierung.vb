' A license activation dialog offering three routes: download keys from a web service, print a
' request form, or enter a single key or import a key file. Every route that activates keys passes
' them one at a time to the connector's AktiviereLizenzschlüssel. The online route disables the
' buttons, runs the download on a BackgroundWorker, and restores the UI in the completed handler
' on the UI thread. SchlüsselVorhanden carries the result from the worker to that handler.
' AktivierungDurchgeführt tells the caller whether any route activated something. Ctrl+D opens a
' print form selector after a separate logon.
Imports System.IO
Imports System.Net
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETMirage
Imports ALVEDOR.Common.Drucken
Imports ALVEDOR.Basics

Class frmAktivierung
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    ''' <summary>
    ''' License connector supplied by the caller. Its Lizenz object gives the serial number, the
    ''' print data and, for import, the installation code.
    ''' </summary>
    Private _Connector As ILizenzConnector
    ''' <summary>
    ''' Print helper whose field definitions and LL object feed the form management in
    ''' cboLL_EngueltigeFreischaltung_btnClick.
    ''' </summary>
    Private _LL As clsLL

    Private Const REGSETAPPNAME As String = "ALVEDOR Bauhandwerk 2000"
    Friend Const REGSETSECTION As String = "OnlineUpdate"
    ''' <summary>
    ''' Set to True only after a manual key is accepted, a key file is imported, or online keys are
    ''' found.
    ''' </summary>
    Private _AktivierungDruchgeführt As Boolean

    ''' <summary>
    ''' Written by WorkerOnline_DoWork on the worker thread and read afterwards by
    ''' WorkerOnline_RunWorkerCompleted.
    ''' </summary>
    Private SchlüsselVorhanden As Boolean

    Public Sub New(Connector As ILizenzConnector)
        ' Dieser Aufruf ist für Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie nach dem Aufruf von InitializeComponent() Initialisierungen hinzu.
        _Connector = Connector
        _LL = New clsLL
        ' Called after InitializeComponent because the layout reads the designer-set ClientSize
        ' and button widths.
        PositioniereSchaltflächen()
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Lets the caller decide, after the dialog closes, whether a restart or reload is needed.
    ''' </summary>
    Friend ReadOnly Property AktivierungDurchgeführt As Boolean
        Get
            Return _AktivierungDruchgeführt
        End Get
    End Property
#End Region

#Region "Steuerung"
    ''' <summary>
    ''' Right-aligns both buttons at one x position and stacks btnAktivieren above btnZurück.
    ''' Example: ClientSize 600x400 with a 100-wide button gives x = 600 - 100 - 5 = 495, btnZurück
    ''' top 400 - 55 = 345, and btnAktivieren top 345 - 30 = 315.
    ''' </summary>
    Private Sub PositioniereSchaltflächen() 'Positioniert die Schaltflächen
        Dim AbstandVertikal As Integer = 30
        Dim AbstandUnten As Integer = 42
        Dim AbstandRechts As Integer = 55
        Dim AbstandVerbindungsLinie As Integer = 5

        Dim HorizontalePosition As Integer

        HorizontalePosition = Me.ClientSize.Width - btnZurück.Width - AbstandVerbindungsLinie

        btnZurück.Location = New Point(HorizontalePosition, Me.ClientSize.Height - AbstandRechts)

        btnAktivieren.Location = New Point(HorizontalePosition, btnZurück.Top - AbstandVertikal)
    End Sub

    Private Sub rdManuell_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdManuell.CheckedChanged
        GrpManuelleAktivierung.Enabled = rdManuell.Checked
    End Sub

    ''' <summary>
    ''' Dispatches on the selected option. If no option is checked, the click does nothing.
    ''' </summary>
    Private Sub btnAktivieren_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnAktivieren.Click
        If rdOnline.Checked Then
            AktivierungsschlüsselHerunterladen()
        ElseIf rdCodeAnfordern.Checked Then
            Drucken()
        ElseIf rdCodeErhalten.Checked Then
            CodePrüfenUndAktivieren()
        End If
    End Sub

    ''' <summary>
    ''' Both buttons stay disabled and the progress runs endlessly until
    ''' WorkerOnline_RunWorkerCompleted resets them.
    ''' </summary>
    Private Sub AktivierungsschlüsselHerunterladen()
        btnAktivieren.Enabled = False
        btnZurück.Enabled = False
        bnStatusProgress = enuStatusProgress.Endlos
        Cursor = Cursors.WaitCursor
        WorkerOnline.RunWorkerAsync()
    End Sub

    Private Sub WorkerOnline_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerOnline.DoWork
        Using WebService As New alvedorOnline.WebAktivierung.clsKWPMCust
            Try
                ' Settings count as enabled only when they equal the text "Wahr". When proxy use
                ' is off, the web service keeps its default connection settings.
                If GetSetting(REGSETAPPNAME, REGSETSECTION, "UseProxyHTTP", "") = "Wahr" Then
                    ' With "ProxyHttpWieFtp" set, the shared proxy keys are used. Otherwise the
                    ' keys with the HTTP suffix are used. An empty or non-numeric port makes
                    ' Int32.Parse throw, and the outer Catch stores that exception.
                    If GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyHttpWieFtp", "") = "Wahr" Then
                        Dim NormalProxy As New WebProxy(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyAddress", ""), Int32.Parse(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyPort", "")))

                        Dim NormalProxyCredentials As NetworkCredential
                        If GetSetting(REGSETAPPNAME, REGSETSECTION, "UseProxyAuth", "") = "Wahr" Then
                            NormalProxyCredentials = New System.Net.NetworkCredential(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyUser", ""), GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyPassword", ""), GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyDomain", ""))
                            NormalProxy.Credentials = NormalProxyCredentials
                        Else
                            ' Without explicit proxy authentication, the current Windows user's
                            ' credentials are sent to the proxy.
                            NormalProxy.Credentials = CredentialCache.DefaultCredentials
                        End If
                        WebService.Proxy = NormalProxy
                    Else
                        Dim NormalProxy As New WebProxy(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyAddressHTTP", ""), Int32.Parse(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyPortHTTP", "")))

                        Dim NormalProxyCredentials As NetworkCredential
                        If GetSetting(REGSETAPPNAME, REGSETSECTION, "UseProxyAuthHTTP", "") = "Wahr" Then
                            NormalProxyCredentials = New System.Net.NetworkCredential(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyUserHTTP", ""), GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyPasswordHTTP", ""), GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyDomainHTTP", ""))
                            NormalProxy.Credentials = NormalProxyCredentials
                        Else
                            NormalProxy.Credentials = CredentialCache.DefaultCredentials
                        End If
                        WebService.Proxy = NormalProxy
                    End If
                End If

                MeldungstextAnzeigen("Verbindung mit dem Server....")
                ' An empty array leaves SchlüsselVorhanden False, and the completed handler then
                ' reports that nothing is on the server.
                Dim Schlüssel() = WebService.getLics(_Connector.Lizenz.Seriennummer.ToString, "-")
                SchlüsselVorhanden = Schlüssel.Length > 0
                For i As Integer = 0 To Schlüssel.Length - 1
                    ' A failure on one key is shown and the loop moves on, so the remaining keys
                    ' are still activated.
                    Try
                        _Connector.AktiviereLizenzschlüssel(Schlüssel(i))
                        MeldungstextAnzeigen(String.Format("Schlüssel {0} von {1} eingelesen", i + 1, Schlüssel.Length))
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                Next
            Catch ex As Exception
                ' A worker thread must not touch the UI directly, so the exception is handed to
                ' the completed handler through Result.
                e.Result = ex
            End Try
        End Using
    End Sub

    Private Sub WorkerOnline_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WorkerOnline.RunWorkerCompleted
        bnStatusProgress = enuStatusProgress.Aus
        Cursor = Cursors.Default

        ' Rethrows on the UI thread an exception that DoWork stored in Result, comparing its exact
        ' runtime type with Exception.
        If Not e.Result Is Nothing AndAlso e.Result.GetType Is GetType(Exception) Then Throw CType(e.Result, Exception)

        If SchlüsselVorhanden Then
            ' The message boxes use DefaultDesktopOnly, so the TopMost toggle below brings the
            ' dialog forward again afterwards.
            MessageBox.Show("Es wurden Aktivierungsschlüssel eingelesen." & vbNewLine & "Starten Sie das Programm erneut.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            _AktivierungDruchgeführt = True
            Close()
        Else
            MessageBox.Show("Es sind keine Moduländerungen auf dem Server vorhanden.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End If

        ' Switching TopMost on and then off raises the form above other windows without leaving it
        ' pinned there.
        TopMost = True
        BringToFront()
        Activate()
        TopMost = False

        lblStatus.Text = String.Empty

        btnAktivieren.Enabled = True
        btnZurück.Enabled = True
    End Sub

    Private Delegate Sub setMeldungstextAnzeigen(ByVal Meldung As String)
    ''' <summary>
    ''' Called from the worker thread during the download. Invoke runs the same method again on the
    ''' UI thread, where the else branch sets the label.
    ''' </summary>
    Private Sub MeldungstextAnzeigen(ByVal Meldung As String)
        If lblStatus.InvokeRequired Then
            Dim SetText As New setMeldungstextAnzeigen(AddressOf MeldungstextAnzeigen)
            Me.Invoke(SetText, Meldung)
        Else
            lblStatus.Text = Meldung
        End If
    End Sub

    Private Sub btnWeiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZurück.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Key and file inputs are shown only while the option for an already received code is
    ''' selected.
    ''' </summary>
    Private Sub rdCodeErhalten_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdCodeErhalten.CheckedChanged
        lblDatei.Visible = rdCodeErhalten.Checked
        lblSchlüssel.Visible = rdCodeErhalten.Checked
        tbSchlüssel.Visible = rdCodeErhalten.Checked
        tbSchlüsselDatei.Visible = rdCodeErhalten.Checked
    End Sub

    Private Sub frmAktivierung_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.D Then
            AnzeigenCboLL()
        End If
    End Sub

    ''' <summary>
    ''' The logon below runs with the shared clsBnNETInit values reset. The three saved values are
    ''' restored at the end, so the rest of the program keeps its own context whatever the logon
    ''' leaves behind.
    ''' </summary>
    Private Sub AnzeigenCboLL()
        Dim TempAppPath As String = bnNETBasis.clsBnNETInit.AppPath
        Dim TempLoginInfo As String = bnNETBasis.clsBnNETInit.LoginInfo
        Dim TempEigeneGrundDaten As Boolean = bnNETBasis.clsBnNETInit.EigeneGrundDaten

        bnNETBasis.clsBnNETInit.ResetAppPath()
        bnNETBasis.clsBnNETInit.ResetLoginInfo()
        Dim InitInfo As bnNETBasis.clsBnNETInit
        Using LogOn As New bnNETLogOn.V2.clsLogOn
            InitInfo = LogOn.LogOn()
        End Using

        If Not InitInfo Is Nothing Then
            ' Initialises the selector with the values present after the logon, not with the saved
            ' ones.
            cboLL_EngueltigeFreischaltung.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten, False)
            cboLL_EngueltigeFreischaltung.AktualisiereFormulare()
            cboLL_EngueltigeFreischaltung.Visible = True
        End If

        bnNETBasis.clsBnNETInit.ResetAppPath()
        bnNETBasis.clsBnNETInit.ResetLoginInfo()

        bnNETBasis.clsBnNETInit.AppPath = TempAppPath
        bnNETBasis.clsBnNETInit.LoginInfo = TempLoginInfo
        bnNETBasis.clsBnNETInit.EigeneGrundDaten = TempEigeneGrundDaten
    End Sub

    Private Sub cboLL_EngueltigeFreischaltung_btnClick(ByVal sender As Object, ByVal e As EventArgs) Handles cboLL_EngueltigeFreischaltung.btnClick
        Try
            ' Print fields must be defined before form management opens on the LL object. Errors
            ' are written to the error log and the selector is refreshed either way.
            _LL.DefineDruckFelder()
            cboLL_EngueltigeFreischaltung.ShowFormularVerwaltung(_LL.LL)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten, bnNETBasis.clsBnNETInit.Param)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
        End Try
        cboLL_EngueltigeFreischaltung.AktualisiereFormulare()
    End Sub

    Private Sub Drucken()
        Dim VorlagenPfad As String
        ' Plain concatenation, so the path is only correct if AppPath ends with a path separator.
        VorlagenPfad = bnNETBasis.clsBnNETInit.AppPath & "Formular\Freischaltung.egf"

        Using Drucker As New clsDrucker
            Drucker.Print(Me.Handle, [VorlagenPfad], 2, 1, _Connector.Lizenz)
        End Using
    End Sub

    ''' <summary>
    ''' The text is cleared before the dialog opens, so cancelling leaves no file selected. Only
    ''' FileOk fills it again.
    ''' </summary>
    Private Sub tbSchlüsselDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSchlüsselDatei.Click
        tbSchlüsselDatei.Text = String.Empty
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        tbSchlüsselDatei.Text = OpenFileDialog1.FileName
    End Sub

    ''' <summary>
    ''' Exactly one input must be filled. Both filled or both empty gives an error message. Only a
    ''' key goes straight to the connector, and only a file goes to Import.
    ''' </summary>
    Private Sub CodePrüfenUndAktivieren()
        If Not String.IsNullOrEmpty(tbSchlüsselDatei.Text) And Not String.IsNullOrEmpty(tbSchlüssel.Text) Then
            MessageBox.Show("Es wurde ein Schlüssel eigegeben und eine Datei gewählt." & vbNewLine & "Löschen Sie eine Angabe.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf String.IsNullOrEmpty(tbSchlüsselDatei.Text) And Not String.IsNullOrEmpty(tbSchlüssel.Text) Then
            Try
                _Connector.AktiviereLizenzschlüssel(tbSchlüssel.Text)
                MessageBox.Show("Eingegebener Schlüssel aktzeptiert.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                _AktivierungDruchgeführt = True
                tbSchlüssel.Text = String.Empty
            Catch ex As LizenzException
                MessageBox.Show(ex.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten, bnNETBasis.clsBnNETInit.Param)
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            End Try
        ElseIf Not String.IsNullOrEmpty(tbSchlüsselDatei.Text) And String.IsNullOrEmpty(tbSchlüssel.Text) Then
            Import(tbSchlüsselDatei.Text)
        Else
            MessageBox.Show("Es wurde kein Schlüssel eigegeben oder Datei gewählt." & vbNewLine & "Korrigieren Sie Ihre Angabe.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Appends a hyphen when the typed length reaches one of the listed values and moves the caret
    ''' to the end. Example: typing the fourth character gives length 4, a "-" is appended to make
    ''' 5, and six more characters reach 10. Typing the hyphen by hand shifts these counts.
    ''' </summary>
    Private Sub tbSchlüssel_TextChanged(sender As Object, e As EventArgs) Handles tbSchlüssel.TextChanged
        If tbSchlüssel.Text.Length = 4 Or
            tbSchlüssel.Text.Length = 10 Or
            tbSchlüssel.Text.Length = 16 Or
            tbSchlüssel.Text.Length = 22 Or
            tbSchlüssel.Text.Length = 27 Or
            tbSchlüssel.Text.Length = 33 Or
            tbSchlüssel.Text.Length = 39 Then
            tbSchlüssel.Text &= "-"
            tbSchlüssel.SelectionStart = tbSchlüssel.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Runs only for a license of exactly type MirageLizenz. The installation code read from the
    ''' file must match InstallationsCodeTeilA before any key is activated.
    ''' </summary>
    Private Sub Import(ByVal sImportFile As String)
        Dim bSuccess As Boolean = True
        Dim sInstCodeA As String = ""

        If Not _Connector.Lizenz.GetType Is GetType(MirageLizenz) Then Exit Sub

        Dim Keys() As String = readKeyFile(sImportFile, sInstCodeA)
        If Not sInstCodeA = CType(_Connector.Lizenz, MirageLizenz).InstallationsCodeTeilA Then
            MessageBox.Show("Die angeforderte Key-Datei passt nicht zu Ihrer Installation." & vbNewLine _
                               & "Bitte fordern Sie diese Datei erneut an!", "Systemfehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        bnStatusProgress = enuStatusProgress.keine
        ' The bar runs from 1 to Keys.Length + 1 and grows by one per key, so it ends full.
        ' Example: 3 keys give Max 4, and the value moves 1, 2, 3, 4.
        bnStatusProgressBarMax = Keys.Length + 1
        bnStatusProgressBarMin = 1
        bnStatusProgressBarValue = 1
        bnStatusProgressText = "Schlüssel werden eingelesen"
        For Each sKey As String In Keys
            _Connector.AktiviereLizenzschlüssel(sKey)
            bnStatusProgressBarValue += 1
        Next
        bnStatusProgressText = String.Empty
        bnStatusProgress = enuStatusProgress.Aus

        System.Threading.Thread.Sleep(1000)
        If bSuccess Then
            MessageBox.Show("Bitte starten Sie " & ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.BNWIN_NAME & " erneut, um die Änderungen zu aktivieren.", ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.BNWIN_NAME, MessageBoxButtons.OK)
            _AktivierungDruchgeführt = True
            Exit Sub
        End If
        MessageBox.Show("Beim Einlesen der Aktivierungsschlüssel sind Fehler aufgetreten.", "Fehler")
    End Sub

    ''' <summary>
    ''' Reads a little-endian UInt32 count, then that many characters through the reader's default
    ''' encoding. The characters are reversed and split at carriage returns. The first and last
    ''' segments make up the installation code, and the segments in between are the keys.
    ''' </summary>
    Private Shared Function readKeyFile(ByVal sPath As String, ByRef sInstCode As String) As String()
        Dim Keys() As String
        Dim sContent() As Char = ""
        Dim iSize As UInteger

        Using stream As FileStream = New FileStream(sPath, FileMode.Open, FileAccess.Read)
            Using reader As BinaryReader = New BinaryReader(stream)
                iSize = reader.ReadUInt32 ' Die ersten 4 Byte enthalten die Dateigroesse
                sContent = reader.ReadChars(iSize) ' Die nachfolgenden Bytes enthalten das CSV-Paket

                Array.Reverse(sContent)

                Dim sTemp As String = New String(sContent, 0, sContent.Length)
                Dim aTemp() As String = sTemp.Split(vbCr)

                ' Gives Keys aTemp.Length - 3 slots. Example: 6 segments give keys from aTemp(1)
                ' to aTemp(3), while aTemp(4) is not used.
                ReDim Keys(aTemp.Length() - 4)

                For i As Integer = 1 To aTemp.Length - 3
                    ' Drops the first character of each key segment.
                    Keys(i - 1) = aTemp(i).Substring(1)
                Next
                ' Example: with 6 segments, the code is aTemp(0) followed by aTemp(5) without its
                ' first character.
                sInstCode = aTemp(0) & aTemp(aTemp.Length - 1).Substring(1)
            End Using
        End Using

        Return Keys
    End Function
#End Region

End Class
