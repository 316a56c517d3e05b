Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Meldet an: Datenpfad (mit bnContrl.ini), Firma und Benutzer werden im Anmeldedialog eingegeben
''' und als Sitzung (clsBnNETInit) gesetzt. Abbrechen oder ein Datenpfad ohne bnContrl.ini gibt Nothing.
''' </summary>
Public Class clsLogOn
    Implements IDisposable

    Private _dialog As Form

    ''' <summary>
    ''' Builds the dialog from scratch on each call and prefills it from the current clsBnNETInit
    ''' session. It returns a new session only when OK is pressed, the data path contains
    ''' bnContrl.ini and a user name is given.
    ''' </summary>
    Public Function LogOn() As clsBnNETInit
        _dialog = New Form With {.Text = "Anmeldung", .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen,
                                 .ClientSize = New Size(420, 150), .MinimizeBox = False, .MaximizeBox = False}
        Dim felder() As TextBox = {New TextBox, New TextBox, New TextBox}
        Dim namen() As String = {"Datenpfad:", "Firma:", "Benutzer:"}
        ' LoginInfo has the form company, tab, user. With fewer than two parts, for example no
        ' tab, the company and user fields stay empty.
        Dim teile() As String = clsBnNETInit.LoginInfo.Split(ControlChars.Tab)
        felder(0).Text = clsBnNETInit.AppPath
        ' Both assignments after the colon belong to the single-line If, so neither runs unless
        ' there are two parts.
        If teile.Length > 1 Then felder(1).Text = teile(0) : felder(2).Text = teile(1)
        ' Rows are 30 pixels apart, and each label sits 3 pixels below its box. Row 1, for
        ' example, puts its label at y 43 and its box at y 40.
        For i As Integer = 0 To 2
            _dialog.Controls.Add(New Label With {.Text = namen(i), .Location = New Point(10, 13 + i * 30), .Size = New Size(90, 20)})
            felder(i).Location = New Point(100, 10 + i * 30)
            felder(i).Size = New Size(305, 20)
            _dialog.Controls.Add(felder(i))
        Next
        Dim ok As New Button With {.Text = "&Anmelden", .DialogResult = DialogResult.OK, .Location = New Point(240, 110)}
        Dim abbrechen As New Button With {.Text = "A&bbrechen", .DialogResult = DialogResult.Cancel, .Location = New Point(330, 110)}
        _dialog.Controls.AddRange({ok, abbrechen})
        ' These let Enter and Escape close the dialog with the buttons' DialogResult, which
        ' ShowDialog then returns.
        _dialog.AcceptButton = ok
        _dialog.CancelButton = abbrechen

        If _dialog.ShowDialog() <> DialogResult.OK Then Return Nothing
        Dim datenpfad As String = felder(0).Text
        ' The backslash is appended so the ini file name can be joined directly, turning
        ' "D:\Daten" into "D:\Daten\".
        If Not datenpfad.EndsWith("\") Then datenpfad &= "\"
        ' The company may be empty, but the user may not.
        If Not IO.File.Exists(datenpfad & "bnContrl.ini") OrElse felder(2).Text = String.Empty Then Return Nothing
        ' The login is joined in the same company, tab, user form that is split above.
        Return New clsBnNETInit(datenpfad, felder(1).Text & ControlChars.Tab & felder(2).Text, False)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose may be called again safely, since the field is cleared.
        If _dialog IsNot Nothing Then _dialog.Dispose()
        _dialog = Nothing
    End Sub

End Class
