Imports System.Reflection
Imports ALVEDOR.Basics.Controls.bnNETControls.FilterAttribute
Imports ALVEDOR.Basics.Controls.bnNETControls

''' <summary>Zeilenklasse der Tests: Spalten der Tabelle AdrAdressen aus data/Stamm.sql.</summary>
Public Class clsTestZeile
    ''' <summary>
    ''' Each Filter attribute names table, field, SQL type and the display name used in chips and
    ''' menus. Filterdialog selects which dialog a header click opens.
    ''' </summary>
    <Filter(Tabelle:="adradressen", Feld:="AdrNrGes", Typ:="int", Anzeigename:="Nr.", Filterdialog:=FilterDialogType.Zahlen)>
    Public Property AdrNrGes As Integer
    <Filter(Tabelle:="adradressen", Feld:="Name", Typ:="nvarchar", Anzeigename:="Name")>
    Public Property Name As String
    <Filter(Tabelle:="adradressen", Feld:="Ort", Typ:="nvarchar", Anzeigename:="Ort")>
    Public Property Ort As String
    ''' <summary>
    ''' A fixed value list from the ja_nein lookup replaces free input for this boolean column.
    ''' </summary>
    <Filter(Tabelle:="adradressen", Feld:="Aktiv", Typ:="boolean", Anzeigename:="Aktiv", Filterdialog:=FilterDialogType.FestenWerteliste, LookupID:=clsLookUp.LookUpIDs.ja_nein)>
    Public Property Aktiv As Boolean
    <Filter(Tabelle:="adradressen", Feld:="Angelegt", Typ:="smalldatetime", Anzeigename:="Angelegt", Filterdialog:=FilterDialogType.Datum)>
    Public Property Angelegt As Date
    <Filter(Tabelle:="adradressen", Feld:="Umsatz", Typ:="double", Anzeigename:="Umsatz", Filterdialog:=FilterDialogType.Zahlen)>
    Public Property Umsatz As Double
    <Filter(Tabelle:="adradressen", Feld:="Bemerkung", Typ:="text", Anzeigename:="Bemerkung")>
    Public Property Bemerkung As String
End Class

''' <summary>Zeilenklasse mit der verknüpften Abfrage "Rohstoff vorhanden" (Lagerbasis).</summary>
Public Class clsLagerZeile
    ''' <summary>
    ''' LookupID ties this column to the joined query HauptlagerRohstoffVorhanden in clsJoined.
    ''' </summary>
    <Filter(Tabelle:="hptl_lagerartikelqualifikation", Feld:="Gewicht", Typ:="int", Anzeigename:="Rohstoff", Filterdialog:=FilterDialogType.StrukturierteDaten_, LookupID:=clsJoined.IDs.HauptlagerRohstoffVorhanden)>
    Public Property Gewicht As Double
End Class

''' <summary>
''' Ein Fenster wie beim Anwender: Grid, Filterleiste und bnNETFilterManager; Klicks gehen an das Grid,
''' bnFilterChanged lädt neu (hier: merkt WHERE und ORDER BY) und ruft AfterDataSourceReloaded.
''' </summary>
Public Class clsFenster
    Implements IDisposable

    Public ReadOnly oForm As New Form With {.Width = 900, .Height = 500, .StartPosition = FormStartPosition.Manual}
    Public ReadOnly oGrid As New C1.Win.C1FlexGrid.C1FlexGrid With {.Dock = DockStyle.Fill}
    Public ReadOnly oLeiste As New bnNETFilterleiste With {.Dock = DockStyle.Top}
    Public ReadOnly oSpalten As bnNETC1Manager.clsC1ColManager
    ''' <summary>
    ''' WithEvents lets oManager_bnFilterChanged receive the manager's events.
    ''' </summary>
    Public WithEvents oManager As bnNETFilterManager
    ''' <summary>
    ''' sWhere, sOrder and iNeuLaden are written only by the event handler. iNeuLaden counts how
    ''' often a reload was requested.
    ''' </summary>
    Public sWhere As String = ""
    Public sOrder As String = ""
    Public iNeuLaden As Integer = 0

    Public Sub New(Optional oZeilenTyp As Type = Nothing)
        If oZeilenTyp Is Nothing Then oZeilenTyp = GetType(clsTestZeile)
        ' Reading Pfad first sets up culture, databases and AppPath before the manager is built.
        Dim sDaten As String = Testdaten.Pfad
        Dim dt As New DataTable
        ' One DataTable column per property, with the property's name and type, so grid columns
        ' line up with the Filter attributes by name.
        For Each p As PropertyInfo In oZeilenTyp.GetProperties()
            dt.Columns.Add(p.Name, p.PropertyType)
        Next
        oGrid.DataSource = dt
        oForm.Controls.Add(oGrid)
        oForm.Controls.Add(oLeiste)
        ' Showing the form and pumping messages lays out the grid, so Left and WidthDisplay hold
        ' real values for the click helpers.
        oForm.Show()
        Application.DoEvents()
        ' The column manager is created first because the filter manager takes it as an argument.
        oSpalten = New bnNETC1Manager.clsC1ColManager(oGrid)
        oManager = New bnNETFilterManager(oGrid, oZeilenTyp, oLeiste, Nothing, oSpalten)
        oGrid.AllowFiltering = True
        ' Called once here, as after a first load, and again after every filter change.
        oManager.AfterDataSourceReloaded()
    End Sub

    ''' <summary>
    ''' Records the WHERE and ORDER BY instead of loading data, counts the call, and then tells the
    ''' manager the data source was reloaded, as a real window does.
    ''' </summary>
    Private Sub oManager_bnFilterChanged(sSQLWhere As String, sOrder As String) Handles oManager.bnFilterChanged
        sWhere = sSQLWhere
        Me.sOrder = sOrder
        iNeuLaden += 1
        oManager.AfterDataSourceReloaded()
    End Sub

    ''' <summary>Linksklick im Spaltenkopf: rechts am Rand öffnet den Filter, sonst wird sortiert.</summary>
    Public Sub KopfKlick(sSpalte As String, bFilter As Boolean)
        Dim oCol = oGrid.Cols(sSpalte)
        ' The filter point is 8 pixels left of the column's right edge; the sort point is 10
        ' pixels right of its left edge. y = 5 lies in the header row.
        Dim x As Integer = oCol.Left + If(bFilter, oCol.WidthDisplay - 8, 10)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(oGrid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, 5, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>Öffnet den Filterdialog der Spalte und gibt ihn zurück.</summary>
    Public Function FilterOeffnen(sSpalte As String) As Form
        KopfKlick(sSpalte, True)
        ' Last throws if the click opened no filter dialog, which makes a failed click visible at
        ' once.
        Return Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = "frmFilterBaseForm")
    End Function

    Public Shared Function Steuerelement(Of T As Control)(oDialog As Control, sName As String) As T
        ' Find searches nested controls as well. First throws when the name is missing.
        Return DirectCast(oDialog.Controls.Find(sName, True).First(), T)
    End Function

    ''' <summary>Texte der Filterelemente in der Leiste.</summary>
    Public Function Chips() As List(Of String)
        ' Each child of pnlFilterElemente is one chip, read through its lblBezeichnung label.
        Return oLeiste.Controls.Find("pnlFilterElemente", True).First().Controls.Cast(Of Control)() _
            .Select(Function(c) Steuerelement(Of Label)(c, "lblBezeichnung").Text).ToList()
    End Function

    Public Shared Sub Ok(oDialog As Form)
        ' DoEvents lets the dialog close and the resulting bnFilterChanged finish before the
        ' caller checks sWhere.
        oDialog.AcceptButton.PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oForm.Close()
        oForm.Dispose()
    End Sub
End Class
