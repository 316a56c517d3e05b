' Keeps an in-memory table that maps numeric codes of many value lists to display texts, and joins
' caller tables against it. The shared Lookup property builds one DataTable on first access. It
' fills the table through private loader subs that append rows straight into the backing field:
' most lists are fixed in code, and three are read from databases. GetDictionaryByIndex copies one
' list into a cached dictionary, LadeDynamicLookUpTabelle replaces one list at run time, and
' getJoinedTable joins a caller's display/code table with one list. The lists are told apart only
' by their LookUpIDs value, which is stored in the lookupid column.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect


Namespace bnNETFilter


    ''' <summary>
    ''' Every member is Shared, so all callers in the process share one lookup table and one
    ''' dictionary cache, and both are created lazily on first use.
    ''' </summary>
    Public Class clsLookUp
        ''' <summary>
        ''' Values start at 1 and then follow declaration order, so Abteilung is 2, Personal is 17
        ''' and BedarfsmeldungAbschlussArt is 32. These numbers are what the lookupid column holds
        ''' and what GetDictionaryByIndex and getJoinedTable receive as plain integers, so inserting
        ''' a member in the middle renumbers every later one.
        ''' </summary>
        Public Enum LookUpIDs
            ja_nein = 1
            Abteilung
            VorgangsArt
            Verrechnungsart
            Geraetezustand
            gumvGruppenrechte
            gumvlagernd
            bedarfsmeldungstatus
            MontJournAuftragerledigt
            MontJournZustellungsart
            MontJournArt
            MontJournStatus
            MontJournMobStatus
            BedarfsmeldungHerkunft
            MinusEinsWegblenden
            Bestellfortschritt
            Personal
            LagerZustand
            Bedarf_DirektArt
            Bedarf_VorgangsArt
            Lager
            PS_Status
            Mahnstatus
            Rechart
            RechZahlStatus
            Bedarf_PositionsTyp
            ErbRechnungsstatus
            ErbBuchungsstatus
            ErbZahlungsstatus
            EPostStatus
            EPostBezugsArt
            BedarfsmeldungAbschlussArt
            'überspringe gumvGruppenrechte und lagernd, da dies  im Form clsDBGumv unter einer anderen ID an clbLager übergeben wird
        End Enum
        ''' <summary>
        ''' Cache of finished dictionaries keyed by lookupid. Only GetDictionaryByIndex fills it,
        ''' and nothing in this class removes entries.
        ''' </summary>
        Private Shared _oLookUpDicDic As Dictionary(Of Integer, Dictionary(Of Integer, String))
        ''' <summary>
        ''' Creates the cache on first access, so callers never get Nothing.
        ''' </summary>
        Private Shared ReadOnly Property oLookUpDicDic As Dictionary(Of Integer, Dictionary(Of Integer, String))
            Get
                If _oLookUpDicDic Is Nothing Then
                    _oLookUpDicDic = New Dictionary(Of Integer, Dictionary(Of Integer, String))
                End If
                Return _oLookUpDicDic
            End Get
        End Property
        ''' <summary>
        ''' Returns the id16-to-text map of one list. The first call for an index builds the map
        ''' from the active rows of Lookup with that lookupid and stores it. Every later call
        ''' returns that same dictionary instance, so a later LadeDynamicLookUpTabelle for the index
        ''' does not show up, and a caller that changes the returned dictionary changes the cache.
        ''' An index without rows gives an empty dictionary, and that empty dictionary is cached as
        ''' well.
        ''' </summary>
        Public Shared Function GetDictionaryByIndex(index As Integer) As Dictionary(Of Integer, String)
            If oLookUpDicDic.ContainsKey(index) Then Return oLookUpDicDic(index)
            Dim oDic As New Dictionary(Of Integer, String)
            ' Reading Lookup builds the whole table if needed. For ja_nein (1) the filter reads
            ' "active = true and lookupid=1" and returns the rows -22222, -1, 1 and 0. Select
            ' skips rows removed by LadeDynamicLookUpTabelle.
            For Each row As DataRow In Lookup.Select("active = true and lookupid=" & index.ToString)
                ' Keys come from id16 rather than id32. If two rows of one list share an id16, Add
                ' throws ArgumentException.
                oDic.Add(CInt(row.Item("id16")), CStr(row.Item("text")))
            Next
            ' The map is stored only after every row was added, so a failing Add leaves no partial
            ' entry in the cache.
            oLookUpDicDic.Add(index, oDic)
            Return oDic
        End Function
        ''' <summary>
        ''' Display text of the -22222 row of ja_nein.
        ''' </summary>
        Friend Const OhneWert As String = "ohne Wert"
        ''' <summary>
        ''' The same -22222 code as that ja_nein row, kept as a string.
        ''' </summary>
        Friend Const OhneWertLookUp As String = "-22222"
        Friend Const OhneDatum As String = "ohne Datum"
        ''' <summary>
        ''' Backing field of Lookup. The loader subs write to it directly instead of going through
        ''' the property, so they work only after the getter has assigned it.
        ''' </summary>
        Private Shared _Lookup As DataTable


        ''' <summary>
        ''' Built once and kept for the life of the process, with every list appended to the same
        ''' table. Each row stores its code three times, as Int16, Int32 and Double, so that
        ''' getJoinedTable can compare against the lookup column that has the same type as the
        ''' caller's code column.
        ''' </summary>
        Friend Shared ReadOnly Property Lookup As DataTable
            Get
                ' Only the first access runs the loaders, including the three database queries, in
                ' the order written below. A loader that fails shows a message and returns early,
                ' and the table is still cached without the rest of that list. Nothing here
                ' retries the load later.
                If _Lookup Is Nothing Then
                    _Lookup = New DataTable
                    With _Lookup
                        ' Column order matters. Every Rows.Add in this class passes its values by
                        ' position as id16, id32, float, text, active, lookupid, and
                        ' getJoinedTable addresses the columns by the indexes 0, 1, 2, 3 and 5.
                        .Columns.Add("id16", GetType(Int16))
                        .Columns.Add("id32", GetType(Int32))
                        .Columns.Add("float", GetType(Double))
                        ' Added without a type, so text is a String column.
                        .Columns.Add("text")
                        ' Every row in this class is added with True, and GetDictionaryByIndex
                        ' filters on this flag.
                        .Columns.Add("active", GetType(Boolean))
                        .Columns.Add("lookupid", GetType(Integer))
                        '########################
                        '###### Ja_nein
                        '########################
                        .Rows.Add(-22222, -22222, -22222, OhneWert, True, LookUpIDs.ja_nein) 'ohne Wert
                        .Rows.Add(-1, -1, -1, "Ja", True, LookUpIDs.ja_nein) 'nicht in DB sondern wird bloss gebraucht, siehe clsMylookUpcolumn
                        ' The 1 row gives numeric codes their text. The -1 row above is the value
                        ' a Boolean True becomes when converted to a number.
                        .Rows.Add(1, 1, 1, "Ja", True, LookUpIDs.ja_nein)
                        .Rows.Add(0, 0, 0, "Nein", True, LookUpIDs.ja_nein)
                        '########################
                        '###### Abteilung
                        '########################
                        LadeLookUpTabelleAbteilung(LookUpIDs.Abteilung)
                        '########################
                        '###### Personal
                        '########################
                        LadeLookUpTabelleMitarbeiter(LookUpIDs.Personal)
                        '########################
                        '###### VorgangsArt
                        '########################
                        LadeLookUpTabelleVorgangsArt(LookUpIDs.VorgangsArt)
                        '########################
                        '###### Verrechnungsart
                        '########################
                        LadeLookUpTabelleVerrechnungsart(LookUpIDs.Verrechnungsart)
                        '########################
                        '###### Geraetezustand
                        '########################
                        LadeLookUpTabelleGeraetezustand(LookUpIDs.Geraetezustand)
                        '########################
                        '###### gumvlagernd
                        '########################
                        LadeLookUpTabelleGeraetelagernd(LookUpIDs.gumvlagernd)
                        '########################
                        '###### Bedarfsmeldungstatus
                        '########################
                        LadeLookUpTabelleBedarfsmeldungStatus(LookUpIDs.bedarfsmeldungstatus)
                        '########################
                        '###### MontJournAuftragerledigt
                        '########################
                        LadeLookUpTabelleMontJournAuftragerledigt(LookUpIDs.MontJournAuftragerledigt)
                        '########################
                        '###### MontJournZustellungsart
                        '########################
                        LadeLookUpTabelleMontJournZustellungsart(LookUpIDs.MontJournZustellungsart)
                        '########################
                        '###### LadeLookUpTabelleMontJournART
                        '########################
                        LadeLookUpTabelleMontJournART(LookUpIDs.MontJournArt)
                        '########################
                        '###### LadeLookUpTabelleMontJournStatus
                        '########################
                        LadeLookUpTabelleMontJournStatus(LookUpIDs.MontJournStatus)
                        '########################
                        '###### LadeLookUpTabelleMontJournmobStatus
                        '########################
                        LadeLookUpTabelleMontJournmobStatus(LookUpIDs.MontJournMobStatus)
                        '########################
                        '###### LadeLookUpTabelleBedarfsmeldungHerkunft
                        '########################
                        LadeLookUpTabelleBedarfsmeldungHerkunft(LookUpIDs.BedarfsmeldungHerkunft)
                        '########################
                        '###### LadeLookUpTabelleMinusEinWegblenden
                        '########################
                        LadeLookUpTabelleMinusEinWegblenden(LookUpIDs.MinusEinsWegblenden)
                        '########################
                        '###### LadeLookUpTabelleBestellFortschritt
                        '########################
                        LadeLookUpTabelleBestellFortschritt(LookUpIDs.Bestellfortschritt)
                        '########################
                        '###### LadeLookUpTabelleLagerZustand
                        '########################
                        LadeLookUpTabelleLagerZustand(LookUpIDs.LagerZustand)
                        '########################
                        '###### LadeLookUpTabelleBedarf_DirektArt
                        '########################
                        LadeLookUpTabelleBedarf_DirektArt(LookUpIDs.Bedarf_DirektArt)
                        '########################
                        '###### LadeLookUpTabelleBedarf_VorgangsArt
                        '########################
                        LadeLookUpTabelleBedarf_VorgangsArt(LookUpIDs.Bedarf_VorgangsArt)
                        '########################
                        '###### Lager
                        '########################
                        LadeLookUpTabelleLager(LookUpIDs.Lager)
                        '########################
                        '###### PS_Status
                        '########################
                        LadeLookUpTabellePS_Status(LookUpIDs.PS_Status)
                        '########################
                        '###### Mahnstatus
                        '########################
                        LadeLookUpTabelleMahnstatus(LookUpIDs.Mahnstatus)
                        '########################
                        '###### Rechart
                        '########################
                        LadeLookUpTabelleRechart(LookUpIDs.Rechart)
                        '########################
                        '###### LadeLookUpTabelleRechzahlstatus
                        '########################
                        LadeLookUpTabelleRechzahlstatus(LookUpIDs.RechZahlStatus)
                        '########################
                        '###### LadeLookUpTabelleBedarf_PositionsTyp
                        '########################
                        LadeLookUpTabelleBedarf_PositionsTyp(LookUpIDs.Bedarf_PositionsTyp)
                        '########################
                        '###### LadeLookUpTabelleBedarfsmeldung_AbschlussArt
                        '########################
                        LadeLookUpTabelleBedarfsmeldung_AbschlussArt(LookUpIDs.BedarfsmeldungAbschlussArt)


                        '########################
                        '###### LadeLookUpTabelleErbRechnungsstatus
                        '########################
                        SubLadeLookUpTabelleErbRechnungsstatus(LookUpIDs.ErbRechnungsstatus)
                        '########################
                        '###### LadeLookUpTabelleErbBuchungsstatus
                        '########################
                        SubLadeLookUpTabelleErbBuchungsstatus(LookUpIDs.ErbBuchungsstatus)
                        '########################
                        '###### LadeLookUpTabelleErbZahlungsstatus
                        '########################
                        SubLadeLookUpTabelleErbZahlungsstatus(LookUpIDs.ErbZahlungsstatus)

                        '########################
                        '###### LadeLookUpTabelleEPostStatus
                        '########################
                        LadeLookUpTabelleEPostStatus(LookUpIDs.EPostStatus)
                        '########################
                        '###### LadeLookUpTabelleEPostBezugsart
                        '########################
                        LadeLookUpTabelleEPostBezugsart(LookUpIDs.EPostBezugsArt)

                    End With
                End If
                ' Later accesses return this same instance without loading anything again.
                Return _Lookup
            End Get
        End Property
        ''' <summary>
        ''' Replaces every row of one list with the entries of oDic, storing each key as id16, id32
        ''' and float and each value as text. Nothing or an empty dictionary just empties the list.
        ''' A key outside -32768 to 32767 cannot be stored in the Int16 id16 column, so Rows.Add
        ''' throws, and by then the old rows are already gone.
        ''' </summary>
        Public Shared Sub LadeDynamicLookUpTabelle(index As LookUpIDs, oDic As Dictionary(Of Integer, String))
            ' lösche daten aus DT
            Dim deleteIDx As New List(Of Integer)
            ' Lookup is read here so the table exists before _Lookup is used directly in the next
            ' lines. On the very first call _Lookup would otherwise still be Nothing.
            For index2 As Integer = Lookup.Rows.Count - 1 To 0 Step -1
                ' Compares the stored Integer with the enum value, so only rows of this list are
                ' touched. For example, index Lager (21) leaves the Personal (17) rows in place.
                If CType(_Lookup.Rows(index2).Item("lookupid"), Integer) = index Then
                    ' A row still in the Added state is removed from the collection at once by
                    ' Delete. Counting down keeps the indexes of the rows not yet visited valid
                    ' when that happens.
                    _Lookup.Rows(index2).Delete()
                End If
            Next
            If oDic IsNot Nothing Then
                For Each ekvp As KeyValuePair(Of Integer, String) In oDic
                    ' The key is written to all three code columns, so every branch of
                    ' getJoinedTable can match it.
                    _Lookup.Rows.Add(ekvp.Key, ekvp.Key, ekvp.Key, ekvp.Value, True, index)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Fixed list with codes 0 to 4.
        ''' </summary>
        Private Shared Sub LadeLookUpTabellePS_Status(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "Angelegt", True, index)
                .Rows.Add(1, 1, 1, "Angefragt", True, index)
                .Rows.Add(2, 2, 2, "Rückgemeldet", True, index)
                .Rows.Add(3, 3, 3, "Bestellt", True, index)
                .Rows.Add(4, 4, 4, "Erledigt", True, index)
            End With
        End Sub

        ''' <summary>
        ''' The codes jump from 3 to 10. A code from 4 to 9 finds no text, and getJoinedTable drops
        ''' such rows.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleBedarfsmeldungStatus(index As LookUpIDs)
            With _Lookup
                .Rows.Add(1, 1, 1, "angelegt/offen", True, index)
                .Rows.Add(2, 2, 2, "gemeldet", True, index)
                .Rows.Add(3, 3, 3, "geprüft", True, index)
                .Rows.Add(10, 10, 10, "abgeschlossen", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 2, where 0 is the "nicht definiert" entry.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleVerrechnungsart(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "nicht definiert", True, index)
                .Rows.Add(1, 1, 1, "pauschal", True, index)
                .Rows.Add(2, 2, 2, "pro Tag", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 2.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleBedarf_DirektArt(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "Anfrage", True, index)
                .Rows.Add(1, 1, 1, "Best.-Direkt", True, index)
                .Rows.Add(2, 2, 2, "Bestellung", True, index)
            End With
        End Sub
        ''' <summary>
        ''' The -1 row has an empty text, so a code of -1 still joins and shows as blank instead of
        ''' losing its row. The states 0 to 9 follow.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleGeraetezustand(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "", True, index)
                .Rows.Add(0, 0, 0, "neu", True, index)
                .Rows.Add(1, 1, 1, "gebraucht", True, index)
                .Rows.Add(2, 2, 2, "leicht verschmutzt", True, index)
                .Rows.Add(3, 3, 3, "stark verschmutzt", True, index)
                .Rows.Add(4, 4, 4, "Zubehör fehlt", True, index)
                .Rows.Add(5, 5, 5, "leicht defekt", True, index)
                .Rows.Add(6, 6, 6, "reparaturbedürftig", True, index)
                .Rows.Add(7, 7, 7, "entwendet", True, index)
                .Rows.Add(8, 8, 8, "nicht definiert", True, index)
                .Rows.Add(9, 9, 9, "nicht repariert", True, index)

            End With
        End Sub
        ''' <summary>
        ''' -1 is blank here too, and 0 and 1 are the two named states.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleGeraetelagernd(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "", True, index)
                .Rows.Add(0, 0, 0, "lagernd", True, index)
                .Rows.Add(1, 1, 1, "ausgegeben", True, index)
            End With
        End Sub

        ''' <summary>
        ''' Two codes only, 0 and 1.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleBedarf_PositionsTyp(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "Normal", True, index)
                .Rows.Add(1, 1, 1, "Text", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 2. No -1 row exists, so a -1 code finds no text.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleBedarfsmeldung_AbschlussArt(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "offen", True, index)
                .Rows.Add(1, 1, 1, "abgschlossen", True, index)
                .Rows.Add(2, 2, 2, "storniert", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 3 without a blank entry.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleBedarf_VorgangsArt(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "Regie", True, index)
                .Rows.Add(1, 1, 1, "Projekt", True, index)
                .Rows.Add(2, 2, 2, "Wartung", True, index)
                .Rows.Add(3, 3, 3, "Lager", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 2 have the same texts as Bedarf_VorgangsArt, but code 3 reads "sonstiges"
        ''' here where that list has "Lager", and -1 is added as blank.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleVorgangsArt(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "", True, index)
                .Rows.Add(0, 0, 0, "Regie", True, index)
                .Rows.Add(1, 1, 1, "Projekt", True, index)
                .Rows.Add(2, 2, 2, "Wartung", True, index)
                .Rows.Add(3, 3, 3, "sonstiges", True, index)
            End With
        End Sub

        ''' <summary>
        ''' Both -1 and 99 map to empty text, so both show blank. 0 to 8 are the named steps.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleBestellFortschritt(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "", True, index)
                .Rows.Add(0, 0, 0, "Best. angelegt", True, index)
                .Rows.Add(1, 1, 1, "Best. erfasst", True, index)
                .Rows.Add(2, 2, 2, "Best. gedruckt", True, index)
                .Rows.Add(3, 3, 3, "Teillieferung", True, index)
                .Rows.Add(4, 4, 4, "Lief. erfolgt", True, index)
                .Rows.Add(5, 5, 5, "zuviel gelief.", True, index)
                .Rows.Add(6, 6, 6, "Rech. teilgepr.", True, index)
                .Rows.Add(7, 7, 7, "Best. abgeschl.", True, index)
                .Rows.Add(8, 8, 8, "Neuanlage", True, index)
                .Rows.Add(99, 99, 99, "", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Reads every person ordered by Name and appends one row each. Opening the database,
        ''' running the query and reading the rows each have their own catch, which shows a message
        ''' box and returns, so people read before a failure while reading stay in the list.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleMitarbeiter(index As LookUpIDs)
            Dim ConnDB As New clsConnDB
            Dim ConnRS As New clsConnRS
            Dim hresult As Boolean

            Try
                ' The database path comes from the shared clsDBManager instance for the Personal
                ' database kind.
                hresult = ConnDB.OpenDatabase(clsDBManager.Instance.oDbConnect.GetDBPfad(DBArten.Personal), Nothing, False, Nothing, Nothing)
            Catch ex As Exception
                MessageBox.Show("Fehler beim Öffnen der Personal-Datenbank!", "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            Try
                ConnRS.Database = ConnDB
                hresult = ConnRS.SQL("SELECT PersonalNr, Name FROM Personal ORDER BY Name", "GetPersonal")
            Catch ex As Exception
                MessageBox.Show("Fehler beim Abfragen des Personal!", "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            Try
                With ConnRS
                    While Not .EOF
                        ' The text takes the form "(PersonalNr) Name", for example "(12) Name",
                        ' and sorting follows the name because of the query.
                        ' id16 is an Int16 column, so PersonalNr is folded into its range with Mod
                        ' 32767. For example, 40000 gives 7233. Two different numbers can
                        ' therefore share an id16, while id32 and float keep the full PersonalNr.
                        _Lookup.Rows.Add(CShort(.Field("PersonalNr") Mod 32767S), .Field("PersonalNr"), .Field("PersonalNr"), "(" & .Field("PersonalNr") & ") " & .Field("Name"), True, index)
                        ' Moves to the next record. The loop ends when the recordset reports EOF.
                        .MoveNext()
                    End While
                End With
            Catch ex As Exception
                MessageBox.Show("Fehler beim Anzeigen des Personal!", "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try

            ConnRS.Dispose()
            ConnRS = Nothing
            ConnDB.Dispose()
            ConnDB = Nothing

        End Sub
        ''' <summary>
        ''' Reads the departments from the ErlGrp table of the RechList database, ordered by number.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleAbteilung(index As LookUpIDs)
            Dim ConnDB As New clsConnDB
            Dim ConnRS As New clsConnRS
            Dim hresult As Boolean

            Try
                ' Uses the RechList database kind to get its path.
                hresult = ConnDB.OpenDatabase(clsDBManager.Instance.oDbConnect.GetDBPfad(DBArten.RechList), Nothing, False, Nothing, Nothing)
            Catch ex As Exception
                MessageBox.Show("Fehler beim Öffnen der Journal-Datenbank!", "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            Try
                ConnRS.Database = ConnDB
                hresult = ConnRS.SQL("SELECT AbtNr, AbtText FROM ErlGrp ORDER BY AbtNr", "GetAbteilungen")
            Catch ex As Exception
                MessageBox.Show("Fehler beim Abfragen der Abteilungen!", "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            Try
                With ConnRS
                    While Not .EOF
                        ' The text takes the form "(AbtNr) AbtText", for example "(5) Service".
                        _Lookup.Rows.Add(CShort(.Field("AbtNr")), .Field("AbtNr"), .Field("AbtNr"), "(" & .Field("AbtNr") & ") " & .Field("AbtText"), True, index)
                        .MoveNext()
                    End While
                End With
            Catch ex As Exception
                ' ConnRS is still positioned on the row that failed, so its AbtText names the
                ' department that could not be added.
                MessageBox.Show(ex.Message & "Fehler beim Anzeigen der Abteilungen! " & CStr(ConnRS.Field("AbtText")), "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try

            ConnRS.Dispose()
            ConnRS = Nothing
            ConnDB.Dispose()
            ConnDB = Nothing
        End Sub

        ''' <summary>
        ''' Reads the stores from the Lager database, ordered by Bezeichnung, and appends one row
        ''' each.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleLager(index As LookUpIDs)
            Dim ConnDB As New clsConnDB
            Dim ConnRS As New clsConnRS
            Dim hresult As Boolean

            Try
                hresult = ConnDB.OpenDatabase(clsDBManager.Instance.oDbConnect.GetDBPfad(DBArten.Lager), Nothing, False, Nothing, Nothing)
            Catch ex As Exception
                MessageBox.Show("Fehler beim Öffnen der Lager-Datenbank!", "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            Try
                ConnRS.Database = ConnDB
                hresult = ConnRS.SQL("SELECT LagerID, Bezeichnung FROM Lager ORDER BY Bezeichnung", "GetLager")
            Catch ex As Exception
                MessageBox.Show("Fehler beim Abfragen der Läger!", "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            Try
                With ConnRS
                    While Not .EOF
                        ' LagerID is passed on without conversion, and the DataTable converts it
                        ' to Int16 for id16. A LagerID outside the Int16 range makes Rows.Add
                        ' throw, which ends the loading at that row.
                        _Lookup.Rows.Add(.Field("LagerID"), .Field("LagerID"), .Field("LagerID"), "(" & .Field("LagerID") & ") " & .Field("Bezeichnung"), True, index)
                        .MoveNext()
                    End While
                End With
            Catch ex As Exception
                MessageBox.Show("Fehler beim Anzeigen der Läger!", "LookUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try

            ConnRS.Dispose()
            ConnRS = Nothing
            ConnDB.Dispose()
            ConnDB = Nothing
        End Sub
        ''' <summary>
        ''' Here -1 reads "k.A", so an unset value shows as text instead of blank.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleMontJournAuftragerledigt(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "k.A", True, index)
                .Rows.Add(0, 0, 0, "NEIN", True, index)
                .Rows.Add(1, 1, 1, "JA", True, index)
            End With
        End Sub
        ''' <summary>
        ''' -1 is blank, and 0 to 5 are the delivery ways.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleMontJournZustellungsart(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "", True, index)
                .Rows.Add(0, 0, 0, "keine Vereinbarung", True, index)
                .Rows.Add(1, 1, 1, "per E-Mail", True, index)
                .Rows.Add(2, 2, 2, "per Fax", True, index)
                .Rows.Add(3, 3, 3, "per Post", True, index)
                .Rows.Add(4, 4, 4, "Exemplar wurde hinterlassen", True, index)
                .Rows.Add(5, 5, 5, "keine Zustellung nötig", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Here code 1 is the blank entry, and it is added before 0. There is no -1 row, so a -1
        ''' code finds no text.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleMontJournART(index As LookUpIDs)
            With _Lookup
                .Rows.Add(1, 1, 1, "", True, index)
                .Rows.Add(0, 0, 0, "Montageaufträge", True, index)
                .Rows.Add(2, 2, 2, "Zeitmeldungen", True, index)
                .Rows.Add(3, 3, 3, "Tagesberichte", True, index)
                .Rows.Add(4, 4, 4, "Aufmass", True, index)
            End With
        End Sub
        ''' <summary>
        ''' The statuses step by 10 from 10 to 90, with 41 between 40 and 50. -1 is blank.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleMontJournStatus(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "", True, index)
                .Rows.Add(10, 10, 10, "erzeugt", True, index)
                .Rows.Add(20, 20, 20, "wartend", True, index)
                .Rows.Add(30, 30, 30, "freigegeben", True, index)
                .Rows.Add(40, 40, 40, "an Monteur ausgegeben", True, index)
                .Rows.Add(41, 41, 41, "an mob. Monteur ausgegeben", True, index)
                .Rows.Add(50, 50, 50, "in Arbeit", True, index)
                .Rows.Add(60, 60, 60, "rückgemeldet", True, index)
                .Rows.Add(70, 70, 70, "in Bearbeitung", True, index)
                .Rows.Add(80, 80, 80, "erledigt", True, index)
                .Rows.Add(90, 90, 90, "erledigt/storniert", True, index)
            End With
        End Sub

        ''' <summary>
        ''' -1 and 0 are the first two states, and later states go in hundreds, from 100 to 500.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleMontJournmobStatus(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "Wartet auf Abholung", True, index)
                .Rows.Add(0, 0, 0, "Abgeholt", True, index)
                .Rows.Add(100, 100, 100, "Arbeit begonnen", True, index)
                .Rows.Add(200, 200, 200, "Arbeit pausierend", True, index)
                .Rows.Add(300, 300, 300, "Arbeit beendet", True, index)
                .Rows.Add(400, 400, 400, "Auftrag abgeschlossen", True, index)
                .Rows.Add(500, 500, 500, "Auftrag zurückübertragen", True, index)
            End With
        End Sub
        ''' <summary>
        ''' 0 is blank, and 1 is the only named entry.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleBedarfsmeldungHerkunft(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "", True, index)
                .Rows.Add(1, 1, 1, "Mobiler Monteur", True, index)
            End With
        End Sub

        ''' <summary>
        ''' A single -1 row with empty text. Joining a column against this list keeps only the rows
        ''' whose code is -1, shows them as blank, and drops every other code.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleMinusEinWegblenden(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-1, -1, -1, "", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 3.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleLagerZustand(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "Normal", True, index)
                .Rows.Add(1, 1, 1, "Gesperrt", True, index)
                .Rows.Add(2, 2, 2, "Restposten", True, index)
                .Rows.Add(3, 3, 3, "Gelöscht bei GH", True, index)
            End With
        End Sub
        ''' <summary>
        ''' The text is the number itself, except that 0 reads "-".
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleMahnstatus(index As LookUpIDs)
            With _Lookup

                .Rows.Add(0, 0, 0, "-", True, index)
                .Rows.Add(1, 1, 1, "1", True, index)
                .Rows.Add(2, 2, 2, "2", True, index)
                .Rows.Add(3, 3, 3, "3", True, index)
                .Rows.Add(4, 4, 4, "4", True, index)
            End With
        End Sub

        ''' <summary>
        ''' There is no code 1; the codes are 0, 2, 3 and 4, so a code of 1 finds no text.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleRechart(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "normal", True, index)
                .Rows.Add(2, 2, 2, "Gutschrift", True, index)
                .Rows.Add(3, 3, 3, "(AZ)", True, index)
                .Rows.Add(4, 4, 4, "(SR)", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 2 and 7 to 9. Codes 3 to 6 have no text.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleRechzahlstatus(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "ges.Betrag offen", True, index)
                .Rows.Add(1, 1, 1, "Teilzahlung eingegeangen", True, index)
                .Rows.Add(2, 2, 2, "Rechnung bezahlt", True, index)
                .Rows.Add(7, 7, 7, "(teil-verrechnet)", True, index)
                .Rows.Add(8, 8, 8, "(verrechnet)", True, index)
                .Rows.Add(9, 9, 9, "(STORNO)", True, index)
            End With
        End Sub

        ''' <summary>
        ''' Codes 0 to 3, then 8 and 9.
        ''' </summary>
        Private Shared Sub SubLadeLookUpTabelleErbRechnungsstatus(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "Angelegt", True, index)
                .Rows.Add(1, 1, 1, "Freigegeben", True, index)
                .Rows.Add(2, 2, 2, "In Arbeit", True, index)
                .Rows.Add(3, 3, 3, "Abgeschlossen", True, index)
                .Rows.Add(8, 8, 8, "Zurückgestellt", True, index)
                .Rows.Add(9, 9, 9, "Storniert", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 2.
        ''' </summary>
        Private Shared Sub SubLadeLookUpTabelleErbBuchungsstatus(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "Ungebucht", True, index)
                .Rows.Add(1, 1, 1, "Teilgebucht", True, index)
                .Rows.Add(2, 2, 2, "Verbucht", True, index)
            End With
        End Sub

        ''' <summary>
        ''' Codes 0 to 3.
        ''' </summary>
        Private Shared Sub SubLadeLookUpTabelleErbZahlungsstatus(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "Nicht freigegeben", True, index)
                .Rows.Add(1, 1, 1, "Freigegeben", True, index)
                .Rows.Add(2, 2, 2, "Teilbezahlt", True, index)
                .Rows.Add(3, 3, 3, "Bezahlt", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Codes 0 to 2.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleEPostStatus(index As LookUpIDs)
            With _Lookup
                .Rows.Add(0, 0, 0, "nicht übertragen", True, index)
                .Rows.Add(1, 1, 1, "übertragen", True, index)
                .Rows.Add(2, 2, 2, "Fehler", True, index)
            End With
        End Sub
        ''' <summary>
        ''' Besides -1 and -22222, these two negative codes, -110 and -170, are the only negative
        ''' ones in the table. Both fit into id16.
        ''' </summary>
        Private Shared Sub LadeLookUpTabelleEPostBezugsart(index As LookUpIDs)
            With _Lookup
                .Rows.Add(-110, -110, -110, "Rechnung", True, index)
                .Rows.Add(-170, -170, -170, "Mahnung", True, index)

            End With
        End Sub

        ''' <summary>
        ''' Expects column 0 of dt1 to hold the display value and column 1 the code. The result has
        ''' the columns Display, text and ID, and ID is renamed to SpaltenName. Column 1 must be
        ''' Int16, Int32, Int64, Double or Boolean, because no other type gets a branch.
        ''' </summary>
        Friend Shared Function getJoinedTable(ByRef dt1 As DataTable, SpaltenName As String, LookUpId As Integer) As DataTable
            ' Reading Lookup builds the lookup table if this is the first access.
            Dim dtA As DataTable = Lookup
            ' Stays Nothing if column 1 has none of the five handled types, or if the copy in the
            ' Int16 branch fails.
            Dim _joined As DataTable = Nothing
            If dt1.Columns(1).DataType Is GetType(Int16) Then
                ' Join compares the boxed values with Equals, so the types must match exactly: a
                ' boxed Int16 5 does not equal a boxed Int32 5. That is why each branch picks the
                ' lookup column whose type matches column 1 of dt1 (id16, id32 or float), or converts
                ' both sides to Long (Int64, Boolean). Join is
                ' an inner join, so a row of dt1 whose code has no lookup text is dropped from the
                ' result.
                Dim query = From T1 In dt1 Join T2 In dtA On T1.Item(1) Equals T2.Item(0) Where T2.Item(5) = LookUpId Select Display = CType(T1.Item(0), Object), text = T2.Item(3).ToString, ID = CType(T1.Item(1), Object)
                '// LINQ to DataSet
                Try
                    ' Only this branch catches a failed copy. It writes the exception to the debug
                    ' output, and _joined then stays Nothing.
                    _joined = CustomLINQtoDataSetMethods.CopyToDataTable(query)
                Catch ex As Exception
                    Debug.WriteLine(ex.ToString)

                End Try
            ElseIf dt1.Columns(1).DataType Is GetType(Int32) Then
                ' Joins on id32, which holds the full number. With LookUpId 22 (PS_Status), code 1
                ' yields only "Angefragt", because the Where on column 5 keeps matches to one
                ' list. Without that filter the same code would also match rows of other lists,
                ' such as "pauschal" in Verrechnungsart.
                Dim query = From T1 In dt1 Join T2 In dtA On T1.Item(1) Equals T2.Item(1) Where T2.Item(5) = LookUpId Select Display = CType(T1.Item(0), Object), text = T2.Item(3).ToString, ID = CType(T1.Item(1), Object)
                '// LINQ to DataSet
                _joined = CustomLINQtoDataSetMethods.CopyToDataTable(query)
            ElseIf dt1.Columns(1).DataType Is GetType(Int64) Then
                ' SQLite liefert berechnete ganze Zahlen als Int64; verglichen wird mit id32.
                Dim query = From T1 In dt1 Join T2 In dtA On CLng(T1.Item(1)) Equals CLng(T2.Item(1)) Where T2.Item(5) = LookUpId Select Display = CType(T1.Item(0), Object), text = T2.Item(3).ToString, ID = CType(T1.Item(1), Object)
                ' CLng on both sides makes the key types equal. CLng throws InvalidCastException
                ' for a DBNull code, so here and in the Boolean branch a null code stops the whole
                ' copy instead of just dropping its row.
                _joined = CustomLINQtoDataSetMethods.CopyToDataTable(query)
            ElseIf dt1.Columns(1).DataType Is GetType(System.Double) Then
                ' Joins on float. A boxed Double equals only a boxed Double of the same value, so
                ' 2.0 matches code 2 and 2.5 matches nothing.
                Dim query = From T1 In dt1 Join T2 In dtA On T1.Item(1) Equals T2.Item(2) Where T2.Item(5) = LookUpId Select Display = CType(T1.Item(0), Object), text = T2.Item(3).ToString, ID = CType(T1.Item(1), Object)
                '// LINQ to DataSet
                _joined = CustomLINQtoDataSetMethods.CopyToDataTable(query)
            ElseIf dt1.Columns(1).DataType Is GetType(Boolean) Then
                ' A boxed Boolean equals no code column, so it is compared as a number like Int64:
                ' True is -1, False is 0 (ja_nein: Ja, Nein).
                Dim query = From T1 In dt1 Join T2 In dtA On CLng(T1.Item(1)) Equals CLng(T2.Item(1)) Where T2.Item(5) = LookUpId Select Display = CType(T1.Item(0), Object), text = T2.Item(3).ToString, ID = CType(T1.Item(1), Object)
                '// LINQ to DataSet
                _joined = CustomLINQtoDataSetMethods.CopyToDataTable(query)
            End If
            ' Column 2 is the ID column of the projection, and renaming it gives it the caller's
            ' column name. If _joined is still Nothing at this point, the rename throws
            ' NullReferenceException.
            _joined.Columns(2).ColumnName = SpaltenName

            ' The result holds only rows whose code found a text in the chosen list.
            Return _joined
        End Function

    End Class

End Namespace
