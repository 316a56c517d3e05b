' Wraps one ListLabel report engine for the licence dialogs: the constructor creates it with the
' installed UI culture and configures it once through LoadGenerator. DruckDialog shows the print
' options dialog and reads back the destination, copies and page range. It also saves the printer
' configuration to a temp file. StartDruck opens an export-mode print job with a progress box. The
' field iSetCopiesFromLL is written by DruckDialog and read by StartDruck, so StartDruck's copy
' handling only takes effect after DruckDialog has run on the same instance. DefineDruckFelder
' declares the data names a form can use, and Dispose releases the engine.
Imports System.Windows.Forms
Imports combit.ListLabel19

Friend Class clsLL
    Implements IDisposable

    ''' <summary>
    ''' Passed unchanged to the engine's LicensingInfo in LoadGenerator.
    ''' </summary>
    Private Const LL_LICENSINGINFO As String = "vnTYDg"

    ''' <summary>
    ''' Owned by this instance: created in the constructor, exposed through LL and disposed in
    ''' Dispose.
    ''' </summary>
    Private WithEvents myLL As ListLabel
    Private bDisposedValue As Boolean
    ''' <summary>
    ''' Copy count that DruckDialog took from the engine and replaced there with 1. A value of 0
    ''' means the printer or the caller handles copies, and StartDruck acts only when it is above 1.
    ''' </summary>
    Private iSetCopiesFromLL As Integer

    Friend Sub New()
        myLL = New ListLabel(My.Computer.Info.InstalledUICulture)

        LoadGenerator()
    End Sub

    ''' <summary>
    ''' The flag is set after the first call, so a second Dispose does nothing. The engine is
    ''' released only when disposing is True.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If Not bDisposedValue Then
            If disposing Then
                myLL.Dispose()
            End If
        End If
        bDisposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in "Dispose(disposing As Boolean)" Bereinigungscode ein.
        Dispose(True)
        ALVEDOR.Basics.bnNETBasis.clsGarbageCollection.GCSuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' Reads a value from an INI file and returns the number of characters copied into the buffer.
    ''' When the key is missing, the default string is copied instead.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (
        ByVal lpApplicationName As String,
        ByVal lpKeyName As String,
        ByVal lpDefault As String,
        ByVal lpReturnedString As System.Text.StringBuilder,
        ByVal nSize As Int32,
        ByVal lpFileName As String) As Int32

    Friend ReadOnly Property LL() As ListLabel
        Get
            LL = myLL
        End Get
    End Property

    ''' <summary>
    ''' Called only from the constructor, so every setting here is in place before any project is
    ''' printed or designed.
    ''' </summary>
    Private Sub LoadGenerator()

        With myLL
            .AddVarsToFields = True
            .AutoMultipage = True
            .CompressStorage = True
            .ConvertCRLF = True
            .CreateInfo = True
            .DelayTableHeader = False
            .NewExpressions = LlNewExpressions.Enabled
            .NoNoTableCheck = True
            .NoParameterCheck = False
            .IncrementalPreview = False
            .SortVariables = True
            .TabStops = CType(1, LlTabStop)
            .SupportPageBreak = True
            .HelpAvailable = True
            .LicensingInfo = LL_LICENSINGINFO
            .PreviewZoom = 100
            .ExportOptions.Add(CType(104, LlExportOption), "2")
        End With
        With myLL.Core
            .LlSetOption(CType(77, LlOption), 1)
            .LlSetOption(CType(3, LlOption), 1)
            .LlSetOption(CType(1, LlOption), 0)
            .LlSetOption(CType(100, LlOption), 1)
            .LlXSetParameter(LlExtensionType.Export, "", "Export.Mail.ShowDialog", "1")
            LlCore.LlSetDlgboxMode(1 Or 4 Or 8)
            ' GetWinDir can create folders and copy form files as a side effect of this call.
            .LlSetPrinterDefaultsDir(GetWinDir())

        End With

    End Sub

    ''' <summary>
    ''' Returns True once the job is started and the options are set. The three List &amp; Label
    ''' exception types are shown to the user and turned into False, and any other exception reaches
    ''' the caller.
    ''' </summary>
    Friend Function StartDruck(ByVal objDruckArt As LlProject, ByVal sFormularname As String, ByVal bDruckVorschau As Boolean, ByVal objFortschrittsdialogArt As LlBoxType, ByVal ptrWindowHandle As IntPtr, ByVal sDruckAnzeige As String, ByRef nKeineFehlerMeldungBeiFehlerNr As Integer) As Boolean
        Try

            With myLL.Core
                .LlPrintWithBoxStart(objDruckArt, sFormularname, LlPrintMode.Export, objFortschrittsdialogArt, ptrWindowHandle, sDruckAnzeige)
                ' Destination option 13 gets 2 for preview and 1 otherwise, the same values
                ' DruckDialog writes for iDestination 2 and any other value.
                If bDruckVorschau = True Then
                    LL.Core.LlPrintSetOption(CType(13, LlPrintOption), 2)
                Else
                    LL.Core.LlPrintSetOption(CType(13, LlPrintOption), 1)
                End If
                .LlPreviewSetTempPath(getTempDir())
                ' Repeats DruckDialog's step of forcing the engine's copy count to 1 when more
                ' than one copy was recorded there.
                If iSetCopiesFromLL > 1 Then
                    .LlPrintSetOption(CType(0, LlPrintOption), 1)
                    .LlPrintGetOption(CType(3, LlPrintOption))
                End If
            End With
            Return True
        Catch ex As LL_CfgNotFound_Exception
            MessageBox.Show("Das Formular '" + sFormularname + "' konnte nicht gefunden werden!", sDruckAnzeige, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False

        Catch ex As LL_Expression_Exception
            MessageBox.Show("Das Formular '" + sFormularname + "'  enthält nicht definierte Felder!", sDruckAnzeige, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False

        Catch ex As LL_Exception_Exception
            MessageBox.Show(ex.Message, sDruckAnzeige, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Starts without preview and with a BridgeWait progress box.
    ''' </summary>
    Friend Function StartDruck(ByVal objDruckArt As LlProject, ByVal sFormularname As String, ByVal ptrWindowHandle As IntPtr, ByVal sDruckAnzeige As String) As Boolean
        Return StartDruck(objDruckArt, sFormularname, False, LlBoxType.BridgeWait, ptrWindowHandle, sDruckAnzeige, 0)
    End Function

    ''' <summary>
    ''' Returns False when the INI value is empty or the user cancels the dialog. After a cancel,
    ''' the ByRef outputs keep their incoming values.
    ''' </summary>
    Public Function DruckDialog(ByVal ptrWindowHandle As IntPtr, ByVal sDialogText As String, ByRef sDateiname_llConfig As String, ByRef iDruckVonSeite As Integer, ByRef iDruckBisSeite As Integer, ByRef iSeitenZahl As Integer, ByRef iDestination As Integer, ByVal bNoDialog As Boolean, ByRef iKopien As Integer) As Boolean
        Dim myBuffer As New System.Text.StringBuilder(256)
        Dim l1, l2 As Integer

        ' Reads SupportCopiesFromPrinter from bnContrl.ini in AppPath. With the key missing, the
        ' default "0" gives l1 = 1 and l2 = 0. A non-numeric value makes CInt throw.
        l1 = GetPrivateProfileString("DruckVerwaltung", "SupportCopiesFromPrinter", "0", myBuffer, myBuffer.Capacity, bnNETBasis.clsBnNETInit.AppPath & "bnContrl.ini")
        If l1 = 0 Then
            Return False
        Else
            l2 = CInt(myBuffer.ToString.Substring(0, l1))
        End If

        With LL.Core
            If ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.IS_SOLTERIA Then
                LL.Core.LlPrintSetOption(CType(12, LlPrintOption), 3)
            End If

            ' The semicolon list names the output formats the dialog offers.
            .LlSetOptionString(CType(18, LlOptionString), "PRN;PRV;TTY;HTML;HTML;PICTURE_BMP;PICTURE_EMF;PICTURE_JPEG;RTF;PDF;XML;XLS")
            If iDestination = 2 Then
                LL.Core.LlPrintSetOption(CType(13, LlPrintOption), 2)
            Else
                LL.Core.LlPrintSetOption(CType(13, LlPrintOption), 1)
            End If

            ' The options dialog is shown only when bNoDialog is False. Otherwise the settings
            ' already in the engine are read back unchanged.
            If bNoDialog = False Then
                LL.Core.LlPrintSetOption(CType(1, LlPrintOption), -32768)
                Try
                    .LlPrintOptionsDialog(ptrWindowHandle, sDialogText)
                Catch ex As LL_User_Aborted_Exception
                    Return False
                End Try
            End If

            'Get current settings from combit List-Label

            'Destination
            iDestination = .LlPrintGetOption(CType(13, LlPrintOption))
            If iDestination = 0 Or iDestination = 1 Then
                LL.Core.LlPrintSetOption(CType(13, LlPrintOption), 2)
            End If

            'Copys
            iSetCopiesFromLL = 0
            ' The caller gets 1 copy and iSetCopiesFromLL stays 0 when copies were requested, the
            ' INI allows printer copies and option 3 reads 1. Otherwise the engine's count is
            ' used. For example, with 3 copies and l2 = 0, iKopien and iSetCopiesFromLL become 3
            ' and the engine is set to 1.
            If iKopien <> 0 And l2 = 1 And .LlPrintGetOption(CType(3, LlPrintOption)) = 1 Then
                iKopien = .LlPrintGetOption(CType(0, LlPrintOption))
                iKopien = 1
            Else
                iKopien = .LlPrintGetOption(CType(0, LlPrintOption))
                iSetCopiesFromLL = iKopien
                If iSetCopiesFromLL > 1 Then
                    .LlPrintSetOption(CType(0, LlPrintOption), 1)
                    .LlPrintGetOption(CType(3, LlPrintOption))
                End If
            End If
            ' The saved printer configuration path is handed back so the caller can reuse it.
            sDateiname_llConfig = getTempDir() & "llConfig.Sav"
            .LlPrintCopyPrinterConfiguration(sDateiname_llConfig, LlPrinterConfiguration.Save)
            .LlPreviewSetTempPath(getTempDir())
            'Druck von - bis und Seitenzahl
            iDruckVonSeite = .LlPrintGetOption(CType(5, LlPrintOption))
            iDruckBisSeite = .LlPrintGetOption(CType(6, LlPrintOption))
            iSeitenZahl = .LlPrintGetOption(CType(1, LlPrintOption))

            If iDestination = 1 Then iDestination = 0
            .LlPrintSetOption(CType(5, LlPrintOption), iDruckVonSeite)
            .LlPrintSetOption(CType(6, LlPrintOption), iDruckBisSeite)
            .LlPrintSetOption(CType(1, LlPrintOption), iSeitenZahl)
        End With
        Return True

    End Function

    ''' <summary>
    ''' Each Start call begins a new definition list. Every variable and field gets its own name as
    ''' its value, so forms can be designed and tested against these names.
    ''' </summary>
    Friend Sub DefineDruckFelder()

        With LL.Core
            .LlDefineVariableStart()
            .LlDefineVariable("Name", "Name")
            .LlDefineVariable("Firmenname", "Firmenname")
            .LlDefineVariable("Strasse", "Strasse")
            .LlDefineVariable("PLZ", "PLZ")
            .LlDefineVariable("Ort", "Ort")
            .LlDefineVariable("Fax", "Fax")
            .LlDefineVariable("eMail", "eMail")

            .LlDefineFieldStart()
            .LlDefineField("Seriennummer", "Seriennummer")
            .LlDefineField("InstCode", "InstCode")
        End With
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Shared Function GetWinDir() As String
        Dim sPfad As String
        Dim directoryDefault() As String

        sPfad = ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.PRINTDEF_PATH
        If IO.Directory.Exists(sPfad) = False Then
            IO.Directory.CreateDirectory(sPfad)
        End If

        ' A null or empty user ID shares the "default\" folder.
        If String.IsNullOrEmpty(bnNETBasis.clsBnNETInit.BenutzerID) Then
            sPfad = sPfad & "default\"
        Else
            sPfad = sPfad & bnNETBasis.clsBnNETInit.BenutzerID.ToLower & "\"
        End If
        ' Forms are copied only when the folder is newly created, so an existing folder is never
        ' refreshed from AppPath.
        If IO.Directory.Exists(sPfad) = False Then
            IO.Directory.CreateDirectory(sPfad)
            Try
                directoryDefault = IO.Directory.GetFiles(bnNETBasis.clsBnNETInit.AppPath & "Formular\", "*.lsp")
                For Each Datei As String In directoryDefault
                    ' Substring keeps the leading backslash and TrimStart removes it. For example,
                    ' "C:\App\Formular\Rechnung.lsp" becomes "Rechnung.lsp" in the user folder.
                    IO.File.Copy(Datei, sPfad + Datei.Substring(Datei.LastIndexOf("\")).TrimStart({"\"c}))
                Next
            Catch
                ' The incomplete user folder is removed so that the next run copies the forms again.
                IO.Directory.Delete(sPfad, True)
                Throw
            End Try
        End If

        Return sPfad
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Friend Shared Function getTempDir() As String
        Try
            If My.Computer.FileSystem.SpecialDirectories.Temp.EndsWith("\") Then
                Return My.Computer.FileSystem.SpecialDirectories.Temp
            Else
                Return My.Computer.FileSystem.SpecialDirectories.Temp & "\"
            End If
        Catch exNotFound As System.IO.DirectoryNotFoundException
            If bnNETBasis.clsBnNETInit.AppPath.EndsWith("\") Then
                Return bnNETBasis.clsBnNETInit.AppPath
            Else
                Return bnNETBasis.clsBnNETInit.AppPath + "\"
            End If
        End Try
    End Function

    ''' <summary>
    ''' Maps negative List &amp; Label error codes to German user messages. Select Case takes the
    ''' first matching Case, and any code not listed gets the generic undocumented-error text.
    ''' </summary>
    Private Shared Function getErrorMessage(ByVal iErrorNumber As Integer) As String
        Select Case iErrorNumber
            Case -2
                Return "Das Designerfenster des Formulargenerators kann nur einmal im Programm geöffnet werden."
            Case -10, -22, -27
                Return "Das Formular, mit dem Sie drucken wollen, ist entweder nicht vorhanden oder es wurde kein Formular zugeordnet."
            Case -11, -15
                Return "In WINDOWS ist entweder kein Drucker definiert oder dem Formular wurde noch kein Drucker zugewiesen."
            Case -24
                Return "Das zum Druck ausgewählte Formular ist entweder defekt oder fehlerhaft."
            Case -24, -23
                Return "Das zum Druck ausgewählte Formular ist entweder defekt oder fehlerhaft. Bitte über Formular ändern überprüfen."
            Case -102
                Return "Speicherprobleme!"
            Case -12
                Return "Während des Druckens trat ein Fehler auf." & vbLf & "Bitte Drucker und/oder dessen Einstellungen überprüfen."
            Case -18
                Return "Kein Formular zugeordnet"
            Case Else
                Return "Nicht dokumentierter Fehler"
        End Select
    End Function

End Class
