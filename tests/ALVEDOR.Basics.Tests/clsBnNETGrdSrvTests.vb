' Checks that clsBnNETGrdSrv, given a folder whose bnContrl.ini names Grunddaten.db, returns the
' passed default while nothing is stored under a key and field type, and returns only the latest
' value once that key has been written twice.
Imports ALVEDOR.Basics.bnNETGrdSrv

Public Class clsBnNETGrdSrvTests

    <Fact>
    Public Sub Feld_schreiben_und_lesen()
        Using oOrdner As New Testordner, oGrdSrv As New clsBnNETGrdSrv
            File.WriteAllText(oOrdner.Pfad & "bnContrl.ini", "[Datenbanken]" & vbCrLf & "Grunddaten=Grunddaten.db" & vbCrLf)
            Using oDB As New clsConnDB(oOrdner.Datenbank("Grunddaten.db"))
                ' The schema comes from Grunddaten.sql in the test output folder; the Using closes
                ' this connection before Init opens the same file.
                oDB.ExecuteSQL(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Grunddaten.sql")))
            End Using
            Assert.True(oGrdSrv.Init(oOrdner.Pfad, "ADMIN", False, ""))
            Assert.Equal("vorgabe", oGrdSrv.Lesen("bnNETArchiv", enumFeldtyp.t1_Memo, "vorgabe"))
            oGrdSrv.Schreiben("bnNETArchiv", enumFeldtyp.t1_Memo, "<a/>")
            ' The second write to the same key must replace the first, so the read below expects
            ' "<b/>" rather than "<a/>".
            oGrdSrv.Schreiben("bnNETArchiv", enumFeldtyp.t1_Memo, "<b/>")
            Assert.Equal("<b/>", oGrdSrv.Lesen("bnNETArchiv", enumFeldtyp.t1_Memo, "vorgabe"))
        End Using
    End Sub

End Class
