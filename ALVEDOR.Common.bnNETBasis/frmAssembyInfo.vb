Imports System.Reflection
Imports System.IO

''' <summary>
''' Shows a modal information dialog about an assembly: its name, file description, product and file
''' version, company, path, file write time, a caller-supplied author and comments, plus a grid of
''' the assemblies it references. A caller invokes ShowAssemblyInfos, which first fills the header
''' fields from the assembly's file version data, then fills the grid sorted by name, and only then
''' opens the dialog. The buttons close the form, start the Windows system information tool, or copy
''' the header fields and every grid row to the clipboard as plain text.
''' </summary>
Friend Class frmAssembyInfo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ControlsPos()
    End Sub

    ''' <summary>
    ''' Stacks the four buttons upward from the bottom-right corner of the client area, all sharing
    ''' one X. Example: a client area of 400 by 300 with a 90-wide close button gives x = 305, close
    ''' at Y 258 (300 - 2 - 40), help at 226 (a 32 gap), copy at 186 and system information at 146.
    ''' Each button's Y depends on the one placed before it, so the order of these assignments
    ''' matters.
    ''' </summary>
    Private Sub ControlsPos()
        Dim marginY As Integer = 32
        Dim btnHeight As Integer = 40
        Dim bottomMargin As Integer = 2
        Dim x As Integer

        Dim marginX As Integer = 5
        x = Me.ClientSize.Width - btnClose.Width - marginX
        btnClose.Location = New Point(x, Me.ClientSize.Height - bottomMargin - btnHeight)
        btnHelp.Location = New Point(x, btnClose.Top - marginY)
        btnCopy.Location = New Point(x, btnHelp.Top - btnHeight)
        btnSystemInformation.Location = New Point(x, btnCopy.Top - btnHeight)
    End Sub

#Region " Infos einlesen und anzeigen "
    ''' <summary>
    ''' Both fill steps must run before ShowDialog, because ShowDialog blocks until the form is
    ''' closed. Any exception thrown while reading file data or loading a referenced assembly leaves
    ''' this method before the dialog appears.
    ''' </summary>
    Friend Sub ShowAssemblyInfos(ByVal oExecutingAssembly As Assembly, ByVal sAutor As String)
        ShowInfos(oExecutingAssembly, sAutor)
        ShowAssemblies(oExecutingAssembly)

        'Dialog Starten
        Me.ShowDialog()
    End Sub

    Private Sub ShowInfos(ByVal oAssembly As System.Reflection.Assembly, ByVal sAutor As String)
        'Programm-Infos einlesen
        Me.txtAssembly.Text = oAssembly.GetName.Name

        Dim fi As FileInfo
        Dim vi As FileVersionInfo

        ' Both the version data and the write time are read from the assembly's file on disk
        ' through Location.
        vi = FileVersionInfo.GetVersionInfo(oAssembly.Location)

        fi = New FileInfo(oAssembly.Location)

        With vi
            Me.Text = "Programminfo zu '" & .FileDescription & "'"

            Me.lblHeaderAppName.Text = .FileDescription
            Me.lblHeaderAppVersion.Text = .ProductVersion

            Me.txtModulName.Text = .FileDescription
            Me.txtPfad.Text = oAssembly.Location

            Me.txtFirma.Text = .CompanyName

            Me.txtVersion.Text = .FileVersion '--> Version
            Me.txtErstellt.Text = fi.LastWriteTime.ToString()
            Me.txtAutor.Text = sAutor
            Me.txtBemerkung.Text = .Comments
        End With

        fi = Nothing
        vi = Nothing
    End Sub

    ''' <summary>
    ''' Clears the grid down to row 0, which the copy handler also skips by starting at row 1. It
    ''' then adds one row per referenced assembly, in name order.
    ''' </summary>
    Private Sub ShowAssemblies(ByVal oAssembly As System.Reflection.Assembly)
        Dim Assemblies() As AssemblyName
        Dim Assembly As AssemblyName
        Dim asm As System.Reflection.Assembly
        Dim i As Integer
        Dim aNames() As String
        Dim fvi As FileVersionInfo

        Me.C1fgAssemblies.Rows.Count = 1

        Assemblies = oAssembly.GetReferencedAssemblies()

        If Not Assemblies Is Nothing Then

            'Alle Assemblies in Tab-Kontrolle anzeigen
            i = 0
            'using aNames as string and sorting it with an arraysort
            ReDim aNames(Assemblies.GetUpperBound(0))
            For Each Assembly In Assemblies
                aNames(i) = Assembly.Name

                i = i + 1
            Next

            ' Sorts the names and reorders Assemblies in step with them, using the names as keys.
            ' For example, references named System and Microsoft.VisualBasic come out with
            ' Microsoft.VisualBasic first.
            Array.Sort(aNames, Assemblies)

            With Me.C1fgAssemblies
                For Each Assembly In Assemblies
                    ' The row is added first, so Rows.Count - 1 in the SetData calls below
                    ' addresses this new row.
                    .Rows.Add()

                    ' Loads each reference by its full name into the running process to obtain its
                    ' file location. The Version column comes from the reference's name, but
                    ' company and write time come from the file that was actually loaded.
                    asm = System.Reflection.Assembly.Load(Assembly.FullName)
                    fvi = FileVersionInfo.GetVersionInfo(asm.Location)

                    .SetData(.Rows.Count - 1, .Cols("Datei").Index, Assembly.Name)
                    .SetData(.Rows.Count - 1, .Cols("Version").Index, Assembly.Version.ToString())
                    .SetData(.Rows.Count - 1, .Cols("Erstellt").Index, File.GetLastWriteTime(asm.Location))
                    .SetData(.Rows.Count - 1, .Cols("Firma").Index, fvi.CompanyName)
                    .SetData(.Rows.Count - 1, .Cols("Pfad").Index, asm.Location)
                Next
            End With

            asm = Nothing
            fvi = Nothing
        End If

        Assembly = Nothing
        Assemblies = Nothing
    End Sub

    ''' <summary>
    ''' Walks the current call stack from the innermost frame outward. It returns the file location
    ''' of the first frame whose assembly name differs from this assembly's name, or an empty string
    ''' if every frame belongs to this assembly.
    ''' </summary>
    Private Shared Function GetCallingAssemblyPath() As String
        Dim sfr As StackFrame
        Dim sTrc As StackTrace
        Dim sPath As String = ""

        sTrc = New StackTrace
        For Each sfr In sTrc.GetFrames
            If sfr.GetMethod.Module.Assembly.GetName.Name <> Assembly.GetExecutingAssembly.GetName.Name Then
                sPath = sfr.GetMethod.Module.Assembly.Location
                Exit For
            End If
        Next
        sTrc = Nothing

        Return sPath
    End Function
#End Region

#Region " Event-Handler "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSystemInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSystemInformation.Click
        Try
            ' If msinfo32.exe cannot be started, the user sees an error message instead of an
            ' exception.
            System.Diagnostics.Process.Start("msinfo32.exe")
        Catch ex As Exception
            MessageBox.Show("Die Systeminformationen können nicht angezeigt werden!", "ProgrammInfo", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds tab-separated label and value lines for the header fields. Each grid row follows as
    ''' five lines in the column order Datei, Version, Erstellt, Firma, Pfad, and a blank line
    ''' separates one row from the next.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        Dim sInfos As String = ""
        Dim iRow As Integer

        sInfos &= lblAssembly.Text & ControlChars.Tab & txtAssembly.Text & ControlChars.NewLine
        sInfos &= "----------------------------------------------------------------------------------------------------" & ControlChars.NewLine
        sInfos &= lblFirma.Text & ControlChars.Tab & txtFirma.Text & ControlChars.NewLine
        sInfos &= lblModulName.Text & ControlChars.Tab & txtModulName.Text & ControlChars.NewLine
        sInfos &= lblPfad.Text & ControlChars.Tab & txtPfad.Text & ControlChars.NewLine
        sInfos &= lblVersion.Text & ControlChars.Tab & txtVersion.Text & ControlChars.NewLine
        sInfos &= lblErstellt.Text & ControlChars.Tab & txtErstellt.Text & ControlChars.NewLine
        sInfos &= lblAutor.Text & ControlChars.Tab & txtAutor.Text & ControlChars.NewLine
        sInfos &= lblBemerkung.Text & ControlChars.Tab & txtBemerkung.Text & ControlChars.NewLine
        sInfos &= "----------------------------------------------------------------------------------------------------" & ControlChars.NewLine

        With Me.C1fgAssemblies

            For iRow = 1 To .Rows.Count - 1
                sInfos &= .GetData(iRow, .Cols("Datei").Index).ToString() & ControlChars.NewLine
                sInfos &= .GetData(iRow, .Cols("Version").Index).ToString() & ControlChars.NewLine
                sInfos &= .GetData(iRow, .Cols("Erstellt").Index).ToString() & ControlChars.NewLine
                sInfos &= .GetData(iRow, .Cols("Firma").Index).ToString() & ControlChars.NewLine
                sInfos &= .GetData(iRow, .Cols("Pfad").Index).ToString() & ControlChars.NewLine
                sInfos &= ControlChars.NewLine
            Next

        End With

        'sInfos in die Zwischenablage kopieren
        Clipboard.SetDataObject(sInfos)
    End Sub

#End Region

End Class
