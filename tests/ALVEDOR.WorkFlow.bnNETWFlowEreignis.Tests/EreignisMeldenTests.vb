''' <summary>
''' Tests reporting a workflow event against a data folder from NeuerDatenOrdner, made per test
''' instance. Melden raises the event in silent mode through the event component, then reads back
''' the project's activities with a separate server. VorlageAnlegen adds extra event templates
''' before a report. The checks cover placeholder replacement, follow-up dates, participants and
''' addresses taken from the template, the owner fallback to the logged-in user, and which creation
''' modes produce an activity.
''' </summary>
Public Class EreignisMeldenTests

    Private ReadOnly m_sAppPath As String

    Public Sub New()
        m_sAppPath = NeuerDatenOrdner()
    End Sub

    Private Function Melden(sEreignis As String, sVorgangsNr As String, sBenutzer As String, sPlatzhalter As String) As Aktivitaeten
        Dim oParams As New clsBnNETWFlowEreignisParams With {.Ereignis = sEreignis, .Vorgang = clsBnNETWFlowEreignisParams.enuVorgang.Projekt,
                                                              .VorgangsNr = sVorgangsNr, .Adresse = "10001", .BenutzerId = sBenutzer}
        Using oEreignis As New clsBnNETWFlowEreignis
            ' SilentMode is set before EreignisMelden. With it, the Wahlweise template in the last
            ' test is expected to be created without any prompt.
            oEreignis.Init(m_sAppPath, "Firma" & vbTab & "ADMIN", False)
            oEreignis.SilentMode = True
            oEreignis.EreignisMelden(oParams, sPlatzhalter)
        End Using
        ' The result is read through a new server object, so only what the report stored is seen.
        Dim aAkt As New Aktivitaeten(New clsWorkFlowSrv(m_sAppPath, "Firma" & vbTab & "ADMIN", False, False))
        aAkt.Find(clsWorkFlowSrv.enuVorgang.Projekt, sVorgangsNr)
        Return aAkt
    End Function

    ''' <summary>Eine weitere Ereignisaktivität zur Aktion, wie sie die Verwaltung der Vorlagen anlegt.</summary>
    Private Sub VorlageAnlegen(sAktion As String, sBetreff As String, nAnlegen As EreignisAktivitaet.enuAnlegen)
        Dim aEreignis As New EreignisAktivitaeten(New clsWorkFlowSrv(m_sAppPath, "Firma" & vbTab & "ADMIN", False, False))
        aEreignis.NewEreignisAktivität()
        With aEreignis(0)
            .Aktion = sAktion
            .Betreff = sBetreff
            .BenutzerId = "SCH"
            .Anlegen = nAnlegen
            .Art.Find(1)
            .ArchivItemId = -1
        End With
        Assert.True(aEreignis.Add(aEreignis(0)))
    End Sub

    <Fact>
    Public Sub Ereignis_legt_Aktivitaet_mit_Platzhaltern_Wiedervorlage_Beteiligten_an()
        ' Placeholders come as key=value pairs separated by '|'. #NR#=4711 turns the template
        ' subject into "Auftrag 4711 angelegt" and also fills BenutzerFeld1.
        Dim aAkt As Aktivitaeten = Melden("AuftragAngelegt", "P1001", "MUE", "#NR#=4711|#KUNDE#= Meier ")

        Assert.Equal(1, aAkt.Count)
        Dim oAkt As Aktivitaet = aAkt.Item(0)
        Assert.Equal("Auftrag 4711 angelegt", oAkt.Betreff)
        Assert.Equal("4711", oAkt.BenutzerFeld1)
        Assert.Equal("10001", oAkt.AdrNrGes)
        Assert.Equal("MUE", oAkt.Eigentümer)
        ' Worked case: the follow-up lies three days from today at 08:00, and participant SCH gets
        ' the same date.
        Assert.Equal(Today.AddDays(3).AddHours(8), CDate(oAkt.DatumWiederVorlage))
        Assert.Equal(Aktivitaet.enuErfassungsArt.AusEreignis, oAkt.ErfassungsArt)

        Dim oSrv As clsWorkFlowSrv = aAkt.WorkFlowServer
        Dim aInfos As New Infos(oSrv)
        aInfos.Find(oAkt.AktivitaetenId)
        Assert.Equal("Kunde Meier", aInfos(0).Info)
        Dim aUsers As New Users(oSrv)
        aUsers.Find(oAkt.AktivitaetenId)
        Assert.Equal({"MUE", "SCH"}, Enumerable.Range(0, aUsers.Count).Select(Function(i) aUsers(i).BenutzerId).ToArray())
        Assert.Equal(Today.AddDays(3).AddHours(8), CDate(aUsers(1).DatumWiederVorlage))
        Dim aAdressen As New Adressen(oSrv)
        aAdressen.Find(oAkt.AktivitaetenId)
        Assert.Equal("Bauherr", aAdressen(0).Bemerkung)
    End Sub

    <Fact>
    Public Sub Ohne_Platzhalter_bleiben_Texte_und_EIGEN_ist_der_Angemeldete()
        Dim aAkt As Aktivitaeten = Melden("AuftragAngelegt", "P1002", "", "")

        Assert.Equal(1, aAkt.Count)
        Assert.Equal("Auftrag #NR# angelegt", aAkt.Item(0).Betreff)
        ' With no user given, the owner falls back to ADMIN from the login string. The placeholder
        ' stays in the subject because no pair replaces it.
        Assert.Equal("ADMIN", aAkt.Item(0).Eigentümer)
    End Sub

    <Fact>
    Public Sub Anlegen_nicht_festgelegt_wird_uebergangen_wahlweise_still_angelegt()
        VorlageAnlegen("Lieferung", "nie", EreignisAktivitaet.enuAnlegen.None)
        VorlageAnlegen("Lieferung", "auf Nachfrage", EreignisAktivitaet.enuAnlegen.Wahlweise)

        Dim aAkt As Aktivitaeten = Melden("Lieferung", "P1003", "", "")

        ' Of the two added Lieferung templates, None produces nothing and Wahlweise produces one
        ' activity owned by the template's user SCH.
        Assert.Equal({"auf Nachfrage"}, Enumerable.Range(0, aAkt.Count).Select(Function(i) aAkt.Item(i).Betreff).ToArray())
        Assert.Equal("SCH", aAkt.Item(0).Eigentümer)
    End Sub

End Class
