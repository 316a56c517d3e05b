Imports System.Text

Public Class DBConnectTests

    <Fact>
    Public Sub Pfade_und_Einstellungen_aus_bnContrl_ini()
        Using oOrdner As New Testordner
            File.WriteAllText(oOrdner.Pfad & "bnContrl.ini", _
                "[Datenbanken]" & vbCrLf & "Grunddaten=Grunddaten.db" & vbCrLf & "ArchivDB = /srv/archiv/Archiv.db" & vbCrLf & _
                "Standard=SQL:Server=db;Database=Alvedor" & vbCrLf & "[Archiv]" & vbCrLf & "ConvertLL2PDF=0" & vbCrLf)
            Using oDBConnect As New DBConnect
                Assert.True(oDBConnect.Init(oOrdner.Pfad, "Firma" & vbTab & "ADMIN", False))
                Assert.Equal(oOrdner.Pfad & "Grunddaten.db", oDBConnect.GetDBPfad(DBArten.Grunddaten))
                Assert.Equal("/srv/archiv/Archiv.db", oDBConnect.GetDBPfad(DBArten.ArchivDB))
                Assert.Equal("SQL:Server=db;Database=Alvedor", oDBConnect.GetDBPfad(DBConnect.DBArten.Standard))
                Assert.Equal("", oDBConnect.GetDBPfad(DBArten.Lager))
                Assert.Equal("0", oDBConnect.GetEinstellungen("archiv", "convertll2pdf", "1"))
                Assert.Equal("1", oDBConnect.GetEinstellungen("Allgemein", "RevSicheresArchiv", "1"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Ini_ueber_die_Declare_Zeilen_aus_008()
        Using oOrdner As New Testordner
            ' Windows-Pfad mit "\" und anders geschriebenem Dateinamen, wie die Teile ihn bilden.
            File.WriteAllText(oOrdner.Pfad & "bncontrl.ini", "[Lizenz]" & vbCrLf & "Server = 127.0.0.1 " & vbCrLf)
            Dim sDatei As String = oOrdner.Pfad.Replace("/"c, "\"c) & "bnContrl.ini"
            Dim sb As New StringBuilder(255)
            Dim nLaenge As Integer = NativeMethods.GetPrivateProfileString("LIZENZ", "server", "", sb, sb.Capacity, sDatei)
            Assert.Equal("127.0.0.1", sb.ToString)
            Assert.Equal(9, nLaenge)

            ' WritePrivateProfileString returns nonzero on success.
            Assert.NotEqual(0L, NativeMethods.WritePrivateProfileString("Lizenz", "Port", "4711", sDatei))
            NativeMethods.GetPrivateProfileString("Lizenz", "Port", "", sb, sb.Capacity, sDatei)
            Assert.Equal("4711", sb.ToString)
            ' The same buffer is reused. A missing key must fill it with the default value.
            NativeMethods.GetPrivateProfileString("Lizenz", "Fehlt", "Vorgabe", sb, sb.Capacity, sDatei)
            Assert.Equal("Vorgabe", sb.ToString)
        End Using
    End Sub

End Class
