''' <summary>
''' Der Filtermanager so, wie ein Fenster ihn benutzt: Klicks in den Spaltenkopf, Filterdialoge,
''' Filterleiste, Suche, Speichern und Laden des Filterzustands.
''' </summary>
<Collection("Fenster")>
Public Class bnNETFilterManagerTests

    ''' <summary>
    ''' Fills the lower and upper bound boxes of a number filter dialog. An empty string leaves that
    ''' side of the range open, as the saved-state test shows with "" and "20".
    ''' </summary>
    Private Shared Sub ZahlenSetzen(oDialog As Form, sWert1 As String, sWert2 As String)
        clsFenster.Steuerelement(Of TextBox)(oDialog, "txtWert1").Text = sWert1
        clsFenster.Steuerelement(Of TextBox)(oDialog, "txtWert2").Text = sWert2
    End Sub

    ''' <summary>
    ''' Bounds 5 and 12 become a closed range on AdrNrGes. GetWerteVonFeld returns operator/value
    ''' pairs in order. The chip uses the display name "Nr." from the Filter attribute and joins the
    ''' two bounds with "und".
    ''' </summary>
    <Fact>
    Public Sub Zahlenfilter_ergibt_Bereich_ohne_Wert_und_Rundung()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("AdrNrGes")
            ZahlenSetzen(oDialog, "5", "12")
            clsFenster.Ok(oDialog)
            Assert.Equal("(AdrNrGes>=5 and AdrNrGes<=12)", f.sWhere)
            Assert.Equal({">=", "5", "<=", "12"}, f.oManager.GetWerteVonFeld("AdrNrGes"))
            Assert.Equal({"Nr.>=5 und <=12"}, f.Chips())

            ' Der Dialog zeigt die Werte wieder an; "ohne Wert" ersetzt den Bereich.
            oDialog = f.FilterOeffnen("AdrNrGes")
            ' Reopening the dialog for the same column must prefill the stored values, so the
            ' upper bound 12 appears again in txtWert2.
            Assert.Equal("12", clsFenster.Steuerelement(Of TextBox)(oDialog, "txtWert2").Text)
            clsFenster.Steuerelement(Of CheckBox)(oDialog, "chkOhneWert").Checked = True
            clsFenster.Ok(oDialog)
            ' Checking "ohne Wert" does not add to the range. It replaces it with an is-null
            ' condition.
            Assert.Equal("(AdrNrGes is null)", f.sWhere)

            ' Kommazahlen: gerundet auf die eingegebenen Nachkommastellen, Komma wird Punkt.
            oDialog = f.FilterOeffnen("Umsatz")
            ZahlenSetzen(oDialog, "10,5", "")
            clsFenster.Ok(oDialog)
            ' The rounding follows the decimals typed. "10,5" under de-DE has one decimal, giving
            ' Round(Umsatz,1) with the literal 10.5 written with a point. The new condition is
            ' joined to the existing AdrNrGes condition with "and".
            Assert.Equal("(AdrNrGes is null) and (Round(Umsatz,1) >=10.5)", f.sWhere)
        End Using
    End Sub

    <Fact>
    Public Sub Ungueltige_Zahl_sperrt_OK_und_Abbrechen_aendert_nichts()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("AdrNrGes")
            ZahlenSetzen(oDialog, "abc", "")
            ' A non-numeric entry disables the accept button, so the dialog can only be left
            ' through cancel.
            Assert.False(DirectCast(oDialog.AcceptButton, Button).Enabled)
            oDialog.CancelButton.PerformClick()
            ' DoEvents lets the dialog close and pending handlers run before the asserts read the
            ' state.
            Application.DoEvents()
            ' Cancel must not raise bnFilterChanged, so the reload counter stays at zero and
            ' nothing is stored for the field.
            Assert.Equal(0, f.iNeuLaden)
            Assert.Empty(f.oManager.GetWerteVonFeld("AdrNrGes"))
        End Using
    End Sub

    <Fact>
    Public Sub Kopfklick_sortiert_auf_dem_Server_auf_und_ab()
        Using f As New clsFenster
            ' With bFilter False the click lands 10 pixels inside the left edge of the header,
            ' which sorts instead of opening the filter.
            f.KopfKlick("Name", False)
            ' The order arrives through bnFilterChanged, so sorting is left to the query. A second
            ' click on the same column flips asc to desc. A different column starts again at asc.
            Assert.Equal("Name asc", f.sOrder)
            f.KopfKlick("Name", False)
            Assert.Equal("Name desc", f.sOrder)
            f.KopfKlick("Ort", False)
            Assert.Equal("Ort asc", f.sOrder)
        End Using
    End Sub

    <Fact>
    Public Sub Klick_unter_den_Zeilen_oder_rechts_der_Spalten_tut_nichts()
        Using f As New clsFenster
            ' Any filter dialog opened by the clicks below would raise this count.
            Dim iDialoge As Integer = Application.OpenForms.Count
            Dim oOrt = f.oGrid.Cols("Ort")
            Dim oLetzte = f.oGrid.Cols(f.oGrid.Cols.Count - 1)
            ' Unter der letzten Zeile am Filterknopf von Ort, und im Kopf rechts der letzten Spalte.
            For Each p As Point In {New Point(oOrt.Left + oOrt.WidthDisplay - 8, 200), New Point(oLetzte.Left + oLetzte.WidthDisplay + 20, 5)}
                ' OnMouseDown is protected, so reflection raises it directly with grid-relative
                ' coordinates. y = 200 lies below the rows. The second point is 20 pixels past the
                ' right edge of the last column.
                GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                    .Invoke(f.oGrid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
            Next
            Application.DoEvents()
            ' Equal counts mean neither click opened a dialog.
            Assert.Equal(iDialoge, Application.OpenForms.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Filterzustand_als_XML_speichern_und_wieder_laden()
        ' sXml and sWhere outlive the first window, so the second, fresh window can be compared
        ' against them.
        Dim sXml As String
        Dim sWhere As String
        Using f As New clsFenster
            ' With no filter set, the exported state is the empty string.
            Assert.Equal("", f.oManager.deserializeStringForGrundDaten())
            Dim oDialog As Form = f.FilterOeffnen("AdrNrGes")
            ZahlenSetzen(oDialog, "", "20")
            clsFenster.Ok(oDialog)
            oDialog = f.FilterOeffnen("Umsatz")
            ZahlenSetzen(oDialog, "100", "")
            clsFenster.Ok(oDialog)
            sWhere = f.sWhere
            sXml = f.oManager.deserializeStringForGrundDaten()
        End Using
        ' A new window has its own manager. Importing the string must rebuild the WHERE, the chips
        ' and the stored values.
        Using f As New clsFenster
            f.oManager.serializeStringFromGrundDaten(sXml)
            Assert.Equal(sWhere, f.oManager.sSQLWhere)
            Assert.Equal({"Nr.<=20", "Umsatz>=100"}, f.Chips())
            ' The empty lower bound is kept as "" next to its ">=" operator. This is why the chip
            ' shows only "Nr.<=20".
            Assert.Equal({">=", "", "<=", "20"}, f.oManager.GetWerteVonFeld("AdrNrGes"))
        End Using
    End Sub

    <Fact>
    Public Sub Suche_ohne_Filter_parkt_die_Filter_und_holt_sie_zurueck()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("AdrNrGes")
            ZahlenSetzen(oDialog, "5", "")
            clsFenster.Ok(oDialog)
            ' With True the search is combined with the active filters, search first, each part
            ' bracketed.
            f.oManager.setSQLSuchen("Name LIKE 'M%'", True)
            Assert.Equal("(Name LIKE 'M%') and (AdrNrGes>=5)", f.sWhere)
            ' With False the filters are left out of the WHERE but kept, and the search stands
            ' alone.
            f.oManager.setSQLSuchen("Name LIKE 'M%'", False)
            Assert.Equal("(Name LIKE 'M%')", f.sWhere)
            ' An empty search with False brings the kept filters back on their own.
            f.oManager.setSQLSuchen("", False)
            Assert.Equal("(AdrNrGes>=5)", f.sWhere)

            ' Eine ausgeglichene Suche mit doppelt geklammertem Anfang bleibt ausgeglichen.
            f.oManager.setSQLSuchen("((Name LIKE 'M%')) or (Ort = 'Berlin')", True)
            ' The whole search gets one more pair of brackets even though it already starts with
            ' "((". This keeps its "or" inside and bound before the "and".
            Assert.Equal("(((Name LIKE 'M%')) or (Ort = 'Berlin')) and (AdrNrGes>=5)", f.oManager.sSQLWhere)
            ' Ohne Hauptfilter parkt disable die Suche, enable holt sie zurück.
            f.oManager.disableFilterWithoutFilterChangedEvent()
            ' These calls raise no bnFilterChanged, so f.sWhere is stale and the test reads
            ' oManager.sSQLWhere. Without a main filter, disabling removes only the search part.
            Assert.Equal("(AdrNrGes>=5)", f.oManager.sSQLWhere)
            f.oManager.enableFilterWithoutFilterChangedEvent()
            ' Enabling puts the parked search back, unchanged, in front of the filter.
            Assert.Equal("(((Name LIKE 'M%')) or (Ort = 'Berlin')) and (AdrNrGes>=5)", f.oManager.sSQLWhere)
        End Using
    End Sub

    <Fact>
    Public Sub Chip_aus_und_entfernen_und_ausgeblendete_Spalte_verliert_Filter()
        Using f As New clsFenster
            Dim oDialog As Form = f.FilterOeffnen("AdrNrGes")
            ZahlenSetzen(oDialog, "5", "")
            clsFenster.Ok(oDialog)
            oDialog = f.FilterOeffnen("Umsatz")
            ZahlenSetzen(oDialog, "7", "")
            clsFenster.Ok(oDialog)
            ' dynFilter_0 is the chip of the first filter set, AdrNrGes. Unchecking chkActive
            ' drops it from the WHERE but keeps the chip. "7" has no decimals, hence
            ' Round(Umsatz,0).
            Dim oChip As Control = f.oLeiste.Controls.Find("dynFilter_0", True).First()
            clsFenster.Steuerelement(Of CheckBox)(oChip, "chkActive").Checked = False
            Assert.Equal("(Round(Umsatz,0) >=7)", f.sWhere)

            ' Hiding Umsatz removes its filter, chip included. AdrNrGes is still inactive, so the
            ' WHERE becomes empty while the Nr. chip stays.
            f.oSpalten.SpalteSichtbarSetzen("Umsatz", False)
            Assert.Equal("", f.sWhere)
            Assert.Equal({"Nr.>=5"}, f.Chips())
        End Using
    End Sub

    <Fact>
    Public Sub Filter_setzen_bietet_die_sichtbaren_Spalten_und_oeffnet_den_Dialog()
        Using f As New clsFenster
            ' A hidden column must not be offered. The menu lists the other columns in the order
            ' of clsTestZeile's properties, by display name.
            f.oSpalten.SpalteSichtbarSetzen("Ort", False)
            Dim oLink As LinkLabel = clsFenster.Steuerelement(Of LinkLabel)(f.oLeiste, "lilaAdrKuerzel")
            ' OnLinkClicked is protected, so reflection raises the click on the link's first Link
            ' as a user would.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .Invoke(oLink, New Object() {New LinkLabelLinkClickedEventArgs(oLink.Links(0))})
            ' The menu is a non-public property of the filter bar and is read by reflection.
            Dim oMenue As ContextMenuStrip = DirectCast(f.oLeiste.GetType().GetProperty("ContextMenuStrip1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f.oLeiste), ContextMenuStrip)
            Assert.Equal({"Nr.", "Name", "Aktiv", "Angelegt", "Umsatz", "Bemerkung"}, oMenue.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            ' The first item is "Nr.", so this opens the number filter for AdrNrGes.
            oMenue.Items(0).PerformClick()
            Dim oDialog As Form = Application.OpenForms.Cast(Of Form)().Last(Function(o) o.GetType().Name = "frmFilterBaseForm")
            clsFenster.Steuerelement(Of TextBox)(oDialog, "txtWert1").Text = "2"
            clsFenster.Ok(oDialog)
            Assert.Equal("(AdrNrGes>=2)", f.sWhere)
        End Using
    End Sub

    <Fact>
    Public Sub Alte_Grunddaten_werden_zum_Zahlenfilter()
        Using f As New clsFenster
            ' The field name is matched regardless of case ("UMSATZ" to Umsatz). A single value
            ' with an empty second one becomes an equality. "100" has no decimals, giving
            ' Round(Umsatz,0).
            f.oManager.ConvertOldGrunddatenFuerProjekt("UMSATZ", "100", "")
            Assert.Equal("(Round(Umsatz,0) =100)", f.oManager.sSQLWhere)
            f.oManager.ConvertOldGrunddatenFuerGuMVW("adrnrges", "3", "")
            ' The converted condition goes in front of the existing one.
            Assert.Equal("(AdrNrGes=3) and (Round(Umsatz,0) =100)", f.oManager.sSQLWhere)
        End Using
    End Sub

    <Fact>
    Public Sub Joined_IDs_zeigen_auf_vorhandene_Abfragen()
        ' Every enum value is used as an index into both lists, so each new ID needs an entry in
        ' each list.
        For Each id As clsJoined.IDs In [Enum].GetValues(GetType(clsJoined.IDs))
            Assert.InRange(CInt(id), 0, clsJoined.Instance.ListOfSQLAbfragen.Count - 1)
            Assert.InRange(CInt(id), 0, clsJoined.Instance.ListOfAccessWhere.Count - 1)
        Next
        ' The entry for this ID must mention Gewicht, the field clsLagerZeile filters on.
        Assert.Contains("Gewicht", clsJoined.Instance.ListOfAccessWhere(clsJoined.IDs.HauptlagerRohstoffVorhanden))
    End Sub

End Class
