''' <summary>
''' Tests the workflow server's master-data lists and the per-activity participants, infos and
''' addresses, each on a folder from NeuerDatenOrdner. The lists follow one pattern: New… adds a
''' blank entry at index 0, fields are set, and Add stores it, returning an id or success. Find
''' reloads the list by a key, while Update and Delete take a list index. Expectations on existing
''' entries rely on that folder's seed data: three types, priorities 1 to 3, and one event template.
''' </summary>
Public Class GrunddatenTests

    Private ReadOnly m_oSrv As clsWorkFlowSrv

    Public Sub New()
        m_oSrv = New clsWorkFlowSrv(NeuerDatenOrdner(), "Firma" & vbTab & "ADMIN", False, False)
    End Sub

    <Fact>
    Public Sub Arten_anlegen_finden_loeschen()
        Dim aArten As New Arten(m_oSrv)
        aArten.NewArt()
        aArten(0).Art = "Besuch"
        ' Add returns the new id, and a value above 0 means the row was stored.
        Dim nId As Integer = aArten.Add(aArten(0))
        Assert.True(nId > 0)

        Assert.True(aArten.Find())
        ' Die Art 0 ("keine") wird nicht gelistet.
        Assert.Equal({"Besuch", "Projektstart", "Telefonat"}, Enumerable.Range(0, aArten.Count).Select(Function(i) aArten(i).Art).ToArray())

        ' Delete takes a list position, and in the expected list the new entry is not last. Its
        ' index is therefore looked up by its id.
        Dim nIndex As Integer = Enumerable.Range(0, aArten.Count).First(Function(i) aArten(i).ArtId = nId)
        Assert.True(aArten.Delete(nIndex))
        aArten.Find(nId)
        Assert.Equal(0, aArten.Count)
    End Sub

    <Fact>
    Public Sub Prioritaeten_ohne_Leereintrag_und_aenderbar()
        Dim aPrio As New Prioritäten(m_oSrv)
        Assert.True(aPrio.Find())
        ' The seed priorities 1 to 3 are listed without a blank entry.
        Assert.Equal({1, 2, 3}, Enumerable.Range(0, aPrio.Count).Select(Function(i) aPrio(i).Priorität).ToArray())

        ' Index 2 is priority 3. After Update, Find by its id reloads just that row at index 0.
        Dim oPrio As Priorität = aPrio(2)
        oPrio.Bezeichnung = "später"
        Assert.True(aPrio.Update(2, oPrio))
        aPrio.Find(oPrio.PrioritaetenId)
        Assert.Equal("später", aPrio(0).Bezeichnung)
    End Sub

    <Fact>
    Public Sub AutoAktivitaeten_je_Art_und_Vorlagenadresse_einzeln_loeschen()
        Dim aArten As New Arten(m_oSrv)
        ' Loads type 2, so that aArten(0) can serve as the filter for the template search below.
        aArten.Find(2)
        Dim aAuto As New AutoAktivitaeten(m_oSrv)
        Dim nAutoIds As New List(Of Integer)
        For Each sBetreff In {"Baustelle einrichten", "Material bestellen"}
            aAuto.NewAutoAktivität()
            With aAuto.Item(0)
                .ArtId = 2
                .Art.Find(2)
                .Betreff = sBetreff
                .Wiedervorlage = 2
                .AnlegenBei = AutoAktivitaet.enuAnlegenBei.Erstellung
            End With
            Assert.True(aAuto.Add(aAuto.Item(0)))
            nAutoIds.Add(aAuto.Item(0).AutoAktivitaetenId)
        Next
        ' Both templates for type 2 with creation as their trigger must be found, giving a count
        ' of 2.
        Assert.True(aAuto.Find(aArten(0), AutoAktivitaet.enuAnlegenBei.Erstellung))
        Assert.Equal(2, aAuto.Count)

        ' Beide Vorlagen haben dieselbe Adresse; das Löschen bei der ersten lässt die der zweiten stehen.
        Dim aAdr As New AutoAktivitaetAdressen(m_oSrv)
        For Each nAutoId In nAutoIds
            aAdr.NewAutoAktivitaetAdresse()
            aAdr(0).AutoAktivitaetenId = nAutoId
            aAdr(0).AdrNrGes = "10001"
            Assert.True(aAdr.Add(aAdr(0)) > 0)
        Next
        aAdr.Find(nAutoIds(0))
        ' Delete(0) removes only the address row loaded for the first template.
        Assert.True(aAdr.Delete(0))
        aAdr.Find(nAutoIds(0))
        Assert.Equal(0, aAdr.Count)
        aAdr.Find(nAutoIds(1))
        Assert.Equal(1, aAdr.Count)
    End Sub

    <Fact>
    Public Sub EreignisAktivitaeten_je_Aktion()
        Dim aEreignis As New EreignisAktivitaeten(m_oSrv)
        Assert.True(aEreignis.Find("AuftragAngelegt"))
        ' The seed holds one template for this action, set to automatic creation with the
        ' placeholder still in its subject. An unknown action finds nothing.
        Assert.Equal(1, aEreignis.Count)
        Assert.Equal("Auftrag #NR# angelegt", aEreignis(0).Betreff)
        Assert.Equal(EreignisAktivitaet.enuAnlegen.Automatisch, aEreignis(0).Anlegen)
        aEreignis.Find("Unbekannt")
        Assert.Equal(0, aEreignis.Count)
    End Sub

    <Fact>
    Public Sub Selekts_anlegen_und_pruefen()
        Dim aSelekts As New Selekts(m_oSrv)
        aSelekts.NewSelekt()
        aSelekts(0).Selekt = "Service"
        Dim nId As Integer = aSelekts.Add(aSelekts(0))
        Assert.True(nId > 0)
        ' Exists returns the id of the matching name, and -1 when there is none.
        Assert.Equal(nId, aSelekts.Exists("Service", enuSearchType.Name))
        Assert.Equal(-1, aSelekts.Exists("Montage", enuSearchType.Name))
    End Sub

    <Fact>
    Public Sub Beteiligte_Infos_und_Adressen_je_Aktivitaet()
        Dim aUsers As New Users(m_oSrv)
        aUsers.NewUser(0)
        ' No activity 7 is created, yet all three lists are expected to store rows for that id.
        aUsers(0).AktivitätenId = 7
        aUsers(0).BenutzerId = "SCH"
        Assert.True(aUsers.Add(aUsers(0)) > 0)
        Dim aInfos As New Infos(m_oSrv)
        aInfos.NewInfo()
        aInfos(0).AktivitätenId = 7
        aInfos(0).Info = "Kunde angerufen"
        aInfos(0).InfoDatum = Now.ToString
        Assert.True(aInfos.Add(aInfos(0)) > 0)
        Dim aAdressen As New Adressen(m_oSrv)
        aAdressen.NewAdresse()
        aAdressen(0).AktivitätenId = 7
        aAdressen(0).AdrNrGes = "10001"
        aAdressen(0).Bemerkung = "Bauherr"
        Assert.True(aAdressen.Add(aAdressen(0)) > 0)

        aUsers.Find(7)
        aInfos.Find(7)
        aAdressen.Find(7)
        Assert.Equal("SCH", aUsers(0).BenutzerId)
        Assert.Equal("Kunde angerufen", aInfos(0).Info)
        Assert.Equal("Bauherr", aAdressen(0).Bemerkung)
        ' Rows are selected by activity id, so id 8 finds none.
        aUsers.Find(8)
        Assert.Equal(0, aUsers.Count)
    End Sub

End Class
