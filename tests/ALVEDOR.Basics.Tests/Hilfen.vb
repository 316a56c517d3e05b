''' <summary>Ein leerer Ordner je Test, mit bnContrl.ini und leeren Datenbankdateien.</summary>
Friend NotInheritable Class Testordner
    Implements IDisposable

    Public ReadOnly Pfad As String

    Public Sub New()
        Pfad = Path.Combine(Path.GetTempPath(), "basics-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Pfad)
    End Sub

    ''' <summary>Eine leere SQLite-Datei (die Schicht öffnet nur vorhandene Dateien) und ihr Pfad.</summary>
    Public Function Datenbank(ByVal sName As String) As String
        Dim sDatei As String = Pfad & sName
        File.WriteAllBytes(sDatei, New Byte() {})
        Return sDatei
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Pfad, True)
    End Sub

End Class
