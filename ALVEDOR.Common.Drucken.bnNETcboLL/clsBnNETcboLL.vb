Imports combit.ListLabel19

''' <summary>
''' Auswahlliste der Druckformulare eines Formularordners (AppPath\Formular\*.ExtensionFormularFile)
''' mit einer Schaltfläche, die btnClick auslöst; der Aufrufer öffnet darauf die Formularverwaltung.
''' </summary>
Public Class clsBnNETcboLL
    Inherits UserControl

    Public Event btnClick(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Docked to fill, the list takes whatever width the 30-pixel button docked right leaves.
    ''' </summary>
    Private WithEvents cboFormulare As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Private WithEvents btnVerwaltung As New Button With {.Text = "...", .Dock = DockStyle.Right, .Width = 30}
    ''' <summary>
    ''' Set by Init and always ending in a backslash, so "Formular\" can be appended directly.
    ''' </summary>
    Private _appPath As String

    Public Sub New()
        Controls.Add(cboFormulare)
        Controls.Add(btnVerwaltung)
    End Sub

    Public Property AktualFormularPath As String
    Public Property DataSource As Object
    ''' <summary>
    ''' Given without a dot; AktualisiereFormulare turns it into the pattern "*.lst".
    ''' </summary>
    Public Property ExtensionFormularFile As String = "lst"
    Public Property ExtensionPreviewFile As String = "lsv"
    Public Property ExtensionPrinterFile As String = "lsp"
    Public Property FormularArt As Integer
    Public Property GrdNrFormular As String
    Public Property StandardFormulareLaden As Boolean
    Public Property SupportCoppies As Boolean
    Public Property VerwaltCaption As String
    Public Property VerwaltLeft As Integer
    Public Property VerwaltTop As Integer

    ''' <summary>
    ''' Normalises the path, e.g. "C:\App" becomes "C:\App\", and disables the button in read-only
    ''' mode; it returns True in every case.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bNurLesen As Boolean) As Boolean
        _appPath = sAppPath
        If Not _appPath.EndsWith("\") Then _appPath &= "\"
        btnVerwaltung.Enabled = Not bNurLesen
        Return True
    End Function

    ''' <summary>
    ''' Liest die Formulare des Formularordners neu ein und wählt das aktuelle (sonst das erste).
    ''' </summary>
    Public Sub AktualisiereFormulare()
        ' Clearing raises SelectedIndexChanged with no item, which the handler ignores, so
        ' AktualFormularPath survives a missing folder.
        cboFormulare.Items.Clear()
        Dim ordner As String = _appPath & "Formular\"
        If Not IO.Directory.Exists(ordner) Then Exit Sub
        For Each datei As String In IO.Directory.GetFiles(ordner, "*." & ExtensionFormularFile)
            cboFormulare.Items.Add(IO.Path.GetFileName(datei))
        Next
        ' Only the file name is compared, e.g. a trimmed path ending in "Rechnung.lst" selects the
        ' entry "Rechnung.lst"; the match is case-sensitive. Selecting an entry rewrites
        ' AktualFormularPath to point into this form folder.
        Dim aktuell As String = If(String.IsNullOrEmpty(AktualFormularPath), String.Empty, IO.Path.GetFileName(AktualFormularPath.Trim))
        If cboFormulare.Items.Contains(aktuell) Then
            cboFormulare.SelectedItem = aktuell
        ElseIf cboFormulare.Items.Count > 0 Then
            cboFormulare.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Öffnet das gewählte Formular im Formulardesigner von List &amp; Label.
    ''' </summary>
    Public Sub ShowFormularVerwaltung(ByVal ll As ListLabel)
        ' Throws rather than opening the designer with no file.
        If String.IsNullOrEmpty(AktualFormularPath) Then Throw New InvalidOperationException("Es ist kein Formular gewählt.")
        ' The control's window handle is the designer's parent; a Nothing caption falls back to
        ' the default text, while an empty one stays empty.
        ll.Core.LlDefineLayout(Me.Handle, If(VerwaltCaption, "Formularverwaltung"), LlProject.List, AktualFormularPath)
    End Sub

    Private Sub cboFormulare_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFormulare.SelectedIndexChanged
        ' Keeps AktualFormularPath as the full path of the chosen file under the form folder.
        If cboFormulare.SelectedItem IsNot Nothing Then AktualFormularPath = _appPath & "Formular\" & cboFormulare.SelectedItem.ToString
    End Sub

    Private Sub btnVerwaltung_Click(sender As Object, e As EventArgs) Handles btnVerwaltung.Click
        RaiseEvent btnClick(Me, e)
    End Sub

End Class
