Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Ein Datenordner für alle Tests (der Filtermanager merkt sich Verbindung und Nachschlagetabellen
''' einmal je Prozess): bnContrl.ini und die Datenbanken aus data/*.sql; deutsche Kultur wie in der Suite.
''' </summary>
Friend Module Testdaten
    Private ReadOnly sDatenbanken() As String = {"StammBasis", "RechList", "Personal", "Lager", "datacVer", "Lagerbasis"}
    Private sPfad As String

    Public ReadOnly Property Pfad As String
        Get
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            If sPfad IsNot Nothing Then Return sPfad
            sPfad = Path.Combine(Path.GetTempPath(), "controls004-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
            Directory.CreateDirectory(sPfad)
            Dim sIni As String = "[Datenbanken]" & vbCrLf & "eDatacVer=datacVer.db" & vbCrLf
            For Each sName As String In sDatenbanken
                sIni &= sName & "=" & sName & ".db" & vbCrLf
                File.WriteAllBytes(sPfad & sName & ".db", New Byte() {})
                Using oDB As New clsConnDB(sPfad & sName & ".db")
                    oDB.ExecuteSQL(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", sName & ".sql")))
                End Using
            Next
            File.WriteAllText(sPfad & "bnContrl.ini", sIni)
            clsBnNETInit.ResetAppPath()
            clsBnNETInit.AppPath = sPfad
            clsBnNETInit.LoginInfo = "Firma" & vbTab & "ADMIN"
            Return sPfad
        End Get
    End Property

    ''' <summary>Anzahl der Zeilen einer Abfrage in einer Datenbank der Tests.</summary>
    Public Function Anzahl(sDatenbank As String, sSQL As String) As Integer
        Using oDB As New clsConnDB(Pfad & sDatenbank & ".db"), rs As New clsConnRS
            rs.Database = oDB
            rs.SQL(sSQL, "Tabelle")
            Return rs.RecordCount
        End Using
    End Function

    ''' <summary>Anzahl der Adressen, die eine Bedingung des Filtermanagers trifft (so lädt das Fenster).</summary>
    Public Function AnzahlAdressen(sWhere As String) As Integer
        Return Anzahl("StammBasis", "SELECT AdrNrGes FROM AdrAdressen" & If(sWhere = "", "", " WHERE " & sWhere))
    End Function
End Module
