''' <summary>
''' Exercises the recordset wrapper clsConnRS against database files that each test builds in its
''' own Testordner. Every test follows the same path: open a clsConnDB, create tables with
''' ExecuteSQL, hand the connection to the recordset through Database, then load rows with SQL and
''' read or change them through Field, AddNew, Edit, Update, the Move methods and Delete. The tests
''' show that Access and SQL Server table definitions and query forms run unchanged, and that
''' failures surface as a status of -1 or as a COMException carrying one integrity code. They also
''' show that a pending change on one row is saved when the cursor moves on.
''' </summary>
Public Class clsConnRSTests

    <Fact>
    Public Sub Neuer_Datensatz_bekommt_ID_und_Aenderung_wird_zurueckgelesen()
        Using oOrdner As New Testordner, oDB As New clsConnDB
            ' The path comes from oOrdner.Datenbank, and OpenDatabase reports success as True;
            ' opening a bare path to a file that does not exist fails, as a later test shows.
            Assert.True(oDB.OpenDatabase(oOrdner.Datenbank("t.db")))
            ' Access-DDL, wie 001 sie schreibt.
            oDB.ExecuteSQL("CREATE TABLE Notiz (ID AUTOINCREMENT, Titel CHAR, Text MEMO, Erledigt YESNO, CONSTRAINT Notiz_PK PRIMARY KEY(ID))")

            Using oRS As New clsConnRS
                oRS.Database = oDB
                ' No row has ID 0 because generated IDs start above zero, as asserted below, so
                ' this loads an empty recordset for table Notiz that AddNew can append to.
                oRS.SQL("SELECT * FROM Notiz WHERE ID = 0", "Notiz")
                Assert.True(oRS.EOF)
                oRS.AddNew()
                oRS.Field("Titel") = "Erste"
                oRS.Field("Erledigt") = False
                oRS.Update()
                ' After Update, the key generated by the database is readable from the same
                ' current row, without reloading.
                Dim nID As Integer = oRS.Field("ID")
                Assert.True(nID > 0)

                oRS.SQL("SELECT * FROM Notiz WHERE ID = " & nID, "Notiz")
                Assert.Equal(1, oRS.RecordCount)
                ' A column never assigned reads as DBNull.Value in the default mode; compare the
                ' empty string further down.
                Assert.Equal(DBNull.Value, oRS.Field("Text"))
                oRS.Edit()
                oRS.Field("Text") = "geändert"
                oRS.Update()

                ' Modus 1 liefert NULL als Leerwert.
                oRS.SQL("SELECT Titel, Text FROM Notiz WHERE ID = " & nID, "Notiz", 0S, 1)
                ' The Edit and Update on the previous recordset were written to the database, so
                ' the reloaded row shows the new text.
                Assert.Equal("geändert", oRS.Field("Text"))
                ' AddNew also works on a recordset loaded with only some columns; the new row gets
                ' just Titel, so its Text stays NULL.
                oRS.AddNew()
                oRS.Field("Titel") = "Zweite"
                oRS.Update()
                oRS.SQL("SELECT Titel, Text FROM Notiz ORDER BY ID", "Notiz", 0S, 1)
                Assert.Equal(2, oRS.RecordCount)
                oRS.MoveNext()
                ' The second row's NULL Text reads as "" here because this recordset was loaded
                ' with mode 1, not DBNull.Value as in the default mode.
                Assert.Equal("", oRS.Field("Text"))

                oRS.MoveFirst()
                ' Delete removes the current row, the first by ID, from the database itself, so
                ' only Zweite is left after reloading.
                oRS.Delete()
                oRS.SQL("SELECT Titel FROM Notiz", "Notiz")
                ' Dataset exposes the loaded rows directly; its first table holds the same result
                ' that Field reads from.
                Assert.Equal(1, oRS.Dataset.Tables(0).Rows.Count)
                ' Field also accepts a column index.
                Assert.Equal("Zweite", oRS.Field(0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Transaktion_wird_zurueckgerollt()
        Using oOrdner As New Testordner, oDB As New clsConnDB, oRS As New clsConnRS
            oDB.OpenDatabase(oOrdner.Datenbank("t.db"))
            oDB.ExecuteSQL("CREATE TABLE T (ID INTEGER PRIMARY KEY, Name TEXT)")
            oRS.Database = oDB
            ' The first insert runs inside a transaction that is rolled back, so it leaves no row.
            oDB.Begintrans()
            oDB.ExecuteSQL("INSERT INTO T (Name) VALUES ('weg')")
            oDB.RollBack()
            oDB.Begintrans()
            ' SQL also runs non-SELECT statements on the shared connection, and they join the open
            ' transaction that CommitTrans then keeps.
            oRS.SQL("INSERT INTO T (Name) VALUES ('bleibt')", "T")
            oDB.CommitTrans()
            oRS.SQL("SELECT Name FROM T", "T")
            Assert.Equal(1, oRS.RecordCount)
            Assert.Equal("bleibt", oRS.Field("Name"))
        End Using
    End Sub

    <Fact>
    Public Sub Fehlende_Datenbank_und_fehlerhafte_Anweisung_melden_Status()
        Using oOrdner As New Testordner, oDB As New clsConnDB, oRS As New clsConnRS
            Dim nStatus As Short = 0
            ' A missing file makes OpenDatabase return False, set the ByRef status to -1 and leave
            ' SQLOpend False.
            Assert.False(oDB.OpenDatabase(oOrdner.Pfad & "fehlt.db", nStatus))
            Assert.Equal(-1S, nStatus)
            Assert.False(oDB.SQLOpend)

            oDB.OpenDatabase(oOrdner.Datenbank("t.db"), nStatus)
            ' A successful open sets the same status variable back to 0.
            Assert.Equal(0S, nStatus)
            oRS.Database = oDB
            ' A query on an unknown table both throws and sets the status to -1 before the
            ' exception leaves SQL.
            Assert.ThrowsAny(Of Exception)(Sub() oRS.SQL("SELECT * FROM Fehlt", "x", nStatus))
            Assert.Equal(-1S, nStatus)
        End Using
    End Sub

    <Fact>
    Public Sub Verletzte_Regel_meldet_DB_E_INTEGRITYVIOLATION()
        Using oOrdner As New Testordner, oDB As New clsConnDB, oRS As New clsConnRS
            oDB.OpenDatabase(oOrdner.Datenbank("t.db"))
            oDB.ExecuteSQL("CREATE TABLE Firma (ID INTEGER PRIMARY KEY, Kuerzel TEXT UNIQUE)")
            oDB.ExecuteSQL("CREATE TABLE Zugang (FirmaID INT REFERENCES Firma (ID))")
            ' Both statements in one ExecuteSQL string run: the Firma row is counted below, and
            ' the Zugang row is what makes the Delete fail.
            oDB.ExecuteSQL("INSERT INTO Firma VALUES (1, 'F1'); INSERT INTO Zugang VALUES (1)")
            oRS.Database = oDB

            ' Eine Firma, auf die ein Zugang verweist (Delete), und ein doppelter eindeutiger Wert (SQL, ExecuteSQL).
            oRS.SQL("SELECT * FROM Firma", "Firma")
            ' Deleting the Firma row that Zugang references breaks the foreign key and surfaces as
            ' a COMException with code -2147217873, the code the method name calls
            ' DB_E_INTEGRITYVIOLATION.
            Assert.Equal(-2147217873, Assert.Throws(Of System.Runtime.InteropServices.COMException)(Sub() oRS.Delete()).ErrorCode)
            ' Kuerzel F1 already exists, so the UNIQUE constraint fails through SQL and through
            ' ExecuteSQL with the same code, and callers can check one value for both kinds of
            ' violation.
            Assert.Equal(-2147217873, Assert.Throws(Of System.Runtime.InteropServices.COMException)(Sub() oRS.SQL("INSERT INTO Firma (Kuerzel) VALUES ('F1')", "x")).ErrorCode)
            Assert.Equal(-2147217873, Assert.Throws(Of System.Runtime.InteropServices.COMException)(Sub() oDB.ExecuteSQL("INSERT INTO Firma (Kuerzel) VALUES ('F1')")).ErrorCode)
            oRS.SQL("SELECT * FROM Firma", "Firma")
            ' None of the three failed statements changed the table.
            Assert.Equal(1, oRS.RecordCount)
        End Using
    End Sub

    <Fact>
    Public Sub Access_und_TSQL_Formen_laufen_unter_SQLite()
        Using oOrdner As New Testordner, oDB As New clsConnDB, oRS As New clsConnRS
            oDB.OpenDatabase(oOrdner.Datenbank("t.db"))
            ' SQL-Server-DDL, wie 001 sie schreibt.
            oDB.ExecuteSQL("CREATE TABLE [Termin]( [ID] [int] IDENTITY(1,1) NOT NULL, [Wann] [datetime] NULL, [Aktiv] [bit] NULL, [Name] [varchar](100) NULL ) ON [PRIMARY] ")
            oRS.Database = oDB
            ' This creates three rows: January is active with Name T1, February is inactive with
            ' T2, and March is active with Name left NULL because Nothing is assigned.
            For Each d As DateTime In {#1/5/2024 9:30:00 AM#, #2/10/2024 2:00:00 PM#, #3/15/2024#}
                oRS.SQL("SELECT * FROM Termin WHERE ID = 0", "Termin")
                oRS.AddNew()
                oRS.Field("Wann") = d
                oRS.Field("Aktiv") = (d.Month <> 2)
                oRS.Field("Name") = If(d.Month = 3, Nothing, "T" & d.Month)
                oRS.Update()
            Next

            ' #Datum# (Jet, US-Form) und DateValue.
            oRS.SQL("SELECT Name FROM Termin WHERE Wann > #1/31/2024 23:59:59# AND DateValue(Wann) <= #2/10/2024#", "x")
            ' Only the February row lies after the end of January and on or before 2/10 by date
            ' part, so one row named T2 results.
            Assert.Equal(1, oRS.RecordCount)
            Assert.Equal("T2", oRS.Field("Name"))
            ' True/False.
            oRS.SQL("SELECT ID FROM Termin WHERE Aktiv = True", "x")
            ' Aktiv = True matches January and March, the two rows with Month <> 2.
            Assert.Equal(2, oRS.RecordCount)
            ' TOP n, auch in einer Unterabfrage.
            oRS.SQL("SELECT TOP 2 Name FROM Termin WHERE ID IN (SELECT TOP 1 ID FROM Termin ORDER BY ID DESC) OR ID = 1 ORDER BY ID", "x")
            ' The subquery yields the highest ID, 3, and ID = 1 adds the first row; TOP 2 keeps
            ' both.
            Assert.Equal(2, oRS.RecordCount)
            ' IsNull mit einem (Jet) und zwei Argumenten (T-SQL), Nz.
            oRS.SQL("SELECT ID FROM Termin WHERE IsNull(Name)", "x")
            ' The one-argument IsNull works as a predicate and is true only for March's NULL Name.
            Assert.Equal(1, oRS.RecordCount)
            ' Ordered by ID descending, the first row is March with NULL Name, so both the
            ' two-argument ISNULL and Nz return their fallback.
            oRS.SQL("SELECT ISNULL(Name, 'leer') AS N, Nz(Name, '-') AS M FROM Termin ORDER BY ID DESC", "x")
            Assert.Equal("leer", oRS.Field("N"))
            Assert.Equal("-", oRS.Field("M"))
            ' CAST(.. AS DATE) wie 004 es für SQL Server schreibt; Zeichenketten bleiben unberührt.
            oRS.SQL("SELECT 'True #1/1/2000# TOP 1' AS S, COUNT(*) AS C FROM Termin WHERE CAST(Wann AS DATE) = '2024-01-05 00:00:00'", "x")
            ' The literal comes back untouched even though it contains True, a #date# and TOP.
            Assert.Equal("True #1/1/2000# TOP 1", oRS.Field("S"))
            ' The CAST matches only the January row, whose date part is 2024-01-05, so the count
            ' is 1.
            Assert.Equal(1, oRS.Field("C"))
            ' Datumswerte kommen als Date zurück.
            oRS.SQL("SELECT Wann FROM Termin ORDER BY ID", "x")
            ' The first row by ID comes back as a full Date that includes the time of day.
            Assert.Equal(#1/5/2024 9:30:00 AM#, oRS.Field("Wann"))
        End Using
    End Sub

    <Fact>
    Public Sub Tabellen_einer_zweiten_Datenbank_werden_mit_ihrer_Datei_verbunden()
        Using oOrdner As New Testordner, oDB As New clsConnDB, oRS As New clsConnRS
            ' The ini maps Lagerbasis to Lager.db in the test folder, and AppPath is pointed at
            ' that folder below.
            File.WriteAllText(oOrdner.Pfad & "bnContrl.ini", "[Datenbanken]" & vbCrLf & "Lagerbasis=Lager.db" & vbCrLf)
            ' This constructor opens the second database from its path directly, and the Using
            ' block ends before the main database is opened.
            Using oLager As New clsConnDB(oOrdner.Datenbank("Lager.db"))
                oLager.ExecuteSQL("CREATE TABLE Artikel (ArtNr TEXT, Bezeichnung TEXT)")
                oLager.ExecuteSQL("INSERT INTO Artikel VALUES ('A1', 'Schraube')")
            End Using
            oDB.OpenDatabase(oOrdner.Datenbank("Haupt.db"))
            oDB.ExecuteSQL("CREATE TABLE Bestand (ArtNr TEXT, Menge INT)")
            oDB.ExecuteSQL("INSERT INTO Bestand VALUES ('A1', 5)")

            ' AppPath is reset and then set to the folder holding bnContrl.ini.
            clsBnNETInit.ResetAppPath()
            clsBnNETInit.AppPath = oOrdner.Pfad
            Dim sSQL As String = "SELECT Artikel.Bezeichnung, Bestand.Menge FROM Bestand INNER JOIN Artikel ON Artikel.ArtNr = Bestand.ArtNr"
            Dim sMeldung As String = ""
            ' sSQL is passed in and used afterwards, so the call rewrites it so that Artikel is
            ' taken from the Lagerbasis file; the join then reads from both files over the main
            ' connection.
            Assert.True(clsConnRS.ErsetzeTabelleDurchDBTabelleAll(sSQL, New List(Of DBArten) From {DBArten.Lagerbasis}, sMeldung))
            oRS.Database = oDB
            oRS.SQL(sSQL, "x")
            Assert.Equal("Schraube", oRS.Field("Bezeichnung"))
            Assert.Equal(5, oRS.Field("Menge"))

            ' Lager has no entry in the ini, so the call returns False and the message names it.
            Assert.False(clsConnRS.ErsetzeTabelleDurchDBTabelleAll(sSQL, New List(Of DBArten) From {DBArten.Lager}, sMeldung))
            Assert.Contains("Lager", sMeldung)
        End Using
    End Sub

    <Fact>
    Public Sub Bewegen_speichert_die_geaenderte_Zeile_wie_ADO()
        Using oOrdner As New Testordner, oDB As New clsConnDB, oRS As New clsConnRS
            oDB.OpenDatabase(oOrdner.Datenbank("t.db"))
            oDB.ExecuteSQL("CREATE TABLE T (ID INTEGER PRIMARY KEY, Gesperrt YESNO)")
            oDB.ExecuteSQL("INSERT INTO T (Gesperrt) VALUES (False), (False), (False)")
            oRS.Database = oDB
            ' IDs 1 and 3 are loaded, and row 2 stays out as a control.
            oRS.SQL("SELECT * FROM T WHERE ID IN (1, 3) ORDER BY ID", "T")
            ' Wie 001 beim Sperren mehrerer Dokumente: ändern, weiter, ändern, einmal Update.
            oRS.Edit()
            oRS.Field("Gesperrt") = True
            ' Moving on keeps row 1's pending change, and the assignment after MoveNext edits row
            ' 3 without another Edit call; the single Update is all that follows.
            oRS.MoveNext()
            oRS.Field("Gesperrt") = True
            oRS.Update()
            oRS.SQL("SELECT ID FROM T WHERE Gesperrt = True ORDER BY ID", "T")
            ' Both rows were saved, which proves the move itself stored row 1 and left row 2
            ' alone.
            Assert.Equal(2, oRS.RecordCount)
            Assert.Equal(1, oRS.Field("ID"))
            oRS.MoveLast()
            Assert.Equal(3, oRS.Field("ID"))
        End Using
    End Sub

End Class
