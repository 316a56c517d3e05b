Imports System.ComponentModel
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Servers

' Befehle für 002 (Benutzerverwaltung, bnNETBenVerwSrv): Benutzer, Gruppen, Firmen, Rechte und Zugriffe
' in der Datenbank Benutzerdaten. Felder werden als Name=Wert angegeben, Rechte als Recht=<ID>:<Stufe>.
Partial Public Class Befehle

    ''' <summary>
    ''' Each call creates and initializes a new server object from the current login values.
    ''' Benutzerinfo keeps one instance for its two calls, while the other commands create one per
    ''' call.
    ''' </summary>
    Private Shared Function BenSrv() As clsBenSrv
        Dim oSrv As New clsBenSrv
        oSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
        Return oSrv
    End Function

    ''' <summary>
    ''' Unlike BenSrv, this hands out the shared instance, so every command works on the same data
    ''' object.
    ''' </summary>
    Private Shared ReadOnly Property SrvGrd As clsSrvGrunddaten
        Get
            Return clsSrvGrunddaten.SrvGrdDaten
        End Get
    End Property

    <Description("Benutzerrecht <Kürzel> <RechteID>: Recht eines Benutzers für ein Modul (clsBenSrv.getUserRight)")>
    Public Shared Function Benutzerrecht(args() As String) As Integer
        ' The rights ID goes through CInt. The level is printed both by name and as its integer
        ' value.
        Dim eRecht As enumRechte = BenSrv().getUserRight(args(0), CInt(args(1)))
        Console.WriteLine(args(0) & ", Recht " & args(1) & ": " & eRecht.ToString & " (" & CInt(eRecht) & ")")
        Return 0
    End Function

    <Description("Benutzerinfo <Kürzel>: Angaben, Gruppen, Firmen und Rechte (eigene und der Gruppen) eines Benutzers")>
    Public Shared Function Benutzerinfo(args() As String) As Integer
        ' The same server instance supplies the user info and, below, the user's groups.
        Dim oSrv As clsBenSrv = BenSrv()
        Dim oUser As clsUser = oSrv.getUserInfo(args(0))
        Console.WriteLine(oUser.ToString & "  ID " & oUser.ID & ", aktiv " & oUser.Aktiv & ", eigene Rechte " & oUser.EigeneRechte)
        Console.WriteLine("Passwort: " & oUser.Passwort & ", letzte Anmeldung: " & oUser.LastLogOn)
        Console.WriteLine("Gruppen:  " & String.Join(", ", oSrv.getUserGroups(args(0)).Select(Function(g) g.Name)))
        Console.WriteLine("Firmen:   " & String.Join(", ", oUser.Firmen.Values.Select(Function(f) f.Kürzel)))
        Console.WriteLine("Rechte:   " & String.Join(", ", oUser.Rechte.Select(Function(r) r.Key & "=" & r.Value.ToString)))
        ' The stored SQL is printed only when expert mode is on.
        Console.WriteLine("Adressabgleich: " & oUser.SyncAdressen.ToString & If(oUser.SyncAdressenExpertenModus, ", SQL: " & oUser.SyncAdressenSQL, ""))
        Return 0
    End Function

    <Description("Benutzerliste [Firmenkürzel]: die Benutzer (einer Firma), nach Namen sortiert")>
    Public Shared Function Benutzerliste(args() As String) As Integer
        ' With a firm code, a firm object with an empty designation is built only to filter by;
        ' without an argument, all users are listed.
        Dim lstUser As List(Of clsUser) = If(args.Length > 0, BenSrv().getUser(New clsFirma(args(0), "")), BenSrv().getUser())
        For Each oUser As clsUser In lstUser
            Console.WriteLine(oUser.ToString)
        Next
        Return 0
    End Function

    <Description("BenutzerAnlegen <Kürzel> [Vorname= Nachname= Passwort= EigeneRechte= Aktiv= Recht=<ID>:<Stufe> Gruppen= Firmen= Adressen= Projekte= Aufmass= Online= Abgleich=Keine|Export|Synchronisation AbgleichSQL=]: Benutzer anlegen")>
    Public Shared Function BenutzerAnlegen(args() As String) As Integer
        ' A new user starts with own rights switched on, so Recht= fields given here are stored as
        ' the user's own. The ID is printed only after BenutzerSpeichern has saved the user.
        Dim oUser As New clsUser With {.Anmeldekürzel = args(0), .EigeneRechte = True}
        BenutzerSpeichern(oUser, args.Skip(1))
        Console.WriteLine("angelegt: " & oUser.ToString & ", ID " & oUser.ID)
        Return 0
    End Function

    <Description("BenutzerAendern <Kürzel> Feld=Wert ...: Benutzer ändern (Felder wie bei BenutzerAnlegen)")>
    Public Shared Function BenutzerAendern(args() As String) As Integer
        ' The existing user is loaded, and the same field handling as for BenutzerAnlegen applies.
        Dim oUser As clsUser = BenSrv().getUserInfo(args(0))
        BenutzerSpeichern(oUser, args.Skip(1))
        Console.WriteLine("geändert: " & oUser.ToString)
        Return 0
    End Function

    <Description("BenutzerLoeschen <Kürzel>: Benutzer mit Rechten, Gruppen, Firmen und Zugriffen löschen")>
    Public Shared Function BenutzerLoeschen(args() As String) As Integer
        ' The printed value is whatever Löschen returns.
        Console.WriteLine("gelöscht: " & BenSrv().getUserInfo(args(0)).Löschen())
        Return 0
    End Function

    ''' <summary>
    ''' Applies Name=Wert fields to the user, then saves in a fixed order: user record, address sync
    ''' settings, password, firms, groups. An unknown field, right or enum value throws inside the
    ''' loop, so nothing has been saved yet at that point.
    ''' </summary>
    Private Shared Sub BenutzerSpeichern(oUser As clsUser, felder As IEnumerable(Of String))
        Dim sPasswort As String = Nothing, sFirmen As String = Nothing, sGruppen As String = Nothing, bAbgleich As Boolean, bRechte As Boolean
        ' Wie die Maske: die Zugriffe erst lesen, sonst speichert speichern() sie leer.
        If oUser.ID <> -1 Then oUser.BeschränkterZurgriffAdressen.ToString()
        For Each sFeld As String In felder
            ' The name is the part before the first "=", lowercased. The value is everything after
            ' it, so "AbgleichSQL=a=b" gives "a=b". A field without "=" gives IndexOf -1, so its
            ' value is the whole field.
            Dim sName As String = sFeld.Split("="c)(0).ToLower, sWert As String = sFeld.Substring(sFeld.IndexOf("="c) + 1)
            Select Case sName
                Case "vorname" : oUser.Vorname = sWert
                Case "nachname" : oUser.Nachname = sWert
                Case "passwort" : sPasswort = sWert
                Case "eigenerechte" : oUser.EigeneRechte = CBool(sWert)
                Case "aktiv" : oUser.Aktiv = CBool(sWert)
                Case "recht"
                    ' "Recht=<ID>:<Stufe>" is split at the colon. The level is parsed
                    ' case-insensitively, and [Enum].Parse also accepts its numeric value.
                    Dim oRecht As clsRecht = Recht(CInt(sWert.Split(":"c)(0)))
                    Dim eStufe As enumRechte = CType([Enum].Parse(GetType(enumRechte), sWert.Split(":"c)(1), True), enumRechte)
                    ' IDs above 99000 go through the online-rights setter, all others through the
                    ' normal one.
                    If oRecht.ID > 99000 Then oUser.OnlineRechtSetzten(oRecht, eStufe) Else oUser.RechtSetzten(oRecht, eStufe)
                    bRechte = True
                Case "gruppen" : sGruppen = sWert
                Case "firmen" : sFirmen = sWert
                ' Setting an access restriction also sets bRechte, because restrictions are stored
                ' together with the rights.
                Case "adressen" : oUser.BeschränkterZurgriffAdressen = sWert : bRechte = True
                Case "projekte" : oUser.BeschränkterZurgriffProjekte = sWert : bRechte = True
                Case "aufmass" : oUser.BeschränkterZurgriffAufmass = sWert : bRechte = True
                Case "online" : oUser.BeschränkterZugriffOnline = sWert : bRechte = True
                Case "abgleich" : oUser.SyncAdressen = CType([Enum].Parse(GetType(clsUser.enumAdressenSync), sWert, True), clsUser.enumAdressenSync) : bAbgleich = True
                ' An empty SQL text switches expert mode off; any other text switches it on.
                Case "abgleichsql" : oUser.SyncAdressenSQL = sWert : oUser.SyncAdressenExpertenModus = sWert <> "" : bAbgleich = True
                Case Else : Throw New ArgumentException("unbekanntes Feld: " & sFeld)
            End Select
        Next
        ' Rechte (mit ihnen die Zugriffe) nur, wenn Recht= oder ein Zugriff angegeben ist: clsUser.Rechte hält auch
        ' die Gruppenrechte, die sonst als eigene gespeichert würden.
        oUser.speichern(bRechte)
        ' Sync settings have their own save call and run only if Abgleich= or AbgleichSQL= was
        ' given.
        If bAbgleich Then oUser.AdressSyncEinstellungenSpreichern()
        If sPasswort IsNot Nothing Then
            ' The password is converted before PwdSpeichern stores it, and only when Passwort= was
            ' given.
            oUser.Passwort = SrvGrd.clsSrvUser.ConvertPasswort(sPasswort)
            oUser.PwdSpeichern()
        End If
        If sFirmen IsNot Nothing Then
            ' Each code from the comma list is looked up by key in the firm collection, and the
            ' resulting list is handed to firmenSpeichern.
            oUser.firmenSpeichern(Liste(sFirmen).Select(Function(k) SrvGrd.clsSrvFirmen.Firmen()(k)).ToList())
        End If
        If sGruppen IsNot Nothing Then
            ' Every group is visited: listed names get the user and all others lose the user. So
            ' "Gruppen=" with an empty value removes the user from every group.
            For Each oGruppe As clsGruppe In SrvGrd.clsSrvGruppen.Gruppen
                If Liste(sGruppen).Contains(oGruppe.Name) Then oGruppe.BenutzerHinzu(oUser) Else oGruppe.BenuzterEntfernen(oUser)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Splits at commas, trims each part and drops empty parts. For example, " A, ,B " becomes
    ''' ["A", "B"].
    ''' </summary>
    Private Shared Function Liste(sWert As String) As List(Of String)
        Return sWert.Split(","c).Select(Function(s) s.Trim).Where(Function(s) s <> "").ToList()
    End Function

    ''' <summary>Das Recht mit der ID aus dem Rechtekatalog (RechteVorgaben.xml, RechteOnline.xml).</summary>
    Private Shared Function Recht(nID As Integer) As clsRecht
        ' Breadth-first walk over a work list: normal categories first, then online ones.
        ' Sub-categories are appended to the end, and the first right with a matching ID is
        ' returned.
        Dim lstKat As New List(Of clsRechteKategorie)(SrvGrd.clsSrvRechte.RechteKategorien)
        lstKat.AddRange(SrvGrd.clsSrvRechte.OnlineRechteKategorien)
        Do While lstKat.Count > 0
            Dim oKat As clsRechteKategorie = lstKat(0)
            lstKat.RemoveAt(0)
            If oKat.Unterkategorien IsNot Nothing Then lstKat.AddRange(oKat.Unterkategorien)
            If oKat.Rechte IsNot Nothing Then
                For Each oRecht As clsRecht In oKat.Rechte
                    If oRecht.ID = nID Then Return oRecht
                Next
            End If
        Loop
        ' Reached only after every category and sub-category has been searched.
        Throw New ArgumentException("Das Recht " & nID & " steht nicht im Rechtekatalog.")
    End Function

    <Description("Gruppen: alle Gruppen mit Mitgliedern, Rechten und Zugriffen")>
    Public Shared Function Gruppen(args() As String) As Integer
        ' Prints one block per group with members, rights and the three access restrictions.
        For Each oGruppe As clsGruppe In SrvGrd.clsSrvGruppen.Gruppen
            Console.WriteLine(oGruppe.ToString & " - " & oGruppe.Beschreibung)
            Console.WriteLine("  Benutzer: " & String.Join(", ", oGruppe.Benutzer.Select(Function(u) u.Anmeldekürzel)))
            Console.WriteLine("  Rechte:   " & String.Join(", ", oGruppe.Rechte.Select(Function(r) r.Key & "=" & r.Value.ToString)))
            Console.WriteLine("  Zugriffe: Adressen '" & oGruppe.BeschränkterZurgriffAdressen & "', Projekte '" & oGruppe.BeschränkterZurgriffProjekte & "', Aufmaß '" & oGruppe.BeschränkterZurgriffAufmass & "'")
        Next
        Return 0
    End Function

    <Description("Gruppe <Name> [Beschreibung= Recht=<ID>:<Stufe> Benutzer=K1,K2 Adressen= Projekte= Aufmass=] | Gruppe <Name> loeschen: Gruppe anlegen, ändern oder löschen")>
    Public Shared Function Gruppe(args() As String) As Integer
        ' oGruppe is Nothing if no group has this name. Creation is deferred until every field has
        ' been checked.
        Dim oGruppe As clsGruppe = SrvGrd.clsSrvGruppen.Gruppen.FirstOrDefault(Function(g) g.Name = args(0))
        ' Deleting needs an existing group; an unknown name throws.
        If args.Length > 1 AndAlso args(1).ToLower = "loeschen" Then
            If oGruppe Is Nothing Then Throw New ArgumentException("unbekannte Gruppe: " & args(0))
            oGruppe.löschen()
            Console.WriteLine("gelöscht: " & oGruppe.ToString)
            Return 0
        End If
        ' Erst alle Felder lesen und prüfen; ein falsches Feld legt nichts an und ändert nichts.
        Dim lstSetzen As New List(Of Action)
        ' The lambdas capture the variable oGruppe, not its current value. A group created further
        ' down is therefore the one the deferred setters act on.
        For Each sFeld As String In args.Skip(1)
            Dim sName As String = sFeld.Split("="c)(0).ToLower, sWert As String = sFeld.Substring(sFeld.IndexOf("="c) + 1)
            Select Case sName
                Case "beschreibung" : lstSetzen.Add(Sub() oGruppe.Beschreibung = sWert)
                Case "recht"
                    ' The right and its level are resolved now, so an unknown ID or level throws
                    ' before a group is created.
                    Dim oRecht As clsRecht = Recht(CInt(sWert.Split(":"c)(0)))
                    Dim eStufe As enumRechte = CType([Enum].Parse(GetType(enumRechte), sWert.Split(":"c)(1), True), enumRechte)
                    lstSetzen.Add(Sub() oGruppe.RechtSetzten(oRecht, eStufe))
                Case "benutzer"
                    ' Users are looked up while parsing. Benutzer= only adds members and keeps
                    ' existing ones, unlike Gruppen= in BenutzerSpeichern.
                    Dim lstUser As List(Of clsUser) = Liste(sWert).Select(Function(k) SrvGrd.clsSrvUser.Benutzer(k)).ToList()
                    lstSetzen.Add(Sub() lstUser.ForEach(AddressOf oGruppe.BenutzerHinzu))
                Case "adressen" : lstSetzen.Add(Sub() oGruppe.BeschränkterZurgriffAdressen = sWert)
                Case "projekte" : lstSetzen.Add(Sub() oGruppe.BeschränkterZurgriffProjekte = sWert)
                Case "aufmass" : lstSetzen.Add(Sub() oGruppe.BeschränkterZurgriffAufmass = sWert)
                Case Else : Throw New ArgumentException("unbekanntes Feld: " & sFeld)
            End Select
        Next
        ' A missing group is created with an empty description and saved before the setters run;
        ' it is saved again after them.
        If oGruppe Is Nothing Then
            oGruppe = New clsGruppe With {.Name = args(0), .Beschreibung = ""}
            oGruppe.Speichern()
        End If
        ' Wie die Maske: die Zugriffe erst lesen, sonst speichert Speichern() sie leer.
        oGruppe.BeschränkterZurgriffAdressen.ToString()
        ' Setters run in argument order, so a later field of the same kind overrides an earlier
        ' one.
        lstSetzen.ForEach(Sub(a) a())
        oGruppe.Speichern()
        Console.WriteLine("gespeichert: " & oGruppe.ToString)
        Return 0
    End Function

    <Description("Firmen: alle Firmen")>
    Public Shared Function Firmen(args() As String) As Integer
        ' Prints ID and text for each firm.
        For Each oFirma As clsFirma In SrvGrd.clsSrvFirmen.Firmen.Values
            Console.WriteLine(oFirma.ID & "  " & oFirma.ToString)
        Next
        Return 0
    End Function

    <Description("Firma <Kürzel> [Bezeichnung] | Firma <Kürzel> loeschen: Firma anlegen (mit ihren Datendateien), ändern oder löschen")>
    Public Shared Function Firma(args() As String) As Integer
        If args.Length > 1 AndAlso args(1).ToLower = "loeschen" Then
            ' The firm is looked up by code, and the printed value is what FirmaLöschen returns.
            Console.WriteLine("gelöscht: " & SrvGrd.clsSrvFirmen.FirmaLöschen(SrvGrd.clsSrvFirmen.Firmen()(args(0))))
            Return 0
        End If
        ' Without a designation, an empty one is used. The same call serves for creating and for
        ' changing a firm.
        Dim oFirma As New clsFirma(args(0), If(args.Length > 1, args(1), ""))
        SrvGrd.clsSrvFirmen.FirmaSpeichern(oFirma)
        Console.WriteLine("gespeichert: " & oFirma.ID & "  " & oFirma.ToString)
        Return 0
    End Function

    <Description("Rechtekatalog: die Rechte aus Database\RechteVorgaben.xml und RechteOnline.xml")>
    Public Shared Function Rechtekatalog(args() As String) As Integer
        ' Normal categories are printed first, then online ones, each as an indented tree.
        For Each oKat As clsRechteKategorie In SrvGrd.clsSrvRechte.RechteKategorien.Concat(SrvGrd.clsSrvRechte.OnlineRechteKategorien)
            KategorieAusgeben(oKat, "")
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Recursive: each level indents two more spaces, and a category's own rights are printed
    ''' before its sub-categories.
    ''' </summary>
    Private Shared Sub KategorieAusgeben(oKat As clsRechteKategorie, sEinzug As String)
        Console.WriteLine(sEinzug & oKat.Name)
        If oKat.Rechte IsNot Nothing Then
            For Each oRecht As clsRecht In oKat.Rechte
                Console.WriteLine(sEinzug & "  " & oRecht.ID & " " & oRecht.Name & " (" & oRecht.RechteTyp.ToString & ") " & oRecht.Infotext)
            Next
        End If
        If oKat.Unterkategorien IsNot Nothing Then
            For Each oUnterKat As clsRechteKategorie In oKat.Unterkategorien
                KategorieAusgeben(oUnterKat, sEinzug & "  ")
            Next
        End If
    End Sub

    <Description("Zugriffe <Kürzel>: beschränkte Zugriffe eines Benutzers und die SQL-Platzhalter daraus")>
    Public Shared Function Zugriffe(args() As String) As Integer
        ' The raw restriction strings are printed first, followed by the placeholders and SQL text
        ' derived from them.
        Dim oUser As clsUser = BenSrv().getUserInfo(args(0))
        Console.WriteLine("Adressen: '" & oUser.BeschränkterZurgriffAdressen & "', Projekte: '" & oUser.BeschränkterZurgriffProjekte & "', Aufmaß: '" & oUser.BeschränkterZurgriffAufmass & "', Online: '" & oUser.BeschränkterZugriffOnline & "'")
        Console.WriteLine("Platzhalter Adressen: " & String.Join(" | ", oUser.getWildCards_Adressen))
        Console.WriteLine("Platzhalter Aufmaß:   " & String.Join(" | ", oUser.getWildCards_Aufmass))
        Console.WriteLine("SQL Projekte:         " & oUser.GetWildCardsProjektText)
        Return 0
    End Function

    <Description("Abgleichsliste <Kürzel> [Datenbank]: die Adressnummern, die die gespeicherte Abfrage (AbgleichSQL) des Benutzers in der Adressdatenbank findet")>
    Public Shared Function Abgleichsliste(args() As String) As Integer
        Dim oUser As clsUser = BenSrv().getUserInfo(args(0))
        ' Without a database argument an empty path is passed; a given path is made absolute
        ' against the current directory.
        Console.WriteLine(String.Join(", ", oUser.ListeAdresseZurSynchronisation(If(args.Length > 1, IO.Path.GetFullPath(args(1)), ""))))
        Return 0
    End Function

    <Description("Anmeldeoptionen [AnmeldungEinmalig= AnmeldungWin= AbmeldungBenutzerEigen= BenutzerVerwenden=]: globale Anmeldeoptionen setzen und lesen")>
    Public Shared Function Anmeldeoptionen(args() As String) As Integer
        ' Options are assigned one by one. An unknown name throws after earlier options are
        ' already set. A value that CBool rejects throws before its name is even checked.
        For Each sFeld As String In args
            Dim bWert As Boolean = CBool(sFeld.Substring(sFeld.IndexOf("="c) + 1))
            Select Case sFeld.Split("="c)(0).ToLower
                Case "anmeldungeinmalig" : SrvGrd.AnmeldungEinmalig = bWert
                Case "anmeldungwin" : SrvGrd.AnmeldungWin = bWert
                Case "abmeldungbenutzereigen" : SrvGrd.AbmeldungBenutzerEigen = bWert
                Case "benutzerverwenden" : SrvGrd.BenutzerVerwenden = bWert
                Case Else : Throw New ArgumentException("unbekannte Option: " & sFeld)
            End Select
        Next
        ' The values are read back after all assignments, so the output shows the resulting state.
        Console.WriteLine("AnmeldungEinmalig:      " & SrvGrd.AnmeldungEinmalig)
        Console.WriteLine("AnmeldungWin:           " & SrvGrd.AnmeldungWin)
        Console.WriteLine("AbmeldungBenutzerEigen: " & SrvGrd.AbmeldungBenutzerEigen)
        Console.WriteLine("BenutzerVerwenden:      " & SrvGrd.BenutzerVerwenden)
        Return 0
    End Function

End Class
