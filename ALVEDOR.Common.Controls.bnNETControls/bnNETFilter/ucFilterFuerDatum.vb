' Shows the distinct dates of one column as a checkbox tree in a C1FlexGrid, with years, months
' and days, and turns the checked tree back into date-range filter values. bnFilterInitialisieren
' loads a DataTable through clsDBManager according to tFilterdialog. WerteAnzeigen then builds the
' tree, pre-checking the days covered by the "start|end" entries already in the caller's _Werte
' list, and adds an "ohne Datum" node for null dates. While the user works, the CellChecked and
' text-filter handlers keep the parent, child and select-all states in step. They also maintain
' _SelectedDates and raise bnFilterValid with whether anything remains selected. bnFilterAuslesen
' rewrites _Werte and _TimeSpan from the checked, visible nodes, and leaves both empty when
' nothing is restricted.
Imports ALVEDOR.Basics.Controls.bnNETControls
Namespace bnNETFilter
''' <summary>
''' Row 0 is a level-1 select-all node, and the years and the "ohne Datum" node are further level-1
''' nodes. Months are level 2 and days level 3; the code tells node kinds apart only by these levels
''' and by the "ohne Datum" label.
''' </summary>
Friend Class ucFilterFuerDatum
    Implements bnNETFilter.IBnNETFilterControl

#Region "Private"

#Region "Variables"

    ''' <summary>
    ''' Chooses which clsDBManager query DatenbankWerteLaden runs, so it must be set before
    ''' bnFilterInitialisieren. Only GrundabfrageMitJoinDatum and GrundabfrageDatum load a table.
    ''' </summary>
    Public tFilterdialog As ALVEDOR.Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType

    ''' <summary>
    ''' Date ranges built by bnFilterAuslesen, in the newest-first order in which the tree is
    ''' walked.
    ''' </summary>
    Private _TimeSpan As New List(Of clsTimeSpan)
    Private _SpaltenBezeichnung As String = ""
    ''' <summary>
    ''' Holds the caller's list object: on entry it carries the previous filter as "start|end"
    ''' strings with an optional trailing "ohne Datum". bnFilterAuslesen clears and refills this
    ''' same object, so the caller sees the result.
    ''' </summary>
    Private _Werte As List(Of String)
    Private _DbParameter As clsDbParameter
    Private _DataTable As DataTable
    ''' <summary>
    ''' Lets CheckParentNode expand partially checked parents and collapse uniform ones.
    ''' WerteAnzeigen clears it when it finishes, so only the first build changes expansion.
    ''' </summary>
    Private _CollapseNodes As Boolean = True
    ''' <summary>
    ''' Indexed by month minus one, e.g. month 3 gives index 2, "März".
    ''' </summary>
    Private _MonatsNamen() As String = {"Januar", "Februar", "März", "April", "Mai", "Juni", "Juli", "August", "September", "Oktober", "November", "Dezember"}
    ''' <summary>
    ''' UserData strings of the checked day nodes and of the "ohne Datum" node; only its count
    ''' decides the value passed to bnFilterValid.
    ''' </summary>
    Private _SelectedDates As List(Of String)
#End Region

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        C1FlexGrid1.Tree.Column = 1
    End Sub

#End Region

#Region "Public"


    Friend Sub bnFilterInitialisieren(SpaltenBezeichnung As String, ByRef Werte As List(Of String), DbParameter As clsDbParameter) Implements bnNETFilter.IBnNETFilterControl.bnFilterInitialisieren
        _SpaltenBezeichnung = SpaltenBezeichnung
        _Werte = Werte
        _DbParameter = DbParameter
        ' Reset here because the node-insert methods add to it while the tree is built.
        _SelectedDates = New List(Of String)

        ' Must run before WerteAnzeigen, which iterates _DataTable.
        DatenbankWerteLaden()

        WerteAnzeigen()
    End Sub

    ''' <summary>
    ''' Exposes the spans from the latest bnFilterAuslesen; assigning replaces the list that the
    ''' next bnFilterAuslesen clears and refills.
    ''' </summary>
    Public Property TimeSpan As List(Of clsTimeSpan)
        Get
            Return _TimeSpan
        End Get
        Set
            _TimeSpan = Value
        End Set
    End Property

#Region "Laden"

    ''' <summary>
    ''' Lädt die zur verfügung stehende Werte in das Dataset
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DatenbankWerteLaden()
        Dim dbManager As clsDBManager = clsDBManager.Instance

        ' Any other dialog type leaves _DataTable as it was.
        Select Case tFilterdialog
            Case ALVEDOR.Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.GrundabfrageMitJoinDatum
                _DataTable = dbManager.erzeugeDatatableFuerDatumMitJoin(_DbParameter)
            Case ALVEDOR.Basics.Controls.bnNETControls.FilterAttribute.FilterDialogType.GrundabfrageDatum
                _DataTable = dbManager.erzeugeDatatableFuerDatum(_DbParameter)
        End Select
    End Sub

#End Region

#Region "Anzeigen"

    ''' <summary>
    ''' Zeigt einen Knoten mit Daten für jeden Monat an, in dem ein Datum aus der Datenbank vorkommt
    ''' Bereits gefilterte Werte werden angezeigt bzw. vorausgewählt.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WerteAnzeigen()
        Try
            C1FlexGrid1.SuspendLayout()

            ' Dropping all rows removes the previous tree, so the select-all node inserted below
            ' becomes row 0.
            C1FlexGrid1.Rows.Count = 0

            ' Detached while check states are set in code and reattached in Finally, so building
            ' the tree does not run the CellChecked logic.
            RemoveHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked

            Dim iCounter As Integer = 0

            Dim iYear As Integer, iMonth As Integer, iDay As Integer
            Dim dtDate As DateTime
            Dim CurrentNode As C1.Win.C1FlexGrid.Node = Nothing

            Dim TimeSpanWerte As String = ""
            Dim CurrentTimeSpan As New clsTimeSpan
            ' The state for nodes not covered by a stored span: Checked when no filter was stored,
            ' Unchecked otherwise.
            Dim CheckEnumerator As C1.Win.C1FlexGrid.CheckEnum = C1.Win.C1FlexGrid.CheckEnum.Unchecked

            ' Inserted at level 1, so it is the FirstSibling that CheckParentNode updates when a
            ' year changes.
            C1FlexGrid1.Rows.InsertNode(0, 1).Row.Item(1) = "(Alles auswählen)"

            'Überprüfen, ob Null-Werte unter den Geladenen ist
            Dim IstNullDatum As Boolean = False
            IstNullDatum = _Werte.Contains("ohne Datum")

            ' An empty _Werte means no restriction, so every node starts Checked.
            If _Werte.Count = 0 Then
                CheckEnumerator = C1.Win.C1FlexGrid.CheckEnum.Checked
                C1FlexGrid1.SetCellCheck(0, 1, C1.Win.C1FlexGrid.CheckEnum.Checked)
            Else
                CheckEnumerator = C1.Win.C1FlexGrid.CheckEnum.Unchecked
                ' If the first entry is "ohne Datum", TimeSpanWerte stays empty and
                ' GetNextTimeSpan returns Nothing for every date, so only the null node can be
                ' pre-checked. Otherwise iCounter moves past the first entry.
                If _Werte.Item(iCounter) = "ohne Datum" = False Then
                    TimeSpanWerte = _Werte.Item(iCounter)
                    iCounter += 1
                    CurrentTimeSpan = New clsTimeSpan(TimeSpanWerte)
                End If
            End If

            iYear = 0
            iMonth = 0
            iDay = 0
            ' alle Daten aus der Abfrage für die Spalte (Datum) durchlaufen
            For Each DRow As DataRow In _DataTable.Rows
                'Wert des Datums aus der Tabelle auslesen
                Dim DatumszeitDB As String = DRow.Item(0).ToString
                ' Values that are neither a date nor DBNull are skipped.
                If IsDate(DatumszeitDB) Then
                    'Prüfen ob gültiges Datum vorliegt         
                    dtDate = CDate(DatumszeitDB)

                    ' TimeSpanWerte and iCounter are passed ByRef, so the position in _Werte only
                    ' moves forward from row to row.
                    CurrentTimeSpan = GetNextTimeSpan(dtDate, iCounter, TimeSpanWerte)

                    ' Year and month nodes are opened only when the value differs from the
                    ' previous row. Each year and month therefore appears once only if the table
                    ' delivers the dates sorted, newest first to match GetNextTimeSpan.
                    If iYear <> dtDate.Year Then
                        ' wenn neues Jahr gefunden -> Knoten für Jahr erstellt

                        ' Check das letzte Jahr überprüfen. Alle Monate überprüfen und entsprechend einen Parent-Node anhäckeln.
                        If CurrentNode Is Nothing = False And CheckEnumerator <> C1.Win.C1FlexGrid.CheckEnum.Checked Then
                            ' The last day node of the finished group settles the state of its
                            ' month, year and select-all rows. This is skipped when everything is
                            ' Checked, because the nodes already carry that state.
                            CheckParentNode(CurrentNode)
                        End If

                        ' Call Hinzufügen des neuen Knoten
                        iYear = dtDate.Year
                        InsertNodeForYear(dtDate, CheckEnumerator)

                        ' Jahr wurde schon verändert. Der Monat aber noch nicht
                        iMonth = dtDate.Month
                        ' A new year always opens a new month node, even when the month number
                        ' equals the previous one.
                        InsertNodeForMonth(dtDate, CheckEnumerator)
                    ElseIf iMonth <> dtDate.Month Then
                        ' Wenn neuer Monat gefunden -> Knoten für Monat erstellt

                        ' Check letzten Monat überprüfen. Alle Tage überprüfen und entsprechend einen Parent-Node anhäcken.
                        If CurrentNode Is Nothing = False And CheckEnumerator <> C1.Win.C1FlexGrid.CheckEnum.Checked Then
                            ' Settles the finished month and its ancestors before the next month
                            ' starts.
                            CheckParentNode(CurrentNode)
                        End If

                        'Der neue Monat will hinzugefügt werden
                        iMonth = dtDate.Month
                        InsertNodeForMonth(dtDate, CheckEnumerator)
                    End If

                    ' Der neue Tag will hinzugefügt werden
                    iDay = dtDate.Day
                    CurrentNode = InsertNodeForDay(dtDate, CurrentTimeSpan, CheckEnumerator, DRow.Item(0).ToString)
                ElseIf DRow.Item(0) Is DBNull.Value Then
                    ' Check für Null-Datum
                    If CurrentNode Is Nothing = False And CheckEnumerator <> C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        CheckParentNode(CurrentNode)
                    End If

                    ' Each DBNull row adds a level-1 "ohne Datum" node, checked when the previous
                    ' filter contained that entry.
                    CurrentNode = InsertNodeForNull(IstNullDatum, CheckEnumerator)
                End If
            Next
            'Letzter Node muss überprüft werden 
            If CurrentNode Is Nothing = False And CheckEnumerator <> C1.Win.C1FlexGrid.CheckEnum.Checked Then
                ' The loop settles a group only when the next one starts, so the final group is
                ' settled here.
                CheckParentNode(CurrentNode)
            End If

            If CheckEnumerator = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                'Alles collapsen
                C1FlexGrid1.Tree.Show(2) 'Level2
                C1FlexGrid1.Tree.Show(1) 'Level1
            End If

        Finally
            ' Cleared even when building fails, so later CheckParentNode calls never change
            ' expansion.
            _CollapseNodes = False
            C1FlexGrid1.ResumeLayout()

            AddHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
        End Try
    End Sub

    ''' <summary>
    ''' Einen Knoten für einen bestimmten Tag anhängen
    ''' </summary>
    ''' <param name="dtDisplay">Datum welches im Knoten angezeigt werden soll</param>
    ''' <param name="TimeSpan">enthält im Objekt das Start- und Endedatum</param>
    ''' <param name="eChecked">Wenn "Checked", werden alle verfügbaren Werte angezeigt</param>
    ''' <remarks></remarks>
    Private Function InsertNodeForDay(dtDisplay As DateTime, TimeSpan As clsTimeSpan, eChecked As C1.Win.C1FlexGrid.CheckEnum, sValues As String) As C1.Win.C1FlexGrid.Node
        ' Appends a level-3 node labelled with the day number. UserData keeps the full short date,
        ' which _SelectedDates stores and bnFilterAuslesen converts back to a DateTime.
        Dim CurrentNode As C1.Win.C1FlexGrid.Node = C1FlexGrid1.Rows.InsertNode(C1FlexGrid1.Rows.Count, 3)
        With CurrentNode
            .Collapsed = True
            .Row.Item(1) = dtDisplay.Day.ToString
            CType(.Row, C1.Win.C1FlexGrid.RowCol).UserData = dtDisplay.ToShortDateString
        End With

        'Überprüfen ob Datum schon vorher selektiert war
        If (TimeSpan Is Nothing = False) AndAlso (dtDisplay >= TimeSpan.dtmStart And dtDisplay <= TimeSpan.dtmEnd) Then
            ' The range test includes both ends: with a span from 10 to 20 March, both the 10th
            ' and the 20th are checked.
            C1FlexGrid1.SetCellCheck(C1FlexGrid1.Rows.Count - 1, 1, C1.Win.C1FlexGrid.CheckEnum.Checked)
            _SelectedDates.Add(CType(CType(CurrentNode.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
        Else
            ' Dates outside the span fall back to the default state.
            C1FlexGrid1.SetCellCheck(C1FlexGrid1.Rows.Count - 1, 1, eChecked)
            If eChecked = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                _SelectedDates.Add(CType(CType(CurrentNode.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
            End If
        End If

        Return CurrentNode
    End Function

    ''' <summary>
    ''' Einen Knoten für einen bestimmten Monat anhängen
    ''' </summary>
    ''' <param name="dtDisplay">Datum welches im Knoten angezeigt werden soll</param>
    ''' <param name="eChecked">Wenn "Checked", werden alle verfügbaren Werte angezeigt</param>
    ''' <remarks></remarks>
    Private Sub InsertNodeForMonth(dtDisplay As DateTime, eChecked As C1.Win.C1FlexGrid.CheckEnum)
        ' Stores the month number as UserData; bnFilterAuslesen combines it with the year to build
        ' the first and last day of the month.
        Dim CurrentNode As C1.Win.C1FlexGrid.Node = C1FlexGrid1.Rows.InsertNode(C1FlexGrid1.Rows.Count, 2)
        With CurrentNode
            .Collapsed = True
            CType(.Row, C1.Win.C1FlexGrid.RowCol).UserData = dtDisplay.Month
            .Row.Item(1) = _MonatsNamen(dtDisplay.Month - 1)
        End With

        C1FlexGrid1.SetCellCheck(C1FlexGrid1.Rows.Count - 1, 1, eChecked)
    End Sub

    ''' <summary>
    ''' Einen Knoten für ein bestimmtes Jahr anhängen
    ''' </summary>
    ''' <param name="dtDisplay">Datum welches im Knoten angezeigt werden soll</param>
    ''' <param name="eChecked">Wenn "Checked", werden alle verfügbaren Werte angezeigt</param>
    ''' <remarks></remarks>
    Private Sub InsertNodeForYear(dtDisplay As DateTime, eChecked As C1.Win.C1FlexGrid.CheckEnum)
        ' Stores the year, from which bnFilterAuslesen builds 1 January and 31 December.
        Dim CurrentNode As C1.Win.C1FlexGrid.Node = C1FlexGrid1.Rows.InsertNode(C1FlexGrid1.Rows.Count, 1)
        With CurrentNode
            .Collapsed = True
            .Row.Item(1) = dtDisplay.Year
            CType(.Row, C1.Win.C1FlexGrid.RowCol).UserData = dtDisplay.Year
        End With

        'Im ersten Öffnen ist nur das Jahr markiert wenn übhaupt.
        C1FlexGrid1.SetCellCheck(C1FlexGrid1.Rows.Count - 1, 1, eChecked)
    End Sub

    ''' <summary>
    ''' Einen Knoten für Datum gleich null anhängen
    ''' </summary>
    ''' <param name="IsNullChecked">Boolean, ob Null-Wert angehäckelt werden soll</param>
    ''' <param name="eChecked">Wenn "Checked", werden alle verfügbaren Werte angezeigt</param>
    ''' <remarks></remarks>
    Private Function InsertNodeForNull(IsNullChecked As Boolean, eChecked As C1.Win.C1FlexGrid.CheckEnum) As C1.Win.C1FlexGrid.Node
        ' Sits at level 1 beside the years, so CheckParentNode and the text filter treat it like a
        ' year without children.
        Dim CurrentNode As C1.Win.C1FlexGrid.Node = C1FlexGrid1.Rows.InsertNode(C1FlexGrid1.Rows.Count, 1)
        With CurrentNode
            .Collapsed = True
            .Row.Item(1) = "ohne Datum"
            CType(.Row, C1.Win.C1FlexGrid.RowCol).UserData = "ohne Datum"
        End With

        If IsNullChecked = True Then
            C1FlexGrid1.SetCellCheck(C1FlexGrid1.Rows.Count - 1, 1, C1.Win.C1FlexGrid.CheckEnum.Checked)
            _SelectedDates.Add(CType(CType(CurrentNode.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
        Else
            C1FlexGrid1.SetCellCheck(C1FlexGrid1.Rows.Count - 1, 1, eChecked)
            If eChecked = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                _SelectedDates.Add(CType(CType(CurrentNode.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
            End If
        End If

        Return CurrentNode
    End Function

    ''' <summary>
    ''' Nächsten Timespan ermitteln
    ''' </summary>
    ''' <param name="dtDisplay"></param>
    ''' <param name="DateWerteIndex"></param>
    ''' <param name="TimeSpanWerte"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetNextTimeSpan(dtDisplay As DateTime, ByRef DateWerteIndex As Integer, ByRef TimeSpanWerte As String) As clsTimeSpan
        ' An empty value or "ohne Datum" means no further date span remains; bnFilterAuslesen
        ' appends "ohne Datum" after all spans.
        If TimeSpanWerte = "" Or TimeSpanWerte = "ohne Datum" Then
            Return Nothing
        End If

        Dim CurrentTimeSpan As New clsTimeSpan(TimeSpanWerte)

        ' Advances through _Werte while the date lies before the current span's start, so dates
        ' and spans must both run newest to oldest. Example: span A covers 10–20 March 2024 and
        ' span B all of 2023. 15 March 2024 stays on A. 5 March 2024 is before A's start, so B is
        ' taken, and InsertNodeForDay leaves that day unchecked because it lies after B's end.
        Do While (dtDisplay < CurrentTimeSpan.dtmStart) And (DateWerteIndex < _Werte.Count)
            TimeSpanWerte = _Werte.Item(DateWerteIndex)
            DateWerteIndex += 1

            If TimeSpanWerte = "ohne Datum" Then
                Return Nothing
            End If

            CurrentTimeSpan = New clsTimeSpan(TimeSpanWerte)
        Loop

        ' If the list runs out while the date is still before the start, the last span is returned
        ' and the range test in InsertNodeForDay fails.
        Return CurrentTimeSpan
    End Function

#End Region


#End Region

#Region "Daten auslesen"

    ''' <summary>
    ''' Collects the UserData short dates of all checked day nodes into _Werte, skipping the
    ''' select-all row.
    ''' </summary>
    Private Sub leseFilterVonTerminen()
        _Werte.Clear()
        For Each row As C1.Win.C1FlexGrid.Row In C1FlexGrid1.Rows
            If row.Index = 0 Then
                Continue For
            ElseIf row.Node.Level = 3 And row.Node.Checked = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                _Werte.Add(CType(row, C1.Win.C1FlexGrid.RowCol).UserData.ToString)
            End If
        Next
    End Sub

#End Region


#Region "RaiseEvents"

    ''' <summary>
    ''' Raised with True while at least one day or the null node is selected, False otherwise.
    ''' </summary>
    Public Event bnFilterValid(Valid As Boolean) Implements bnNETFilter.IBnNETFilterControl.bnFilterValid

#End Region

    ''' <summary>
    ''' Merges runs of consecutive checked, visible nodes into one span each. The span's end comes
    ''' from the first (newest) node of the run, and each following checked node moves its start
    ''' back. Any node that breaks the run closes the span.
    ''' </summary>
    Friend Sub bnFilterAuslesen() Implements bnNETFilter.IBnNETFilterControl.bnFilterAuslesen
        _Werte.Clear()
        _TimeSpan.Clear()

        Dim NullDatum As Boolean
        Dim tTimeSpan As New clsTimeSpan
        Dim sJahr As String = ""
        Dim sMonat As String = ""
        Dim bFilterEingrenzen As Boolean = True


        'filtertext berreits vorhanden → keinen Knoten geöffnet → erstes Element
        If (C1FlexGrid1.Rows.Item(0).Node.Checked = C1.Win.C1FlexGrid.CheckEnum.Checked) Then

            If Not txtFilter.Text = "" Then
                Dim hasHiddenRows As Boolean = False
                For i As Integer = 1 To C1FlexGrid1.Rows.Count - 1 Step 1
                    If Not C1FlexGrid1.Rows.Item(i).Visible Then
                        hasHiddenRows = True
                        Exit For
                    End If
                Next i

                If Not hasHiddenRows Then
                    bFilterEingrenzen = False
                End If
            Else
                bFilterEingrenzen = False
            End If
        End If

        If bFilterEingrenzen Then

            'sonst: Filtertext verändert, ein oder kein Knoten geöffnet
            Dim NodeYear As C1.Win.C1FlexGrid.Node = C1FlexGrid1.Rows.Item(0).Node.NextNode

            While NodeYear Is Nothing = False
                If NodeYear.Row.Index = 0 Then
                    Continue While
                End If

                If CType(NodeYear.Row, C1.Win.C1FlexGrid.RowCol).Visible And (NodeYear.Checked = C1.Win.C1FlexGrid.CheckEnum.Checked) Then
                    'Filter nicht eingegrenzt → neues Datum vom ersten bis letztem des Jahres
                    If CType(NodeYear.Row, C1.Win.C1FlexGrid.RowCol).UserData.ToString = "ohne Datum" Then
                        ' The null node only sets a flag; its "ohne Datum" entry is appended after
                        ' all spans.
                        NullDatum = True
                    Else
                        ' #12:00:00 AM# is the default DateTime value; an end still equal to it
                        ' marks a span not yet opened, so only the first node of a run sets the
                        ' end.
                        If CDate(tTimeSpan.dtmEnd) = CDate(#12:00:00 AM#) Then
                            tTimeSpan.dtmEnd = CType("31.12." & CType(NodeYear.Row, C1.Win.C1FlexGrid.RowCol).UserData.ToString, DateTime)
                        End If

                        ' Example: with 2024 and 2023 both checked, 2024 sets the end to
                        ' 31.12.2024 and 2023 then sets the start to 01.01.2023, giving one span.
                        ' The strings are built as day.month.year and converted with CType under
                        ' the current culture.
                        tTimeSpan.dtmStart = CType("01.01." & CType(NodeYear.Row, C1.Win.C1FlexGrid.RowCol).UserData.ToString, DateTime)
                    End If

                ElseIf CType(NodeYear.Row, C1.Win.C1FlexGrid.RowCol).Visible And (NodeYear.Checked = C1.Win.C1FlexGrid.CheckEnum.Grayed) Then
                    'Nur Monate aus einem bestimmten Jahr sind ausgwählt
                    sJahr = CType(NodeYear.Row, C1.Win.C1FlexGrid.RowCol).UserData.ToString

                    For Each NodeMonth As C1.Win.C1FlexGrid.Node In NodeYear.Nodes

                        If CType(NodeMonth.Row, C1.Win.C1FlexGrid.RowCol).Visible And (NodeMonth.Checked = C1.Win.C1FlexGrid.CheckEnum.Checked) Then
                            'Filter nicht eingrenzt → neuer Monat wird erstmal von ersten bis letzen Tag dauern

                            If CDate(tTimeSpan.dtmEnd) = CDate(#12:00:00 AM#) Then
                                ' DaysInMonth gives the last day, e.g. February 2024 gives 29.
                                tTimeSpan.dtmEnd = CType(DateTime.DaysInMonth(CInt(sJahr), CInt(CType(NodeMonth.Row, C1.Win.C1FlexGrid.RowCol).UserData)).ToString & "." & CType(NodeMonth.Row, C1.Win.C1FlexGrid.RowCol).UserData.ToString & "." & sJahr, DateTime)
                            End If

                            tTimeSpan.dtmStart = CType("01." & CType(NodeMonth.Row, C1.Win.C1FlexGrid.RowCol).UserData.ToString & "." & sJahr, DateTime)

                        ElseIf CType(NodeMonth.Row, C1.Win.C1FlexGrid.RowCol).Visible And (NodeMonth.Checked = C1.Win.C1FlexGrid.CheckEnum.Grayed) Then
                            'nur Tage aus einem bestimmten Monat sind ausgewählt
                            sMonat = CType(NodeYear.Row, C1.Win.C1FlexGrid.RowCol).UserData.ToString

                            For Each NodeDay As C1.Win.C1FlexGrid.Node In NodeMonth.Nodes

                                If CType(NodeDay.Row, C1.Win.C1FlexGrid.RowCol).Visible And (NodeDay.Checked = C1.Win.C1FlexGrid.CheckEnum.Checked) Then
                                    'Filter nicht eingrenzt → neuer Monat wird erstmal von ersten bis letzen Tag dauern

                                    If CDate(tTimeSpan.dtmEnd) = CDate(#12:00:00 AM#) Then
                                        ' Days missing from the data do not break a run: with
                                        ' checked days 20 and 18 and no 19th in the tree, the
                                        ' result is one span from the 18th to the 20th.
                                        tTimeSpan.dtmEnd = CType(CType(NodeDay.Row, C1.Win.C1FlexGrid.RowCol).UserData, DateTime)
                                    End If
                                    tTimeSpan.dtmStart = CType(CType(NodeDay.Row, C1.Win.C1FlexGrid.RowCol).UserData, DateTime)
                                ElseIf CDate(tTimeSpan.dtmEnd) <> CDate(#12:00:00 AM#) Then 'Goal 01810
                                    ' An unchecked or hidden day closes the open span and starts a
                                    ' fresh one.
                                    _TimeSpan.Add(tTimeSpan)
                                    tTimeSpan = New clsTimeSpan
                                End If
                            Next

                        ElseIf CDate(tTimeSpan.dtmEnd) <> CDate(#12:00:00 AM#) Then 'Goal 01810
                            ' An unchecked or hidden month closes the open span.
                            _TimeSpan.Add(tTimeSpan)
                            tTimeSpan = New clsTimeSpan
                        End If
                    Next

                ElseIf CDate(tTimeSpan.dtmEnd) <> CDate(#12:00:00 AM#) Then 'Goal 01810
                    ' An unchecked or hidden year, or the unchecked null node, closes the open
                    ' span.
                    _TimeSpan.Add(tTimeSpan)
                    tTimeSpan = New clsTimeSpan
                End If
                NodeYear = NodeYear.NextNode
            End While

            ' Closes the span still open after the last year.
            If CDate(tTimeSpan.dtmEnd) <> CDate(#12:00:00 AM#) Then 'Goal 01810
                _TimeSpan.Add(tTimeSpan)
            End If

            For Each tspan As clsTimeSpan In _TimeSpan
                ' Each span becomes "start|end" from the two DateTime ToString values, the strings
                ' that WerteAnzeigen passes to New clsTimeSpan on the next build.
                _Werte.Add(tspan.dtmStart.ToString & "|" & tspan.dtmEnd.ToString)
            Next

            If NullDatum Then
                ' Appended last; WerteAnzeigen and GetNextTimeSpan stop reading spans when they
                ' reach this entry.
                _Werte.Add("ohne Datum")
            End If
        End If
    End Sub

    Private Sub C1FlexGrid1_CellChecked(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGrid1.CellChecked

        If e.Row = 0 Then
            ' 1. Zeile → Sie enthält den → "Alles auswählen/Abwählen"-Eintrag
            '            den Status auf die anderen Knoten übertragen

            RemoveHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked

            ' The new state of row 0 is copied to every other row, and _SelectedDates is rebuilt
            ' from scratch.
            Dim sStatus As C1.Win.C1FlexGrid.CheckEnum = C1FlexGrid1.Rows(e.Row).Node.Checked

            _SelectedDates.Clear()

            For i As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                C1FlexGrid1.Rows(i).Node.Checked = sStatus
                ' And binds tighter than Or, so this reads: a day node, or a level-1 node labelled
                ' "ohne Datum".
                If (C1FlexGrid1.Rows(i).Node.Level = 3 Or C1FlexGrid1.Rows(i).Node.Level = 1 And C1FlexGrid1.Rows(i).Node.Row.Item(1).ToString = "ohne Datum") And _
                   C1FlexGrid1.Rows(i).Node.Checked = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                   _SelectedDates.Add(CType(CType(C1FlexGrid1.Rows(i).Node.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
                End If
            Next

            AddHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
        Else
            ' nicht die 1. Zeile (also ein Datumsknoten) wurde ausgewählt

            If (C1FlexGrid1.Rows(e.Row).Node.Level = 3 Or C1FlexGrid1.Rows(e.Row).Node.Level = 1 And C1FlexGrid1.Rows(e.Row).Node.Row.Item(1).ToString = "ohne Datum") Then
                If C1FlexGrid1.Rows(e.Row).Node.Checked = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                    _SelectedDates.Add(CType(CType(C1FlexGrid1.Rows(e.Row).Node.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
                Else
                    ' Unchecking removes one matching entry.
                    _SelectedDates.Remove(CType(CType(C1FlexGrid1.Rows(e.Row).Node.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
                End If
            End If

            ' → Die Statuswerte der Parent- und Child-Nodes anpassen
            RemoveHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
            ' CheckParentNode propagates up through month, year and select-all, and
            ' CheckChildNodes pushes the new state down to all descendants. The handler is
            ' detached so these changes in code do not re-enter it.
            CheckParentNode(C1FlexGrid1.Rows(e.Row).Node)
            CheckChildNodes(C1FlexGrid1.Rows(e.Row).Node)
            AddHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
        End If

        ' Validity depends only on whether any day or null node remains selected.
        If _SelectedDates.Count = 0 Then
            RaiseEvent bnFilterValid(False)
        Else
            RaiseEvent bnFilterValid(True)
        End If
    End Sub

    ''' <summary>
    ''' den passenden Parent-Node auf den Status der Child-Nodes anpasen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckParentNode(Node As C1.Win.C1FlexGrid.Node)
        Dim CompareCheck As Boolean
        Dim ParentNode As C1.Win.C1FlexGrid.Node = Nothing

        ' Level-1 nodes have no tree parent, so their FirstSibling, the select-all row, acts as
        ' parent.
        If Node.Level = 1 Then
            ParentNode = Node.FirstSibling
        Else
            ParentNode = Node.Parent
        End If

        ' A grayed child forces a grayed parent without looking at the siblings.
        If Node.Checked = C1.Win.C1FlexGrid.CheckEnum.Grayed Then
            ParentNode.Checked = C1.Win.C1FlexGrid.CheckEnum.Grayed
            If _CollapseNodes And Node.Level <> 1 Then
                ParentNode.Collapsed = False
            End If
        Else
            If Node.Level = 1 Then
                ' Starts after the select-all row so that row is not compared with the nodes it
                ' summarises.
                Dim sibling As C1.Win.C1FlexGrid.Node = Node.FirstSibling.NextNode
                While sibling Is Nothing = False
                    If Node.Checked <> sibling.Checked Then
                        CompareCheck = True
                        Exit While
                    End If
                    sibling = sibling.NextNode
                End While
            Else
                For Each child As C1.Win.C1FlexGrid.Node In Node.Parent.Nodes
                    If Node.Checked <> child.Checked Then
                        CompareCheck = True
                        Exit For
                    End If
                Next
            End If

            ' Mixed siblings gray the parent, while uniform siblings pass their state up: if all
            ' days of a month are unchecked, the month becomes unchecked.
            If CompareCheck Then
                ParentNode.Checked = C1.Win.C1FlexGrid.CheckEnum.Grayed
                If _CollapseNodes And Node.Level <> 1 Then
                    ParentNode.Collapsed = False
                End If
            Else
                ParentNode.Checked = Node.Checked
                If _CollapseNodes And Node.Level <> 1 Then
                    ParentNode.Collapsed = True
                End If
            End If
        End If

        ' Recursion ends once a level-1 node has updated the select-all row, so a day update
        ' settles its month, then its year, then select-all.
        If Node.Level <> 1 Then
            CheckParentNode(ParentNode)
        End If
    End Sub

    ''' <summary>
    ''' Children an Parent-Node anpasen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckChildNodes(Node As C1.Win.C1FlexGrid.Node)
        ' Depth first: each child's descendants are set before the child itself is recorded in
        ' _SelectedDates.
        For Each child As C1.Win.C1FlexGrid.Node In Node.Nodes
            child.Checked = Node.Checked

            If child.Children > 0 Then
                CheckChildNodes(child)
            End If
            ' Only day nodes and a node at level 1 labelled "ohne Datum" are tracked in
            ' _SelectedDates.
            If child.Level = 3 Or child.Level = 1 And child.Row.Item(1).ToString = "ohne Datum" Then
                If child.Checked = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                    _SelectedDates.Add(CType(CType(child.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
                Else
                    _SelectedDates.Remove(CType(CType(child.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ab dem zweiten Zeichen soll der FilterText angewendet werden.
    ''' TextChanged umfasst das Ändern und Löschen von Text
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles txtFilter.TextChanged
        ' BeginUpdate and the detached handler keep the many check changes below from repainting
        ' or running CellChecked one by one.
        C1FlexGrid1.BeginUpdate()

        ' Matching is a case-insensitive substring search on the column-1 label and runs on every
        ' change, the first character included. An empty text matches every row.
        Dim sFilterText As String = txtFilter.Text.ToUpper

        Try
            RemoveHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked

            _SelectedDates.Clear()
            For i As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                Dim cRow As C1.Win.C1FlexGrid.Row = C1FlexGrid1.Rows(i)
                ' Rows are visited in tree order, so a parent is handled before its children; a
                ' hidden month is made visible again when one of its days matches later.
                If cRow.Item(1).ToString.ToUpper.Contains(sFilterText) Then
                    'wenn Filtertext enthalten → Zeile ist sichtbar
                    C1FlexGrid1.SetCellCheck(cRow.Index, 1, C1.Win.C1FlexGrid.CheckEnum.Checked)
                    CType(cRow, C1.Win.C1FlexGrid.RowCol).Visible = True

                    Select Case cRow.Node.Level
                        ' A matching year shows and checks its whole subtree, and its days become
                        ' selected.
                        Case 1 'Wenn Jahr gewählt, dann den Status auf jeden Fall auf sichtbar und Checked setzten
                            For Each nodelvl2 As C1.Win.C1FlexGrid.Node In cRow.Node.Nodes
                                CType(nodelvl2.Row, C1.Win.C1FlexGrid.RowCol).Visible = True
                                C1FlexGrid1.SetCellCheck(nodelvl2.Row.Index, 1, C1.Win.C1FlexGrid.CheckEnum.Checked)
                                For Each nodelvl3 As C1.Win.C1FlexGrid.Node In nodelvl2.Nodes
                                    _SelectedDates.Add(CType(CType(nodelvl3.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
                                    CType(nodelvl3.Row, C1.Win.C1FlexGrid.RowCol).Visible = True
                                    C1FlexGrid1.SetCellCheck(nodelvl3.Row.Index, 1, C1.Win.C1FlexGrid.CheckEnum.Checked)
                                Next
                                i = i + nodelvl2.Children
                            Next
                            ' Skips the whole subtree: for a year with two months of 3 and 4 days,
                            ' i grows by 3, 4 and then 2, so Next lands on the row after the last
                            ' day.
                            i = i + cRow.Node.Children

                            ' The null node matches as a level-1 row without children.
                            If cRow.Item(1).ToString = "ohne Datum" Then
                                _SelectedDates.Add(CType(cRow, C1.Win.C1FlexGrid.RowCol).UserData.ToString)
                            End If

                        Case 2 'Wenn Monat gewählt, dann den Parent-Level einschlichen
                            CType(cRow.Node.Parent.Row, C1.Win.C1FlexGrid.RowCol).Visible = True
                            ' A matching month grays its year and checks all of its days.
                            C1FlexGrid1.SetCellCheck(cRow.Node.Parent.Row.Index, 1, C1.Win.C1FlexGrid.CheckEnum.Grayed)
                            For Each nodelvl3 As C1.Win.C1FlexGrid.Node In cRow.Node.Nodes
                                _SelectedDates.Add(CType(CType(nodelvl3.Row, C1.Win.C1FlexGrid.RowCol).UserData, String))
                                CType(nodelvl3.Row, C1.Win.C1FlexGrid.RowCol).Visible = True
                                C1FlexGrid1.SetCellCheck(nodelvl3.Row.Index, 1, C1.Win.C1FlexGrid.CheckEnum.Checked)
                            Next

                            i = i + cRow.Node.Children
                        Case 3 'Wenn Tag gewählt, dann den Parent-Level einschlichen
                            ' Day labels are only day numbers, so a filter "1" matches days 1,
                            ' 10–19, 21 and 31; their month and year are shown grayed.
                            _SelectedDates.Add(CType(CType(cRow, C1.Win.C1FlexGrid.RowCol).UserData, String))
                            CType(cRow.Node.Parent.Row, C1.Win.C1FlexGrid.RowCol).Visible = True
                            C1FlexGrid1.SetCellCheck(cRow.Node.Parent.Row.Index, 1, C1.Win.C1FlexGrid.CheckEnum.Grayed)

                            CType(cRow.Node.Parent.Parent.Row, C1.Win.C1FlexGrid.RowCol).Visible = True
                            C1FlexGrid1.SetCellCheck(cRow.Node.Parent.Parent.Row.Index, 1, C1.Win.C1FlexGrid.CheckEnum.Grayed)
                    End Select
                Else
                    ' Non-matching rows are unchecked and hidden, and bnFilterAuslesen ignores
                    ' hidden rows.
                    C1FlexGrid1.SetCellCheck(cRow.Index, 1, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                    CType(cRow, C1.Win.C1FlexGrid.RowCol).Visible = False
                End If
            Next

            ' Select-all follows whether any day or null node matched.
            If _SelectedDates.Count > 0 Then
                C1FlexGrid1.SetCellCheck(0, 1, C1.Win.C1FlexGrid.CheckEnum.Checked)
            Else
                C1FlexGrid1.SetCellCheck(0, 1, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
            End If
            RaiseEvent bnFilterValid(If(_SelectedDates.Count > 0, True, False))
        Finally 'Aufräumen!
            C1FlexGrid1.EndUpdate()
            AddHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked

            ' Empty text shows the tree collapsed to years; any filter text expands all three
            ' levels so that matches are visible.
            If sFilterText = "" Then
                C1FlexGrid1.Tree.Show(2)
                C1FlexGrid1.Tree.Show(1)
            Else
                C1FlexGrid1.Tree.Show(3)
            End If
        End Try

    End Sub

End Class
End Namespace
