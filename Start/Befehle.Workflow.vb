Imports System.ComponentModel
Imports ALVEDOR.WorkFlow.renvoNix

' Befehle für den Workflow: 012 (Aktivitäten-Management renvoNix), 010 (Ereignis melden) und 011 (WorkFlow-Service).
Partial Public Class Befehle

    ''' <summary>Der Workflow-Server, wie ihn das Hauptprogramm mit den Anmeldedaten anlegt.</summary>
    Private Shared Function WorkFlowSrv() As clsWorkFlowSrv
        Return New clsWorkFlowSrv(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False)
    End Function

    Private Shared Sub AktivitaetZeigen(o As Aktivitaet)
        Console.WriteLine(o.AktivitaetenId & vbTab & o.Vorgang.ToString & " " & o.VorgangsNr & vbTab & "Adr " & o.AdrNrGes & vbTab &
                          o.Art(0).Art & vbTab & o.Status.ToString & vbTab & o.Betreff & vbTab & o.Eigentümer & vbTab & "WV " & o.DatumWiederVorlage)
    End Sub

    Private Shared Function AktivitaetenZeigen(aAkt As Aktivitaeten, bOK As Boolean) As Integer
        If Not bOK Then Return 1
        For i As Integer = 0 To aAkt.Count - 1
            AktivitaetZeigen(aAkt.Item(i))
        Next
        Console.WriteLine(aAkt.Count & " Aktivität(en)")
        Return 0
    End Function

    <Description("AktivitaetAnlegen <Betreff> [Vorgang VorgangsNr AdrNrGes Eigentümer ArtId]: neue Aktivität (012)")>
    Public Shared Function AktivitaetAnlegen(args() As String) As Integer
        Dim oSrv = WorkFlowSrv()
        Dim aAkt As New Aktivitaeten(oSrv)
        aAkt.NewAktivität()
        Dim oAkt As Aktivitaet = aAkt.Item(0)
        With oAkt
            .Betreff = args(0)
            .Vorgang = If(args.Length > 1, CType([Enum].Parse(GetType(clsWorkFlowSrv.enuVorgang), args(1), True), clsWorkFlowSrv.enuVorgang), clsWorkFlowSrv.enuVorgang.Sonstiges)
            .VorgangsNr = If(args.Length > 2, args(2), "")
            .AdrNrGes = If(args.Length > 3, args(3), "")
            .Eigentümer = If(args.Length > 4, args(4), clsBnNETInit.BenutzerID)
            If args.Length > 5 Then .Art.Find(CInt(args(5)))
            .Status = clsWorkFlowSrv.enuStatus.Offen
            .DatumErfasst = Now.ToString
            .UserErfasst = clsBnNETInit.BenutzerID
            .DatumWiederVorlage = Today.AddDays(1).ToString
        End With
        If Not aAkt.Add(oAkt) Then Return 1
        Console.Write("angelegt: ")
        AktivitaetZeigen(oAkt)
        Return 0
    End Function

    <Description("AktivitaetAendern <Id> <Betreff> [Status Offen|InArbeit|ZurueckGestellt|Erledigt]: Aktivität ändern (012)")>
    Public Shared Function AktivitaetAendern(args() As String) As Integer
        Dim aAkt As New Aktivitaeten(WorkFlowSrv())
        If Not aAkt.Find(CInt(args(0))) OrElse aAkt.Count = 0 Then Console.WriteLine("Aktivität " & args(0) & " nicht gefunden") : Return 1
        Dim oAkt As Aktivitaet = aAkt.Item(0)
        oAkt.Betreff = args(1)
        If args.Length > 2 Then
            oAkt.Status = CType([Enum].Parse(GetType(clsWorkFlowSrv.enuStatus), args(2), True), clsWorkFlowSrv.enuStatus)
            If oAkt.Status = clsWorkFlowSrv.enuStatus.Erledigt Then oAkt.DatumErledigt = Now.ToString : oAkt.UserErledigt = clsBnNETInit.BenutzerID
        End If
        oAkt.DatumÄnderung = Now.ToString
        oAkt.UserÄnderung = clsBnNETInit.BenutzerID
        If Not aAkt.Update(0, oAkt) Then Return 1
        aAkt.Find(oAkt.AktivitaetenId)
        Console.Write("geändert: ")
        AktivitaetZeigen(aAkt.Item(0))
        Return 0
    End Function

    <Description("AktivitaetLoeschen <Id>: Aktivität mit ihren Unteraktivitäten löschen (012)")>
    Public Shared Function AktivitaetLoeschen(args() As String) As Integer
        Dim aAkt As New Aktivitaeten(WorkFlowSrv())
        If Not aAkt.Find(CInt(args(0))) OrElse aAkt.Count = 0 Then Console.WriteLine("Aktivität " & args(0) & " nicht gefunden") : Return 1
        If Not aAkt.Delete(0) Then Return 1
        Console.WriteLine("gelöscht: " & args(0))
        Return 0
    End Function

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
            Console.WriteLine(aArten(i).ArtId & vbTab & aArten(i).Art & vbTab & "Checkliste " & aArten(i).CheckListe & vbTab & aArten.AktivitaetenCount(aArten(i).ArtId) & " Aktivität(en)")
        Next
        Return 0
    End Function

    <Description("AktivitaetPrioritaeten: Prioritäten auflisten (012)")>
    Public Shared Function AktivitaetPrioritaeten(args() As String) As Integer
        Dim aPrio As New Prioritäten(WorkFlowSrv())
        If Not aPrio.Find() Then Return 1
        For i As Integer = 0 To aPrio.Count - 1
            Console.WriteLine(aPrio(i).PrioritaetenId & vbTab & aPrio(i).Priorität & vbTab & aPrio(i).Bezeichnung & vbTab & aPrio.AktivitaetenCount(aPrio(i).PrioritaetenId) & " Aktivität(en)")
        Next
        Return 0
    End Function

    <Description("AutoAktivitaetenListe [ArtId Betreff Wiedervorlage-Tage]: Checklisten-Vorlagen auflisten, mit Angaben eine anlegen (012)")>
    Public Shared Function AutoAktivitaetenListe(args() As String) As Integer
        Dim oSrv = WorkFlowSrv()
        Dim aAuto As New AutoAktivitaeten(oSrv)
        If args.Length > 1 Then
            aAuto.NewAutoAktivität()
            Dim oAuto As AutoAktivitaet = aAuto.Item(0)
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

End Class
