''' <summary>
''' Ein Datenverzeichnis für alle Tests dieser Assembly: bnContrl.ini, Rechtevorgaben und Vorlagen aus
''' data/, Benutzer.db und Grunddaten.db aus ihren .sql; clsBnNETInit zeigt darauf (angemeldet ADMIN).
''' Der Ordner bnwinlocal\bin darin hält bnNETBenVerwSrv.dll für die Rechteabfrage von 013.
''' </summary>
Public NotInheritable Class Datenverzeichnis

    Private Shared ReadOnly s_sPfad As String = Anlegen()

    Public Shared ReadOnly Property Pfad As String
        Get
            Return s_sPfad
        End Get
    End Property

    Private Shared Function Anlegen() As String
        Dim sQuelle As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Daten")
        Dim sZiel As String = Path.Combine(Path.GetTempPath(), "benverw-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sZiel & "Database")
        For Each sDatei As String In Directory.GetFiles(sQuelle, "*", SearchOption.AllDirectories)
            File.Copy(sDatei, sZiel & sDatei.Substring(sQuelle.Length + 1))
        Next
        For Each sName As String In {"Benutzer", "Grunddaten"}
            File.WriteAllBytes(sZiel & sName & ".db", New Byte() {})
            Using oDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB(sZiel & sName & ".db")
                oDB.ExecuteSQL(File.ReadAllText(sZiel & sName & ".sql"))
            End Using
        Next
        Directory.CreateDirectory(sZiel & "bnwinlocal" & Path.DirectorySeparatorChar & "bin")
        File.Copy(GetType(clsBenSrv).Assembly.Location, sZiel & "bnwinlocal" & Path.DirectorySeparatorChar & "bin" & Path.DirectorySeparatorChar & "bnNETBenVerwSrv.dll")
        Environment.SetEnvironmentVariable("ProgramFiles", sZiel.TrimEnd(Path.DirectorySeparatorChar))
        clsBnNETInit.AppPath = sZiel
        clsBnNETInit.LoginInfo = "Firma" & vbTab & "ADMIN"
        clsBnNETInit.EigeneGrundDaten = False
        Return sZiel
    End Function

    ''' <summary>Legt einen Benutzer mit eigenen Rechten an, wie die Benutzerverwaltung es tut.</summary>
    Public Shared Function NeuerBenutzer(sKürzel As String) As clsUser
        Dim oUser As New clsUser With {.Anmeldekürzel = sKürzel, .Nachname = "Test " & sKürzel, .EigeneRechte = True}
        oUser.speichern()
        Return oUser
    End Function

    ''' <summary>Das Recht mit der ID aus dem Rechtekatalog.</summary>
    Public Shared Function Recht(nID As Integer) As clsRecht
        Dim lstKat As New List(Of clsRechteKategorie)(clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.RechteKategorien)
        lstKat.AddRange(clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.OnlineRechteKategorien)
        Do While lstKat.Count > 0
            Dim oKat As clsRechteKategorie = lstKat(0)
            lstKat.RemoveAt(0)
            If oKat.Unterkategorien IsNot Nothing Then lstKat.AddRange(oKat.Unterkategorien)
            If oKat.Rechte IsNot Nothing AndAlso oKat.Rechte.Any(Function(r) r.ID = nID) Then Return oKat.Rechte.First(Function(r) r.ID = nID)
        Loop
        Return Nothing
    End Function

    ''' <summary>Anzahl der Zeilen einer Abfrage in Benutzer.db.</summary>
    Public Shared Function Zeilen(sSQL As String) As Integer
        Using oDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB(Pfad & "Benutzer.db"), oRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            oRS.Database = oDB
            oRS.SQL(sSQL, "Zeilen")
            Return oRS.RecordCount
        End Using
    End Function

End Class
