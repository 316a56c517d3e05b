Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.Controls.bnNETControls
Imports ALVEDOR.Basics.Controls.bnNETControls.FilterAttribute
Imports ALVEDOR.Common.Controls.bnNETControls
Imports ALVEDOR.Common.Controls.bnNETControls.bnNETFilter

' Befehle für 004 (ALVEDOR.Common.Controls.bnNETControls).
Partial Public Class Befehle

    ''' <summary>
    ''' Opens the address window and blocks until it closes. Only arguments containing "=" are used,
    ''' split at the first "=": "Ort=Bonn" gives field "Ort" and value "Bonn", and "Name=a=b" gives
    ''' field "Name" and value "a=b". Because the dictionary indexer assigns rather than adds, a
    ''' field given twice keeps its last value.
    ''' </summary>
    <Description("Steuerelemente [Feld=Wert ...]: Adressen-Grid mit Filterleiste (Feld=Wert: feste Filter), Suche, Spalten, Fortschritt, Einheiten; Lagerartikel mit der verknüpften Abfrage ""Rohstoff vorhanden""")>
    Public Shared Function Steuerelemente(args() As String) As Integer
        ' Die Suite läuft deutsch: die Filter lesen Datumstexte wie "31.12.2024".
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        ' Visual styles are switched on before the form's constructor creates any control.
        Application.EnableVisualStyles()
        Using f As New frmSteuerelemente
            For Each sArg As String In args.Where(Function(a) a.Contains("="))
                f.oFesteFilter(sArg.Substring(0, sArg.IndexOf("="))) = sArg.Substring(sArg.IndexOf("=") + 1)
            Next
            ' The Shown handler reads oFesteFilter, so the fixed filters must be filled before
            ' Run, which shows the window and returns only after it has been closed.
            Application.Run(f)
        End Using
        Return 0
    End Function

    ''' <summary>
    ''' Converts old base-data values for one field into the window's filter and prints the
    ''' resulting WHERE condition. With fewer than two arguments it prints the usage and returns 2.
    ''' A missing third argument is passed as an empty string.
    ''' </summary>
    <Description("FilterAlt <Feld> <Wert1> [<Wert2>]: alte Grunddaten umwandeln, als Filter des Fensters speichern")>
    Public Shared Function FilterAlt(args() As String) As Integer
        If args.Length < 2 Then Console.WriteLine("Aufruf: filteralt <Feld> <Wert1> [<Wert2>], z. B. filteralt Angelegt 3 2024") : Return 2
        ' Uses the same German culture as Steuerelemente, so date values such as "31.12.2024" are
        ' read day first.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Using f As New frmSteuerelemente
            ' Show followed by DoEvents processes the pending window messages, including the Shown
            ' event that restores the saved filter state, before the conversion runs.
            f.Show()
            Application.DoEvents()
            f.oFilterManager.ConvertOldGrunddatenFuerProjekt(args(0), args(1), If(args.Length > 2, args(2), ""))
            ' The condition is read from the filter manager after the conversion, so it reflects
            ' the converted values.
            Console.WriteLine("WHERE: " & f.oFilterManager.sSQLWhere)
            ' Close raises FormClosing, which writes the filter state to the file, so the
            ' converted filter applies on the next start.
            f.Close()
        End Using
        Return 0
    End Function

End Class

''' <summary>
''' Zeilenklasse des Beispiels: die Filterattribute beschreiben die Spalten der Tabelle AdrAdressen.
''' </summary>
Public Class clsAdresseZeile
    ''' <summary>
    ''' Each Filter attribute maps a property to a column of adradressen, with its SQL type, caption
    ''' and filter dialog. The shown code never fills instances; only the type is handed to the
    ''' address filter manager.
    ''' </summary>
    <Filter(Tabelle:="adradressen", Feld:="AdrNrGes", Typ:="int", Anzeigename:="Nr.", Filterdialog:=FilterDialogType.Zahlen)>
    Public Property AdrNrGes As Integer
    <Filter(Tabelle:="adradressen", Feld:="Name", Typ:="nvarchar", Anzeigename:="Name")>
    Public Property Name As String
    <Filter(Tabelle:="adradressen", Feld:="Ort", Typ:="nvarchar", Anzeigename:="Ort")>
    Public Property Ort As String
    ''' <summary>
    ''' Offers Abteilung as a fixed value list taken from the Abteilung lookup.
    ''' </summary>
    <Filter(Tabelle:="adradressen", Feld:="Abteilung", Typ:="int", Anzeigename:="Abteilung", Filterdialog:=FilterDialogType.FestenWerteliste, LookupID:=clsLookUp.LookUpIDs.Abteilung)>
    Public Property Abteilung As Integer
    ''' <summary>
    ''' Aktiv is the only property marked as main filter; the form passes clsHauptfilterAktiv, which
    ''' builds its conditions on this column, as the main filter.
    ''' </summary>
    <Filter(Tabelle:="adradressen", Feld:="Aktiv", Typ:="boolean", Anzeigename:="Aktiv", Filterdialog:=FilterDialogType.FestenWerteliste, LookupID:=clsLookUp.LookUpIDs.ja_nein, IsHauptfilter:=True)>
    Public Property Aktiv As Boolean
    ''' <summary>
    ''' Date texts typed for this column are read in the de-DE culture set by both commands.
    ''' </summary>
    <Filter(Tabelle:="adradressen", Feld:="Angelegt", Typ:="smalldatetime", Anzeigename:="Angelegt", Filterdialog:=FilterDialogType.Datum)>
    Public Property Angelegt As Date
    <Filter(Tabelle:="adradressen", Feld:="Umsatz", Typ:="double", Anzeigename:="Umsatz", Filterdialog:=FilterDialogType.Zahlen)>
    Public Property Umsatz As Double
    ''' <summary>
    ''' Bemerkung is also one of the three columns that the search text is matched against.
    ''' </summary>
    <Filter(Tabelle:="adradressen", Feld:="Bemerkung", Typ:="text", Anzeigename:="Bemerkung")>
    Public Property Bemerkung As String
End Class

''' <summary>Zeilenklasse der Lagerartikel: Gewicht trägt die verknüpfte Abfrage "Rohstoff vorhanden" (Lagerbasis).</summary>
Public Class clsLagerartikelZeile
    ''' <summary>
    ''' The structured-data dialog with the joined-query ID filters on Gewicht, which LagerLaden
    ''' supplies through its join with hptl_LagerGewichtRohstoffe.
    ''' </summary>
    <Filter(Tabelle:="hptl_lagerartikelqualifikation", Feld:="Gewicht", Typ:="int", Anzeigename:="Rohstoff", Filterdialog:=FilterDialogType.StrukturierteDaten_, LookupID:=clsJoined.IDs.HauptlagerRohstoffVorhanden)>
    Public Property Gewicht As Double
End Class

''' <summary>
''' Hauptfilter des Beispiels: Auswahl "alle / aktiv / nicht aktiv" für die Spalte Aktiv.
''' </summary>
Public Class clsHauptfilterAktiv
    Inherits ComboBox
    Implements IBnNETHauptfilter

    ''' <summary>
    ''' Carries a WHERE fragment for the main-filter column; an empty string means no restriction.
    ''' </summary>
    Public Event bnHauptfilterChanged(sSQLWhere As String) Implements IBnNETHauptfilter.bnHauptfilterChanged
    ''' <summary>
    ''' Column name taken from the DbParameter during initialisation and placed into every raised
    ''' fragment.
    ''' </summary>
    Private sSpalte As String = ""
    ''' <summary>
    ''' Stays True while code sets the selection, so programmatic changes raise no event.
    ''' </summary>
    Private bSetzen As Boolean = False

    Public Sub New()
        ' DropDownList allows only the three items, so SelectedIndex is 0 (all), 1 (active) or 2
        ' (not active) once something is selected.
        DropDownStyle = ComboBoxStyle.DropDownList
        Items.AddRange(New Object() {"alle", "aktiv", "nicht aktiv"})
    End Sub

    Public Sub bnHauptFilterInitialisieren(SpaltenBezeichnung As String, ByRef Werte As List(Of String), DbParameter As clsDbParameter) Implements IBnNETHauptfilter.bnHauptFilterInitialisieren
        ' Uses DbParameter.SpaltenName rather than SpaltenBezeichnung, then shows the current
        ' values without raising the event.
        sSpalte = DbParameter.SpaltenName
        bnChangeHauptfilter(Werte, "")
    End Sub

    Public Property bnEnabled As Boolean Implements IBnNETHauptfilter.bnEnabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    ''' <summary>Zeigt die im Spaltenfilter gewählten Werte an (Ja = 1 oder -1, Nein = 0).</summary>
    Public Sub bnChangeHauptfilter(oWerte As List(Of String), sQLWhereFilter As String) Implements IBnNETHauptfilter.bnChangeHauptfilter
        ' Must be set before SelectedIndex changes, because OnSelectedIndexChanged checks it.
        bSetzen = True
        ' Both "1" and "-1" count as yes.
        Dim bJa As Boolean = oWerte.Contains("1") Or oWerte.Contains("-1")
        Dim bNein As Boolean = oWerte.Contains("0")
        ' Yes and no together, or neither, select "all". For example {"1","0"} gives 0, {"-1"}
        ' gives 1, {"0"} gives 2, and an empty list gives 0.
        SelectedIndex = If(bJa = bNein, 0, If(bJa, 1, 2))
        bSetzen = False
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        ' The base call comes before the guard, so other SelectedIndexChanged handlers still run
        ' during programmatic changes.
        MyBase.OnSelectedIndexChanged(e)
        If bSetzen Then Exit Sub
        ' With column "Aktiv", index 1 gives "Aktiv <> 0", which matches both 1 and -1; index 2
        ' gives "Aktiv = 0"; index 0 gives "".
        RaiseEvent bnHauptfilterChanged(If(SelectedIndex = 1, sSpalte & " <> 0", If(SelectedIndex = 2, sSpalte & " = 0", "")))
    End Sub
End Class

''' <summary>
''' Beispielfenster: lädt AdrAdressen mit der WHERE- und ORDER-BY-Bedingung des Filtermanagers in das
''' Grid und speichert den Filterzustand beim Schließen, der beim nächsten Start wieder gilt.
''' </summary>
Public Class frmSteuerelemente
    Inherits Form

    ''' <summary>
    ''' Created in the constructor after the first load. WithEvents routes bnFilterChanged to the
    ''' reload handler.
    ''' </summary>
    Friend WithEvents oFilterManager As bnNETFilterManager
    Private WithEvents grdAdressen As New C1.Win.C1FlexGrid.C1FlexGrid
    Private oFilterleiste As New bnNETFilterleiste
    Private oHauptfilter As New clsHauptfilterAktiv
    ''' <summary>
    ''' Shared by the filter manager and the column menu, so visibility changes from the menu go
    ''' through the same manager.
    ''' </summary>
    Private oSpalten As bnNETC1Manager.clsC1ColManager
    Private WithEvents txtSuchen As New bnNETTextWithButton
    Private chkMitFilter As New CheckBox
    Private WithEvents btnSpalten As New Button
    Private mnuSpalten As New ContextMenuStrip
    Private pgbAnzahl As New bnNETProgressBar
    Private WithEvents ucEinheit As New bnNETUnitInput
    Private lblEinheit As New Label
    ''' <summary>
    ''' Total number of addresses. It is updated only by loads without a condition and is used as
    ''' the progress bar's full scale.
    ''' </summary>
    Private iGesamt As Integer = 0
    ''' <summary>Lagerartikel (Lagerbasis) mit eigener Filterleiste: die verknüpfte Abfrage "Rohstoff vorhanden".</summary>
    Friend WithEvents oLagerFilterManager As bnNETFilterManager
    Private grdLager As New C1.Win.C1FlexGrid.C1FlexGrid
    Private oLagerFilterleiste As New bnNETFilterleiste
    ''' <summary>Feste Filter (Feld, Wert), gesetzt vor dem Öffnen.</summary>
    Friend oFesteFilter As New Dictionary(Of String, String)

    ''' <summary>Datei des gespeicherten Filterzustands (im Laufordner, neben bin\).</summary>
    Private ReadOnly Property sFilterDatei As String
        Get
            ' BaseDirectory combined with ".." points to the parent of the executable's folder.
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "bnNETControls.Beispiel.Filter.xml")
        End Get
    End Property

    Public Sub New()
        Text = "bnNETControls – Adressen"
        Size = New Size(1000, 840)
        StartPosition = FormStartPosition.Manual
        Location = New Point(0, 0)
        Dim pnlOben As New Panel With {.Dock = DockStyle.Top, .Height = 34}
        Dim pnlUnten As New Panel With {.Dock = DockStyle.Bottom, .Height = 34}
        pnlOben.Controls.Add(New Label With {.Text = "Suchen:", .Location = New Point(8, 9), .AutoSize = True})
        txtSuchen.Location = New Point(64, 5) : txtSuchen.Width = 220
        chkMitFilter.Text = "mit Filter" : chkMitFilter.Location = New Point(292, 6) : chkMitFilter.Checked = True
        pnlOben.Controls.Add(New Label With {.Text = "Hauptfilter:", .Location = New Point(390, 9), .AutoSize = True})
        oHauptfilter.Location = New Point(466, 5) : oHauptfilter.Width = 110
        btnSpalten.Text = "Spalten..." : btnSpalten.SetBounds(590, 4, 90, 25)
        pnlOben.Controls.AddRange(New Control() {txtSuchen, chkMitFilter, oHauptfilter, btnSpalten})
        pgbAnzahl.SetBounds(8, 6, 300, 22) : pgbAnzahl.bnStyle = bnNETProgressBar.enuStyle.ccBoth
        ucEinheit.Location = New Point(330, 6)
        lblEinheit.SetBounds(ucEinheit.Right + 160, 9, 300, 20)
        pnlUnten.Controls.AddRange(New Control() {pgbAnzahl, ucEinheit, lblEinheit})
        grdAdressen.Dock = DockStyle.Fill
        grdAdressen.AllowEditing = False
        grdAdressen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        oFilterleiste.Dock = DockStyle.Top
        Dim pnlLager As New Panel With {.Dock = DockStyle.Bottom, .Height = 200}
        grdLager.Dock = DockStyle.Fill : grdLager.AllowEditing = False
        oLagerFilterleiste.Dock = DockStyle.Top
        pnlLager.Controls.AddRange(New Control() {grdLager, oLagerFilterleiste, New Label With {.Text = "Lagerartikel (Lagerbasis)", .Dock = DockStyle.Top}})
        ' Docking is applied in reverse collection order, so the grid added first takes the space
        ' left by the top and bottom panels. Inside pnlLager, the label sits above the filter bar
        ' for the same reason.
        Controls.AddRange(New Control() {grdAdressen, oFilterleiste, pnlOben, pnlUnten, pnlLager})

        ' Data is loaded before the column and filter managers are created, so they attach to a
        ' grid that already has its columns. The empty condition also sets iGesamt.
        Laden("", "")
        oSpalten = New bnNETC1Manager.clsC1ColManager(grdAdressen)
        oFilterManager = New bnNETFilterManager(grdAdressen, GetType(clsAdresseZeile), oFilterleiste, oHauptfilter, oSpalten)
        grdAdressen.AllowFiltering = True
        oFilterManager.AfterDataSourceReloaded()
        LagerLaden("", "")
        ' The stock filter manager gets Nothing as its main filter and its own column manager, and
        ' it follows the same load, enable and notify order as the address grid.
        oLagerFilterManager = New bnNETFilterManager(grdLager, GetType(clsLagerartikelZeile), oLagerFilterleiste, Nothing, New bnNETC1Manager.clsC1ColManager(grdLager))
        grdLager.AllowFiltering = True
        oLagerFilterManager.AfterDataSourceReloaded()
        Console.WriteLine("Einheiten Init: " & ucEinheit.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten))
    End Sub

    ''' <summary>Das Ergebnis der Abfrage in der Datenbank der Art, wie clsBnNETInit sie einstellt.</summary>
    Private Shared Function Tabelle(ByVal eArt As DBArten, ByVal sSQL As String, ByVal sName As String) As DataTable
        ' Builds a new connection setup on every call. eArt selects the database path.
        Dim oConnect As New DBConnect
        oConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
        Using db As New clsConnDB, rs As New clsConnRS
            db.OpenDatabase(oConnect.GetDBPfad(eArt), 0, False, "", "")
            rs.Database = db
            rs.SQL(sSQL, sName)
            ' The first table of the result becomes the return value.
            Tabelle = rs.Dataset.Tables(0)
            db.CloseDatabase()
        End Using
    End Function

    ''' <summary>Lädt die Adressen mit der Bedingung und Sortierung des Filtermanagers.</summary>
    Private Sub Laden(ByVal sWhere As String, ByVal sOrder As String)
        Dim sSQL As String = "SELECT AdrNrGes, Name, Ort, Abteilung, Aktiv, Angelegt, Umsatz, Bemerkung FROM AdrAdressen"
        If sWhere <> "" Then sSQL &= " WHERE " & sWhere
        ' Without a sort order from the filter manager, rows are ordered by AdrNrGes.
        sSQL &= " ORDER BY " & If(sOrder <> "", sOrder, "AdrNrGes")
        grdAdressen.DataSource = Tabelle(DBArten.StammBasis, sSQL, "Adressen")
        ' Fixed header rows are subtracted, so only data rows are counted.
        Dim iAnzahl As Integer = grdAdressen.Rows.Count - grdAdressen.Rows.Fixed
        ' Filtered loads keep the last unfiltered total, so the bar shows the filtered share of
        ' all addresses.
        If sWhere = "" Then iGesamt = iAnzahl
        ' Der Balken zeichnet in Schritten (Step) und einen Schritt weiter: in Hundertsteln gezählt.
        pgbAnzahl.Step = 1
        ' Progress is counted in hundredths. With 250 addresses in total and 40 matching, Maximum
        ' is 25000 and Value is 4000. Max keeps Maximum at least 100 for an empty table, and Min
        ' caps Value when a filtered count exceeds the stored total.
        pgbAnzahl.Maximum = Math.Max(iGesamt, 1) * 100
        pgbAnzahl.Value = Math.Min(iAnzahl * 100, pgbAnzahl.Maximum)
        pgbAnzahl.Text = iAnzahl & " von " & iGesamt & " Adressen"
        Console.WriteLine("Geladen: " & iAnzahl & " Adressen  WHERE " & sWhere & "  ORDER BY " & sOrder)
    End Sub

    ''' <summary>Lädt die Lagerartikel mit ihrem Rohstoffgewicht (der Join der verknüpften Abfrage) und der Bedingung des Filtermanagers.</summary>
    Private Sub LagerLaden(ByVal sWhere As String, ByVal sOrder As String)
        ' The LEFT JOIN keeps articles that have no weight row, leaving Gewicht NULL for them. The
        ' default sort is A.LagerNr.
        grdLager.DataSource = Tabelle(DBArten.Lagerbasis, "SELECT A.LagerNr, A.Bezeichnung, Gewicht FROM hptl_LagerArtikelQualifikation A LEFT JOIN hptl_LagerGewichtRohstoffe ON A.LagerNr = hptl_LagerGewichtRohstoffe.LagerNr" &
                                      If(sWhere = "", "", " WHERE " & sWhere) & " ORDER BY " & If(sOrder <> "", sOrder, "A.LagerNr"), "Lagerartikel")
        Console.WriteLine("Geladen: " & (grdLager.Rows.Count - grdLager.Rows.Fixed) & " Lagerartikel  WHERE " & sWhere)
    End Sub

    Private Sub oLagerFilterManager_bnFilterChanged(sSQLWhere As String, sOrder As String) Handles oLagerFilterManager.bnFilterChanged
        LagerLaden(sSQLWhere, sOrder)
        ' The manager is notified only after the grid has its new data source.
        oLagerFilterManager.AfterDataSourceReloaded()
    End Sub

    Private Sub oFilterManager_bnFilterChanged(sSQLWhere As String, sOrder As String) Handles oFilterManager.bnFilterChanged
        Laden(sSQLWhere, sOrder)
        ' Same order as for stock items: reload first, then tell the manager the data source was
        ' replaced.
        oFilterManager.AfterDataSourceReloaded()
    End Sub

    Private Sub frmSteuerelemente_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' A missing file yields an empty saved state.
        Dim sGespeichert As String = If(File.Exists(sFilterDatei), File.ReadAllText(sFilterDatei), "")
        ' Fixed filters from the command line are passed together with the saved state; otherwise
        ' only the saved state is restored.
        If oFesteFilter.Count > 0 Then
            oFilterManager.InitFixedFilters(oFesteFilter, sGespeichert)
        Else
            oFilterManager.serializeStringFromGrundDaten(sGespeichert)
        End If
    End Sub

    Private Sub frmSteuerelemente_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Overwrites the file on every close.
        File.WriteAllText(sFilterDatei, oFilterManager.deserializeStringForGrundDaten())
    End Sub

    ''' <summary>Knopf oder F4: sucht Name, Ort und Bemerkung nach dem Text.</summary>
    Private Sub txtSuchen_Click(sender As Object, e As EventArgs) Handles txtSuchen.Click
        ' Doubling single quotes keeps the text inside the SQL string literals, so "d'Ort" becomes
        ' "d''Ort".
        Dim s As String = txtSuchen.Text.Trim.Replace("'", "''")
        ' Empty text passes an empty condition. The check box state is passed as the second
        ' argument.
        oFilterManager.setSQLSuchen(If(s = "", "", "Name LIKE '%" & s & "%' OR Ort LIKE '%" & s & "%' OR Bemerkung LIKE '%" & s & "%'"), chkMitFilter.Checked)
    End Sub

    Private Sub btnSpalten_Click(sender As Object, e As EventArgs) Handles btnSpalten.Click
        ' The menu is rebuilt on every click, so it shows the current columns and their
        ' visibility.
        mnuSpalten.Items.Clear()
        For Each oCol As C1.Win.C1FlexGrid.Column In grdAdressen.Cols
            ' Fixed columns are not listed.
            If oCol.Index < grdAdressen.Cols.Fixed Then Continue For
            Dim oItem As New ToolStripMenuItem(oCol.Caption) With {.Checked = oCol.Visible, .CheckOnClick = True, .Tag = oCol.Name}
            ' Each item captures its own loop variable, so toggling it changes only the column
            ' named in its Tag.
            AddHandler oItem.CheckedChanged, Sub(s, a) oSpalten.SpalteSichtbarSetzen(CStr(oItem.Tag), oItem.Checked)
            mnuSpalten.Items.Add(oItem)
        Next
        ' Opens the menu directly below the button.
        mnuSpalten.Show(btnSpalten, New Point(0, btnSpalten.Height))
    End Sub

    Private Sub ucEinheit_bnUnitChanged(sEinheit As String, nNachkommaStellen As Integer) Handles ucEinheit.bnUnitChanged
        lblEinheit.Text = "Einheit " & sEinheit & ", " & nNachkommaStellen & " Nachkommastellen"
    End Sub
End Class
