' Implements a dialog that moves the program's license file bnNETMCust.lic out of the application
' directory or brings it back, either through an online web service or through a folder the user
' picks. The Weiter button runs one of four routines, chosen by the checked radio button. Each
' routine checks write access with TesteSchreibzugriffe and the license state through the
' MirageConnect passed to the constructor. It then moves the data, sets _EndeStatus to
' MitÄnderungen and closes the form. The Shown handler enables only the options that match whether
' the file exists, and OpenWebServer builds the service client with proxy settings read from the
' registry.
Imports System.IO
Imports System.Web.Services.Protocols
Imports ALVEDOR.Common.bnNETBasis


Friend Class frmUmzug
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm


    ''' <summary>
    ''' Keeps the connector for all later license calls and stores the Lizenz it returns at this
    ''' moment in _lizenz. EndeStatus starts at ohneÄnderungen, so a caller whose user closes with
    ''' btnSchließen sees no change.
    ''' </summary>
    Friend Sub New(ByVal _LicConnector As ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETMirage.MirageConnect)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Initialisieren Sie alle Komponenten in "InitializeComponents()" nach dem Aufruf der InitializeComponents().
        Me._LicConnector = _LicConnector
        Me._lizenz = _LicConnector.Lizenz
        Me._EndeStatus = Contracts.EnumEndeStatus.ohneÄnderungen

    End Sub

    ''' <summary>
    ''' Read by the caller after the form has closed; only the four move routines switch it to
    ''' MitÄnderungen.
    ''' </summary>
    Friend ReadOnly Property EndeStatus() As Contracts.EnumEndeStatus
        Get
            Return _EndeStatus
        End Get
    End Property

#Region "private Variablen"

    Private _LicConnector As bnNETMirage.MirageConnect

    ''' <summary>
    ''' _LizenzVorhanden holds the cached result of the file check, and _LizenzÜberprüft marks that
    ''' the check has run, so the file system is asked once per form instance.
    ''' </summary>
    Private _LizenzVorhanden As Boolean
    Private _LizenzÜberprüft As Boolean
    Private _lizenz As bnNETMirage.MirageLizenz

#Region "Variablen zum Lesen und Schreiben der Internet-Einstellungen"
    ''' <summary>
    ''' Registry application and section names under which GetSetting looks up the proxy values used
    ''' by OpenWebServer.
    ''' </summary>
    Private Const REGSETAPPNAME As String = "ALVEDOR Bauhandwerk 2000"
    Private Const REGSETSECTION As String = "OnlineUpdate"
    Private _EndeStatus As Contracts.EnumEndeStatus
#End Region
#End Region

    ''' <summary>
    ''' Checks lazily whether the license file exists and caches the answer, so the two reads in the
    ''' Shown handler cost one file check. After an unexpected exception the result is logged and
    ''' set to False; after a LizenzException the field keeps its default False. In both cases the
    ''' flag below is still set, so the check is not retried.
    ''' </summary>
    Private ReadOnly Property LizenzVorhanden() As Boolean
        Get
            If Not _LizenzÜberprüft Then
                Try
                    ' The file name is appended without a separator, so this relies on AppPath
                    ' ending in a backslash, as do all other paths built from AppPath here.
                    Dim strLizPfad As String = clsBnNETInit.AppPath & "bnNETMCust.lic"
                    _LizenzVorhanden = File.Exists(strLizPfad)
                Catch exLS As Contracts.LizenzException
                    MessageBox.Show(exLS.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As Exception
                    ' The error log is initialised, written and disposed around each single entry;
                    ' the same three steps recur in every general catch block of this form.
                    Basics.bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
                    Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
                    _LizenzVorhanden = False

                End Try

                _LizenzÜberprüft = True
            End If

            Return _LizenzVorhanden

        End Get
    End Property

    ''' <summary>
    ''' Runs exactly one routine, tested in the order shown. The routines close the form themselves
    ''' on success, so the cursor reset afterwards applies to a form that may already be closing.
    ''' </summary>
    Private Sub btnWeiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWeiter.Click
        Me.Cursor = Cursors.WaitCursor

        If rdBnWinToWww.Checked Then
            bnWinToWWW()
        ElseIf rdBnwinToDisk.Checked Then
            bnWinToDisk()
        ElseIf rdWwwToBnWin.Checked Then
            WwwToBnWin()
        ElseIf rdDiskToBnwin.Checked Then
            DiskToBnwin()
        Else
            ' Reached only when none of the four radio buttons is checked.
            MessageBox.Show("Es wurde keine Option gewählt.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Only one group is usable at a time: with a local license file, the moving-out options;
    ''' without one, the options for bringing it back.
    ''' </summary>
    Private Sub frmUmzug_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        'Radiobuttons für Ein- bzw. Auslagern entsprechend aktiveren

        grpAuslagern.Enabled = LizenzVorhanden
        grpZurückholen.Enabled = Not LizenzVorhanden
    End Sub

#Region "Globale Voreinstellungem laden/Speichern"

    ''' <summary>
    ''' Creates the license-mover web service client. A WebProxy is set only when UseProxyHTTP holds
    ''' the text "Wahr". It is then built from the shared proxy values when ProxyHttpWieFtp is
    ''' "Wahr", otherwise from the keys ending in HTTP. Any other value, including a missing key
    ''' that defaults to an empty string, leaves the client's default proxy in place. The caller
    ''' owns the returned client and disposes it.
    ''' </summary>
    Private Function OpenWebServer() As alvedorOnline.WebUmzug.clsLicenceMover

        Dim ws As New alvedorOnline.WebUmzug.clsLicenceMover
        If GetSetting(REGSETAPPNAME, REGSETSECTION, "UseProxyHTTP", "") = "Wahr" Then
            'Wenn ja wie

            If GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyHttpWieFtp", "") = "Wahr" Then ' wenn proxy-Einstellungen übernehmen
                ' Integer.Parse throws FormatException when ProxyPort is empty or not numeric;
                ' that exception leaves this method and reaches the caller.
                Dim objProxy As New System.Net.WebProxy(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyAddress", ""), Integer.Parse(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyPort", "")))


                ' With authentication, user, password and domain come from the registry; without
                ' it, the proxy gets the current Windows user's default credentials.
                If GetSetting(REGSETAPPNAME, REGSETSECTION, "UseProxyAuth", "") = "Wahr" Then
                    Dim cred As New System.Net.NetworkCredential(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyUser", ""), GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyPassword", ""), GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyDomain", ""))
                    objProxy.Credentials = cred

                Else
                    objProxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                End If
                ws.Proxy = objProxy
            Else
                ' Same construction as above, but from the HTTP-specific address, port and
                ' credential keys.
                Dim objProxy As New System.Net.WebProxy(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyAddressHTTP", ""), Integer.Parse(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyPortHTTP", "")))


                If GetSetting(REGSETAPPNAME, REGSETSECTION, "UseProxyAuthHTTP", "") = "Wahr" Then
                    Dim cred As New System.Net.NetworkCredential(GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyUserHTTP", ""), GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyPasswordHTTP", ""), GetSetting(REGSETAPPNAME, REGSETSECTION, "ProxyDomainHTTP", ""))
                    objProxy.Credentials = cred

                Else
                    objProxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                End If
                ws.Proxy = objProxy

            End If
        End If


        Return ws
    End Function

#End Region

    ''' <summary>
    ''' Uploads the license to the online service and deletes the local file only after the service
    ''' confirms. Validity, write access and the read-only attribute are checked before the password
    ''' prompt, so the user is not asked for a password when the move could not complete.
    ''' </summary>
    Private Sub bnWinToWWW()

        Dim abbruch As Boolean
        Dim mlist As New List(Of String)
        Dim tmpPassword As String
        Dim mover As alvedorOnline.WebUmzug.clsLicenceMover = Nothing
        'Bevor der Dialog geöffnet wird muss unbedingt geprüft werden, ob überhaupt eine Lizenz vorhanden ist.

        Try

            ' A faulty license, or a set copy-protection mark whose status is not Gültig, stops
            ' the move before anything is changed.
            If (_LicConnector.Lizenz.LizenzStatus = Contracts.EnumLizenzStatus.Fehlerhaft) OrElse _
               (_lizenz.KopierschutzGesetzt AndAlso _LicConnector.Lizenz.KopierschutzStatus <> Contracts.EnumKopierschutzStatus.Gültig) Then

                MsgBox("umzug abgebrochen")
                Exit Sub
            End If

            ' Write access to AppPath is needed because the license file is deleted there after
            ' upload; TesteSchreibzugriffe logs the cause itself.
            If Not TesteSchreibzugriffe(clsBnNETInit.AppPath) Then
                Exit Sub
            End If

            ' The attribute is tested by masking, so other flags don't matter: ReadOnly plus
            ' Archive is 1 Or 32 = 33, and 33 And 1 = 1 still matches. GetAttributes throws if the
            ' file is missing, which ends in the general handler below.
            If (File.GetAttributes(clsBnNETInit.AppPath & "bnNETMCust.lic") And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                MessageBox.Show("Die Lizenzdatei ist schreibgeschützt. Das Verschieben wird abgebrochen...", "Fehler beim Verschieben der Lizenzdatei", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim Seriennummer As String = _LicConnector.Lizenz.Seriennummer.ToString

            ' frmPassword receives the serial number; the password is read even when the user
            ' cancels, but it is used only after an OK result.
            Using f As New frmPassword(Seriennummer)
                abbruch = f.ShowDialog() <> Windows.Forms.DialogResult.OK
                tmpPassword = f.getPasswd()
            End Using
            If abbruch Then
                Exit Sub
            End If

            Dim tmpLN As Contracts.ILizenznehmer = _LicConnector.Lizenz.Lizenznehmer
            ' The licensee fields are joined with '|' in a fixed order: name, company, street,
            ' postcode, city, then the license number. The service receives them in that order as
            ' a single string.
            Dim LizNehmerString As String = tmpLN.Name & "|" & tmpLN.Firmenname & "|" & tmpLN.Strasse & "|" & tmpLN.PLZ & "|" & tmpLN.Ort & "|" & tmpLN.VaillantLizenzNummer
            tmpLN = Nothing
            ' Each valid module becomes "ID|date", with the expiry as a short date in the current
            ' culture, or "ID|" without an expiry; for example, a module with ID 7 and no expiry
            ' gives "7|".
            For Each m As Contracts.IModul In _LicConnector.Lizenz.GültigeModule
                If m.Ablaufdatum.HasValue Then

                    mlist.Add(String.Concat(m.ID, "|", m.Ablaufdatum.Value.ToShortDateString()))
                Else
                    mlist.Add(String.Concat(m.ID, "|", String.Empty))

                End If

            Next

            mover = OpenWebServer()
            ' The local file is removed only when saveLicence returns True; on False it stays in
            ' place and an error box asks the user to contact support.
            If mover.saveLicence(LizNehmerString, _LicConnector.Lizenz.Seriennummer, _LicConnector.Lizenz.GesamtzahlBenutzer, _LicConnector.Lizenz.Updatenummer, mlist.ToArray(), tmpPassword) Then
                File.Delete(clsBnNETInit.AppPath & "bnNETMCust.lic")
                MessageBox.Show("Die Lizenz wurde erfolgreich ins Internet ausgelagert.", "Umzug der Lizenz erfolgreich")

            Else
                MessageBox.Show("Die Lizenz konnte nicht erfolgreich ins Internet übertragen werden." & vbCrLf & "Bitte wenden Sie sich an" & vbCrLf & vbCrLf & "Beispiel Software AG" & vbCrLf & "- Abteilung Lizenzierung -  " & vbCrLf & "+49 (000) 0000-00", _
                                "Fehler beim Übermitteln der Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)


            End If
            ' The status is set and the form is closed after either outcome of saveLicence.
            _EndeStatus = Contracts.EnumEndeStatus.MitÄnderungen
            Me.Close()


        Catch exLS As Contracts.LizenzException
            MessageBox.Show(exLS.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Basics.bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
            Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
        Finally
            ' mover stays Nothing when an earlier check exits, so the Finally disposes only a
            ' client that was actually created; Exit Sub inside the Try still runs this block.
            If mover IsNot Nothing Then
                mover.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Moves the license file into a chosen folder as bnNETMCust.sav and tells the connector its
    ''' new location. This routine has no Try, so exceptions from File.Move or the connector
    ''' propagate to btnWeiter_Click.
    ''' </summary>
    Private Sub bnWinToDisk()

        'Bevor der Dialog geöffnet wird muss unbedingt geprüft werden, ob überhaupt eine Lizenz vorhanden ist.

        'Öffnen des Dialogs und Eingabe empfangen
        If FolderDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If


        ' Both folders need write access, because the file is created in the target and removed
        ' from AppPath.
        If Not TesteSchreibzugriffe(FolderDialog.SelectedPath) Then
            MessageBox.Show("Im Zielverzeichnis kann nicht geschrieben werden.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not TesteSchreibzugriffe(clsBnNETInit.AppPath) Then
            MessageBox.Show("Im Quellverzeichnis kann nicht geschrieben werden.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If (File.GetAttributes(clsBnNETInit.AppPath & "bnNETMCust.lic") And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            MessageBox.Show("Die Lizenzdatei ist schreibgeschützt. Das Verschieben wird abgebrochen...", "Fehler beim Verschieben der Lizenzdatei", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Same validity test as for the upload, run here after the file-system checks.
        If _LicConnector.Lizenz.LizenzStatus = Contracts.EnumLizenzStatus.Fehlerhaft OrElse _
           (_lizenz.KopierschutzGesetzt AndAlso _LicConnector.Lizenz.KopierschutzStatus <> Contracts.EnumKopierschutzStatus.Gültig) Then

            MessageBox.Show("Die Lizenzdatei ist defekt oder der Kopierschutz wurde umgangen.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End If

        'Sicherstellen, dass der selektierte Pfad mit einem Backslash endet!
        If Not FolderDialog.SelectedPath.EndsWith("\") Then
            ' Writing the backslash back into SelectedPath lets the file names below be appended
            ' directly: for example, D:\Backup becomes D:\Backup\, and the target becomes
            ' D:\Backup\bnNETMCust.sav.
            FolderDialog.SelectedPath &= "\"
        End If

        'auslagern    
        File.Move(clsBnNETInit.AppPath & "bnNETMCust.lic", FolderDialog.SelectedPath & "bnNETMCust.sav")
        'Im Lizenzobjekt anpassen, so dass geht bnNetWin bei bnNETStart unterstützenden Funktionen richtig reagiert (Login, Lizensierungsdaten()
        _LicConnector.setNeuenKopierschutzAusgelagert(FolderDialog.SelectedPath & "bnNETMCust.sav")


        ' {0} is a line break, so the folder appears on its own line between the two sentence
        ' parts.
        MessageBox.Show(String.Format("Die Lizenz wurde erfolgreich in das neue Verzeichnis {0}{1}{0} verschoben.", vbNewLine, FolderDialog.SelectedPath), "Umzug der Lizenz erfolgreich")
        _EndeStatus = Contracts.EnumEndeStatus.MitÄnderungen
        Me.Close()

    End Sub

    ''' <summary>
    ''' Restores a license stored online. It asks for serial number and password, fetches the
    ''' license data, creates a placeholder license file, then lets the connector rebuild the
    ''' license from the fetched values. If that rebuild fails, it asks the server to undo its last
    ''' change.
    ''' </summary>
    Private Sub WwwToBnWin()

        'Hier muss zuerst von Seiten des Benutzers das Passwort eingegeben werden
        'Anschließend kann die Lizenz bei unserem Server abgerufen werden

        Dim abbruch As Boolean
        Dim passwd As String
        Dim seriennummer As String
        ' The prompt is centred on this form; serial number and password are read before disposal,
        ' whether or not the user confirmed.
        Using f As New frmPasswordRetrieve()
            f.Owner = Me
            f.StartPosition = FormStartPosition.CenterParent
            abbruch = (f.ShowDialog() <> Windows.Forms.DialogResult.OK)
            'Passwort übergeben
            passwd = f.Passwd
            seriennummer = f.SerialNr
        End Using
        If abbruch Then Exit Sub

        If Not TesteSchreibzugriffe(clsBnNETInit.AppPath) Then
            MessageBox.Show("Auf das Verzeichnis '" & clsBnNETInit.AppPath & "' konnte nicht schreibend zugegriffen werden. Das Verschieben wird abgebrochen...", "Fehler beim Verschieben der Lizenzdatei", MessageBoxButtons.OK)
            Exit Sub
        End If


        ' Created outside any Try, so a proxy port that fails to parse raises directly from this
        ' routine.
        Dim mover As alvedorOnline.WebUmzug.clsLicenceMover = OpenWebServer()

        'versuchen die Lizenz über den Service abzurufen
        Dim LizEigenschaften As String = String.Empty
        ' getLic fills these by reference with the license properties string, update number, total
        ' user count and module string.
        Dim updNum As Integer
        Dim gesUserAnz As Integer
        Dim modul As String = String.Empty

        ' True only when getLic returned without throwing; it later gates the server-side undo.
        Dim retValue As Boolean
        Try
            mover.getLic(seriennummer, passwd, LizEigenschaften, updNum, gesUserAnz, modul)
            retValue = True
        Catch ex As Web.Services.Protocols.SoapException
            ' A SOAP fault shows the server's message and ends the routine before any local file
            ' is touched.
            MessageBox.Show("Fehler beim Abfragen der Lizenzdaten. Der Server meldet: " & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            If mover IsNot Nothing Then
                mover.Dispose()
            End If
            Exit Sub
        Catch exLS As ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts.LizenzException
            ' After a LizenzException the routine continues, with retValue False and the
            ' by-reference values as far as getLic had set them.
            MessageBox.Show(exLS.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Basics.bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
            Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            If mover IsNot Nothing Then
                mover.Dispose()
            End If
            Exit Sub
        End Try


        'Hier muss ein Lic-File erzeugt werden, so dass nachher die Funktion in Miragelizenz
        'auf einen Aufruf durchlaufen kann ohne das IF aufzurufen.
        Try
            ' A template from the AddOn folder becomes bnNETMCust.lic so the connector finds a
            ' license file while restoring. File.Copy without overwrite throws if the target
            ' exists; the error is then logged and the routine stops.
            File.Copy(clsBnNETInit.AppPath & "AddOn\bnNETMCust.emp", clsBnNETInit.AppPath + "bnNETMCust.lic")
        Catch exLS As Contracts.LizenzException
            MessageBox.Show(exLS.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Basics.bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
            Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            Exit Sub
        End Try


        'Der Rest ist im Linearversuch, wenn was schiefegeht ist wahrsch. eh Feierabend
        Dim changeErr As Boolean
        Try
            ' A LizenzException here is shown but leaves changeErr False; only other exceptions
            ' trigger the undo below.
            _LicConnector.OnlineLizenzWiederherstellen(seriennummer, LizEigenschaften, updNum, gesUserAnz, modul)

        Catch exLS As Contracts.LizenzException
            MessageBox.Show(exLS.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Catch ex As Exception
            changeErr = True
            Basics.bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
            Basics.bnNETBasis.clsBnNETErrorLog.Dispose()

        End Try


        ' Bei einem Fehler beim Wiederherstellen die letzte Änderung beim Server rückgängig machen,
        ' sofern die Lizenz vorher erfolgreich abgerufen wurde
        Try
            ' Both flags are evaluated, and undo runs only when the rebuild failed after a
            ' successful fetch. For example, if getLic succeeded and the rebuild threw an
            ' IOException, changeErr and retValue are both True and undoLastChange is called.
            If changeErr And retValue Then
                mover.undoLastChange(seriennummer, passwd)
            End If

            ' Set whether or not the rebuild failed.
            _EndeStatus = Contracts.EnumEndeStatus.MitÄnderungen

            Me.Close()
        Catch exLS As Contracts.LizenzException
            MessageBox.Show(exLS.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Basics.bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
            Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
        Finally
            If (mover IsNot Nothing) Then
                mover.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Brings a license back from a folder. The routine checks that bnNETMCust.sav exists there,
    ''' that both folders are writable, that the file is not read-only, and that the connector
    ''' accepts it. It then moves the file into AppPath as bnNETMCust.lic and registers the new
    ''' location with the connector.
    ''' </summary>
    Private Sub DiskToBnwin()

        ' FolderDialog is shared with bnWinToDisk; the description and the hidden new-folder
        ' button remain set for any later use on this form instance.
        FolderDialog.Description = "Wählen Sie das Verzeichnis aus, in dem sich die ausgelagerte Lizenz befindet."
        FolderDialog.ShowNewFolderButton = False

        If FolderDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'Sicherstellen, dass der selektierte Pfad mit einem Backslash endet!
        If Not FolderDialog.SelectedPath.EndsWith("\") Then
            FolderDialog.SelectedPath &= "\"
        End If

        ' Existence is tested first, so the attribute read further down does not throw for a
        ' missing file.
        If Not File.Exists(FolderDialog.SelectedPath & "bnNETMCust.sav") Then
            MessageBox.Show("Die Lizenzdatei ist auf dem gewählten Verzeichnis nicht vorhanden.", "Fehlende Liznezdatei", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' The source folder must be writable because File.Move removes the .sav file from it.
        If Not TesteSchreibzugriffe(FolderDialog.SelectedPath) Then
            MessageBox.Show("Im Quellverzeichnis kann nicht geschrieben werden.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not TesteSchreibzugriffe(clsBnNETInit.AppPath) Then
            MessageBox.Show("Im Zielverzeichnis kann nicht geschrieben werden.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If (File.GetAttributes(FolderDialog.SelectedPath & "bnNETMCust.sav") And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            MessageBox.Show("Die Lizenzdatei ist schreibgeschützt. Das Verschieben wird abgebrochen...", "Fehler beim Verschieben der Lizenzdatei", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' A False result from PrüfeAusgelagerteDatei stops the routine before anything is moved.
        If Not _LicConnector.PrüfeAusgelagerteDatei(FolderDialog.SelectedPath & "bnNETMCust.sav") Then

            MessageBox.Show("Die gewählte Datei wurde bereits bewegt und kann nicht verwendet werden." & vbCrLf & "Bitte wenden Sie sich an" & vbCrLf & vbCrLf & "Beispiel Software AG" & vbCrLf & "- Abteilung Lizenzierung -  " & vbCrLf & "+49 (000) 0000-00", _
                            "Fehler beim Übermitteln der Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '18.06.2012 ' wenn versucht reimzukopieren entsteht eine Endlosschleife weil die lic wenn sie ausgelagert wird drauf schreibt und mit falschem Kopierschutz auch falschen protokolleinträgen versieht!

        Try


            ' File.Move throws if bnNETMCust.lic already exists in AppPath; this option is enabled
            ' only when the file was absent when the form was shown.
            File.Move(FolderDialog.SelectedPath & "bnNETMCust.sav", clsBnNETInit.AppPath & "bnNETMCust.lic")

            'Im Lizenzobjekt anpassen, so dass geht bnNetWin bei bnNETStart unterstützenden Funktionen richtig reagiert (Login, Lizensierungsdaten()
            _LicConnector.setNeuenKopierschutzApplikationsverzeichnis(clsBnNETInit.AppPath & "bnNETMCust.lic")
            MessageBox.Show(String.Format("Die Lizenz wurde erfolgreich in das neue Verzeichnis {0}{1}{0} verschoben.", vbNewLine, clsBnNETInit.AppPath), "Umzug der Lizenz erfolgreich")
            _EndeStatus = Contracts.EnumEndeStatus.MitÄnderungen

            Me.Close()
        Catch exLS As Contracts.LizenzException
            MessageBox.Show(exLS.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Basics.bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
            Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
        End Try

    End Sub

    ''' <summary>
    '''Hier wird getestet ob in einem Verzeichnis geschrieben werden kann
    ''' <remarks>Es wird eine leere Datei 'test.tmp' erzeugt,
    ''' nach 150ms wieder gelöscht und nach weiteren 50ms der erfolg
    ''' des Löschens geprüft.</remarks>
    ''' </summary>
    ''' <param name="Pfad">Verzeichnis das getestet werden soll</param>
    ''' <returns>geklappt=True  / nicht geklappt=False</returns>
    ''' <remarks>Ausgeschnitten aus Datenbank (modMain.TESTESCHREIBZUGRIFFE)</remarks>
    Private Function TesteSchreibzugriffe(ByVal Pfad As String) As Boolean

        'Sicherstellen, dass der selektierte Pfad mit einem Backslash endet!
        Try
            'Sicherstellen, dass der letzte Char ein \ ist, bzw. anfügen wenn nötig
            If Not Pfad.EndsWith("\") Then Pfad &= "\"

            ' Creating and closing an empty test.tmp proves write access. A missing or protected
            ' directory throws, which is logged and yields False. Pfad is passed ByVal, so the
            ' appended backslash does not reach the caller.
            File.Create(Pfad & "test.tmp").Close()
            System.Threading.Thread.Sleep(150)
            File.Delete(Pfad & "test.tmp")
            System.Threading.Thread.Sleep(50)

            ' The pauses above add about 200 ms to each call; all three move routines call this at
            ' least once before touching files.
            Return True
        Catch exLS As Contracts.LizenzException
            MessageBox.Show(exLS.Message, "Fehler beim Zugriff auf die Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Basics.bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Zugriff auf die Lizenz", ex.Message, MessageBoxIcon.Error)
            Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Closes without touching _EndeStatus, so the caller sees ohneÄnderungen unless a move routine
    ''' set it earlier.
    ''' </summary>
    Private Sub btnSchließen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSchließen.Click
        Me.Close()
    End Sub

End Class
