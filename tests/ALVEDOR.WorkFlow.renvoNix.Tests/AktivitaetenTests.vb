''' <summary>
''' Tests the workflow server's activity store, each on a folder from NeuerDatenOrdner. Anlegen
''' creates an activity the way the program does (new entry, fill fields, Add) and returns the id
''' that Add assigns. Ids sorts a result's ids so that expectations ignore the order Find returns
''' them in. The tests cover reading back, updating, and deleting along with sub-activity links.
''' They also cover the searches by user, by date per owner type, by address including linked
''' addresses, and by process type with number.
''' </summary>
Public Class AktivitaetenTests

    Private ReadOnly m_oSrv As clsWorkFlowSrv

    Public Sub New()
        ' Each test instance gets a server on its own data folder, so ids and counts start from
        ' that folder's seed state.
        m_oSrv = New clsWorkFlowSrv(NeuerDatenOrdner(), "Firma" & vbTab & "ADMIN", False, False)
    End Sub

    ''' <summary>Legt eine Aktivität an, wie es das Programm tut: NewAktivität, Felder setzen, Add.</summary>
    Private Function Anlegen(sBetreff As String, nVorgang As clsWorkFlowSrv.enuVorgang, sVorgangsNr As String, sAdrNrGes As String,
                             sEigentuemer As String, sWiedervorlage As String, Optional sErledigt As String = "") As Integer
        Dim aAkt As New Aktivitaeten(m_oSrv)
        ' NewAktivität puts a blank activity at index 0, which is filled and then passed to Add.
        aAkt.NewAktivität()
        With aAkt.Item(0)
            .Betreff = sBetreff
            .Vorgang = nVorgang
            .VorgangsNr = sVorgangsNr
            .AdrNrGes = sAdrNrGes
            .Eigentümer = sEigentuemer
            .Status = clsWorkFlowSrv.enuStatus.Offen
            .DatumErfasst = Now.ToString
            .UserErfasst = "ADMIN"
            .DatumWiederVorlage = sWiedervorlage
            .DatumErledigt = sErledigt
        End With
        Assert.True(aAkt.Add(aAkt.Item(0)))
        ' Add is expected to write the assigned id into the item, so it is read only after Add.
        Return aAkt.Item(0).AktivitaetenId
    End Function

    Private Function Ids(aAkt As Aktivitaeten) As Integer()
        ' Sorting ascending lets expectations be written in creation order. That holds as long as
        ' ids grow with each Add.
        Return Enumerable.Range(0, aAkt.Count).Select(Function(i) aAkt.Item(i).AktivitaetenId).OrderBy(Function(n) n).ToArray()
    End Function

    <Fact>
    Public Sub Anlegen_vergibt_Id_und_liest_zurueck()
        Dim nId As Integer = Anlegen("Rückruf Kunde", clsWorkFlowSrv.enuVorgang.Adresse, "10001", "10001", "MUE", "")
        Assert.True(nId > 0)

        Dim aAkt As New Aktivitaeten(m_oSrv)
        Assert.True(aAkt.Find(nId))
        Assert.Equal(1, aAkt.Count)
        With aAkt.Item(0)
            Assert.Equal("Rückruf Kunde", .Betreff)
            Assert.Equal(clsWorkFlowSrv.enuVorgang.Adresse, .Vorgang)
            Assert.Equal("MUE", .Eigentümer)
            Assert.Equal(clsWorkFlowSrv.enuStatus.Offen, .Status)
        End With
    End Sub

    <Fact>
    Public Sub Aendern_schreibt_Betreff_und_Status()
        Dim nId As Integer = Anlegen("alt", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", "")
        Dim aAkt As New Aktivitaeten(m_oSrv)
        aAkt.Find(nId)
        Dim oAkt As Aktivitaet = aAkt.Item(0)
        oAkt.Betreff = "neu"
        oAkt.Status = clsWorkFlowSrv.enuStatus.Erledigt
        ' Update takes the list index and the changed object, and a fresh list read afterwards
        ' proves the change was stored.
        Assert.True(aAkt.Update(0, oAkt))

        Dim aNeu As New Aktivitaeten(m_oSrv)
        aNeu.Find(nId)
        Assert.Equal("neu", aNeu.Item(0).Betreff)
        Assert.Equal(clsWorkFlowSrv.enuStatus.Erledigt, aNeu.Item(0).Status)
    End Sub

    <Fact>
    Public Sub Loeschen_entfernt_Aktivitaet_und_Unteraktivitaeten()
        Dim nHaupt As Integer = Anlegen("Haupt", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", "")
        Dim nUnter As Integer = Anlegen("Unter", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", "")
        Dim aUnter As New UnterAktivitaeten(m_oSrv)
        aUnter.Add(nHaupt, nUnter)

        Dim aAkt As New Aktivitaeten(m_oSrv)
        aAkt.Find(nHaupt)
        ' Deleting the main activity must also drop its link row to the sub-activity, which is
        ' checked by searching the links for the main id.
        Assert.True(aAkt.Delete(0))

        aAkt.Find(nHaupt)
        Assert.Equal(0, aAkt.Count)
        aUnter.Find(nHaupt)
        Assert.Equal(0, aUnter.Count)
    End Sub

    <Fact>
    Public Sub Je_Benutzer_nur_faellige_und_offene_auch_als_Beteiligter()
        Dim nFaellig As Integer = Anlegen("fällig", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", Now.AddDays(-1).ToString)
        Dim nOhneDatum As Integer = Anlegen("ohne Datum", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", "")
        Anlegen("später", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", Now.AddDays(2).ToString)
        Anlegen("erledigt", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", Now.AddDays(-1).ToString, Now.ToString)
        Anlegen("fremd", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "SCH", Now.AddDays(-1).ToString)
        Dim nBeteiligt As Integer = Anlegen("beteiligt", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "SCH", Now.AddDays(-1).ToString)
        Dim aUsers As New Users(m_oSrv)
        ' NewUser(0) adds a blank participant row. Linking MUE to SCH's activity makes that
        ' activity appear under MUE.
        aUsers.NewUser(0)
        aUsers(0).AktivitätenId = nBeteiligt
        aUsers(0).BenutzerId = "MUE"
        Assert.True(aUsers.Add(aUsers(0)) > 0)

        Dim aAkt As New Aktivitaeten(m_oSrv)
        Assert.True(aAkt.Find("MUE"))
        ' Worked case for MUE: the overdue, the undated and SCH's activity with MUE as participant
        ' come back. The one due in two days, the done one and SCH's other activity do not.
        Assert.Equal({nFaellig, nOhneDatum, nBeteiligt}, Ids(aAkt))
    End Sub

    <Fact>
    Public Sub Termine_ohne_Benutzer_je_Eigentuemerart()
        Dim nFaellig As Integer = Anlegen("fällig", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", Now.AddDays(-1).ToString)
        Dim nOhneDatum As Integer = Anlegen("ohne Datum", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "SCH", "")
        Anlegen("später", clsWorkFlowSrv.enuVorgang.Sonstiges, "", "", "MUE", Now.AddDays(2).ToString)

        ' Ein Fehler der Abfrage käme als Meldungsfenster; es wird geschlossen, wie ein Bediener es täte.
        Using oMeldungen As New Windows.Forms.Timer With {.Interval = 300, .Enabled = True}
            ' A Windows Forms timer ticks only while messages are pumped, which a modal message
            ' box does, so Tick can close the box. Using stops the timer when the loop ends.
            AddHandler oMeldungen.Tick, Sub() Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().FirstOrDefault(Function(f) f.GetType.Name.Contains("MessageBox"))?.Close()
            For Each nArt In {Aktivitaeten.enuUserType.NurEigentuemer, Aktivitaeten.enuUserType.TeilnehmerUndEigentuemer, Aktivitaeten.enuUserType.DelegiertUndUnerledigt}
                Dim aAkt As New Aktivitaeten(m_oSrv)
                ' For all three owner types the expectation is the same: activities due by now or
                ' without a date, whoever owns them, and not the one two days ahead.
                Assert.True(aAkt.Find(Now, "", -1, nArt), nArt.ToString)
                Assert.Equal({nFaellig, nOhneDatum}, Ids(aAkt))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Je_Adresse_auch_ueber_Mitbearbeiter()
        Dim nEigene As Integer = Anlegen("eigene", clsWorkFlowSrv.enuVorgang.Adresse, "10001", "10001", "MUE", "")
        Dim nMit As Integer = Anlegen("mit", clsWorkFlowSrv.enuVorgang.Projekt, "P1001", "20002", "MUE", "")
        Anlegen("andere", clsWorkFlowSrv.enuVorgang.Adresse, "30003", "30003", "MUE", "")
        Dim aAdressen As New Adressen(m_oSrv)
        aAdressen.NewAdresse()
        aAdressen(0).AktivitätenId = nMit
        aAdressen(0).AdrNrGes = "10001"
        ' The project activity's own address is 20002, and this extra address row ties it to 10001
        ' as well.
        Assert.True(aAdressen.Add(aAdressen(0)) > 0)

        Dim aAkt As New Aktivitaeten(m_oSrv)
        Assert.True(aAkt.Search("10001"))
        ' The address search finds the own-address activity and the linked one, but not the one at
        ' 30003.
        Assert.Equal({nEigene, nMit}, Ids(aAkt))
    End Sub

    <Fact>
    Public Sub Je_Projekt_nur_Vorgang_und_Nummer()
        Dim nProjekt As Integer = Anlegen("Projekt", clsWorkFlowSrv.enuVorgang.Projekt, "P1001", "10001", "MUE", "")
        Anlegen("anderes Projekt", clsWorkFlowSrv.enuVorgang.Projekt, "P1002", "10001", "MUE", "")
        Anlegen("Regie gleiche Nummer", clsWorkFlowSrv.enuVorgang.Regie, "P1001", "10001", "MUE", "")

        Dim aAkt As New Aktivitaeten(m_oSrv)
        Assert.True(aAkt.Find(clsWorkFlowSrv.enuVorgang.Projekt, "P1001"))
        ' The Regie with the same number and the other project number are left out, and the open
        ' count for this project is likewise 1.
        Assert.Equal({nProjekt}, Ids(aAkt))
        Assert.Equal(1, aAkt.GetAktivitätenCountOffen(clsWorkFlowSrv.enuVorgang.Projekt, "P1001"))
    End Sub

End Class
