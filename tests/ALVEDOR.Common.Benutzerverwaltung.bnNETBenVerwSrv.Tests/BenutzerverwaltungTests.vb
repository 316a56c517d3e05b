Imports ALVEDOR.Basics.bnNETBasis

' Alle Tests teilen ein Datenverzeichnis und die Singletons der Benutzerverwaltung: nacheinander.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' All tests work on the one data directory from Datenverzeichnis, whose tables persist between
''' tests, so each test uses its own user, group and company short names.
''' </summary>
Public Class BenutzerverwaltungTests

    Public Sub New()
        ' Reading Datenverzeichnis.Pfad runs its shared initializer, which builds the directory
        ' and points clsBnNETInit at it before any test body runs.
        Assert.True(Directory.Exists(Datenverzeichnis.Pfad))
    End Sub

    ''' <summary>
    ''' Shortcut to the master-data singleton; its clsSrvUser, clsSrvFirmen and clsSrvRechte members
    ''' are shared by all tests.
    ''' </summary>
    Private Shared ReadOnly Property SrvGrd As clsSrvGrunddaten
        Get
            Return clsSrvGrunddaten.SrvGrdDaten
        End Get
    End Property

    Private Shared Function Recht(nID As Integer) As clsRecht
        Return Datenverzeichnis.Recht(nID)
    End Function

    ''' <summary>
    ''' The group is saved right away, so it is stored before rights are set or members added.
    ''' </summary>
    Private Shared Function NeueGruppe(sName As String) As clsGruppe
        Dim oGruppe As New clsGruppe With {.Name = sName, .Beschreibung = ""}
        oGruppe.Speichern()
        Return oGruppe
    End Function

    <Fact>
    Public Sub Recht_eines_Benutzers_fuer_ein_Modul()
        Dim oUser As clsUser = Datenverzeichnis.NeuerBenutzer("R1")
        ' Only module right 160 is granted; right 1 is never set, so it reads as Keine.
        oUser.RechtSetzten(Recht(160), enumRechte.Schreiben)
        oUser.speichern()
        Dim oSrv As New clsBenSrv
        ' Init takes the app path, login info and own-master-data flag that Datenverzeichnis put
        ' into clsBnNETInit.
        oSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)

        Assert.Equal(enumRechte.Schreiben, oSrv.getUserRight("R1", 160))
        Assert.Equal(enumRechte.Keine, oSrv.getUserRight("R1", 1))
        ' ADMIN gets Admin on a right it was never given.
        Assert.Equal(enumRechte.Admin, oSrv.getUserRight("ADMIN", 1))
        ' Ein unbekannter Benutzer hat keine Rechte; protokolliert wird dabei nichts.
        clsBnNETErrorLog.SilentMode = True
        Assert.Equal(enumRechte.Keine, oSrv.getUserRight("UNBEKANNT", 160))
        Assert.False(clsBnNETErrorLog.SilentModeError(""))
        ' SilentMode is shared state, so it is switched off again for the tests that follow.
        clsBnNETErrorLog.SilentMode = False
    End Sub

    <Fact>
    Public Sub Rechte_aus_eigenen_und_Gruppenrechten_das_hoehere()
        Dim oUser As clsUser = Datenverzeichnis.NeuerBenutzer("M1")
        oUser.RechtSetzten(Recht(0), enumRechte.Lesen)
        oUser.RechtSetzten(Recht(160), enumRechte.Löschen)
        oUser.speichern()
        Dim oGruppe As clsGruppe = NeueGruppe("Mischen")
        oGruppe.RechtSetzten(Recht(0), enumRechte.Schreiben)
        oGruppe.RechtSetzten(Recht(160), enumRechte.Lesen)
        oGruppe.RechtSetzten(Recht(1), enumRechte.Lesen)
        oGruppe.Speichern()
        oGruppe.BenutzerHinzu(oUser)

        Dim oGeladen As clsUser = New clsSrvUser().Benutzer("M1")
        ' For a freshly loaded user, each right holds the higher of the user's own and group
        ' value: group Schreiben beats own Lesen on 0, group Lesen stands alone on 1, and own
        ' Löschen beats group Lesen on 160.
        Assert.Equal({0, 1, 160}, oGeladen.Rechte.Keys)
        Assert.Equal({"Schreiben", "Lesen", "Löschen"}, oGeladen.Rechte.Values.Select(Function(r) r.ToString))
        ' Ohne eigene Rechte gelten nur die der Gruppen.
        oGeladen.EigeneRechte = False
        ' With EigeneRechte off, Rechte with argument True gives right 160 as the group's Lesen.
        Assert.Equal(enumRechte.Lesen, oGeladen.Rechte(True)(160))
    End Sub

    <Fact>
    Public Sub Speichern_behaelt_Gruppenrechte_und_Zugriffe_getrennt()
        Dim oUser As clsUser = Datenverzeichnis.NeuerBenutzer("S1")
        oUser.RechtSetzten(Recht(0), enumRechte.Lesen)
        oUser.BeschränkterZurgriffAdressen = "1*"
        oUser.speichern()
        Dim oGruppe As clsGruppe = NeueGruppe("S-Gruppe")
        oGruppe.RechtSetzten(Recht(0), enumRechte.Schreiben)
        oGruppe.RechtSetzten(Recht(1), enumRechte.Lesen)
        oGruppe.Speichern()
        oGruppe.BenutzerHinzu(oUser)

        ' Gespeichert ohne die Zugriffe je gelesen zu haben, mit den Rechten der Gruppe im Rechte-Cache.
        Dim oGeladen As clsUser = New clsSrvUser().Benutzer("S1")
        oGeladen.LoginInfo = "F01" & vbTab & "S1"
        ' Reading Rechte puts the merged value, Schreiben from the group, into the cache before
        ' the save.
        Assert.Equal(enumRechte.Schreiben, oGeladen.Rechte()(0))
        ' The save must neither store the cached group right as the user's own nor clear the
        ' restrictions that were never read; removing the user from the group then shows only what
        ' was stored.
        oGeladen.speichern()
        oGruppe.BenuzterEntfernen(oGeladen)

        oGeladen = New clsSrvUser().Benutzer("S1")
        Assert.Equal("F01" & vbTab & "S1", oGeladen.LoginInfo)
        ' After reloading, only right 0 with the user's own Lesen remains, the address restriction
        ' 1* is intact and the new LoginInfo is stored.
        Assert.Equal({0}, oGeladen.Rechte.Keys)
        Assert.Equal(enumRechte.Lesen, oGeladen.Rechte()(0))
        Assert.Equal("1*", oGeladen.BeschränkterZurgriffAdressen)
    End Sub

    <Fact>
    Public Sub Passwort_als_SHA1_des_Grossgeschriebenen()
        ' Different letter cases give the same result, which matches the upper-casing before SHA1
        ' that the method name describes.
        Assert.Equal("1FC9BCB36948407F886", SrvGrd.clsSrvUser.ConvertPasswort("geheim"))
        Assert.Equal("1FC9BCB36948407F886", SrvGrd.clsSrvUser.ConvertPasswort("GeHeIm"))
        ' Empty input returns an empty string.
        Assert.Equal("", SrvGrd.clsSrvUser.ConvertPasswort(""))
    End Sub

    <Fact>
    Public Sub Benutzerliste_nach_Namen_und_je_Firma()
        Dim oFirma As New clsFirma("LF", "Listenfirma")
        SrvGrd.clsSrvFirmen.FirmaSpeichern(oFirma)
        ' L2's changed Nachname is never saved, so the list below still holds Test L2.
        Datenverzeichnis.NeuerBenutzer("L2").Nachname = "x"
        Datenverzeichnis.NeuerBenutzer("L3").firmenSpeichern(New List(Of clsFirma) From {oFirma})
        Dim oSrv As New clsBenSrv
        SrvGrd.clsSrvUser.Benutzer("L3").ToString()

        Dim lstNamen As List(Of String) = oSrv.getUser().Select(Function(u) u.Nachname).ToList()
        Assert.Contains("Test L2", lstNamen)
        ' getUser returns users sorted by Nachname under the current culture.
        Assert.Equal(lstNamen.OrderBy(Function(s) s, StringComparer.CurrentCulture), lstNamen)
        ' The company filter is given only the short name LF, and ADMIN appears in the result
        ' along with L3.
        Assert.Equal({"ADMIN", "L3"}, oSrv.getUser(New clsFirma("LF", "")).Select(Function(u) u.Anmeldekürzel))
    End Sub

    <Fact>
    Public Sub Benutzer_anlegen_aendern_und_loeschen()
        Dim oFirma As New clsFirma("BF", "Benutzerfirma")
        SrvGrd.clsSrvFirmen.FirmaSpeichern(oFirma)
        ' The user is built directly rather than through NeuerBenutzer, so that first name and
        ' surname can be checked through ToString.
        Dim oUser As New clsUser With {.Anmeldekürzel = "U1", .Vorname = "Uta", .Nachname = "Ulm", .EigeneRechte = True}
        oUser.RechtSetzten(Recht(160), enumRechte.Schreiben)
        oUser.BeschränkterZurgriffAdressen = "1*"
        oUser.speichern()
        ' The password is stored converted and through its own PwdSpeichern call, after the user
        ' row exists.
        oUser.Passwort = SrvGrd.clsSrvUser.ConvertPasswort("geheim")
        oUser.PwdSpeichern()
        oUser.firmenSpeichern(New List(Of clsFirma) From {oFirma})
        NeueGruppe("U-Gruppe").BenutzerHinzu(oUser)

        Dim oGeladen As clsUser = New clsSrvUser().Benutzer("U1")
        ' ToString formats as (short name) surname, first name.
        Assert.Equal("(U1) Ulm, Uta", oGeladen.ToString)
        Assert.Equal("1FC9BCB36948407F886", oGeladen.Passwort)
        Assert.Equal(enumRechte.Schreiben, oGeladen.Rechte()(160))
        Assert.Equal("BF", oGeladen.Firmen.Values.Single.Kürzel)
        Assert.Equal("U-Gruppe", oGeladen.Gruppen.Single.Name)
        Assert.Equal("1*", oGeladen.BeschränkterZurgriffAdressen)

        Assert.Null(oGeladen.Bild)
        ' The picture is saved as raw bytes and read back unchanged from a new clsSrvUser;
        ' BildLöschen brings it back to Nothing.
        oGeladen.BildSpeichern(New Byte() {1, 2, 3})
        Assert.Equal(New Byte() {1, 2, 3}, New clsSrvUser().Benutzer("U1").Bild)
        oGeladen.BildLöschen()
        Assert.Null(New clsSrvUser().Benutzer("U1").Bild)

        oGeladen.Nachname = "Ulmer"
        ' A save after a name change keeps the address restriction.
        oGeladen.speichern()
        Assert.Equal("(U1) Ulmer, Uta", New clsSrvUser().Benutzer("U1").ToString)
        Assert.Equal("1*", New clsSrvUser().Benutzer("U1").BeschränkterZurgriffAdressen)

        ' Löschen entfernt den Benutzer mit Rechten, Gruppen, Firmen und Zugriffen.
        Assert.True(SrvGrd.clsSrvUser.Benutzer("U1").Löschen())
        ' Each entry is a table plus its user-key column, and the loop appends " = " and the ID;
        ' for ID 5 it counts SELECT * FROM logRechte WHERE BenutzerID = 5. Only logZugriffe rows
        ' outside group access are checked.
        For Each sTabelle As String In {"logBenutzer WHERE id", "logRechte WHERE BenutzerID", "logGruppenZugang WHERE BenutzerID", "logFirmenZugang WHERE BenutzerID", "logZugriffe WHERE Gruppenzugang = 0 AND BenutzerID"}
            Assert.Equal(0, Datenverzeichnis.Zeilen("SELECT * FROM " & sTabelle & " = " & oUser.ID))
        Next
    End Sub

    <Fact>
    Public Sub Gruppe_mit_Rechten_Zugriffen_und_Mitgliedern()
        Dim oGruppe As clsGruppe = NeueGruppe("G1")
        oGruppe.Beschreibung = "erste"
        oGruppe.BeschränkterZurgriffProjekte = "P*"
        ' Gruppen haben keinen Online-Zugriff; das setzt die Projekte nicht um.
        oGruppe.BeschränkterZugriffOnline = "O*"
        oGruppe.RechtSetzten(Recht(0), enumRechte.Lesen)
        oGruppe.Speichern()
        oGruppe.BenutzerHinzu(Datenverzeichnis.NeuerBenutzer("G1U"))

        ' A new clsSrvGruppen reads from the database, so the assertions check stored values
        ' rather than the object in memory.
        Dim oGeladen As clsGruppe = New clsSrvGruppen().Gruppen.Single(Function(g) g.Name = "G1")
        Assert.Equal("erste", oGeladen.Beschreibung)
        Assert.Equal("P*", oGeladen.BeschränkterZurgriffProjekte)
        Assert.Equal(enumRechte.Lesen, oGeladen.Rechte()(0))
        Assert.Equal("G1U", oGeladen.Benutzer.Single.Anmeldekürzel)
        ' Umbenennen, ohne die Zugriffe gelesen zu haben, lässt sie stehen.
        Dim oUmbenannt As clsGruppe = New clsSrvGruppen().Gruppen.Single(Function(g) g.Name = "G1")
        oUmbenannt.Beschreibung = "zweite"
        oUmbenannt.Speichern()
        ' The projects restriction P* survives a save from an object whose restrictions were never
        ' read.
        Assert.Equal("P*", New clsSrvGruppen().Gruppen.Single(Function(g) g.Name = "G1").BeschränkterZurgriffProjekte)

        oGeladen.BenuzterEntfernen(oGeladen.Benutzer.Single)
        ' Removing the only member empties Benutzer on the same object, and löschen then drops the
        ' group from the stored list.
        Assert.Empty(oGeladen.Benutzer)
        oGeladen.löschen()
        Assert.DoesNotContain(New clsSrvGruppen().Gruppen, Function(g) g.Name = "G1")
    End Sub

    <Fact>
    Public Sub Firma_anlegen_mit_Datendateien_umbenennen_und_loeschen()
        Dim oFirma As New clsFirma("F9", "Firma Neun")
        SrvGrd.clsSrvFirmen.FirmaSpeichern(oFirma)
        ' Saving a new company assigns an ID and creates five files, ~F9~0.dat to ~F9~4.dat, in
        ' the data directory.
        Assert.True(oFirma.ID > 0)
        For n As Integer = 0 To 4
            Assert.True(File.Exists(Datenverzeichnis.Pfad & "~F9~" & n & ".dat"))
        Next
        ' A second object with the same short name F9 updates the existing company's description
        ' instead of adding another company.
        SrvGrd.clsSrvFirmen.FirmaSpeichern(New clsFirma("F9", "Neun GmbH"))
        Assert.Equal("Neun GmbH", New clsSrvFirmen().Firmen(oFirma.ID).Bezeichnung)

        Assert.True(SrvGrd.clsSrvFirmen.FirmaLöschen(oFirma))
        Assert.False(New clsSrvFirmen().Firmen.ContainsKey("F9"))
    End Sub

    <Fact>
    Public Sub Firma_mit_Benutzern_wird_nicht_geloescht()
        Dim oFirma As New clsFirma("FB", "Firma mit Benutzern")
        SrvGrd.clsSrvFirmen.FirmaSpeichern(oFirma)
        Datenverzeichnis.NeuerBenutzer("FB1").firmenSpeichern(New List(Of clsFirma) From {oFirma})

        ' SilentMode collects the error message instead of showing it, and the Finally block
        ' switches it off even when an assertion fails.
        clsBnNETErrorLog.SilentMode = True
        Try
            Assert.False(SrvGrd.clsSrvFirmen.FirmaLöschen(oFirma))
            Assert.Contains("Der Firma 'FB' sind noch Benutzer zugewiesen", clsBnNETErrorLog.SilentErrorMessage(""))
        Finally
            clsBnNETErrorLog.SilentMode = False
        End Try
        Assert.True(SrvGrd.clsSrvFirmen.Firmen.ContainsKey("FB"))
        ' The refused delete left both the company and the user's assignment to it.
        Assert.Equal("FB", New clsSrvUser().Benutzer("FB1").Firmen.Values.Single.Kürzel)
    End Sub

    <Fact>
    Public Sub Doppeltes_Anmeldekuerzel_wird_abgewiesen()
        Datenverzeichnis.NeuerBenutzer("DK")
        ' Lower-case dk is rejected as a duplicate of DK; the save wraps the database's
        ' COMException with the integrity code as InnerException of clsUserSaveException.
        Dim ex As BenVerwExceptions.clsUserSaveException = Assert.Throws(Of BenVerwExceptions.clsUserSaveException)(Sub() Datenverzeichnis.NeuerBenutzer("dk"))
        Assert.Equal(-2147217873, DirectCast(ex.InnerException, System.Runtime.InteropServices.COMException).ErrorCode)
        ' Only the first user with DK was stored.
        Assert.Equal(1, Datenverzeichnis.Zeilen("SELECT * FROM logBenutzer WHERE Anmeldekuerzel = 'DK'"))
    End Sub

    <Fact>
    Public Sub Rechtekatalog_aus_den_Rechtevorgaben()
        Dim oSrv As clsSrvRechte = SrvGrd.clsSrvRechte
        ' Categories come from the rights definitions copied into the data directory; right Archiv
        ' under Projekte and Dokumente has ID 200 and type Dokument.
        Assert.Equal({"Adressen", "Programm", "Projekte"}, oSrv.RechteKategorien.Select(Function(k) k.Name))
        Dim oArchiv As clsRecht = oSrv("Projekte")("Dokumente").Rechte("Archiv")
        Assert.Equal(200, oArchiv.ID)
        Assert.Equal(clsRecht.enumRechteTyp.Dokument, oArchiv.RechteTyp)
        Assert.Equal("Dokumente im Archiv", oArchiv.Infotext)
        ' Online rights form a separate catalog with their own categories.
        Assert.Equal(99001, oSrv.OnlineRechteKategorien("Online").Rechte("Adressen online").ID)
    End Sub

    <Fact>
    Public Sub Platzhalter_und_SQL_Text_der_Zugriffe()
        Dim oUser As clsUser = Datenverzeichnis.NeuerBenutzer("W1")
        oUser.RechtSetzten(Recht(0), enumRechte.Lesen)
        oUser.RechtSetzten(Recht(160), enumRechte.Lesen)
        oUser.BeschränkterZurgriffProjekte = "A*"
        oUser.BeschränkterZurgriffAdressen = "1?*"
        oUser.speichern()
        Dim oGruppe As clsGruppe = NeueGruppe("W-Gruppe")
        oGruppe.RechtSetzten(Recht(0), enumRechte.Schreiben)
        ' A restriction starting with SQL:= carries a raw SQL condition rather than a wildcard.
        oGruppe.BeschränkterZurgriffProjekte = "SQL:=Projekt.Jahr > 2020"
        oGruppe.Speichern()
        oGruppe.BenutzerHinzu(oUser)

        Dim oGeladen As clsUser = New clsSrvUser().Benutzer("W1")
        ' The group's SQL condition is OR-combined with the user's wildcard A*, which becomes LIKE
        ' 'A%' on Projekt.ProjNr.
        Assert.Equal("(Projekt.Jahr > 2020 OR  Projekt.ProjNr LIKE 'A%' )", oGeladen.GetWildCardsProjektText)
        ' Address wildcards map ? to _ and * to %, so 1?* becomes 1_%.
        Assert.Equal({"1_%"}, oGeladen.getWildCards_Adressen)
        ' ADMIN gets the always-true condition 1=1.
        Assert.Equal(" 1=1 ", New clsSrvUser().Benutzer("ADMIN").GetWildCardsProjektText)
    End Sub

    <Fact>
    Public Sub Anmeldeoptionen_speichern_und_lesen()
        SrvGrd.AnmeldungEinmalig = True
        SrvGrd.AnmeldungWin = False
        SrvGrd.AbmeldungBenutzerEigen = True
        SrvGrd.BenutzerVerwenden = True
        SrvGrd.AnmeldungWin = True
        ' Each option is stored as a row in logGrunddaten; after the last write all four read back
        ' as True, and four rows hold the text True.
        Assert.True(SrvGrd.AnmeldungEinmalig AndAlso SrvGrd.AnmeldungWin AndAlso SrvGrd.AbmeldungBenutzerEigen AndAlso SrvGrd.BenutzerVerwenden)
        Assert.Equal(4, Datenverzeichnis.Zeilen("SELECT * FROM logGrunddaten WHERE GrdInhalt = 'True'"))
    End Sub

    <Fact>
    Public Sub Benutzerrechte_ueber_013_aus_bin_bnNETBenVerwSrv()
        Dim oUser As clsUser = Datenverzeichnis.NeuerBenutzer("B13")
        oUser.RechtSetzten(Recht(0), enumRechte.Schreiben)
        oUser.RechtSetzten(Recht(160), enumRechte.Lesen)
        oUser.BeschränkterZurgriffAdressen = "7*"
        oUser.speichern()
        ' LoginInfo is reset before being assigned, so the following rights checks run as B13.
        clsBnNETInit.ResetLoginInfo()
        clsBnNETInit.LoginInfo = "Firma" & vbTab & "B13"
        Try
            ' clsBnNETUserRights answers through the bnNETBenVerwSrv.dll in bnwinlocal\bin:
            ' Schreiben maps to Write, an unset right to None, and the wildcard 7* becomes 7%.
            Assert.Equal(clsBnNETUserRights.EnuUserRights.Write, clsBnNETUserRights.GetUserRights(0))
            Assert.Equal(clsBnNETUserRights.EnuUserRights.None, clsBnNETUserRights.GetUserRights(1))
            Assert.Equal("7%", clsBnNETUserRights.GetAdressEinschraenkung())
        Finally
            clsBnNETInit.ResetLoginInfo()
            ' The Finally block restores ADMIN, the login that the other tests expect.
            clsBnNETInit.LoginInfo = "Firma" & vbTab & "ADMIN"
        End Try
    End Sub

End Class
