Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>
''' Marked obsolete with the error flag, so any reference to this class fails to compile.
''' </summary>
<Obsolete("bnNETBasics.dll benutzen", True)>
Public Class clsBnNETRegistry
    ''' <summary>
    ''' The path ends in a backslash so that appending an application key name forms the full subkey
    ''' path.
    ''' </summary>
    Public Const KEY_BNWIN As String = "Software\ALVEDOR Informationssysteme GmbH\bnwin\"  'Standard RegistryKey'und Form Position
    'Namen der Programm Registry Schlüssel
    Public Const KEY_ADRESSVERWALTUNG As String = "AdressVerwaltung"
    Public Const KEY_COMMONSELECTION As String = "CommonSelection"
    Public Const KEY_WORKFLOW As String = "WorkFlow"
    Public Const KEY_TAPI As String = "Tapi"
    Public Const KEY_BASISTEST As String = "BasisTest"
    Public Const KEY_MONTEURSTEUERUNG As String = "Monteursteuerung"
    Public Const KEY_GERAETEVERWALTUNG As String = "Geraeteverwaltung"
    Public Const KEY_ARTIKELAUSWAHL As String = "Artikelauswahl"
    Public Const KEY_POSITIONSERFASSUNG As String = "Positionserfassung"

    ' Öffentliche Funktionen
    Public Shared Function ValueToRegistry(ByVal sValue As String, _
                                        ByVal sAppKey As String, _
                                        ByVal sValueKey As String) As Boolean
        ' ======================================================================
        ' Speichern des Wertes "sValue" mit dem Namen "sValueKey" im CU-Zweig
        ' (HKEY_CURRENT_USER) der Registry unter dem Programm-Schlüssel "sAppKey"
        ' ======================================================================

        Dim strMessage As String = ""
        Dim RegKey As RegistryKey = Nothing

        Try
            ' -------- Projekt-Schlüssel öffnen --------
            strMessage = "Programm-Schlüssel öffnen"
            ' The key is opened writable; a read-only handle would make SetValue throw.
            RegKey = Registry.CurrentUser.OpenSubKey(KEY_BNWIN & sAppKey, True)
            If RegKey Is Nothing Then     ' wenn Schlüssel nicht vorhanden
                strMessage = "Programm-Schlüssel anlegen"           ' Argument (-> Message)
                RegKey = Registry.CurrentUser.CreateSubKey(KEY_BNWIN & sAppKey)
                If RegKey Is Nothing Then
                    MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
            If RegKey Is Nothing Then
                MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' -------- Wert in die Registry schreiben --------
            strMessage = "Wert in die Registry speichern"       ' Argument
            RegKey.SetValue(sValueKey, sValue)

            ' -------- Projekt-Schlüssel schließen --------
            RegKey.Close()
            RegKey = Nothing

            Return True

        Catch exException As Exception
            MessageBox.Show("Fehler beim Speichern des Wertes '" & sValueKey & "' in die Registry!" & vbNewLine & _
                                            "Bei: " & strMessage, _
                            "Programmeinstellungen speichern", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            If RegKey IsNot Nothing Then
                RegKey.Close()          ' schließt den Schlüssel
                RegKey = Nothing        ' löscht die Referenzen
            End If
            Return False
        End Try
    End Function

    Public Shared Function ValueFromRegistry(ByRef sValue As String, _
                                        ByVal sAppKey As String, _
                                        ByVal sValueKey As String) As Boolean
        ' ===========================================================================
        ' Lesen des Wertes "sValueKey" in den "sValue" aus dem Programm-Schlüssel
        ' "sAppKey" im CU-Zweig (HKEY_CURRENT_USER) der Registry
        ' ===========================================================================

        Dim strMessage As String = ""
        Dim RegKey As RegistryKey = Nothing

        Try
            ' -------- Projekt-Schlüssel öffnen --------
            strMessage = "Programm-Schlüssel öffnen"
            ' Reading creates the key when it is missing, so the first read leaves an empty key
            ' and returns True with an empty value.
            RegKey = Registry.CurrentUser.OpenSubKey(KEY_BNWIN & sAppKey)
            If RegKey Is Nothing Then     ' wenn Schlüssel nicht vorhanden
                strMessage = "Programm-Schlüssel anlegen"           ' Argument (-> Message)
                RegKey = Registry.CurrentUser.CreateSubKey(KEY_BNWIN & sAppKey)
                If RegKey Is Nothing Then
                    MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
            If RegKey Is Nothing Then
                MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' -------- Wert aus der Registry lesen --------
            strMessage = "Wert aus der Registry lesen"       ' Argument
            ' A missing value yields "" and True, so the caller cannot tell a missing value from
            ' an empty one. Non-string values come back as their text form.
            sValue = RegKey.GetValue(sValueKey, "").ToString     ' der letzte Parameter ist der Default, 64bit -> max. 4096 Zeichen

            ' -------- Projekt-Schlüssel schließen --------
            RegKey.Close()
            RegKey = Nothing

            Return True

        Catch exException As Exception
            MessageBox.Show("Fehler beim Lesen des Wertes '" & sValueKey & "' aus der Registry!" & vbNewLine & _
                                            "Bei: " & strMessage, _
                            "Programmeinstellungen lesen", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            If RegKey IsNot Nothing Then
                RegKey.Close()          ' schließt den Schlüssel
                RegKey = Nothing        ' löscht die Referenzen
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' bSilent only suppresses the message boxes; failures still return False.
    ''' </summary>
    Public Shared Function ValueToRegistryLocalMachine(ByVal sValue As String, _
                                        ByVal sAppKey As String, _
                                        ByVal sValueKey As String, _
                                        Optional ByVal bSilent As Boolean = False) As Boolean
        ' ======================================================================
        ' Speichern des Wertes "sValue" mit dem Namen "sValueKey" im LM-Zweig
        ' (HKEY_LOCAL_MACHINE) der Registry unter dem Programm-Schlüssel "sAppKey"
        ' ======================================================================

        Dim strMessage As String = ""
        Dim RegKey As RegistryKey = Nothing

        Try
            ' The value is encrypted before the key is opened. A failure here is reported with an
            ' empty step text.
            sValue = Security.encryptString(sValue)
            ' -------- Projekt-Schlüssel öffnen --------
            strMessage = "Programm-Schlüssel öffnen"
            ' Opening or creating keys under HKEY_LOCAL_MACHINE for writing usually needs
            ' administrator rights. Without them the call throws, and the method returns False,
            ' silently when bSilent is set.
            RegKey = Registry.LocalMachine.OpenSubKey(KEY_BNWIN & sAppKey, True)
            If RegKey Is Nothing Then     ' wenn Schlüssel nicht vorhanden
                strMessage = "Programm-Schlüssel anlegen"           ' Argument (-> Message)
                RegKey = Registry.LocalMachine.CreateSubKey(KEY_BNWIN & sAppKey)
                If RegKey Is Nothing Then
                    If bSilent = False Then MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
            If RegKey Is Nothing Then
                If bSilent = False Then MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' -------- Wert in die Registry schreiben --------
            strMessage = "Wert in die Registry speichern"       ' Argument
            RegKey.SetValue(sValueKey, sValue)

            ' -------- Projekt-Schlüssel schließen --------
            RegKey.Close()
            RegKey = Nothing

            Return True

        Catch exException As Exception
            If bSilent = False Then MessageBox.Show("Fehler beim Speichern des Wertes '" & sValueKey & "' in die Registry!" & vbNewLine & _
                                            "Bei: " & strMessage, _
                            "Programmeinstellungen speichern", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            If RegKey IsNot Nothing Then
                RegKey.Close()          ' schließt den Schlüssel
                RegKey = Nothing        ' löscht die Referenzen
            End If
            Return False
        End Try
    End Function

    Public Shared Function ValueFromRegistryLocalMachine1(ByRef sValue As String, _
                                        ByVal sAppKey As String, _
                                        ByVal sValueKey As String, _
                                        Optional ByVal bSilent As Boolean = False) As Boolean
        ' ===========================================================================
        ' Lesen des Wertes "sValueKey" in den "sValue" aus dem Programm-Schlüssel
        ' "sAppKey" im LM-Zweig (HKEY_LOCAL_MACHINE) der Registry
        ' ===========================================================================

        Dim strMessage As String = ""
        Dim RegKey As RegistryKey = Nothing

        Try
            ' -------- Projekt-Schlüssel öffnen --------
            strMessage = "Programm-Schlüssel öffnen"
            RegKey = Registry.LocalMachine.OpenSubKey(KEY_BNWIN & sAppKey)
            If RegKey Is Nothing Then     ' wenn Schlüssel nicht vorhanden
                strMessage = "Programm-Schlüssel anlegen"           ' Argument (-> Message)
                RegKey = Registry.LocalMachine.CreateSubKey(KEY_BNWIN & sAppKey)
                If RegKey Is Nothing Then
                    If bSilent = False Then MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
            If RegKey Is Nothing Then
                If bSilent = False Then MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' -------- Wert aus der Registry lesen --------
            strMessage = "Wert aus der Registry lesen"       ' Argument
            sValue = RegKey.GetValue(sValueKey, "").ToString        ' der letzte Parameter ist der Default, 64bit -> max. 4096 Zeichen
            ' Values are stored encrypted by ValueToRegistryLocalMachine, so they are decrypted
            ' before being handed back. The raw registry text is not the plain value.
            sValue = Security.decryptString(sValue)
            ' -------- Projekt-Schlüssel schließen --------
            RegKey.Close()
            RegKey = Nothing

            Return True

        Catch exException As Exception
            If bSilent = False Then MessageBox.Show("Fehler beim Lesen des Wertes '" & sValueKey & "' aus der Registry!" & vbNewLine & _
                                            "Bei: " & strMessage, _
                            "Programmeinstellungen lesen", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            If RegKey IsNot Nothing Then
                RegKey.Close()          ' schließt den Schlüssel
                RegKey = Nothing        ' löscht die Referenzen
            End If
            Return False
        End Try
    End Function

    Public Shared Function FormToRegistry(ByVal oForm As Form, _
                                        ByVal sAppKey As String) As Boolean
        ' ==========================================================
        ' Speichern der Form-Einstellungen in die Windows-Registry
        ' ==========================================================

        Dim strMessage As String = ""
        Dim RegKey As RegistryKey = Nothing
        Dim oCtrl As Control = Nothing

        Try
            ' -------- Projekt-Schlüssel öffnen --------
            strMessage = "Programm-Schlüssel öffnen"
            RegKey = Registry.CurrentUser.OpenSubKey(KEY_BNWIN & sAppKey, True)
            If RegKey Is Nothing Then     ' wenn Schlüssel nicht vorhanden
                strMessage = "Programm-Schlüssel anlegen"           ' Argument (-> Message)
                RegKey = Registry.CurrentUser.CreateSubKey(KEY_BNWIN & sAppKey)
                If RegKey Is Nothing Then
                    MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
            If RegKey Is Nothing Then
                MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            With oForm
                ' -------- WindowState der Form in die Registry speichern --------
                ' minimiert in der Registry nicht speichern
                If .WindowState <> FormWindowState.Minimized Then
                    strMessage = "WindowState in die Registry speichern"       ' Argument
                    ' The state is stored as its integer value. A window closed while minimized
                    ' keeps the last non-minimized state.
                    RegKey.SetValue(.Name & ".WindowState", CInt(.WindowState))
                End If

                ' -------- Einstellungen des Form's in die Registry speichern --------
                ' nur Form-Einst. im normalen WindowState in die Registry speichern
                ' ==> Top; Left; Höhe; Breite
                If .WindowState = FormWindowState.Normal Then
                    strMessage = "Form-Einstellungen in die Registry speichern"
                    ' Stored as "Top;Left;Height;Width", e.g. "100;200;600;800". Only normal-state
                    ' bounds are written, so maximized bounds never replace the restore size.
                    RegKey.SetValue(.Name & ".Size", .Top & ";" & .Left & ";" & .Height & ";" & .Width)
                End If
            End With

            ' -------- Einstellungen der Grids und ihrer Spalten in die Registry speichern --------
            strMessage = "Steuerelement-Einstellungen in die Registry speichern"
            For Each oCtrl In oForm.Controls
                If oCtrl IsNot Nothing Then
                    strMessage = "Einstellungen für '" & oCtrl.Name & "' in die Registry speichern"
                    ' There is no per-control catch on saving, so an error on one control skips
                    ' all later controls and the key is closed in the catch.
                    Call ControlsToRegisty(RegKey, oCtrl)
                End If
            Next

            ' -------- Projekt-Schlüssel schließen --------
            RegKey.Close()
            RegKey = Nothing

            Return True

        Catch exException As Exception
            ' Failures while saving the control named "Views" show no message, but the method
            ' still returns False and the remaining controls are not saved.
            If strMessage <> "Einstellungen für 'Views' in die Registry speichern" Then
                MessageBox.Show("Fehler beim Speichern der Einstellungen in die Registry!" & vbNewLine & _
                                                "Bei: " & strMessage, _
                                "Programmeinstellungen speichern", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            End If

            If RegKey IsNot Nothing Then
                RegKey.Close()          ' schließt den Schlüssel
                RegKey = Nothing        ' löscht die Referenzen
            End If
            Return False
        End Try
    End Function

    Public Shared Function FormFromRegistry(ByRef oForm As Form, _
                                        ByVal sAppKey As String) As Boolean
        ' ==========================================================
        ' Lesen der Form-Einstellungen aus der Windows-Registry
        ' ==========================================================

        Dim strMessage As String = ""
        Dim RegKey As RegistryKey = Nothing
        Dim oCtrl As Control = Nothing
        Dim sValue As String = ""

        Try
            ' -------- Projekt-Schlüssel öffnen --------
            strMessage = "Programm-Schlüssel öffnen"
            RegKey = Registry.CurrentUser.OpenSubKey(KEY_BNWIN & sAppKey)
            If RegKey Is Nothing Then     ' wenn Schlüssel nicht vorhanden
                strMessage = "Programm-Schlüssel anlegen"           ' Argument (-> Message)
                RegKey = Registry.CurrentUser.CreateSubKey(KEY_BNWIN & sAppKey)
                If RegKey Is Nothing Then
                    MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
            If RegKey Is Nothing Then
                MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            With oForm
                ' -------- Einstellungen des Form's aus der Registry lesen --------
                ' nur eigene Form-Einstellungen aus der Registry lesen
                ' ==> Top; Left; Höhe; Breite
                strMessage = "Form-Einstellungen aus der Registry lesen"
                ' The default is built from the current bounds, so on the first run the designer
                ' position and size are kept.
                sValue = RegKey.GetValue(.Name & ".Size", .Top & ";" & .Left & ";" & .Height & ";" & .Width).ToString
                ' MinimumSize dazu, weil sonst ein Formular auch kleiner als das MinimumSize sein kann
                Dim sFormParams() As String = Split(sValue, ";")
                ' The value must hold four numbers. Fewer parts or non-numeric text throw and end
                ' in the catch with this step named.
                If CInt(sFormParams(0)) < 0 Then .Top = 0 Else .Top = CInt(sFormParams(0))
                If CInt(sFormParams(1)) < 0 Then .Left = 0 Else .Left = CInt(sFormParams(1))
                ' The size is raised to MinimumSize, e.g. stored height 200 with MinimumSize
                ' height 300 gives 300. With the default MinimumSize of 0 any stored size is
                ' applied.
                If CInt(sFormParams(2)) < .MinimumSize.Height Then .Height = .MinimumSize.Height Else .Height = CInt(sFormParams(2))
                If CInt(sFormParams(3)) < .MinimumSize.Width Then .Width = .MinimumSize.Width Else .Width = CInt(sFormParams(3))

                ' -------- WindowsState aus der Formeinstellung lesen --------
                ' evtl. vorhandene Minimierung als Normal anzeigen
                strMessage = "WindowState aus der Registry lesen"
                ' Bounds are applied before the state, so a window restored maximized returns to
                ' the stored normal size when un-maximized. Non-numeric text makes CInt throw,
                ' which goes to the catch.
                .WindowState = CInt(RegKey.GetValue(.Name & ".WindowState", .WindowState))
                ' FormToRegistry never writes Minimized, but a value written some other way must
                ' not open the form minimized.
                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal

                ' nur wenn ein Bildschirm vorhanden, sonst Absturz beim zweiten Start
                If Screen.AllScreens.GetUpperBound(0) = 0 Then
                    If .Left > Screen.AllScreens(0).Bounds.Width Then
                        .Left -= Screen.AllScreens(0).Bounds.Width
                    End If
                End If
                ' Clamped again because the shift above can leave the window at a negative
                ' position.
                If .Left < 0 Then .Left = 0
                If .Top < 0 Then .Top = 0
            End With

            ' -------- den Grid aus der Registry lesen --------
            strMessage = "Grid-Einstellungen aus der Registry lesen"
            For Each oCtrl In oForm.Controls   ' alle Controls durchgehen z.B. für Grid
                ' nur den Grid mit seinen Spalten Breite aus der Registry lesen
                If oCtrl IsNot Nothing Then
                    strMessage = "Einstellungen für '" & oCtrl.Name & "' aus der Registry lesen"
                    ' An exception for one top-level control ends the loop. Later controls keep
                    ' their designer settings and the method returns False.
                    Call ControlsFromRegisty(RegKey, oCtrl)
                End If
            Next
            ' -------- Registry-Schlüssel schließen --------
            RegKey.Close()
            RegKey = Nothing

            Return True

        Catch exException As Exception
            MessageBox.Show("Fehler beim Lesen der Einstellungen aus der Registry!" & vbNewLine & _
                                            "Bei: " & strMessage, _
                            "Programmeinstellungen lesen", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            If RegKey IsNot Nothing Then
                RegKey.Close()          ' schließt den Schlüssel
                RegKey = Nothing        ' löscht die Referenzen
            End If
            Return False
        End Try

    End Function

    ' Private Funktionen
    Private Shared Sub ControlsToRegisty(ByVal oRegKey As RegistryKey, _
                                    ByVal oCtrl As Object)
        ' ==========================================================
        ' Speichern der Control-Einstellungen in die Windows-Registry
        ' ==========================================================
        If oCtrl Is Nothing Then
            Exit Sub
        End If
        Dim oControl As Control = Nothing
        Dim i As Integer

        ' Matching is by runtime type name, so controls derived from these types under another
        ' name are not handled. The With block on an Object is late-bound.
        If TypeName(oCtrl) = "C1FlexGrid" Or TypeName(oCtrl) = "bnNETMasterChildGrid" Then
            ' die Grid-Eigenschaft in Registy speichern
            With oCtrl
                ' -------- FontSize des Grid's in die Registry speichern --------
                oRegKey.SetValue(.Name & ".FontSize", CInt(.Font.Size))

                ' -------- RowHeight des Grid's in die Registry speichern --------
                ' die RowHeight in einem leeren Flexible-Grid ist 27, das ist falsch,
                ' daher die RowHeight in die Registry nur bei nicht leeren Grids speichern.
                If .Rows.Count = 0 Then
                    ' With no rows at all, the grid's default row size is stored instead of a row
                    ' height.
                    oRegKey.SetValue(.Name & ".RowHeight", .Rows.DefaultSize)
                Else
                    oRegKey.SetValue(.Name & ".RowHeight", .Rows(0).Height)
                End If

                ' -------- Spalten in die Registry speichern --------
                ' Alle Spalten durchgehen und deren Breite, Index und Visibility in die Registry speichern
                For i = 0 To .Cols.Count - 1
                    ' The value name is "GridName.ColumnName" and the value is
                    ' "Index;Width;Visible", e.g. "2;80;True". Columns with the same name, or
                    ' grids with the same name anywhere in the form, share one value, and the last
                    ' one written wins.
                    oRegKey.SetValue(.Name & "." & .Cols(i).Name, .Cols(i).Index & ";" & .Cols(i).Width & ";" & .Cols(i).Visible)
                Next
            End With
        ElseIf TypeName(oCtrl) = "ListView" Or TypeName(oCtrl) = "ListviewSorted" Then
            With CType(oCtrl, ListView)
                For i = 0 To .Columns.Count - 1
                    ' ListView columns are keyed by position, not name, e.g. "lvList.1" = "0;120"
                    ' (DisplayIndex;Width). Adding or reordering columns in the designer makes
                    ' stored entries apply to different columns.
                    oRegKey.SetValue(.Name & "." & i.ToString, .Columns(i).DisplayIndex & ";" & .Columns(i).Width)
                Next
            End With
        End If

        ' -------- rekursiv alle Controls wie in der Registry hinterlegt, positionieren --------
        For Each oControl In oCtrl.Controls
            ' Recursion saves grids and lists nested in panels, tabs and other containers into the
            ' same key as the form.
            ControlsToRegisty(oRegKey, oControl)
        Next
        Exit Sub

    End Sub

    Private Shared Sub ControlsFromRegisty(ByVal oRegKey As RegistryKey, _
                                    ByRef oCtrl As Object)
        ' ==========================================================
        ' Lesen der Control-Einstellungen aus der Windows-Registry
        ' ==========================================================
        If oCtrl Is Nothing Then
            Exit Sub
        End If
        Dim oControl As Control = Nothing
        Dim iColIndex As Integer
        Dim arrValues() As String
        Dim oFont, oNewFont As Font

        If TypeName(oCtrl) = "C1FlexGrid" Or TypeName(oCtrl) = "bnNETMasterChildGrid" Then
            ' die Grid-Eigenschaft mit den Werten aus der Registy setzen
            With oCtrl
                oFont = oCtrl.font
                ' ControlsToRegisty stores the size through CInt, so a grid font of 8.25 points
                ' comes back as 8 and one of 9.75 comes back as 10.
                oNewFont = New System.Drawing.Font(oFont.FontFamily.Name, CSng(oRegKey.GetValue(.Name & ".FontSize", oFont.Size)), oFont.Style)
                .Font = oNewFont

                ' die Styles-Font setzen, anhand des Control-Fonts
                For iColIndex = 0 To .Styles.Count - 1
                    .Styles(iColIndex).Font = New Font(CStr(.Styles(iColIndex).Font.FontFamily.Name), oNewFont.Size, CType(.Styles(iColIndex).Font.Style, FontStyle))
                Next iColIndex

                ' -------- Spalten aus der Registry lesen --------
                ' Name und Sichtbarkeit der Spalten merken
                ' Muß vor der RowHeights stehen, sonst vergrößert das Grid die Row
                Dim sColInfo(.Cols.Count - 1, 1) As String
                ' Names and visibility are copied before any column is moved, because Move
                ' reorders Cols while the loop runs. The loop below looks each column up by its
                ' saved name, so each saved name is handled once even after other columns have
                ' shifted.
                For iColIndex = 0 To .Cols.Count - 1
                    sColInfo(iColIndex, 0) = .Cols(iColIndex).Name
                    sColInfo(iColIndex, 1) = .Cols(iColIndex).Visible.ToString
                Next

                ' alle Spalten aus der Registry durchgehen und autom. positionieren
                ' werden die Werte: Index; Breite; Sichtbarkeit
                Dim oColumns As Object
                ' BeginInit defers layout until EndInit, so moves and width changes are drawn
                ' once.
                .BeginInit()
                Try

                '-----------------------------------
                ' RowHeights aus der Registry lesen
                '-----------------------------------
                Try
                    ' die RowHeight in einem leeren Flexible-Grid ist 27, das ist falsch,
                    ' die RowHeight in die Registry nur bei nicht leeren Grids speichern.
                    .Rows(0).Height = CInt(oRegKey.GetValue(.Name & ".RowHeight", .Rows(0).Height))
                Catch
                    ' nur als Info -> darf nicht sein, wurde immer im Flexible Grid angezeigt
                End Try

                '--------------------------------------
                ' Werte für Columns und deren Sicht auslesen
                '--------------------------------------
                For iColIndex = 0 To .Cols.Count - 1
                    ' Only columns that are visible when the form loads take stored values. A
                    ' stored True cannot show a column hidden at design time, but a stored False
                    ' can hide a visible one.
                    If CBool(sColInfo(iColIndex, 1)) Then
                        ' The column is found by name, not by iColIndex, because earlier moves in
                        ' this loop may have changed its position.
                        oColumns = .Cols(sColInfo(iColIndex, 0))
                        ' The default is the column's current "Index;Width;Visible", so a missing
                        ' entry leaves width, order and visibility unchanged.
                        arrValues = Split(oRegKey.GetValue(.Name & "." & oColumns.Name,
                                                           oColumns.Index & ";" & oColumns.Width & ";" & oColumns.Visible).ToString, ";")
                        ' in die Spalten die Werte aus der Registry schreiben
                        ' Resizing ist autom. vorhanden, daher muß nur geprüft werden ob dieses erlaubt ist! und dann anwenden
                        If oColumns.AllowResizing = True Then
                            oColumns.Width = CInt(arrValues(1))
                        End If

                        ' Reihenfolge in der Grid-Spalten setzen nur wenn Dragging erlaubt ist
                        If oColumns.AllowDragging = True Then
                            ' A stored index at or beyond the column count moves the column to the
                            ' last position.
                            If CInt(arrValues(0)) >= .Cols.Count Then
                                ' Spalten-Reihenfolge kann nur bis maximal Anzahl der Spalten gesetzt werden
                                oColumns.Move(.Cols.Count - 1)
                            ' If another column sits at the stored position, that column first
                            ' moves into this column's slot and then this column moves to the
                            ' target. With columns A,B,C and C stored at index 0, A goes to 2
                            ' (B,C,A) and C then goes to 0, giving C,B,A.
                            ElseIf .Cols(CInt(arrValues(0))).Name <> oColumns.Name Then
                                'aktuelle Spalte schon an der korrekten Position ?
                                .Cols(CInt(arrValues(0))).Move(oColumns.Index)    ' an dessen Stelle jetzt die zu verschiebende Spalte setzen
                                oColumns.Move(CInt(arrValues(0)))                 ' sodann einfügen = verschieben
                            End If
                        End If
                        ' Stored visibility is applied whether or not resizing or dragging is
                        ' allowed.
                        oColumns.Visible = CBool(arrValues(2))
                    End If
                Next iColIndex
                Finally
                ' UI neu darstellen
                .EndInit()
                End Try
            End With
        ElseIf TypeName(oCtrl) = "ListView" Or TypeName(oCtrl) = "ListviewSorted" Then
            With CType(oCtrl, ListView)
                For iColIndex = 0 To .Columns.Count - 1
                    arrValues = Split(oRegKey.GetValue(.Name & "." & iColIndex.ToString,
                                    .Columns(iColIndex).DisplayIndex & ";" & .Columns(iColIndex).Width).ToString, ";")
                    ' Setting DisplayIndex shifts the display position of the other columns, so
                    ' the result depends on the order the columns are processed.
                    .Columns(iColIndex).DisplayIndex = CInt(arrValues(0))
                    .Columns(iColIndex).Width = CInt(arrValues(1))
                Next
            End With
        End If

        ' -------- rekursiv alle Controls wie in der Registry hinterlegt, positionieren --------
        For Each oControl In oCtrl.Controls
            If oControl IsNot Nothing Then
                Try
                    ' Errors in child controls are swallowed here so one failing child does not
                    ' stop its siblings. An error on a top-level control still reaches
                    ' FormFromRegistry and aborts the remaining controls.
                    ControlsFromRegisty(oRegKey, oControl)
                Catch
                End Try
            End If
        Next
        Exit Sub
    End Sub
End Class
