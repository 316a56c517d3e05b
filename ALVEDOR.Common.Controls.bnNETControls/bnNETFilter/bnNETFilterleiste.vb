#Region "Imports"

Option Explicit On
Option Strict On

Imports ALVEDOR.Common.Tools.bnTypen

Imports ALVEDOR.Common.Controls.bnNETControls.bnNETListBox
Imports ALVEDOR.Common.Controls.bnNETControls.bnNETListBox.clsFilterManagerFeld
Imports ALVEDOR.Common.Controls.bnNETControls.bnNETFilter

#End Region

Namespace bnNETFilter
Public Class bnNETFilterleiste

#Region "Declarations"
    ''' <summary>
    ''' Emptied on every filter change. The host is expected to build the clause again after
    ''' OnFilterChanged.
    ''' </summary>
    Public sSQLWhere As String = ""

    ''' <summary>
    ''' List order is both the display order and the index in each element's name.
    ''' </summary>
    Friend oListOFFilters As New List(Of clsGridFilterManagerFilter)


#End Region

#Region "Events"

    ''' <summary>
    ''' Ein Filter wurde nun gelöscht
    ''' </summary>
    ''' <param name="sID">ID des gelöschten Filters</param>
    Public Event OnFilterDeleted(ByVal sID As String)
    ''' <summary>
    ''' Ein Filter wurde aktiviert
    ''' </summary>
    ''' <param name="sID">ID des aktivierten Filters</param>
    Public Event OnFilterActivated(ByVal sID As String)
    ''' <summary>
    ''' Ein Filter wurde deaktiviert
    ''' </summary>
    ''' <param name="sID">ID des deaktivierten Filters</param>
    Public Event OnFilterDeactivated(ByVal sID As String)

    ''' <summary>
    ''' Ein Filter soll bearbeitet werden
    ''' </summary>
    ''' <param name="oFeld">Zugehöriges Filterfeld</param>
    Friend Event OnFilterEdit(ByRef oFeld As clsFilterManagerFeld)

    ''' <summary>
    ''' Es soll ein neuer Filter hinzugefügt werden
    ''' </summary>
    ''' <param name="X">X-Koordinate wo das Contextmenu platziert werden soll</param>
    ''' <param name="y">y-Koordinate wo das Contextmenu platziert werden soll</param>
    ''' <remarks></remarks>
    Public Event OnNewFilter(ByVal X As Integer, y As Integer)

    ''' <summary>
    ''' Es wurde ein neuer Filter ausgewählt
    ''' </summary>
    ''' <param name="oFeld">Zugehöriges Filterfeld</param>
    ''' <remarks></remarks>
    Friend Event OnNewFilterSelected(ByRef oFeld As clsFilterManagerFeld)

    Public Event OnFilterChanged()
#End Region


    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.sSQLWhere = ""
    End Sub


    ''' <summary>
    ''' Klick auf den Linklabel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lilaAdrKuerzel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lilaAdrKuerzel.LinkClicked
        ' The screen position of the link label's top-left corner, so the host can place its menu
        ' there.
        Dim [on] As Point = lilaAdrKuerzel.PointToScreen(New Point(0, 0))
        RaiseEvent OnNewFilter([on].X, [on].Y)
    End Sub

    ''' <summary>
    ''' Zeigt den Auswahlmenüdialog zum Auswählen des zu setzenden Filters
    ''' </summary>
    ''' <param name="oList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function pickFilter(ByRef oList As List(Of clsFilterManagerFeld)) As Integer
        ' The menu is rebuilt on every call. Each item's Tag holds its field for openReport.
        Me.ContextMenuStrip1.Items.Clear()

        For Each oFilter As clsFilterManagerFeld In oList
            Dim tts As ToolStripItem = Me.ContextMenuStrip1.Items.Add(oFilter.sName)
            tts.Tag = oFilter
            AddHandler tts.Click, AddressOf openReport
        Next
        ' Opens the menu right below the link label. The function sets no return value, so it
        ' returns 0.
        Me.ContextMenuStrip1.Show(lilaAdrKuerzel, New Point(0, lilaAdrKuerzel.Height))

    End Function
    ''' <summary>
    ''' Hier wird deligiert weil ein neuer Filter hinzugefügt werden soll
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub openReport(ByVal Sender As Object, e As EventArgs)
        ' The Tag holds the field that pickFilter stored on the menu item.
        RaiseEvent OnNewFilterSelected(CType(CType(Sender, ToolStripItem).Tag, clsFilterManagerFeld))
    End Sub

    ''' <summary>
    ''' Zeigt die beweglichen Filterelemente an
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub showFilters()
        Dim oListOFControls As New Generic.List(Of Windows.Forms.Control)
        Dim iIndex As Integer = 0
        ' The controls are copied first because removing them while looping over the Controls
        ' collection would change it during the loop.
        For Each oControl As Control In Me.pnlFilterElemente.Controls
            oListOFControls.Add(oControl)

            ' Click and check handlers are detached before their elements are dropped.
            RemoveHandler CType(oControl, ucFilterLeistenElement).bnClicked, AddressOf FilterElement_Click
            RemoveHandler CType(oControl, ucFilterLeistenElement).bnCheckedChanged, AddressOf FilterElement_CheckedChanged
        Next

        For Each osc As Control In oListOFControls
            Me.pnlFilterElemente.Controls.Remove(osc)
            RemoveHandler CType(osc, ucFilterLeistenElement).bnClosed, AddressOf FilterElement_Closed
            osc.Dispose()
        Next
        Dim iIndexOfAktiveFilters As Integer = 0
        ' The running index matches each filter's list position, as addFilter needs.
        For Each oFilter As clsGridFilterManagerFilter In Me.oListOFFilters
            addFilter(oFilter, iIndexOfAktiveFilters)
            iIndexOfAktiveFilters += 1
        Next

        setPnlMainScrollScrollbar()
    End Sub
    ''' <summary>
    ''' Setzt einen bestimmten Filter
    ''' </summary>
    ''' <param name="oFilterFeld">Filter, der gesetzt werden soll</param>
    ''' <remarks></remarks>
    Friend Sub setFilter(ByRef oFilterFeld As clsFilterManagerFeld)
        For Each oFilter As clsGridFilterManagerFilter In Me.oListOFFilters
            ' Filters are matched by field ID. A match replaces the field, switches it on and
            ' redraws everything instead of adding a second element.
            If oFilter.oFeld.sID = oFilterFeld.sID Then
                oFilter.oFeld = oFilterFeld
                If oFilterFeld.oWerte.Count = 0 Then
                End If
                oFilter.oFeld.bActive = True
                showFilters()
                Call bnFilterChanged()
                Exit Sub
            End If
        Next

        Dim oFilterNew As New clsGridFilterManagerFilter
        Dim iIndex As Integer = Me.oListOFFilters.Count
        oFilterNew.oFeld = oFilterFeld
        If Me.oListOFFilters.Count > 0 Then
            ' A new filter goes one past the last visible index. Then only its element is
            ' appended, with no full redraw.
            oFilterNew.oFeld.iIndexOfVisibleFilters = Me.oListOFFilters(Me.oListOFFilters.Count - 1).oFeld.iIndexOfVisibleFilters + 1
        Else
            oFilterNew.oFeld.iIndexOfVisibleFilters = 0
        End If
        Me.oListOFFilters.Add(oFilterNew)
        addFilter(oFilterNew, Me.oListOFFilters.Count - 1)

        Call bnFilterChanged()

    End Sub
    ''' <summary>
    ''' Setzt alle Filter für die Liste
    ''' </summary>
    ''' <param name="oList"></param>
    ''' <remarks></remarks>
    Friend Sub setFilters(ByRef oList As List(Of clsFilterManagerFeld))
        Me.oListOFFilters.Clear()
        showFilters()
        Dim oSorted As New SortedDictionary(Of Integer, clsFilterManagerFeld)
        For Each oFeld As clsFilterManagerFeld In oList
            ' Only fields with a where clause, at least one value and no main-filter flag get an
            ' element.
            If oFeld.sSQLWhereClause <> "" And oFeld.oWerte.Count > 0 And oFeld.bIsHauptfilter = False Then
                Try
                    ' Add throws on a duplicate key. The catch moves the field to the next free
                    ' index, e.g. two fields at 2 put the second at 3, or higher if 3 is taken.
                    ' This changes the caller's field.
                    oSorted.Add(oFeld.iIndexOfVisibleFilters, oFeld)
                Catch ex As Exception
                    oFeld.iIndexOfVisibleFilters += 1
                    While (oSorted.ContainsKey(oFeld.iIndexOfVisibleFilters))
                        oFeld.iIndexOfVisibleFilters += 1
                    End While
                    oSorted.Add(oFeld.iIndexOfVisibleFilters, oFeld)
                End Try
            End If
        Next

        For Each kvp As KeyValuePair(Of Integer, clsFilterManagerFeld) In oSorted
            Dim oFeld As clsFilterManagerFeld = kvp.Value
            Dim oFilterNew As New clsGridFilterManagerFilter
            Dim iIndex As Integer = Me.oListOFFilters.Count
            oFilterNew.oFeld = oFeld
            Me.oListOFFilters.Add(oFilterNew)
            ' Renumbers the visible index to 0..n-1 in sorted order, so gaps and duplicates from
            ' the input are gone.
            oFilterNew.oFeld.iIndexOfVisibleFilters = Me.oListOFFilters.Count - 1
            addFilter(oFilterNew, Me.oListOFFilters.Count - 1)
        Next
        bnFilterChanged()
    End Sub
    ''' <summary>
    ''' Deaktiviert alle Filter
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub disableFilters()
        For Each oFilter As clsGridFilterManagerFilter In Me.oListOFFilters
            ' This saves each state so that restoreActiveBeforeSearch can bring it back. Only this
            ' method writes bActiveBeforeSearch.
            oFilter.bActiveBeforeSearch = oFilter.oFeld.bActive
            oFilter.oFeld.bActive = False

        Next
        showFilters()
        Call bnFilterChanged()
    End Sub

    ''' <summary>
    ''' Alle Filter aktivieren
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub enableFilters()
        For Each oFilter As clsGridFilterManagerFilter In Me.oListOFFilters
            oFilter.oFeld.bActive = True

        Next
        showFilters()
        Call bnFilterChanged()
    End Sub

    ''' <summary>
    ''' Restauriert den aktiven Zustand
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub restoreActiveBeforeSearch()
        For Each oFilter As clsGridFilterManagerFilter In Me.oListOFFilters
            oFilter.oFeld.bActive = oFilter.bActiveBeforeSearch
        Next
        showFilters()
        Call bnFilterChanged()
    End Sub

    ''' <summary>
    ''' Fügt einen neuen Filter hinzu 
    ''' </summary>
    ''' <param name="oFilter">Neuer Filter</param>
    ''' <param name="index">Index an derOrdinal-Position in die neue Liste</param>
    Friend Sub addFilter(ByRef oFilter As clsGridFilterManagerFilter, ByVal index As Integer)
        Dim iX As Integer = 0

        If index > 0 Then
            ' Each element starts 5 pixels right of the previous one, e.g. previous at iX 0 with
            ' width 80 gives iX 85. The entry at index - 1 must already have been laid out, so
            ' elements must be added in list order.
            iX = Me.oListOFFilters(index - 1).iX + Me.oListOFFilters(index - 1).iWidth + 5
        End If
        oFilter.iX = iX
        ' The element gets the field's lock state when it is built.
        Dim elm As New ucFilterLeistenElement(oFilter.oFeld.bLocked)
        elm.Id = oFilter.oFeld.sID
        elm.Bezeichnung = oFilter.oFeld.sFilterElementText
        elm.Name = "dynFilter_" & index.ToString
        elm.Location = New Point(iX, 2)
        elm.Checked = oFilter.oFeld.bActive
        AddHandler elm.bnCheckedChanged, AddressOf FilterElement_CheckedChanged
        AddHandler elm.bnClicked, AddressOf FilterElement_Click
        AddHandler elm.bnClosed, AddressOf FilterElement_Closed
        Me.pnlFilterElemente.Controls.Add(elm)

        oFilter.iWidth = elm.Width

    End Sub

    ''' <summary>
    ''' Berechnet die Breite eines Labels
    ''' </summary>
    ''' <param name="graphics"></param>
    ''' <param name="text"></param>
    ''' <param name="font"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function MeasureDisplayStringWidth(ByVal graphics As Graphics, ByVal text As String, ByRef font As Font) As Integer
        ' Empty text returns 0 without measuring.
        If text = "" Then
            Return 0
        End If
        Dim format As StringFormat = New StringFormat()
        ' Text is measured inside a 1000 by 1000 area.
        Dim rect As RectangleF = New RectangleF(0, 0, 1000, 1000)
        Dim ranges() As CharacterRange = {New CharacterRange(0, text.Length)}
        Dim regions() As Region = {New Region()}

        format.SetMeasurableCharacterRanges(ranges)

        regions = graphics.MeasureCharacterRanges(text, font, rect, format)
        rect = regions(0).GetBounds(graphics)

        ' Right edge plus one, rounded, e.g. 72.4 gives 73.
        Return CType((rect.Right + 1.0), Integer)
    End Function

    ''' <summary>
    ''' Öffnet den Filtereditor des gewählten elements
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FilterElement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Element names are "dynFilter_" plus the position in oListOFFilters, so pa(1) is that
        ' position. Names stay valid only because every removal rebuilds all elements through
        ' showFilters.
        Dim pa As String() = CType(sender, Control).Name.Split(New Char() {CChar("_")})
        If pa.Length > 0 Then
            RaiseEvent OnFilterEdit(Me.oListOFFilters(CType(pa(1), Integer)).oFeld)
        End If
    End Sub

    ''' <summary>
    ''' Lösche ein bestimmten Filter
    ''' </summary>
    ''' <param name="oFeld"></param>
    ''' <remarks></remarks>
    Friend Sub deleteFilter(ByRef oFeld As clsFilterManagerFeld)
        For Each oFilter As clsGridFilterManagerFilter In Me.oListOFFilters
            If oFilter.oFeld.sID = oFeld.sID Then
                ' This clears the where clause and values on the field passed in, not on the entry
                ' found by ID.
                oFeld.sSQLWhereClause = ""
                oFeld.oWerte.Clear()
                ' The Exit Sub right after Remove keeps the For Each from going on over a changed
                ' list.
                Me.oListOFFilters.Remove(oFilter)
                showFilters()
                Call bnFilterChanged()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Löschen des elements Filter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub FilterElement_Closed(ByVal sender As Object)
        Dim pa As String() = CType(sender, Control).Name.Split(New Char() {CChar("_")})
        If pa.Length > 0 Then
            ' The entry is read through the index before RemoveAt, because afterwards that index
            ' points to the next filter.
            Me.oListOFFilters(CType(pa(1), Integer)).oFeld.sSQLWhereClause = ""
            Me.oListOFFilters(CType(pa(1), Integer)).oFeld.oWerte.Clear()
            ' A removed field is left active, so it shows as switched on if it is picked again.
            Me.oListOFFilters(CType(pa(1), Integer)).oFeld.bActive = True
            Me.oListOFFilters.RemoveAt(CType(pa(1), Integer))
            showFilters()
            Call bnFilterChanged()
        End If
    End Sub

    ''' <summary>
    ''' Events für elemetn Filter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FilterElement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pa As String() = CType(sender, Control).Name.Split(New Char() {CChar("_")})
        If pa.Length > 0 Then
            ' The field takes the element's new check state.
            Me.oListOFFilters(CType(pa(1), Integer)).oFeld.bActive = CType(sender, ucFilterLeistenElement).Checked
            Call bnFilterChanged()
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub bnNETFilterleiste_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list is created with the control; Load only creates it if it is missing.
        If oListOFFilters Is Nothing Then oListOFFilters = New List(Of clsGridFilterManagerFilter)
    End Sub

    ''' <summary>
    ''' muss ausgelöst werden wenn ein neuer Filter aktiviert/deaktiviert wird
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bnFilterChanged()
        ' The where clause is cleared before the event, so handlers never see one from before the
        ' change.
        sSQLWhere = ""
        RaiseEvent OnFilterChanged()
    End Sub

    Private Sub setPnlMainScrollScrollbar()
    End Sub

End Class
End Namespace
