Imports ALVEDOR.Basics.bnNETDbConn

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Was das Hauptprogramm vor dem ersten Connector-Aufruf einrichtet: ProgramFiles zeigt auf run/ (dort liegen
''' unter bnwinlocal\bin\ die Komponenten), clsBnNETInit auf einen Ordner mit bnContrl.ini (Logging=1) und der
''' Standarddatenbank mit der Tabelle ConnectorLog.
''' </summary>
Friend Module Umgebung

    Friend ReadOnly Datenordner As String = Einrichten()

    Private Function Einrichten() As String
        Dim sOrdner As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(sOrdner, "ALVEDOR.sln"))
            sOrdner = Path.GetDirectoryName(sOrdner.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Environment.SetEnvironmentVariable("ProgramFiles", Path.Combine(sOrdner, "run"))

        Dim sDaten As String = Path.Combine(Path.GetTempPath(), "connector-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sDaten)
        File.WriteAllText(sDaten & "bnContrl.ini", File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bnContrl.ini")).Replace("Logging=0", "Logging=1"))
        File.WriteAllBytes(sDaten & "Standard.db", New Byte() {})
        Using oDB As New clsConnDB
            oDB.OpenDatabase(sDaten & "Standard.db")
            oDB.ExecuteSQL(String.Join(vbLf, File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Standard.sql")).Where(Function(s) Not s.StartsWith("--"))))
            oDB.CloseDatabase()
        End Using
        clsBnNETInit.AppPath = sDaten
        clsBnNETInit.LoginInfo = "Firma" & vbTab & "ADMIN"
        clsBnNETInit.EigeneGrundDaten = False
        Return sDaten
    End Function

    ''' <summary>Führt den Aufruf aus und gibt zurück, was die Komponente dabei auf die Konsole schreibt.</summary>
    Friend Function Konsole(ByVal oAufruf As Action) As String
        Dim oAlt As TextWriter = Console.Out
        Dim oNeu As New StringWriter
        Console.SetOut(oNeu)
        Try
            oAufruf()
        Finally
            Console.SetOut(oAlt)
        End Try
        Return oNeu.ToString
    End Function

    ''' <summary>Legt die Connector-Klasse an und initialisiert sie mit clsBnNETInit, wie das Hauptprogramm.</summary>
    Friend Function Neu(Of T As New)() As T
        Dim o As New T
        Assert.True(CBool(CallByName(o, "Init", CallType.Method, New clsBnNETInit)))
        Return o
    End Function

End Module
