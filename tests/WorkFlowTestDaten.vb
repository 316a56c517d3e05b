Imports Mono.Data.Sqlite

' Die Tests ändern gemeinsame Zustände (clsBnNETInit, Datenordner), darum läuft eine Klasse nach der anderen.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Je Test ein frischer Datenordner: bnContrl.ini, die Grunddaten- und die Workflow-Datenbank aus data/*.sql, angemeldet als ADMIN.
''' </summary>
Public Module WorkFlowTestDaten

    ''' <summary>Der data-Ordner des Repositorys (von bin aus nach oben gesucht).</summary>
    Public Function RepoDaten(sDatei As String) As String
        Dim oOrdner As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(oOrdner.FullName, "data", "Workflow.sql"))
            oOrdner = oOrdner.Parent
        Loop
        Return Path.Combine(oOrdner.FullName, "data", sDatei)
    End Function

    ''' <summary>Legt den Datenordner an und setzt clsBnNETInit darauf; gibt AppPath (mit Trenner) zurück.</summary>
    Public Function NeuerDatenOrdner() As String
        Dim sOrdner As String = Path.Combine(Path.GetTempPath(), "wftest_" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sOrdner)
        File.Copy(RepoDaten("bnContrl.ini"), sOrdner & "bnContrl.ini")
        For Each sDB In {"Grunddaten", "Workflow"}
            Using oVerbindung As New SqliteConnection("Data Source=" & sOrdner & sDB & ".db"), oBefehl As SqliteCommand = oVerbindung.CreateCommand()
                oVerbindung.Open()
                oBefehl.CommandText = File.ReadAllText(RepoDaten(sDB & ".sql"))
                oBefehl.ExecuteNonQuery()
            End Using
        Next
        ALVEDOR.Common.bnNETBasis.clsBnNETInit.ResetAppPath()
        ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath = sOrdner
        ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo = "Firma" & vbTab & "ADMIN"
        ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten = False
        Return sOrdner
    End Function

End Module
