Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Wird vom Archivserver gestartet, wenn er die ZIP-Datei einer Revision nicht selbst aus dem
''' SQL-Archiv lesen konnte. Aufruf: bnNETExtractZip "Verbindung" "ArchivID" "RevisionsID" "ZipName".
''' Schreibt die Datei nach %TEMP%\bnNETArchiv\Temp\&lt;RevisionsID&gt;\&lt;ZipName&gt;; Rückgabe 0 bei Erfolg.
''' </summary>
Module modExtractZip

    ''' <summary>
    ''' Returns the process exit code: 2 when fewer than four arguments are given, 1 when no file is
    ''' found or anything throws, 0 after the file is written. The arguments are connection string,
    ''' archive ID, revision ID and ZIP name.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("Aufruf: bnNETExtractZip ""Verbindung"" ""ArchivID"" ""RevisionsID"" ""ZipName""")
            Return 2
        End If
        ' The target path is built from the revision ID and the ZIP name, e.g. revision "42" and
        ' "a.zip" give <temp>\bnNETArchiv\Temp\42\a.zip.
        Dim sZiel As String = Path.Combine(Path.GetTempPath(), "bnNETArchiv", "Temp", args(2), args(3))
        Try
            ' A 300-second connection timeout is appended to the connection string that was passed
            ' in.
            Using oConnection As New SqlConnection(args(0) & ";Connection Timeout=300;")
                ' TOP 1 with ORDER BY ID DESC picks the newest blob row when several rows share
                ' the same revision and archive.
                Using oCommand As New SqlCommand("SELECT TOP 1 Datei FROM ArchivDateiBlob WHERE fkArchivFilesRevision = @rev AND fkArchive = @archiv ORDER BY ID DESC", oConnection)
                    ' CInt throws on a non-numeric ID, and the Catch below turns that into exit
                    ' code 1.
                    oCommand.Parameters.AddWithValue("@rev", CInt(args(2)))
                    oCommand.Parameters.AddWithValue("@archiv", CInt(args(1)))
                    oConnection.Open()
                    ' ExecuteScalar returns Nothing when no row matches and DBNull when the column
                    ' is null, and both cases end with exit code 1.
                    Dim oDatei As Object = oCommand.ExecuteScalar()
                    If oDatei Is Nothing OrElse IsDBNull(oDatei) Then
                        Console.Error.WriteLine("Keine Datei zur Revision " & args(2) & " im Archiv " & args(1) & ".")
                        Return 1
                    End If
                    ' The revision folder and its parents must exist before WriteAllBytes, which
                    ' replaces any file already at that path.
                    Directory.CreateDirectory(Path.GetDirectoryName(sZiel))
                    File.WriteAllBytes(sZiel, CType(oDatei, Byte()))
                End Using
            End Using
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

End Module
