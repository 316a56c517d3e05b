' Connects a C1FlexGrid, a filter bar, an optional main filter and a column manager so that
' filtering and sorting are turned into SQL text instead of being done inside the grid. At
' construction, every public property of the given data-source type that carries a FilterAttribute
' becomes one clsFilterManagerFeld in oFilterManagerFelder, and that list is the state all other
' members read and change. Filter dialogs are opened from a header click or from the filter bar,
' and when a dialog is deactivated its values become the field's where clause and display text.
' sSQLWhere joins the search text with every active clause, and bnFilterChanged sends that text
' and the current order text to subscribers. The order of calls matters: the constructor reads the
' fields before it deactivates any and before InitGrid runs, and AfterDataSourceReloaded reapplies
' the grid state and the saved scroll position after each reload.
Option Strict On
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports System.Text
Imports ALVEDOR.Basics.Controls.bnNETControls

Namespace bnNETFilter
Public Class bnNETFilterManager
    Implements IDisposable

    ''' <summary>
    ''' Raised by OnFilterChanged, bnHauptFilterChanged, a handled header sort and an OK from the
    ''' main-filter dialog; each raise recomputes sSQLWhere and passes the current sQrderBy.
    ''' </summary>
    Public Event bnFilterChanged(ByVal sSQLWhere As String, ByVal sOrder As String)
    ''' <summary>
    ''' Public instance properties of this type are scanned in readFilterManagerFelder, so it must
    ''' be set before that call, as the constructor does.
    ''' </summary>
    Public Property bnAttributKlasse As Type
    ''' <summary>
    ''' Raised only for UserDefinedFilterDialog fields; the handler fills the ByRef control, and if
    ''' it leaves Nothing, ShowFilterDialog returns without showing a form.
    ''' </summary>
    Public Event bnGiveMeFilterControl(ByVal SpaltenName As String, ByRef FilterControl As IBnNETFilterControl)
    ''' <summary>
    ''' Raised for UserDefinedFilterDialog fields; the handler's ByRef writes reach the field
    ''' because VB copies property arguments passed ByRef back after the call.
    ''' </summary>
    Public Event bnGiveMeSQLWhereClause(ByVal SpaltenName As String, ByRef sSQLWhereClause As String, ByRef sFilterElementText As String)
#Region "properties"
    ''' <summary>
    ''' WithEvents so that BeforeSort and MouseDown of this grid are handled below.
    ''' </summary>
    Public WithEvents bnC1FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' May be Nothing; every use except bnHauptFilterChanged checks for that first.
    ''' </summary>
    Private WithEvents _Hauptfilter As IBnNETHauptfilter
    ''' <summary>
    ''' Its SpalteSichtbarGeändert event removes the filter of a column that is hidden.
    ''' </summary>
    Private WithEvents _C1ColManager As bnNETC1Manager.clsC1ColManager
    ''' <summary>
    ''' Set while the attributes are read, to the field whose attribute has IsHauptfilter; with
    ''' several such properties the last one read wins, and it stays Nothing when none exists.
    ''' </summary>
    Private _oFeldHauptfilter As clsFilterManagerFeld
#End Region
#Region "sSQL"
    ''' <summary>
    ''' Empty until the first handled header sort, after which it holds "&lt;field order clause&gt;
    ''' asc" or "&lt;field order clause&gt; desc".
    ''' </summary>
    Public Property sQrderBy As String = ""
    ''' <summary>
    ''' Free search condition; sSQLWhere puts it first, in parentheses unless it contains "RechAdr
    ''' IN".
    ''' </summary>
    Public Property sSQLSuchen As String = ""
    Public Property bSQLSuchenMitFilter As Boolean = False
    ''' <summary>
    ''' Appended only by sSQLWhereOhneFeld, that is, to the context given to a filter dialog, and
    ''' not to sSQLWhere.
    ''' </summary>
    Public Property sFixedSQLWhereClause As String = ""
    ''' <summary>
    ''' Starts True, so a first setSQLSuchen call with filters on counts as no change and raises the
    ''' filter event directly.
    ''' </summary>
    Private bSQLSuchenMitFilterLastTime As Boolean = True
    ''' <summary>
    ''' Holds the search text while disableFilterWithoutFilterChangedEvent has it cleared.
    ''' </summary>
    Private sSuchenTmp As String = ""
    ''' <summary>
    ''' With filters off, the main-filter field is deactivated and the bar either restores its state
    ''' from before the search (empty search) or disables its filters. With filters on, a mode
    ''' switch since the last call restores the bar, and an unchanged mode raises OnFilterChanged
    ''' directly. The scroll position is saved first so AfterDataSourceReloaded can restore it.
    ''' </summary>
    Public Sub setSQLSuchen(ByVal sSQLSuchen As String, ByVal bSQLSuchenMitFilter As Boolean)
        Me.sSQLSuchen = sSQLSuchen
        Me.bSQLSuchenMitFilter = bSQLSuchenMitFilter
        _FlexGridScrollbarPosition = Me.bnC1FlexGrid.ScrollPosition
        If bSQLSuchenMitFilter = False Then
            If Not _oFeldHauptfilter Is Nothing Then _oFeldHauptfilter.bActive = False
            If String.IsNullOrEmpty(sSQLSuchen) Then
                oFilterLeiste.restoreActiveBeforeSearch()
            Else
                oFilterLeiste.disableFilters()
            End If
        Else
            If bSQLSuchenMitFilter <> bSQLSuchenMitFilterLastTime Then
                oFilterLeiste.restoreActiveBeforeSearch()
            Else
                OnFilterChanged()
            End If
            If Not _oFeldHauptfilter Is Nothing Then _oFeldHauptfilter.bActive = True
        End If
        bSQLSuchenMitFilterLastTime = bSQLSuchenMitFilter
    End Sub
    ''' <summary>
    ''' Stashes and clears the search and switches off the bar, the main filter and grid filtering
    ''' without raising bnFilterChanged. Calls must alternate with the enable method, because a
    ''' second disable in a row would stash the already-cleared empty text.
    ''' </summary>
    Public Sub disableFilterWithoutFilterChangedEvent()
        sSuchenTmp = sSQLSuchen
        sSQLSuchen = ""
        oFilterLeiste.Enabled = False
        If Not _Hauptfilter Is Nothing Then _Hauptfilter.bnEnabled = False
        bnC1FlexGrid.AllowFiltering = False
    End Sub
    ''' <summary>
    ''' Restores the stashed search text and switches filtering back on, again without raising
    ''' bnFilterChanged; the filtered-column glyph is reassigned before grid filtering is allowed
    ''' again.
    ''' </summary>
    Public Sub enableFilterWithoutFilterChangedEvent()
        sSQLSuchen = sSuchenTmp
        oFilterLeiste.Enabled = True
        If Not _Hauptfilter Is Nothing Then _Hauptfilter.bnEnabled = True
        bnC1FlexGrid.Glyphs(GlyphEnum.FilteredColumn) = My.Resources.filter
        bnC1FlexGrid.AllowFiltering = True
    End Sub
    ''' <summary>
    ''' Builds the where text from the search part followed by each active field clause, joined by "
    ''' and ". Example: search "x=1" and one active field "a IN (1,2)" give "(x=1) and a IN (1,2)".
    ''' Reading this property also marks the dummy filter of each such field's grid column active,
    ''' so the header shows the filter glyph.
    ''' </summary>
    Public ReadOnly Property sSQLWhere As String
        Get
            Dim oBuilder As New StringBuilder()
            If sSQLSuchen.Contains("RechAdr IN") = False Then
                If sSQLSuchen.Length > 0 Then
                    oBuilder.Append("(").Append(sSQLSuchen).Append(")")
                End If

                ' When the wrapped search text starts with three opening brackets, has no closing
                ' triple anywhere and has more opening than closing brackets, one or two brackets
                ' are added so the text ends in
                ' ")))". Example: "((a=1) or (b=2)" becomes "(((a=1) or (b=2))", which ends in
                ' "))", so one more ")" is added, giving "(((a=1) or (b=2)))".
                If oBuilder.ToString().StartsWith("(((") And _
                   (oBuilder.ToString().EndsWith("))") Or oBuilder.ToString().EndsWith(")")) Then
                    ' Split on a bracket yields one more piece than there are brackets, so
                    ' comparing the two piece counts compares the number of opening and closing
                    ' brackets.
                    If oBuilder.ToString().Contains(")))") = False AndAlso _
                       oBuilder.ToString().Split("("c).Length > oBuilder.ToString().Split(")"c).Length Then
                        If oBuilder.ToString().EndsWith("))") Then
                            oBuilder = oBuilder.Append(")")
                        Else
                            oBuilder = oBuilder.Append("))")
                        End If
                    End If
                End If
            Else
                ' A search containing "RechAdr IN" is taken as it stands, without parentheses or
                ' bracket repair.
                oBuilder.Append(sSQLSuchen)
            End If

            ' Clauses appear in list order, which is the order the properties were read in
            ' readFilterManagerFelder.
            For Each oFilterManagerFeld In oFilterManagerFelder
                If oFilterManagerFeld.bActive And Not String.IsNullOrEmpty(oFilterManagerFeld.sSQLWhereClause) Then
                    ' Only a column that exists in the grid and has an active filter gets flagged.
                    ' The DirectCast expects the clsC1CustomDummyFilter that InitGrid assigns, and
                    ' the clause is appended whether or not a column exists.
                    If Not Me.bnC1FlexGrid.Cols(oFilterManagerFeld.sID) Is Nothing Then
                        If Not Me.bnC1FlexGrid.Cols(oFilterManagerFeld.sID).ActiveFilter Is Nothing Then
                            Dim oCd As clsC1CustomDummyFilter
                            oCd = DirectCast(Me.bnC1FlexGrid.Cols(oFilterManagerFeld.sID).ActiveFilter, clsC1CustomDummyFilter)
                            oCd.bActive = True
                        End If
                    End If
                    ' The separator is written only between parts, so with no search and no active
                    ' field the result is an empty string.
                    If (oBuilder.Length > 0) Then oBuilder.Append(" and ")
                    oBuilder.Append(oFilterManagerFeld.sSQLWhereClause)
                End If
            Next
            Return oBuilder.ToString()
        End Get
    End Property
    ''' <summary>
    ''' Default indexer that gives the same join as sSQLWhere but leaves out the given field
    ''' (matched by sID) and appends sFixedSQLWhereClause. It skips the "RechAdr IN" rule, the
    ''' bracket repair and the column flagging. Example: search empty, A active "a=1", B active
    ''' "b=2", fixed "c=3", asked without B gives "a=1 and c=3".
    ''' </summary>
    Default Friend ReadOnly Property sSQLWhereOhneFeld(ByVal oOhnefeld As clsFilterManagerFeld) As String
        Get
            Dim oBuilder As New StringBuilder()
            If sSQLSuchen.Length > 0 Then
                oBuilder.Append("(").Append(sSQLSuchen).Append(")")
            End If
            For Each oFilterManagerFeld In oFilterManagerFelder
                If oFilterManagerFeld.sID <> oOhnefeld.sID Then
                    If oFilterManagerFeld.bActive And Not String.IsNullOrEmpty(oFilterManagerFeld.sSQLWhereClause) Then
                        If oBuilder.Length > 0 Then oBuilder.Append(" and ")
                        oBuilder.Append(oFilterManagerFeld.sSQLWhereClause)
                    End If
                End If
            Next
            If Not String.IsNullOrEmpty(sFixedSQLWhereClause) Then
                If oBuilder.Length > 0 Then oBuilder.Append(" and ")
                oBuilder.Append(sFixedSQLWhereClause)
            End If

            Return oBuilder.ToString()
        End Get
    End Property
    Public Property oC1FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' WithEvents so the bar's OnNewFilter, OnNewFilterSelected, OnFilterEdit and OnFilterChanged
    ''' events reach the handlers below.
    ''' </summary>
    Public WithEvents oFilterLeiste As bnNETFilterleiste
#End Region
    ''' <summary>
    ''' Only references are kept, despite the ByRef parameters. The optional array names field IDs
    ''' whose dialog type is switched to Keiner after reading, which makes them unfilterable.
    ''' </summary>
    Sub New(ByRef c1Flexgrid As C1.Win.C1FlexGrid.C1FlexGrid, _
            ByRef datasourceType As Type, _
            ByRef oFilterLeiste As bnNETFilterleiste, _
            _Hauptfilter As IBnNETHauptfilter, _
            ByRef _C1ColManager As bnNETC1Manager.clsC1ColManager, _
            Optional ByVal oListOfColumnsToBeDeactivated() As String = Nothing _
            )
        Me._C1ColManager = _C1ColManager
        Me._Hauptfilter = _Hauptfilter
        Me.bnC1FlexGrid = c1Flexgrid
        Me.oFilterLeiste = oFilterLeiste

        Me.bnAttributKlasse = datasourceType

        ' The list must exist before readFilterManagerFelder, which clears and fills it.
        Me.oFilterManagerFelder = New List(Of clsFilterManagerFeld)

        Me.readFilterManagerFelder()

        ' Runs after reading, since it looks fields up by sID in the filled list.
        deactivateFilters(oListOfColumnsToBeDeactivated)

        ' The main filter is initialised only when both the control and an attributed main-filter
        ' field exist; it gets that field's ID, its value list and its parameter object.
        If Not _Hauptfilter Is Nothing And Not _oFeldHauptfilter Is Nothing Then
            _Hauptfilter.bnHauptFilterInitialisieren(_oFeldHauptfilter.sID, _oFeldHauptfilter.oWerte, _oFeldHauptfilter.oDBParameter)
        End If

        ' Runs last, so that grid columns reflect the dialog types already changed by
        ' deactivateFilters.
        Me.InitGrid()

    End Sub
    ''' <summary>
    ''' Makes the grid show the SQL filter state. For each field with a grid column of the same
    ''' name, Keiner disables filtering; any other type gets Custom filtering with a fresh dummy
    ''' filter, flagged active when the field is active with a clause. A fresh dummy filter replaces
    ''' the old one on each call, so no earlier flag carries over.
    ''' </summary>
    Private Sub InitGrid()
        For Each oFeld As clsFilterManagerFeld In Me.oFilterManagerFelder
            If bnC1FlexGrid.Cols.Contains(oFeld.sID) Then
                If oFeld.tFilterdialog = FilterAttribute.FilterDialogType.Keiner Then
                    bnC1FlexGrid.Cols(oFeld.sID).AllowFiltering = C1.Win.C1FlexGrid.AllowFiltering.None
                Else
                    bnC1FlexGrid.Cols(oFeld.sID).AllowFiltering = C1.Win.C1FlexGrid.AllowFiltering.Custom
                    Dim oCd As New clsC1CustomDummyFilter
                    If oFeld.bActive And Not String.IsNullOrEmpty(oFeld.sSQLWhereClause) Then
                        oCd.bActive = True
                    End If
                    bnC1FlexGrid.Cols(oFeld.sID).Filter = oCd
                End If
            End If
        Next
        ' Starts at -1, so no sort is reapplied before the first handled header sort, and column 0
        ' is never reapplied. Afterwards the remembered column and direction are sorted again
        ' after each reload.
        If iCurrentSortColumn > 0 Then
            bUnterueckeSort = False
            If sCurrentSortColumnSortDirection = "desc" Then
                bnC1FlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Descending, iCurrentSortColumn)
            Else
                bnC1FlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, iCurrentSortColumn)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Setzt in bestimmten Situationen feste Filtereinstellungen, in der Form:
    ''' 
    ''' Name des Feldes, vgl. clsFilterManagerFeld .sid = Werte 
    ''' </summary>
    ''' <param name="oDic"></param>
    ''' <remarks></remarks>
    Public Sub InitFixedFilters(ByVal oDic As Dictionary(Of String, String), s As String)
        ' Fixes filters from key/value pairs: each key is matched to a field by sID (keys with no
        ' match are skipped), the value is added to the field's values without clearing the
        ' existing ones, and the field is locked so ShowFilterDialog refuses it. Visible indexes
        ' are handed out in dictionary order starting at 0.
        Dim iVisibleFilters As Integer = 0
        For Each oDicEntry As KeyValuePair(Of String, String) In oDic
            For Each oFeld_ As clsFilterManagerFeld In oFilterManagerFelder
                If oFeld_.sID = oDicEntry.Key Then
                    Dim sValue As String
                    ' For this ID the value is cut to the text after the first "(" minus its last
                    ' character, so "abc (12)" becomes "12". A value without "(" loses only its
                    ' last character, and an empty value makes Substring throw.
                    If oFeld_.sID = "Monteure" Then
                        Dim spartial = oDicEntry.Value.Substring(oDicEntry.Value.IndexOf("(") + 1)
                        sValue = spartial.Substring(0, spartial.Length - 1)
                        oFeld_.oWerte.Add(sValue)
                    Else
                        oFeld_.oWerte.Add(oDicEntry.Value)
                    End If

                    ' A locked field makes ShowFilterDialog show a message instead of a dialog.
                    oFeld_.bLocked = True
                    oFeld_.iIndexOfVisibleFilters = iVisibleFilters
                    iVisibleFilters = iVisibleFilters + 1
                    ' Filterdialoge setzen
                    Select Case oFeld_.tFilterdialog
                        ' StrukturierteDaten passes False as the third argument, while
                        ' FestenWerteliste and StrukturierteDaten_ pass True; everything else
                        ' about the call is the same.
                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                            oFeld_.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDaten(oFeld_.oDBParameter, oFeld_.oWerte, False)
                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.FestenWerteliste _
                             , Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten_
                            oFeld_.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDaten(oFeld_.oDBParameter, oFeld_.oWerte, True)

                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Datum
                            ' No date dialog is open for a fixed field, so the date cases build the
                            ' time spans from the field's own values ("start|end" or one day, as
                            ' the dialog reads them back); "ohne Datum" is no span.
                            oFeld_.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerDatum(oFeld_.oDBParameter, oFeld_.oWerte, oFeld_.oWerte.Where(Function(w) w <> "ohne Datum").Select(Function(w) New clsTimeSpan(w)).ToList())

                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Zahlen
                            oFeld_.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerZahlen(oFeld_.oDBParameter, oFeld_.oWerte)

                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.DatumMitJoin
                            oFeld_.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerDatumMitJoin(oFeld_.oDBParameter, oFeld_.oWerte, oFeld_.oWerte.Where(Function(w) w <> "ohne Datum").Select(Function(w) New clsTimeSpan(w)).ToList())

                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.UserDefinedFilterDialog
                            ' The handler writes the clause and the display text, so the second
                            ' Select has nothing left to do for this type.
                            RaiseEvent bnGiveMeSQLWhereClause(oFeld_.sID, oFeld_.sSQLWhereClause, oFeld_.sFilterElementText)
                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Keiner
                            ' Kann nicht sein!
                    End Select
                    ' Umstellung auf elektronische Lagerbuchführung
                    ' Filtertext setzen (analog bei clsLANManager: cntMain_SelectComplete)
                    ' Text wird nun benötigt um im "Sperrfilterbetrieb" über den x-Button die Anzeige zu aktualisieren
                    Select Case oFeld_.tFilterdialog
                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                            oFeld_.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oFeld_.sName, oFeld_.oWerte)

                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.DatumMitJoin
                            oFeld_.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oFeld_.sName, oFeld_.oWerte)

                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.FestenWerteliste _
                             , Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten_
                            ' Hole Behälterart-Bezeichnung (aus LookUp-Category) als FilterText
                            Dim sFilterText As String
                            '   Beim Monteurfilter ist kein Lookup vorhanden. Da der aktuelle Monteur bereits ausgewertet ist
                            '   der Monteur aber auch nur ein Text und kein richtiger Filter ist, wird in folgender Funktion
                            '   nur KeineVerwendung ausgewertet. Durch meine If Abfrage ist jetzt eine Anzeige des eingeschränkten
                            '   Monteurs möglich. Andere Filter, welche eingeschränkt werden sollen, können einfach mit einfügt werden
                            '   oder es muss eine Art FixedLookUpFilter hinzugefügt werden
                            sFilterText = ""
                            ' This ID uses the raw dictionary value as its text. Every other field
                            ' looks the text up by LookUpId, using the value converted by CInt,
                            ' which throws for non-numeric text.
                            If oFeld_.sID = "Monteure" Then
                                sFilterText = oDicEntry.Value
                            Else
                                sFilterText = clsLookUp.GetDictionaryByIndex(oFeld_.oDBParameter.LookUpId)(CInt(oDicEntry.Value))
                            End If
                            Dim oList As New List(Of String)
                            oList.Add(sFilterText)
                            ' Only the looked-up text, not the stored values, goes into the
                            ' display text.
                            oFeld_.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oFeld_.sName, oList)
                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Datum
                            oFeld_.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oFeld_.sName, oFeld_.oWerte)
                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Zahlen
                            oFeld_.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerZahlen(oFeld_.sName, oFeld_.oWerte)
                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.UserDefinedFilterDialog
                        Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Keiner
                            ' Kann nicht sein!
                    End Select
                    ' Only the first field with a matching sID is filled for each pair.
                    Exit For
                End If
            Next
        Next

        ' The serialized state s is applied to the same list after the fixed values are set, and
        ' then the filter bar is rebuilt from the whole list.
        clsFilterManagerFeld.deserializeStringIntoList(s, Me.oFilterManagerFelder)

        ' weitere Aktionen
        oFilterLeiste.setFilters(Me.oFilterManagerFelder)
    End Sub
    ''' <summary>
    ''' Returns the current field list as a string from clsFilterManagerFeld.serializeList, whatever
    ''' the name suggests; serializeStringFromGrundDaten parses such a string back in.
    ''' </summary>
    Public Function deserializeStringForGrundDaten() As String
        Dim oList As List(Of clsFilterManagerFeld) = Me.oFilterManagerFelder
        Dim sResult As String = clsFilterManagerFeld.serializeList(oList)
        Me.oFilterManagerFelder = oList
        Return sResult
    End Function
    ''' <summary>
    ''' Parses the string into the existing field list and rebuilds the filter bar from it.
    ''' </summary>
    Public Sub serializeStringFromGrundDaten(ByRef s As String)
        ' Deserialize filter information 
        clsFilterManagerFeld.deserializeStringIntoList(s, Me.oFilterManagerFelder)
        ' weitere Aktionen
        oFilterLeiste.setFilters(Me.oFilterManagerFelder)
    End Sub
    ''' <summary>
    ''' Wird innerhalb der Konversion alter Grunddaten gebraucht.
    ''' </summary>
    ''' <param name="sFeldID"></param>
    ''' <param name="s1"></param>
    ''' <param name="s2"></param>
    ''' <remarks></remarks>
    Public Sub ConvertOldGrunddatenFuerProjekt(ByVal sFeldID As String, ByVal s1 As String, ByVal s2 As String)
        ' The field is found case-insensitively (the last match wins). The new visible index is
        ' one past the highest existing one: indexes 0 and 2 give 3, and an empty list gives 0.
        ' Nothing changes unless a field is found and s1 is not empty.
        Dim oFeld As clsFilterManagerFeld = Nothing
        Dim iVisibleFilters As Integer = 0
        For Each oFilterManagerFeld As clsFilterManagerFeld In Me.oFilterManagerFelder
            If oFilterManagerFeld.sID.ToLower = sFeldID.ToLower Then
                oFeld = oFilterManagerFeld
            End If
            If oFilterManagerFeld.iIndexOfVisibleFilters >= iVisibleFilters Then
                iVisibleFilters = oFilterManagerFeld.iIndexOfVisibleFilters + 1
            End If
        Next
        If Not oFeld Is Nothing And Not String.IsNullOrEmpty(s1) Then
            oFeld.iIndexOfVisibleFilters = iVisibleFilters
            ' Each handled type replaces the field's values, rebuilds its clause and display text,
            ' and activates it.
            Select Case oFeld.tFilterdialog
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                    oFeld.oWerte.Clear()
                    oFeld.oWerte.Add(s1)
                    oFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDaten(oFeld.oDBParameter, oFeld.oWerte, False)
                    oFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oFeld.sName, oFeld.oWerte)
                    oFeld.bActive = True
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.FestenWerteliste
                    oFeld.oWerte.Clear()
                    oFeld.oWerte.Add(s1)
                    oFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDaten(oFeld.oDBParameter, oFeld.oWerte, True)
                    oFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oFeld.sName, oFeld.oWerte)
                    oFeld.bActive = True
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Datum
                    ' Monat anhand Param s1 übergeben 
                    Dim oDataTable As DataTable = Nothing
                    Dim oTimeSpan As New clsTimeSpan()

                    ' erzeuge timeSpan von Tag x.x.x bis y.y.y
                    ' erzeuge Datatable anhand von timeSpan
                    ' wandle timeSpan in SQLWhereString um
                    ' aufruf von erzeugeWhereClauseFuerDatum mit timeSpan und erstelltem Datatable
                    Dim oDBManager As clsDBManager = clsDBManager.Instance
                    ' s1 is a month number and s2 a year. A positive s1 spans the first to the
                    ' last day of that month, and 0 or less spans the whole year. The text is
                    ' built in day.month.year order and read by CDate in the current culture; a
                    ' non-numeric s1 makes CInt throw.
                    If CInt(s1) > 0 Then
                        oTimeSpan.dtmStart = CDate("01." & s1 & "." & s2)
                        oTimeSpan.dtmEnd = CDate("01." & s1 & "." & s2).AddMonths(1).AddDays(-1)
                    Else
                        oTimeSpan.dtmStart = CDate("01.01." & s2)
                        oTimeSpan.dtmEnd = CDate("01.01." & s2).AddYears(1).AddDays(-1)
                    End If

                    ' The range is placed in SQLWhereGesetzeFilter before the date table is
                    ' fetched, and is cleared only in the branch that found rows.
                    oFeld.oDBParameter.SQLWhereGesetzeFilter = oTimeSpan.toSQLWhereString(oFeld.oDBParameter.SpaltenName, "")

                    oDataTable = oDBManager.erzeugeDatatableFuerDatum(oFeld.oDBParameter)

                    Dim oTimeSpanListe As List(Of clsTimeSpan) = New List(Of clsTimeSpan)
                    oFeld.oWerte.Clear()
                    oTimeSpanListe.Clear()
                    ' The span takes its start from the last row and its end from the first row,
                    ' and every row's date becomes a value string. With no rows, the values stay
                    ' cleared, the field stays inactive and the range is left on the parameter.
                    If oDataTable.Rows.Count > 0 Then
                        oTimeSpan.dtmStart = CDate(oDataTable.Rows(oDataTable.Rows.Count - 1)(0))
                        oTimeSpan.dtmEnd = CDate(oDataTable.Rows(0)(0))
                        oTimeSpanListe.Add(oTimeSpan)
                        For Each oDataRow As DataRow In oDataTable.Rows
                            oFeld.oWerte.Add((CDate(oDataRow(0))).ToString)
                        Next
                        oFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerDatum(oFeld.oDBParameter, oFeld.oWerte, oTimeSpanListe)
                        oFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerDatum(oFeld.sName, oFeld.oWerte, oTimeSpanListe)
                        oFeld.bActive = True

                        oFeld.oDBParameter.SQLWhereGesetzeFilter = ""
                    End If
                ' Numbers use a four-slot value list: the operator "=", the number from s1 and two
                ' empty slots, which erzeugeWhereClauseFuerZahlen and the text builder read.
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Zahlen
                    oFeld.oWerte.Clear()
                    oFeld.oWerte.Add("=")
                    oFeld.oWerte.Add(s1)
                    oFeld.oWerte.Add("")
                    oFeld.oWerte.Add("")
                    oFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerZahlen(oFeld.oDBParameter, oFeld.oWerte)
                    oFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerZahlen(oFeld.sName, oFeld.oWerte)
                    oFeld.bActive = True
                ' For DatumMitJoin nothing is set, although the visible index has already been
                ' assigned above.
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.DatumMitJoin
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Wird innerhalb der Konversion alter Grunddaten gebraucht.
    ''' </summary>
    ''' <param name="sFeldID"></param>
    ''' <param name="s1"></param>
    ''' <param name="s2"></param>
    ''' <remarks></remarks>
    Public Sub ConvertOldGrunddatenFuerGuMVW(ByVal sFeldID As String, ByVal s1 As String, ByVal s2 As String)
        ' Repeats the steps of ConvertOldGrunddatenFuerProjekt exactly: case-insensitive lookup,
        ' the next visible index, and the same per-type handling of s1 and s2. A change to one
        ' method should be checked against the other.
        Dim oFeld As clsFilterManagerFeld = Nothing
        Dim iVisibleFilters As Integer = 0
        For Each oFilterManagerFeld As clsFilterManagerFeld In Me.oFilterManagerFelder
            If oFilterManagerFeld.sID.ToLower = sFeldID.ToLower Then
                oFeld = oFilterManagerFeld
            End If
            If oFilterManagerFeld.iIndexOfVisibleFilters >= iVisibleFilters Then
                iVisibleFilters = oFilterManagerFeld.iIndexOfVisibleFilters + 1
            End If
        Next
        If Not oFeld Is Nothing And Not String.IsNullOrEmpty(s1) Then
            oFeld.iIndexOfVisibleFilters = iVisibleFilters
            Select Case oFeld.tFilterdialog
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                    oFeld.oWerte.Clear()
                    oFeld.oWerte.Add(s1)
                    oFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDaten(oFeld.oDBParameter, oFeld.oWerte, False)
                    oFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oFeld.sName, oFeld.oWerte)
                    oFeld.bActive = True
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.FestenWerteliste
                    oFeld.oWerte.Clear()
                    oFeld.oWerte.Add(s1)
                    oFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDaten(oFeld.oDBParameter, oFeld.oWerte, True)
                    oFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oFeld.sName, oFeld.oWerte)
                    oFeld.bActive = True
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Datum
                    ' Monat anhand Param s1 übergeben 
                    Dim oDataTable As DataTable = Nothing
                    Dim oTimeSpan As New clsTimeSpan()

                    ' erzeuge timeSpan von Tag x.x.x bis y.y.y
                    ' erzeuge Datatable anhand von timeSpan
                    ' wandle timeSpan in SQLWhereString um
                    ' aufruf von erzeugeWhereClauseFuerDatum mit timeSpan und erstelltem Datatable
                    Dim oDBManager As clsDBManager = clsDBManager.Instance
                    ' As in the project variant: s1 above 0 picks one month of year s2, otherwise
                    ' the whole year, and CInt throws on non-numeric text.
                    If CInt(s1) > 0 Then
                        oTimeSpan.dtmStart = CDate("01." & s1 & "." & s2)
                        oTimeSpan.dtmEnd = CDate("01." & s1 & "." & s2).AddMonths(1).AddDays(-1)
                    Else
                        oTimeSpan.dtmStart = CDate("01.01." & s2)
                        oTimeSpan.dtmEnd = CDate("01.01." & s2).AddYears(1).AddDays(-1)
                    End If

                    oFeld.oDBParameter.SQLWhereGesetzeFilter = oTimeSpan.toSQLWhereString(oFeld.oDBParameter.SpaltenName, "")

                    oDataTable = oDBManager.erzeugeDatatableFuerDatum(oFeld.oDBParameter)

                    Dim oTimeSpanListe As List(Of clsTimeSpan) = New List(Of clsTimeSpan)
                    oFeld.oWerte.Clear()
                    oTimeSpanListe.Clear()
                    ' The field is activated only when the date query returned rows; the clause
                    ' and text are built from the single span and all row dates.
                    If oDataTable.Rows.Count > 0 Then
                        oTimeSpan.dtmStart = CDate(oDataTable.Rows(oDataTable.Rows.Count - 1)(0))
                        oTimeSpan.dtmEnd = CDate(oDataTable.Rows(0)(0))
                        oTimeSpanListe.Add(oTimeSpan)
                        For Each oDataRow As DataRow In oDataTable.Rows
                            oFeld.oWerte.Add((CDate(oDataRow(0))).ToString)
                        Next
                        oFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerDatum(oFeld.oDBParameter, oFeld.oWerte, oTimeSpanListe)
                        oFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerDatum(oFeld.sName, oFeld.oWerte, oTimeSpanListe)
                        oFeld.bActive = True

                        oFeld.oDBParameter.SQLWhereGesetzeFilter = ""
                    End If
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Zahlen
                    oFeld.oWerte.Clear()
                    oFeld.oWerte.Add("=")
                    oFeld.oWerte.Add(s1)
                    oFeld.oWerte.Add("")
                    oFeld.oWerte.Add("")
                    oFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerZahlen(oFeld.oDBParameter, oFeld.oWerte)
                    oFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerZahlen(oFeld.sName, oFeld.oWerte)
                    oFeld.bActive = True
                Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.DatumMitJoin
            End Select
        End If
    End Sub
    ''' <summary>
    ''' A Nothing array is allowed. Each ID switches the first field with that sID to Keiner, which
    ''' makes InitGrid disable column filtering, keeps OnNewFilter from offering it and makes
    ''' ShowFilterDialog exit. Unknown IDs are ignored.
    ''' </summary>
    Private Sub deactivateFilters(ByVal oList() As String)
        If oList Is Nothing Then Exit Sub
        For Each sID In oList
            For Each oFilterManagerFeld As clsFilterManagerFeld In Me.oFilterManagerFelder
                If oFilterManagerFeld.sID = sID Then
                    oFilterManagerFeld.tFilterdialog = Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Keiner
                    Exit For
                End If
            Next
        Next
    End Sub
#Region "FilterBasisDaten erzeugen / setzen"
    ''' <summary>
    ''' Rebuilds the field list from the attributes on bnAttributKlasse. A class-level
    ''' FilterTabellenAttribute is optional and supplies the join text and the database list shared
    ''' by all fields.
    ''' </summary>
    Private Sub readFilterManagerFelder()

        Dim Filtertabellenattribute As FilterTabellenAttribute
        Dim pis() As Reflection.PropertyInfo = Nothing

        Dim bfs As Reflection.BindingFlags = Reflection.BindingFlags.Public Or _
                                     Reflection.BindingFlags.Instance

        pis = Me.bnAttributKlasse.GetProperties(bfs)

        Filtertabellenattribute = CType(System.Attribute.GetCustomAttribute(Me.bnAttributKlasse, _
                      GetType(FilterTabellenAttribute)), FilterTabellenAttribute)

        Dim sSQLJoin As String = ""
        If Not Filtertabellenattribute Is Nothing Then sSQLJoin = Filtertabellenattribute.SQLJoin

        Dim oFA As FilterAttribute
        Dim oFeld As clsFilterManagerFeld

        Me.oFilterManagerFelder.Clear()
        For Each pi As Reflection.PropertyInfo In pis
            oFeld = New clsFilterManagerFeld()
            ' Properties without a FilterAttribute are not added at all, so they can never be
            ' filtered.
            oFA = DirectCast(System.Attribute.GetCustomAttribute(pi, GetType(FilterAttribute)), FilterAttribute)
            oFeld.sID = pi.Name
            ' Aus der FilterAttibute genommen
            If Not oFA Is Nothing Then
                oFeld.bIsHauptfilter = oFA.IsHauptfilter
                If oFA.IsHauptfilter Then
                    _oFeldHauptfilter = oFeld
                End If
                oFeld.oDBParameter.TabellenName = oFA.Tabelle
                oFeld.oDBParameter.SpaltenTyp = oFA.Typ
                ' Column names are qualified only when a join exists and the name has no dot: with
                ' table "T", field "F" and a join, the result is "T.F"; "X.F" or no join keeps the
                ' name as given.
                If sSQLJoin = "" OrElse oFA.Feld.Contains(".") Then
                    oFeld.oDBParameter.SpaltenName = oFA.Feld
                Else
                    oFeld.oDBParameter.SpaltenName = oFA.Tabelle & "." & oFA.Feld
                End If
                ' Ordering uses the unqualified field text from the attribute, not the qualified
                ' column name.
                oFeld.sSQLOrderByClause = oFA.Feld
                oFeld.sName = oFA.Anzeigename
                oFeld.tFilterdialog = oFA.Filterdialog
                oFeld.oDBParameter.LookUpId = oFA.LookupID

                oFeld.oDBParameter.SQLJoin = sSQLJoin
                ' Aus der FilterTabellenAttribute nehmen (Gemeinsamer Datenbestand)
                If Not Filtertabellenattribute Is Nothing Then
                    oFeld.oDBParameter.listDBs = Filtertabellenattribute.listDB.ToArray
                End If
                Me.oFilterManagerFelder.Add(oFeld)
            End If
        Next

    End Sub

#End Region

    ' Wenn das FilterManagerFeld ausgesucht wird dann wird das herkömmliche Filtermenü aufgerufen
    Public Sub OnNewFilter() Handles oFilterLeiste.OnNewFilter
        ' Offers the filter bar's picker the fields of visible grid columns whose dialog is not
        ' Keiner, in grid column order, with at most one field per column. The chosen field comes
        ' back through OnNewFilterSelected.
        Dim oFeldListe As New List(Of clsFilterManagerFeld)
        For Each oC1ListCol As C1.Win.C1FlexGrid.Column In Me.bnC1FlexGrid.Cols
            For Each oFilterManagerFeld As clsFilterManagerFeld In Me.oFilterManagerFelder
                If oFilterManagerFeld.sID = oC1ListCol.Name Then
                    If oC1ListCol.Visible And Not oFilterManagerFeld.tFilterdialog = FilterAttribute.FilterDialogType.Keiner Then
                        oFeldListe.Add(oFilterManagerFeld)
                    End If
                    Exit For
                End If
            Next
        Next
        Me.oFilterLeiste.pickFilter(oFeldListe)

    End Sub
    ''' <summary>
    ''' A new filter from the bar goes straight to the dialog.
    ''' </summary>
    Friend Sub OnFilterSelected(ByRef oFeld As clsFilterManagerFeld) Handles oFilterLeiste.OnNewFilterSelected
        ShowFilterDialog(oFeld)
    End Sub
    ''' <summary>
    ''' Editing a filter from the bar opens the same dialog, and ShowFilterDialog positions the form
    ''' itself.
    ''' </summary>
    Friend Sub OnFilterSelected1(ByRef oFeld As clsFilterManagerFeld) Handles oFilterLeiste.OnFilterEdit
        Dim dLeft As Object = Me.bnC1FlexGrid.Cols(oFeld.sID).Left
        Dim dTop As Integer = 1
        Dim iHeight As Integer = Me.bnC1FlexGrid.Rows(0).Height
        If iHeight < 1 Then
            iHeight = Me.bnC1FlexGrid.Rows(0).HeightDisplay
        End If

        ShowFilterDialog(oFeld)

    End Sub
    ''' <summary>
    ''' Saves the scroll position for AfterDataSourceReloaded, then reports the recomputed where
    ''' text and the current order.
    ''' </summary>
    Public Sub OnFilterChanged() Handles oFilterLeiste.OnFilterChanged
        ' Rettungsmaßnahme
        _FlexGridScrollbarPosition = Me.bnC1FlexGrid.ScrollPosition
        RaiseEvent bnFilterChanged(Me.sSQLWhere, Me.sQrderBy)
    End Sub
    ''' <summary>
    ''' Übernimmt die SQL-Bedingung des Hauptfilters und meldet die Filteränderung.
    ''' </summary>
    ''' <param name="SQLWhere"></param>
    ''' <remarks></remarks>
    Public Sub bnHauptFilterChanged(ByVal SQLWhere As String) Handles _Hauptfilter.bnHauptfilterChanged
        ' The main filter's condition becomes the clause of the main-filter field, so sSQLWhere
        ' includes it at that field's place in the list.
        _oFeldHauptfilter.bActive = True
        _oFeldHauptfilter.sSQLWhereClause = SQLWhere
        ' Rettungsmaßnahme
        _FlexGridScrollbarPosition = Me.bnC1FlexGrid.ScrollPosition
        RaiseEvent bnFilterChanged(Me.sSQLWhere, Me.sQrderBy)
    End Sub
    ''' <summary>
    ''' Retrieves a Stringlist of searchcriteria
    ''' </summary>
    ''' <param name="sFeldID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetWerteVonFeld(ByVal sFeldID As String) As List(Of String)
        ' Matches sID case-sensitively and returns the field's own list object, so changes to it
        ' change the field's values. Returns Nothing when no field matches.
        For Each oFilterManagerFeld As clsFilterManagerFeld In Me.oFilterManagerFelder
            If oFilterManagerFeld.sID = sFeldID Then
                Return oFilterManagerFeld.oWerte
            End If
        Next
        Return Nothing
    End Function
#Region "C1.Win.C1FlexGrid.C1FlexGrid"
    Private bUnterueckeSort As Boolean = True
    Private iVisibleColumns As Integer = -1
    ''' <summary>
    ''' ID of the field last sorted through the header; clicking it again toggles the direction.
    ''' </summary>
    Private sCurrentSortColumnID As String = ""
    ''' <summary>
    ''' Grid column index of that sort, reapplied by InitGrid; -1 means none yet.
    ''' </summary>
    Private iCurrentSortColumn As Integer = -1
    ''' <summary>
    ''' Starts as "desc", but the first click on any new column sets "asc".
    ''' </summary>
    Private sCurrentSortColumnSortDirection As String = "desc"
    ''' <summary>
    ''' This event is raised before sorting.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub c1list_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles bnC1FlexGrid.BeforeSort
        ' When the bar is disabled, the grid sorts by itself. A column whose field has no table
        ' name also exits before e.Handled is set, so the grid sorts only the rows it shows.
        If Not Me.oFilterLeiste.Enabled Then Exit Sub

        Dim oFeld As clsFilterManagerFeld
        For Each oFeld In Me.oFilterManagerFelder
            If oFeld.sID = Me.bnC1FlexGrid.Cols(e.Col).Name Then
                If String.IsNullOrEmpty(oFeld.oDBParameter.TabellenName) Then
                    Exit Sub
                Else
                    Exit For
                End If
            End If
        Next

        bUnterueckeSort = True

        ' Example of the toggle: a first click on field F sets "F asc", a second "F desc" and a
        ' third "F asc"; changing to another column restarts at asc. The order is sent with the
        ' where text through bnFilterChanged.
        For Each oMark As clsFilterManagerFeld In Me.oFilterManagerFelder
            If oMark.sID = Me.bnC1FlexGrid.Cols(e.Col).Name Then
                If String.IsNullOrEmpty(oMark.oDBParameter.TabellenName) Then
                    Dim oToolit As New ToolTip()
                    Call oToolit.SetToolTip(Me.bnC1FlexGrid, "Die Spalte " & oMark.sName & " wird nur innerhalb der angezeigten Gridzeilen sortiert")
                    Exit Sub
                ElseIf Me.sCurrentSortColumnID = oMark.sID Then
                    If Me.sCurrentSortColumnSortDirection = "desc" Then
                        Me.sCurrentSortColumnSortDirection = "asc"
                    Else
                        Me.sCurrentSortColumnSortDirection = "desc"
                    End If
                Else
                    Me.sCurrentSortColumnID = oMark.sID
                    Me.sCurrentSortColumnSortDirection = "asc"
                End If
                Me.sQrderBy = oMark.sSQLOrderByClause & " " & Me.sCurrentSortColumnSortDirection
                Me.iCurrentSortColumn = e.Col
                ' Rettungsmaßnahme
                _FlexGridScrollbarPosition = Me.bnC1FlexGrid.ScrollPosition
                RaiseEvent bnFilterChanged(Me.sSQLWhere, Me.sQrderBy)
                Exit For
            End If
        Next

        ' Handled stops the grid's own sort, also for columns with no field, so ordering comes
        ' only from sQrderBy and InitGrid's resort after the reload.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Only a left click in the header row counts; MouseRow and MouseCol may report -1, and HitTest
    ''' is then used instead.
    ''' </summary>
    Private Sub c1list_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles bnC1FlexGrid.MouseDown
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub

        Dim iCol As Integer
        Dim iRow As Integer

        Dim oFeld As clsFilterManagerFeld
        Dim oC1HitTestInfo As C1.Win.C1FlexGrid.HitTestInfo

        iRow = Me.bnC1FlexGrid.MouseRow
        If iRow = -1 Then
            oC1HitTestInfo = Me.bnC1FlexGrid.HitTest(e.X, e.Y)
            iRow = oC1HitTestInfo.Row
        End If
        If iRow <> 0 Then Exit Sub

        iCol = Me.bnC1FlexGrid.MouseCol
        If iCol = -1 Then
            oC1HitTestInfo = Me.bnC1FlexGrid.HitTest(e.X, e.Y)
            iCol = oC1HitTestInfo.Column
        End If
        If iCol < 0 Then Exit Sub

        ' Filter ?
        If Me.bnC1FlexGrid.ScrollPosition.X + Me.bnC1FlexGrid.Cols(iCol).Left + Me.bnC1FlexGrid.Cols(iCol).WidthDisplay - 15 < e.X Then
            If Me.bnC1FlexGrid.ScrollPosition.X + Me.bnC1FlexGrid.Cols(iCol).Left + Me.bnC1FlexGrid.Cols(iCol).WidthDisplay - 3 < e.X Then Exit Sub
            If Not Me.oFilterLeiste.Enabled Then Exit Sub

            For Each oFeld In Me.oFilterManagerFelder
                If oFeld.sID = Me.bnC1FlexGrid.Cols(iCol).Name Then
                    ShowFilterDialog(oFeld)
                    Exit Sub
                End If
            Next
        ElseIf Me.bnC1FlexGrid.ScrollPosition.X + Me.bnC1FlexGrid.Cols(iCol).Left + 3 > e.X Then
            ' Sort
            Exit Sub
        End If

    End Sub
#End Region

#Region "Filterdialog starten"
    ''' <summary>
    ''' Each ShowFilterDialog replaces this reference, so only the newest form's Deactivate is
    ''' handled.
    ''' </summary>
    Private WithEvents oCurrentFilterForm As frmFilterBaseForm
    Private WithEvents oCurrentFilterFeld As clsFilterManagerFeld
    ''' <summary>
    ''' This event is raised when a deactivate event is raised
    ''' It activates the filter, sets the filter condition
    ''' and gets the filter recognition text for the user (clsFilterElementTextManager)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub oCurrentFilterForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles oCurrentFilterForm.Deactivate
        ' Runs whenever the form loses activation. The clause is rebuilt from the field's values
        ' before DialogResult is checked, so the field's clause is updated even when the result is
        ' not OK; only an OK result changes the main filter or the filter bar.
        Select Case oCurrentFilterFeld.tFilterdialog
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                oCurrentFilterFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDaten(oCurrentFilterFeld.oDBParameter, oCurrentFilterFeld.oWerte, False)
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.FestenWerteliste
                oCurrentFilterFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDaten(oCurrentFilterFeld.oDBParameter, oCurrentFilterFeld.oWerte, True)
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten_
                oCurrentFilterFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerStrukturierteDatennMitJoinUndLookuUpID(oCurrentFilterFeld.oDBParameter, oCurrentFilterFeld.oWerte)
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Datum
                ' Both date types read the span from the control, which ShowFilterDialog creates
                ' as ucFilterFuerDatum for them, so the DirectCast matches.
                oCurrentFilterFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerDatum(oCurrentFilterFeld.oDBParameter, oCurrentFilterFeld.oWerte, DirectCast(oCurrentFilterForm.bnFilterControl, ucFilterFuerDatum).TimeSpan)
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Zahlen
                oCurrentFilterFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerZahlen(oCurrentFilterFeld.oDBParameter, oCurrentFilterFeld.oWerte)
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.DatumMitJoin
                oCurrentFilterFeld.sSQLWhereClause = clsDBManager.Instance.erzeugeWhereClauseFuerDatumMitJoin(oCurrentFilterFeld.oDBParameter, oCurrentFilterFeld.oWerte, DirectCast(oCurrentFilterForm.bnFilterControl, ucFilterFuerDatum).TimeSpan)
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.UserDefinedFilterDialog
                RaiseEvent bnGiveMeSQLWhereClause(oCurrentFilterFeld.sID, oCurrentFilterFeld.sSQLWhereClause, oCurrentFilterFeld.sFilterElementText)
        End Select

        If DirectCast(sender, Form).DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' For the main-filter field, the values and clause go to the main filter control and
            ' the change is raised here directly, without going through the filter bar.
            If oCurrentFilterFeld.bIsHauptfilter Then
                oCurrentFilterFeld.bActive = True
                _Hauptfilter.bnChangeHauptfilter(oCurrentFilterFeld.oWerte, oCurrentFilterFeld.sSQLWhereClause)
                ' Rettungsmaßnahme
                _FlexGridScrollbarPosition = Me.bnC1FlexGrid.ScrollPosition
                RaiseEvent bnFilterChanged(Me.sSQLWhere, Me.sQrderBy)
            Else
                Select Case oCurrentFilterFeld.tFilterdialog
                    Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                        oCurrentFilterFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oCurrentFilterFeld.sName, oCurrentFilterFeld.oWerte)
                    Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.DatumMitJoin
                        oCurrentFilterFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerDatum(oCurrentFilterFeld.sName, oCurrentFilterFeld.oWerte, DirectCast(oCurrentFilterForm.bnFilterControl, ucFilterFuerDatum).TimeSpan)
                    Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.FestenWerteliste _
                         , Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten_
                        ' These types take their display text from the control's WerteLookUp
                        ' instead of the stored values.
                        oCurrentFilterFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerStrukturierteDaten(oCurrentFilterFeld.sName, DirectCast(oCurrentFilterForm.bnFilterControl, ucFilterFuerStrukturierteDaten).WerteLookUp)
                    Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Datum
                        oCurrentFilterFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerDatum(oCurrentFilterFeld.sName, oCurrentFilterFeld.oWerte, DirectCast(oCurrentFilterForm.bnFilterControl, ucFilterFuerDatum).TimeSpan)
                    Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Zahlen
                        oCurrentFilterFeld.sFilterElementText = clsFilterElementTextManager.Instance.erzeugeFilterElementTextFuerZahlen(oCurrentFilterFeld.sName, oCurrentFilterFeld.oWerte)
                    Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.UserDefinedFilterDialog
                    Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Keiner
                        ' Kann nicht sein!
                End Select

                ' An empty clause removes the field from the filter bar; any other clause sets or
                ' updates its entry.
                If oCurrentFilterFeld.sSQLWhereClause = "" Then
                    oFilterLeiste.deleteFilter(oCurrentFilterFeld)
                Else
                    oFilterLeiste.setFilter(oCurrentFilterFeld)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows filterdialog
    ''' </summary>
    ''' <param name="oFeld"></param>
    ''' <remarks></remarks>
    Private Sub ShowFilterDialog(ByRef oFeld As clsFilterManagerFeld)
        ' A field without a table name is redirected to the field whose sID equals its column
        ' name, so a column with no table opens the dialog of the field it points to. Because of
        ' ByRef, the caller's variable is switched as well.
        If oFeld.oDBParameter.TabellenName = "" Then
            For Each oFilterMngrFld As clsFilterManagerFeld In Me.oFilterManagerFelder
                If oFilterMngrFld.sID = oFeld.oDBParameter.SpaltenName Then
                    oFeld = oFilterMngrFld
                    Exit For
                End If
            Next
        End If

        ' Fields fixed by InitFixedFilters only show a message.
        If oFeld.bLocked Then
            MsgBox(My.Resources.Filter_FilterFixed)
            Exit Sub
        End If

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        oCurrentFilterFeld = oFeld
        ' The dialog gets all other active filters, the search text and the fixed clause as its
        ' context, but not the field's own clause.
        oCurrentFilterFeld.oDBParameter.SQLWhereGesetzeFilter = Me.sSQLWhereOhneFeld(oFeld)

        ' A new form is created on every call, even for a Keiner field, which then exits before
        ' the form is shown.
        oCurrentFilterForm = New frmFilterBaseForm

        Select Case oFeld.tFilterdialog
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten, _
                 Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.FestenWerteliste, _
                 Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.StrukturierteDaten_
                oCurrentFilterForm.bnFilterControl = New ucFilterFuerStrukturierteDaten
                DirectCast(oCurrentFilterForm.bnFilterControl, ucFilterFuerStrukturierteDaten).tFilterdialog = oFeld.tFilterdialog
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Datum, _
                 Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.DatumMitJoin
                oCurrentFilterForm.bnFilterControl = New ucFilterFuerDatum
                DirectCast(oCurrentFilterForm.bnFilterControl, ucFilterFuerDatum).tFilterdialog = oFeld.tFilterdialog
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Zahlen
                oCurrentFilterForm.bnFilterControl = New ucFilterFuerZahl
            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.UserDefinedFilterDialog
                RaiseEvent bnGiveMeFilterControl(oFeld.sID, oCurrentFilterForm.bnFilterControl)
                If oCurrentFilterForm.bnFilterControl Is Nothing Then
                    Exit Sub
                End If

            Case Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.Keiner
                Exit Sub
        End Select

        ' The control receives the field's own value list and parameter object; Deactivate later
        ' rebuilds the clause from that same list.
        oCurrentFilterForm.bnFilterControl.bnFilterInitialisieren(oFeld.sID, oFeld.oWerte, oFeld.oDBParameter)

        ' If the form would reach past the grid's right edge, the grid scrolls so the form fits.
        ' With column Left 900, grid width 800, form width 300 and scroll 0, 1200 > 800 gives
        ' scroll X -400, and the column then starts at 500, so the form ends at 800.
        If Me.bnC1FlexGrid.Cols(oFeld.sID).Left + Me.bnC1FlexGrid.ScrollPosition.X + oCurrentFilterForm.Width > Me.bnC1FlexGrid.Width _
        Or Me.bnC1FlexGrid.Cols(oFeld.sID).Left + Me.bnC1FlexGrid.ScrollPosition.X + oCurrentFilterForm.Width < 0 Then
            Me.bnC1FlexGrid.ScrollPosition = New Point(-(Me.bnC1FlexGrid.Cols(oFeld.sID).Left - Me.bnC1FlexGrid.Width + oCurrentFilterForm.Width), 0)

        End If

        oCurrentFilterForm.StartPosition = FormStartPosition.Manual
        Dim oScreenCoord As Point = Me.bnC1FlexGrid.PointToScreen(New Point(0, 0))
        ' Placed 21 pixels below the grid's top, at the column's visible left edge.
        oCurrentFilterForm.Location = New Point(oScreenCoord.X + Me.bnC1FlexGrid.Cols(oFeld.sID).Left + Me.bnC1FlexGrid.ScrollPosition.X, oScreenCoord.Y + 21)
        ' Shown modeless; its outcome is handled in oCurrentFilterForm_Deactivate.
        oCurrentFilterForm.Show()

    End Sub
#End Region
    ''' <summary>
    ''' Reapplies the column filter states and the last sort, then restores the horizontal scroll
    ''' saved before the last change; the vertical scroll is reset to 0.
    ''' </summary>
    Public Sub AfterDataSourceReloaded()
        InitGrid()
        ' Rettungsmaßnahme
        Me.bnC1FlexGrid.ScrollPosition = New Point(_FlexGridScrollbarPosition.X, 0)
    End Sub
#Region "sqlBuilder"
    ''' <summary>
    ''' Written before every bnFilterChanged raise and in setSQLSuchen, and read only by
    ''' AfterDataSourceReloaded.
    ''' </summary>
    Private _FlexGridScrollbarPosition As New Point
    ''' <summary>
    ''' One entry per attributed property; shared by every member of this class and by the filter
    ''' bar through setFilters.
    ''' </summary>
    Friend Property oFilterManagerFelder As List(Of clsFilterManagerFeld)
    Friend Property sSQLBody As String = ""
    Friend Property sSQLFrom As String = ""
    Friend Property sSQLGroupBy As String = ""
    Friend Property sSQLOrderBy As String = ""
    Friend Property iBnAxNETDbPathMainList As Integer = -1
    Public Property sHauptSortierungID As String = ""
    Public Property bHauptSortierungDesc As Boolean = False

#End Region
    ''' <summary>
    ''' Converts an 'OrderBy-String' like Adressen.SAnrede as InfoFeld into Adressen.SAnrede
    ''' </summary>
    ''' <param name="sOrderBy"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ClearAsFromString(ByVal sOrderBy As String) As String
        ' Removes the first alias after " as " up to the next space or comma, and every other copy
        ' of that same " as alias". Example: "A.S as Info, B" gives "A.S, B"; without a terminator
        ' the rest is dropped, so "A as B" gives "A". The match is case-sensitive.
        If sOrderBy.Contains(" as ") Then
            Dim sDuoParts As String()
            sDuoParts = New String(0) {}
            sDuoParts(0) = " as "
            Dim sCompletes As String() = sOrderBy.Split(sDuoParts, StringSplitOptions.None)
            If sCompletes.Length > 1 Then
                For i As Integer = 0 To sCompletes(1).Length - 1
                    If sCompletes(1).Substring(i, 1) = " " Or sCompletes(1).Substring(i, 1) = "," Then
                        Dim sFelder As String = sCompletes(1).Substring(0, i)
                        Return sOrderBy.Replace(" as " & sFelder, "")
                    End If
                Next
                Return sOrderBy.Replace(" as " & sCompletes(1), "")
            End If
        End If
        Return sOrderBy
    End Function
    Private Sub oC1ColManager_SpalteSichtbarGeändert(ByVal Spaltenname As String, ByVal bSichtbar As Boolean) Handles _C1ColManager.SpalteSichtbarGeändert
        ' sichtbar wie immer -> kein Filter
        ' unsichtbar und Filter vorhanden -> Filter entfernen
        If bSichtbar Then Exit Sub

        ' Showing a column changes nothing; hiding it removes the filter of the field with that
        ' column name from the bar.
        For Each oFilterF As clsFilterManagerFeld In Me.oFilterManagerFelder
            If oFilterF.sID = Spaltenname Then
                oFilterLeiste.deleteFilter(oFilterF)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Set on the first Dispose call.
    ''' </summary>
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe
    ''' <summary>
    ''' Perform clean up
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag is set on every call, so repeated calls pass through without further effect.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(ByVal disposing As Boolean) Bereinigungscode ein.
        Dispose(True)
        ' Standard dispose pattern: finalization is suppressed once the object has been disposed
        ' explicitly.
        GC.SuppressFinalize(Me)
    End Sub
End Class

End Namespace
