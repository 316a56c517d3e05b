Imports C1.Win.C1FlexGrid

''' <summary>
''' Die Filterdialoge gegen die SQLite-Datenbanken aus data/: Werteliste, Nachschlagewerte und
''' Datumsbaum, ihre WHERE-Bedingung und was sie in der Datenbank trifft.
''' </summary>
<Collection("Fenster")>
Public Class FilterdialogeTests

    ''' <summary>
    ''' Both the value-list dialog and the date-tree dialog hold their rows in the grid named
    ''' C1FlexGrid1.
    ''' </summary>
    Private Shared Function Liste(oDialog As Form) As C1FlexGrid
        Return clsFenster.Steuerelement(Of C1FlexGrid)(oDialog, "C1FlexGrid1")
    End Function

    ''' <summary>Klickt in die Spalte 1 der Zeile (Häkchen bzw. Knotenhäkchen).</summary>
    Private Shared Sub Haken(oGrid As C1FlexGrid, sText As String)
        ' Finds the row by its text, read from column 1 when the tree is drawn there (date tree)
        ' and from column 2 otherwise (value list).
        Dim iZeile As Integer = Enumerable.Range(0, oGrid.Rows.Count).First(Function(r) CStr(oGrid.Rows(r)(If(oGrid.Tree.Column = 1, 1, 2))) = sText)
        ' Scans the pixel rows at x = 40 for the first y whose hit test lands on that row, then
        ' adds 2 to get inside it.
        Dim y As Integer = Enumerable.Range(0, oGrid.Height).First(Function(p) oGrid.HitTest(40, p).Row = iZeile) + 2
        ' The box sits 5 pixels into column 1, and nested tree nodes are shifted by 12 plus 14 for
        ' each level past the first; level 3 gives 5 + 2*14 + 12 = 45 pixels from the column's
        ' left edge.
        Dim x As Integer = oGrid.Cols(1).Left + 5 + If(oGrid.Rows(iZeile).Node.Level > 0 And oGrid.Tree.Column = 1, (oGrid.Rows(iZeile).Node.Level - 1) * 14 + 12, 0)
        ' OnMouseDown is protected, so it is called by reflection to deliver a left click at that
        ' point.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(oGrid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Public Sub Werteliste_zeigt_die_Werte_und_filtert_auf_die_angehakten()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("Ort")
            Dim oListe As C1FlexGrid = Liste(oDialog)
            ' The first row is the select-all entry, and the distinct values follow in sorted
            ' order.
            Assert.Equal({"(Alles auswählen)", "Berlin", "Hamburg", "Köln", "München"},
                         Enumerable.Range(0, oListe.Rows.Count).Select(Function(r) CStr(oListe.Rows(r)(2))))
            Haken(oListe, "Hamburg")
            clsFenster.Ok(oDialog)
            ' Unticking Hamburg leaves three cities, which become an IN list; the chip shows the
            ' column and the remaining values.
            Assert.Equal("Ort in ('Berlin','Köln','München')", f.sWhere)
            Assert.Equal({"Ort=Berlin,Köln,München"}, f.Chips())
            Assert.Equal(5, Testdaten.AnzahlAdressen(f.sWhere))
        End Using
    End Sub

    <Fact>
    Public Sub Textspalte_wird_in_Anfuehrungszeichen_gefiltert_und_leer_heisst_ohne_Wert()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("Bemerkung")
            Haken(Liste(oDialog), "Neukunde")
            Haken(Liste(oDialog), "Stammkunde")
            clsFenster.Ok(oDialog)
            ' Unticking Neukunde and Stammkunde leaves Rahmenvertrag and the empty entry. Text is
            ' cast to varchar(500) for IN, and the empty entry matches both '' and NULL.
            Assert.Equal("(cast(Bemerkung as varchar(500)) in ('','Rahmenvertrag') or Bemerkung is null)", f.sWhere)
            Assert.Equal({"Bemerkung=Rahmenvertrag,ohne Wert"}, f.Chips())
            Assert.Equal(4, Testdaten.AnzahlAdressen(f.sWhere))
        End Using
    End Sub

    <Fact>
    Public Sub Nachschlagewerte_zeigen_Text_und_filtern_den_Code()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("Aktiv")
            Dim oListe As C1FlexGrid = Liste(oDialog)
            Assert.Equal({"(Alles auswählen)", "Nein", "Ja"}, Enumerable.Range(0, oListe.Rows.Count).Select(Function(r) CStr(oListe.Rows(r)(2))))
            Haken(oListe, "Nein")
            clsFenster.Ok(oDialog)
            ' The list shows lookup texts but the filter uses codes: unticking Nein leaves Ja,
            ' which is filtered as code 1 and shown as Aktiv=Ja.
            Assert.Equal("Aktiv in (1)", f.sWhere)
            Assert.Equal({"Aktiv=Ja"}, f.Chips())
            Assert.Equal(5, Testdaten.AnzahlAdressen(f.sWhere))
        End Using
    End Sub

    <Fact>
    Public Sub Verknuepfte_Abfrage_Rohstoff_vorhanden_filtert_ueber_den_Join()
        Using f As New clsFenster(GetType(clsLagerZeile))
            Dim oDialog As Form = f.FilterOeffnen("Gewicht")
            Dim oListe As C1FlexGrid = Liste(oDialog)
            Assert.Equal({"(Alles auswählen)", "nein", "ja"}, Enumerable.Range(0, oListe.Rows.Count).Select(Function(r) CStr(oListe.Rows(r)(2))))
            Haken(oListe, "nein")
            clsFenster.Ok(oDialog)
            ' For the linked query the column is the expression IIf(Gewicht>0,1,0) over the join,
            ' and the chip uses the display name Rohstoff.
            Assert.Equal(" (IIf(Gewicht>0,1,0)) IN (1) ", f.sWhere)
            Assert.Equal({"Rohstoff=ja"}, f.Chips())
            ' The count runs the same join against the Lagerbasis data so that the WHERE clause is
            ' tested as written.
            Assert.Equal(2, Testdaten.Anzahl("Lagerbasis", "SELECT A.LagerNr FROM hptl_LagerArtikelQualifikation A LEFT JOIN hptl_LagerGewichtRohstoffe ON A.LagerNr = hptl_LagerGewichtRohstoffe.LagerNr WHERE " & f.sWhere))
        End Using
    End Sub

    <Fact>
    Public Sub Verknuepfte_Abfrage_ohne_Werte_Abbrechen_aendert_nichts()
        Using f As New clsFenster(GetType(clsLagerZeile))
            f.FilterOeffnen("Gewicht").CancelButton.PerformClick()
            ' DoEvents lets the dialog close; cancelling asks for no reload and adds no chip.
            Application.DoEvents()
            Assert.Equal(0, f.iNeuLaden)
            Assert.Empty(f.Chips())
        End Using
    End Sub

    <Fact>
    Public Sub Nachschlagetabellen_aus_der_Datenbank_haben_eindeutige_Codes()
        Dim sDaten As String = Testdaten.Pfad
        ' Lookup dictionaries are read from the test databases, keyed by code, with texts
        ' formatted as (code) name.
        Assert.Equal({"(1) Heizung", "(2) Sanitär", "(3) Elektro"}, clsLookUp.GetDictionaryByIndex(clsLookUp.LookUpIDs.Abteilung).OrderBy(Function(p) p.Key).Select(Function(p) p.Value))
        Assert.Equal({12, 17}, clsLookUp.GetDictionaryByIndex(clsLookUp.LookUpIDs.Personal).Keys.OrderBy(Function(k) k))
    End Sub

    <Fact>
    Public Sub Nachschlagewerte_einer_Ja_Nein_Spalte_vom_Typ_Boolean_finden_ihren_Text()
        Dim sDaten As String = Testdaten.Pfad
        Dim dt As New DataTable
        dt.Columns.Add("bitfeld", GetType(Boolean))
        dt.Columns.Add("genericfieldname", GetType(Boolean))
        dt.Rows.Add(False, False)
        dt.Rows.Add(False, True)
        ' getJoinedTable is private and shared, so reflection calls it with the table, the column
        ' name Aktiv and the ja_nein lookup ID.
        Dim oJoined As DataTable = DirectCast(GetType(clsLookUp).GetMethod("getJoinedTable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static) _
            .Invoke(Nothing, New Object() {dt, "Aktiv", CInt(clsLookUp.LookUpIDs.ja_nein)}), DataTable)
        Assert.Equal({"Nein", "Ja"}, oJoined.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("text"))))
        ' Boolean False and True get the texts Nein and Ja, and the result's Aktiv column carries
        ' the genericfieldname values.
        Assert.Equal({False, True}, oJoined.Rows.Cast(Of DataRow)().Select(Function(r) CBool(r("Aktiv"))))
    End Sub

    <Fact>
    Public Sub Datumsbaum_Jahr_abwaehlen_ergibt_Zeitraum_und_ohne_Datum()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("Angelegt")
            Dim oBaum As C1FlexGrid = Liste(oDialog)
            ' Level-1 nodes are the years, newest first, followed by ohne Datum for NULL dates.
            Assert.Equal({"(Alles auswählen)", "2024", "2023", "ohne Datum"},
                         Enumerable.Range(0, oBaum.Rows.Count).Where(Function(r) oBaum.Rows(r).Node.Level = 1).Select(Function(r) CStr(oBaum.Rows(r)(1))))
            Haken(oBaum, "2023")
            clsFenster.Ok(oDialog)
            ' Unticking 2023 leaves 2024 and ohne Datum. The year becomes the half-open range up
            ' to #01/01/2025# in month/day form, OR-combined with is Null.
            Assert.Equal("((Angelegt>=#01/01/2024# AND Angelegt < #01/01/2025#) or Angelegt is Null )", f.sWhere)
            ' The chip shows the same range as 01.01.2024 to 31.12.2024, the last day included.
            Assert.Equal({"Angelegt zw. 01.01.2024 und 31.12.2024 oder ohne Datum"}, f.Chips())
            Assert.Equal(5, Testdaten.AnzahlAdressen(f.sWhere))
        End Using
    End Sub

    <Fact>
    Public Sub Datumsbaum_Suchtext_waehlt_nur_die_gefundenen_Tage()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("Angelegt")
            Dim txtFilter As TextBox = clsFenster.Steuerelement(Of TextBox)(oDialog, "txtFilter")
            ' Gefundenes Jahr abgewählt: nichts ist mehr gewählt, OK ist gesperrt.
            txtFilter.Text = "2023"
            Haken(Liste(oDialog), "2023")
            ' With nothing selected, the accept button is disabled.
            Assert.False(DirectCast(oDialog.AcceptButton, Button).Enabled)
            ' Nur ein Monat gefunden: der Filter gilt diesem Monat, nicht dem ganzen Jahr.
            txtFilter.Text = "Mai"
            clsFenster.Ok(oDialog)
            ' The search finds only May 2024, so the range runs from #05/01/2024# to before
            ' #06/01/2024#.
            Assert.Equal("((Angelegt>=#05/01/2024# AND Angelegt < #06/01/2024#))", f.sWhere)
            Assert.Equal(1, Testdaten.AnzahlAdressen(f.sWhere))
        End Using
    End Sub

    <Fact>
    Public Sub Alte_Grunddaten_Monat_wird_zum_Datumsfilter()
        Using f As New clsFenster
            f.oManager.ConvertOldGrunddatenFuerProjekt("Angelegt", "3", "2024")
            ' The converted filter is written straight to sSQLWhere as a #month/day/year# range
            ' and matches two addresses.
            Assert.Equal("((Angelegt>=#03/05/2024# AND Angelegt < #03/06/2024#))", f.oManager.sSQLWhere)
            Assert.Equal(2, Testdaten.AnzahlAdressen(f.oManager.sSQLWhere))
        End Using
    End Sub

    <Fact>
    Public Sub Feste_Filter_sind_gesperrt_und_bleiben_beim_Laden()
        Using f As New clsFenster
            f.oManager.InitFixedFilters(New Dictionary(Of String, String) From {{"Ort", "Berlin"}}, "")
            Assert.Equal("Ort in ('Berlin')", f.sWhere)
            Dim oChip As Control = f.oLeiste.Controls.Find("dynFilter_0", True).First()
            ' A fixed filter disables its chip's chkActive box, so the user cannot switch it off.
            Assert.False(clsFenster.Steuerelement(Of CheckBox)(oChip, "chkActive").Enabled)
            f.oManager.serializeStringFromGrundDaten("")
            ' Loading empty saved settings keeps the fixed filter in place.
            Assert.Equal("Ort in ('Berlin')", f.oManager.sSQLWhere)
            Assert.Equal({"Ort=Berlin"}, f.Chips())
        End Using
    End Sub

    <Fact>
    Public Sub Fester_Datumsfilter_gilt_seinem_Zeitraum_auch_nach_anderem_Dialog()
        Using f As New clsFenster
            ' Vorher offen war nur der Dialog einer Werteliste, kein Datumsdialog.
            f.FilterOeffnen("Ort").CancelButton.PerformClick()
            Application.DoEvents()
            f.oManager.InitFixedFilters(New Dictionary(Of String, String) From {{"Angelegt", "01.03.2024|31.05.2024"}}, "")
            ' The fixed range dd.MM.yyyy|dd.MM.yyyy becomes a half-open range ending the day after
            ' the end date: 31.05.2024 gives < #06/01/2024#.
            Assert.Equal("((Angelegt>=#03/01/2024# AND Angelegt < #06/01/2024#))", f.oManager.sSQLWhere)
            Assert.Equal(3, Testdaten.AnzahlAdressen(f.oManager.sSQLWhere))
        End Using
    End Sub

End Class
