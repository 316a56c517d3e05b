Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports ALVEDOR.WorkFlow.renvoNix
Imports ALVEDOR.WorkFlow.bnNETWFlowEreignis
Imports ALVEDOR.Common.bnNETServerDienst.bnNETServiceBasis

' Befehle für den Workflow: 012 (Aktivitäten-Management renvoNix), 010 (Ereignis melden) und 011 (WorkFlow-Service).
Partial Public Class Befehle

    ''' <summary>Der Workflow-Server, wie ihn das Hauptprogramm mit den Anmeldedaten anlegt.</summary>
    Private Shared Function WorkFlowSrv() As clsWorkFlowSrv
        ' Each call builds a new server from the current clsBnNETInit values. Every command
        ' therefore works on fresh state and picks up AppPath as it is at that moment, which
        ' matters after ServicePlugin resets it.
        Return New clsWorkFlowSrv(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False)
    End Function

    ''' <summary>
    ''' Writes one tab-separated line per activity. o.Art(0) requires that the activity has at least
    ''' one Art entry.
    ''' </summary>
    Private Shared Sub AktivitaetZeigen(o As Aktivitaet)
        Console.WriteLine(o.AktivitaetenId & vbTab & o.Vorgang.ToString & " " & o.VorgangsNr & vbTab & "Adr " & o.AdrNrGes & vbTab &
                          o.Art(0).Art & vbTab & o.Status.ToString & vbTab & o.Betreff & vbTab & o.Eigentümer & vbTab & "WV " & o.DatumWiederVorlage)
    End Sub

    ''' <summary>
    ''' Callers pass the Boolean from a Find or Search call on the same collection. VB evaluates
    ''' that call before this method runs, so aAkt is already filled. False gives exit code 1
    ''' without output; otherwise every item is printed, followed by the count.
    ''' </summary>
    Private Shared Function AktivitaetenZeigen(aAkt As Aktivitaeten, bOK As Boolean) As Integer
        If Not bOK Then Return 1
        For i As Integer = 0 To aAkt.Count - 1
            AktivitaetZeigen(aAkt.Item(i))
        Next
        Console.WriteLine(aAkt.Count & " Aktivität(en)")
        Return 0
    End Function

    ''' <summary>
    ''' Fills a new record, using defaults for missing arguments. "aktivitaetanlegen Test Projekt
    ''' 4711" gives Vorgang Projekt, VorgangsNr 4711, an empty AdrNrGes, the session user as owner,
    ''' status Offen and a follow-up date of tomorrow. args(0) must be present.
    ''' </summary>
    <Description("AktivitaetAnlegen <Betreff> [Vorgang VorgangsNr AdrNrGes Eigentümer ArtId]: neue Aktivität (012)")>
    Public Shared Function AktivitaetAnlegen(args() As String) As Integer
        Dim oSrv = WorkFlowSrv()
        Dim aAkt As New Aktivitaeten(oSrv)
        ' The new record is taken as Item(0) of this otherwise empty collection.
        aAkt.NewAktivität()
        Dim oAkt As Aktivitaet = aAkt.Item(0)
        With oAkt
            .Betreff = args(0)
            ' The Vorgang name is matched without regard to case. An unknown name throws
            ' ArgumentException.
            .Vorgang = If(args.Length > 1, CType([Enum].Parse(GetType(clsWorkFlowSrv.enuVorgang), args(1), True), clsWorkFlowSrv.enuVorgang), clsWorkFlowSrv.enuVorgang.Sonstiges)
            .VorgangsNr = If(args.Length > 2, args(2), "")
            .AdrNrGes = If(args.Length > 3, args(3), "")
            .Eigentümer = If(args.Length > 4, args(4), clsBnNETInit.BenutzerID)
            ' Loads the type with that id into the activity's Art list, which AktivitaetZeigen
            ' later reads as Art(0).
            If args.Length > 5 Then .Art.Find(CInt(args(5)))
            .Status = clsWorkFlowSrv.enuStatus.Offen
            ' Dates are stored as strings from Now.ToString and Today.AddDays(1).ToString, so
            ' their format follows the current culture.
            .DatumErfasst = Now.ToString
            .UserErfasst = clsBnNETInit.BenutzerID
            .DatumWiederVorlage = Today.AddDays(1).ToString
        End With
        ' A False from Add ends the command with exit code 1 and no output. On success the printed
        ' line shows the local object, not a reloaded one.
        If Not aAkt.Add(oAkt) Then Return 1
        Console.Write("angelegt: ")
        AktivitaetZeigen(oAkt)
        Return 0
    End Function

    ''' <summary>
    ''' Loads the activity by id, replaces Betreff, optionally sets the status and always stamps the
    ''' change date and user. It then writes the record back at index 0 and reloads it for display.
    ''' </summary>
    <Description("AktivitaetAendern <Id> <Betreff> [Status Offen|InArbeit|ZurueckGestellt|Erledigt]: Aktivität ändern (012)")>
    Public Shared Function AktivitaetAendern(args() As String) As Integer
        Dim aAkt As New Aktivitaeten(WorkFlowSrv())
        ' In a single-line If, every statement after the colon belongs to Then, so Return 1 runs
        ' only when the activity was not found. An empty result counts as not found even when Find
        ' returned True.
        If Not aAkt.Find(CInt(args(0))) OrElse aAkt.Count = 0 Then Console.WriteLine("Aktivität " & args(0) & " nicht gefunden") : Return 1
        Dim oAkt As Aktivitaet = aAkt.Item(0)
        oAkt.Betreff = args(1)
        If args.Length > 2 Then
            oAkt.Status = CType([Enum].Parse(GetType(clsWorkFlowSrv.enuStatus), args(2), True), clsWorkFlowSrv.enuStatus)
            ' DatumErledigt and UserErledigt are set only for Erledigt. Moving to any other status
            ' leaves earlier values in place.
            If oAkt.Status = clsWorkFlowSrv.enuStatus.Erledigt Then oAkt.DatumErledigt = Now.ToString : oAkt.UserErledigt = clsBnNETInit.BenutzerID
        End If
        oAkt.DatumÄnderung = Now.ToString
        oAkt.UserÄnderung = clsBnNETInit.BenutzerID
        If Not aAkt.Update(0, oAkt) Then Return 1
        ' Reloading by id makes the printed line show what the store holds after Update rather
        ' than the edited object.
        aAkt.Find(oAkt.AktivitaetenId)
        Console.Write("geändert: ")
        AktivitaetZeigen(aAkt.Item(0))
        Return 0
    End Function

    ''' <summary>
    ''' Uses the same lookup as AktivitaetAendern. args(0) must be a number, because CInt throws on
    ''' other text.
    ''' </summary>
    <Description("AktivitaetLoeschen <Id>: Aktivität mit ihren Unteraktivitäten löschen (012)")>
    Public Shared Function AktivitaetLoeschen(args() As String) As Integer
        Dim aAkt As New Aktivitaeten(WorkFlowSrv())
        If Not aAkt.Find(CInt(args(0))) OrElse aAkt.Count = 0 Then Console.WriteLine("Aktivität " & args(0) & " nicht gefunden") : Return 1
        If Not aAkt.Delete(0) Then Return 1
        Console.WriteLine("gelöscht: " & args(0))
        Return 0
    End Function

    ''' <summary>
    ''' With fewer than two arguments all activities are listed, so "aktivitaetenliste benutzer"
    ''' without an id also lists all of them. The selector is compared in lower case: benutzer and
    ''' projekt use Find overloads, adresse uses Search, and any other word returns 2.
    ''' </summary>
    <Description("AktivitaetenListe [benutzer <Id> | adresse <AdrNrGes> | projekt <ProjNr>]: Aktivitäten auflisten (012)")>
    Public Shared Function AktivitaetenListe(args() As String) As Integer
        Dim aAkt As New Aktivitaeten(WorkFlowSrv())
        If args.Length < 2 Then Return AktivitaetenZeigen(aAkt, aAkt.Find())
        Select Case args(0).ToLower
            Case "benutzer" : Return AktivitaetenZeigen(aAkt, aAkt.Find(args(1)))
            Case "adresse" : Return AktivitaetenZeigen(aAkt, aAkt.Search(args(1)))
            Case "projekt" : Return AktivitaetenZeigen(aAkt, aAkt.Find(clsWorkFlowSrv.enuVorgang.Projekt, args(1)))
        End Select
        Console.WriteLine("Auswahl: benutzer, adresse oder projekt")
        Return 2
    End Function

    ''' <summary>
    ''' Creation happens before the Find, so a type added here appears in the list printed right
    ''' after it. The number Add returns is printed as its id.
    ''' </summary>
    <Description("AktivitaetArten [Art]: Aktivitätsarten auflisten, mit Art eine neue anlegen (012)")>
    Public Shared Function AktivitaetArten(args() As String) As Integer
        Dim aArten As New Arten(WorkFlowSrv())
        If args.Length > 0 Then
            aArten.NewArt()
            aArten(0).Art = args(0)
            Console.WriteLine("angelegt: Id " & aArten.Add(aArten(0)))
        End If
        If Not aArten.Find() Then Return 1
        For i As Integer = 0 To aArten.Count - 1
            ' AktivitaetenCount is queried once per type, so each row's usage count comes from a
            ' separate call.
            Console.WriteLine(aArten(i).ArtId & vbTab & aArten(i).Art & vbTab & "Checkliste " & aArten(i).CheckListe & vbTab & aArten.AktivitaetenCount(aArten(i).ArtId) & " Aktivität(en)")
        Next
        Return 0
    End Function

    <Description("AktivitaetPrioritaeten: Prioritäten auflisten (012)")>
    Public Shared Function AktivitaetPrioritaeten(args() As String) As Integer
        ' A read-only listing. A failing Find gives exit code 1.
        Dim aPrio As New Prioritäten(WorkFlowSrv())
        If Not aPrio.Find() Then Return 1
        For i As Integer = 0 To aPrio.Count - 1
            Console.WriteLine(aPrio(i).PrioritaetenId & vbTab & aPrio(i).Priorität & vbTab & aPrio(i).Bezeichnung & vbTab & aPrio.AktivitaetenCount(aPrio(i).PrioritaetenId) & " Aktivität(en)")
        Next
        Return 0
    End Function

    ''' <summary>
    ''' A new template is created only when at least ArtId and Betreff are given. A single argument
    ''' is ignored, and only the list is printed. Wiedervorlage defaults to 0 days, and AnlegenBei
    ''' is always Erstellung.
    ''' </summary>
    <Description("AutoAktivitaetenListe [ArtId Betreff Wiedervorlage-Tage]: Checklisten-Vorlagen auflisten, mit Angaben eine anlegen (012)")>
    Public Shared Function AutoAktivitaetenListe(args() As String) As Integer
        Dim oSrv = WorkFlowSrv()
        Dim aAuto As New AutoAktivitaeten(oSrv)
        If args.Length > 1 Then
            aAuto.NewAutoAktivität()
            Dim oAuto As AutoAktivitaet = aAuto.Item(0)
            ' The type is loaded into Art by id and also stored as ArtId, so both refer to the
            ' same number.
            oAuto.Art.Find(CInt(args(0)))
            oAuto.ArtId = CInt(args(0))
            oAuto.Betreff = args(1)
            oAuto.Wiedervorlage = If(args.Length > 2, CInt(args(2)), 0)
            oAuto.BenutzerId = clsBnNETInit.BenutzerID
            oAuto.AnlegenBei = AutoAktivitaet.enuAnlegenBei.Erstellung
            oAuto.DatumErfasst = Now.ToString
            oAuto.UserErfasst = clsBnNETInit.BenutzerID
            If Not aAuto.Add(oAuto) Then Return 1
            Console.WriteLine("angelegt: Id " & oAuto.AutoAktivitaetenId)
        End If
        If Not aAuto.Find() Then Return 1
        For i As Integer = 0 To aAuto.Count - 1
            With aAuto.Item(i)
                Console.WriteLine(.AutoAktivitaetenId & vbTab & "Art " & .ArtId & vbTab & .Betreff & vbTab & "+" & .Wiedervorlage & " Tage" & vbTab & .AnlegenBei.ToString)
            End With
        Next
        Return 0
    End Function

    <Description("EreignisAktivitaetenListe [Aktion]: Ereignisaktivitäten (Vorlagen je Ereignis) auflisten (012)")>
    Public Shared Function EreignisAktivitaetenListe(args() As String) As Integer
        Dim aEreignis As New EreignisAktivitaeten(WorkFlowSrv())
        ' VB's If operator evaluates only the chosen branch, so exactly one Find runs: by Aktion
        ' when an argument is given, otherwise over all entries.
        If Not If(args.Length > 0, aEreignis.Find(args(0)), aEreignis.Find()) Then Return 1
        For i As Integer = 0 To aEreignis.Count - 1
            With aEreignis(i)
                Console.WriteLine(.EreignisAktivitaetenId & vbTab & .Aktion & vbTab & .Betreff & vbTab & "Anlegen " & .Anlegen.ToString & vbTab & "+" & .Wiedervorlage & " Tage " & .WiedervorlageUhrzeit & vbTab & "Benutzer " & .BenutzerId)
            End With
        Next
        Return 0
    End Function

    <Description("AktivitaetBenutzer <AktId> [BenutzerId]: Beteiligte einer Aktivität auflisten, mit BenutzerId einen hinzufügen (012)")>
    Public Shared Function AktivitaetBenutzer(args() As String) As Integer
        ' args(0), the activity id, is needed in every case because the listing at the end filters
        ' by it. With a second argument a participant is added first, so it shows up in that list.
        Dim aUsers As New Users(WorkFlowSrv())
        If args.Length > 1 Then
            aUsers.NewUser(0)
            aUsers(0).AktivitätenId = CInt(args(0))
            aUsers(0).BenutzerId = args(1)
            Console.WriteLine("hinzugefügt: UserId " & aUsers.Add(aUsers(0)))
        End If
        If Not aUsers.Find(CInt(args(0))) Then Return 1
        For i As Integer = 0 To aUsers.Count - 1
            Console.WriteLine(aUsers(i).UserId & vbTab & aUsers(i).BenutzerId & vbTab & "OK " & aUsers(i).OK & vbTab & "WV " & aUsers(i).DatumWiederVorlage)
        Next
        Return 0
    End Function

    <Description("AktivitaetSelekts [Selekt]: Selektionskriterien auflisten, mit Text eins anlegen (012)")>
    Public Shared Function AktivitaetSelekts(args() As String) As Integer
        ' Follows the same create-then-list pattern as AktivitaetArten.
        Dim aSelekts As New Selekts(WorkFlowSrv())
        If args.Length > 0 Then
            aSelekts.NewSelekt()
            aSelekts(0).Selekt = args(0)
            Console.WriteLine("angelegt: Id " & aSelekts.Add(aSelekts(0)))
        End If
        If Not aSelekts.Find() Then Return 1
        For i As Integer = 0 To aSelekts.Count - 1
            Console.WriteLine(aSelekts(i).SelektId & vbTab & aSelekts(i).Selekt)
        Next
        Return 0
    End Function

    <Description("AktivitaetInfos <AktId> [Text]: Infos einer Aktivität auflisten, mit Text eine hinzufügen (012)")>
    Public Shared Function AktivitaetInfos(args() As String) As Integer
        ' With a text, the info gets the session user and the current time as both info date and
        ' entry date. args(0) is always required for the listing.
        Dim aInfos As New Infos(WorkFlowSrv())
        If args.Length > 1 Then
            aInfos.NewInfo()
            With aInfos(0)
                .AktivitätenId = CInt(args(0))
                .Info = args(1)
                .InfoUser = clsBnNETInit.BenutzerID
                .InfoDatum = Now.ToString
                .DatumErfasst = Now.ToString
                .UserErfasst = clsBnNETInit.BenutzerID
            End With
            Console.WriteLine("hinzugefügt: InfoId " & aInfos.Add(aInfos(0)))
        End If
        If Not aInfos.Find(CInt(args(0))) Then Return 1
        For i As Integer = 0 To aInfos.Count - 1
            Console.WriteLine(aInfos(i).InfoId & vbTab & aInfos(i).InfoDatum & vbTab & aInfos(i).InfoUser & vbTab & aInfos(i).Info)
        Next
        Return 0
    End Function

    <Description("AktivitaetAdressen <AktId> [AdrNrGes Bemerkung]: Mitbearbeiter-Adressen auflisten, mit Angaben eine hinzufügen (012)")>
    Public Shared Function AktivitaetAdressen(args() As String) As Integer
        ' With AdrNrGes given, the address is added first, with Bemerkung defaulting to an empty
        ' string. The activity's addresses are then listed.
        Dim aAdressen As New Adressen(WorkFlowSrv())
        If args.Length > 1 Then
            aAdressen.NewAdresse()
            aAdressen(0).AktivitätenId = CInt(args(0))
            aAdressen(0).AdrNrGes = args(1)
            aAdressen(0).Bemerkung = If(args.Length > 2, args(2), "")
            Console.WriteLine("hinzugefügt: AdressId " & aAdressen.Add(aAdressen(0)))
        End If
        If Not aAdressen.Find(CInt(args(0))) Then Return 1
        For i As Integer = 0 To aAdressen.Count - 1
            Console.WriteLine(aAdressen(i).AdressId & vbTab & aAdressen(i).AdrNrGes & vbTab & aAdressen(i).Bemerkung)
        Next
        Return 0
    End Function

    <Description("WorkflowEreignis <Ereignis> [Vorgang VorgangsNr Adresse BenutzerId ""K1=W1|K2=W2""]: Ereignis melden, legt die Aktivitäten an (010)")>
    Public Shared Function WorkflowEreignis(args() As String) As Integer
        ' Only args(0) is required. Each further argument is set only when present, so missing
        ' ones keep whatever defaults clsBnNETWFlowEreignisParams has. The sixth argument goes to
        ' EreignisMelden as the key/value string.
        Dim oParams As New clsBnNETWFlowEreignisParams
        oParams.Ereignis = args(0)
        If args.Length > 1 Then oParams.Vorgang = CType([Enum].Parse(GetType(clsBnNETWFlowEreignisParams.enuVorgang), args(1), True), clsBnNETWFlowEreignisParams.enuVorgang)
        If args.Length > 2 Then oParams.VorgangsNr = args(2)
        If args.Length > 3 Then oParams.Adresse = args(3)
        If args.Length > 4 Then oParams.BenutzerId = args(4)
        Using oEreignis As New clsBnNETWFlowEreignis
            ' Init must run before EreignisMelden. The Using block disposes the object before the
            ' activities are read.
            oEreignis.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            oEreignis.SilentMode = True
            oEreignis.EreignisMelden(oParams, If(args.Length > 5, args(5), ""))
        End Using
        Dim aAkt As New Aktivitaeten(WorkFlowSrv())
        ' The parameter's Vorgang is cast to clsWorkFlowSrv.enuVorgang by numeric value, so both
        ' enums must number their members alike. The list then shows the activities for that
        ' Vorgang and number, including any the event created.
        Return AktivitaetenZeigen(aAkt, aAkt.Find(CType(oParams.Vorgang, clsWorkFlowSrv.enuVorgang), oParams.VorgangsNr))
    End Function

    ''' <summary>
    ''' Der Teil des Diensthosts: schreibt EDIServerConfig.ini neben die Plug-ins (dort liest sie der Dienst) und lädt
    ''' das Plug-in bnNETWFlowService.dll aus bin\ über seine Schnittstelle IServiceDll.
    ''' </summary>
    Private Shared Function ServicePlugin(sOrdner As String) As IServiceDll
        ' The ini is written into the program's base directory, next to the plug-in, not into
        ' sOrdner; the folder only becomes DbOutputPath. With an empty sOrdner nothing is written,
        ' and any ini already there is used as it is.
        Dim sBin As String = AppDomain.CurrentDomain.BaseDirectory
        If sOrdner <> "" Then
            Directory.CreateDirectory(sOrdner)
            ' Lines are separated by vbLf. A relative folder is made absolute against the current
            ' directory, so "ereignisse" becomes the full path of that subfolder.
            File.WriteAllText(Path.Combine(sBin, "EDIServerConfig.ini"),
                              "[EDIServer]" & vbLf & "AppPath=" & clsBnNETInit.AppPath & vbLf & "DbOutputPath=" & Path.GetFullPath(sOrdner) & vbLf &
                              "LoginFirma=" & clsBnNETInit.FirmenID & vbLf & "LoginBenutzer=" & clsBnNETInit.BenutzerID & vbLf &
                              "Intervall=5" & vbLf & "Log=1" & vbLf & "LogFull=1" & vbLf)
        End If
        ' Der Dienst läuft wie in seinem eigenen Host-Prozess, in dem noch kein AppPath gesetzt ist.
        clsBnNETInit.ResetAppPath()
        Dim oAssembly As [Assembly] = [Assembly].LoadFrom(Path.Combine(sBin, "bnNETWFlowService.dll"))
        ' The first type in the assembly that can be assigned to IServiceDll is created through
        ' its parameterless constructor. First throws InvalidOperationException when there is no
        ' such type.
        Dim oTyp As Type = oAssembly.GetTypes().First(Function(t) GetType(IServiceDll).IsAssignableFrom(t))
        Dim oDienst As IServiceDll = CType(Activator.CreateInstance(oTyp), IServiceDll)
        ' init receives the ini path, so the plug-in reads the file written above.
        oDienst.init(Path.Combine(sBin, "EDIServerConfig.ini"))
        Console.WriteLine(oDienst.getName() & ": " & oDienst.getDescription())
        Return oDienst
    End Function

    <Description("WorkflowService <Ordner> [Sekunden]: WorkFlow-Service (011) als Plug-in starten; er macht aus den Ereignis-XML-Dateien im Ordner Aktivitäten")>
    Public Shared Function WorkflowService(args() As String) As Integer
        ' AppPath is saved before ServicePlugin clears it, so it can be restored before
        ' WorkFlowSrv is built at the end.
        Dim sAppPath As String = clsBnNETInit.AppPath
        Dim oDienst As IServiceDll = ServicePlugin(args(0))
        ' Both statements after the colon belong to the single-line If.
        If Not oDienst.testConfig() Then Console.WriteLine("Einstellungen unvollständig") : Return 1
        Console.WriteLine("Dateien vorher: " & Directory.GetFiles(args(0)).Length)
        oDienst.startService()
        ' The service runs for the given number of seconds, 3 by default. "workflowservice
        ' ereignisse 10" waits 10000 ms before stopping it.
        Threading.Thread.Sleep(1000 * If(args.Length > 1, CInt(args(1)), 3))
        oDienst.stopService(Nothing, 0)
        ' The cast requires the plug-in type to implement IDisposable.
        CType(oDienst, IDisposable).Dispose()
        ' Files still in the folder after the run are listed by name and then counted, for
        ' comparison with the count before the run.
        For Each sDatei In Directory.GetFiles(args(0))
            Console.WriteLine("übrig: " & Path.GetFileName(sDatei))
        Next
        Console.WriteLine("Dateien nachher: " & Directory.GetFiles(args(0)).Length)
        ' AppPath is restored only if it is still empty, because WorkFlowSrv below builds the
        ' server from clsBnNETInit.AppPath.
        If clsBnNETInit.AppPath = "" Then clsBnNETInit.AppPath = sAppPath
        Dim aAkt As New Aktivitaeten(WorkFlowSrv())
        Return AktivitaetenZeigen(aAkt, aAkt.Find())
    End Function

    ''' <summary>
    ''' Without a folder, no ini is written and the existing one is used. Unlike WorkflowService,
    ''' this command does not restore AppPath after ServicePlugin resets it. The exit code is always
    ''' 0.
    ''' </summary>
    <Description("WorkflowServiceEinstellungen [Ordner]: den Einstellungsdialog des WorkFlow-Service (011) öffnen")>
    Public Shared Function WorkflowServiceEinstellungen(args() As String) As Integer
        Dim oDienst As IServiceDll = ServicePlugin(If(args.Length > 0, args(0), ""))
        oDienst.setupService()
        Console.WriteLine("Einstellungen gültig: " & oDienst.testConfig())
        Return 0
    End Function

End Class
