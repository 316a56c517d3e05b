' Shows a checkbox list in a C1FlexGrid so the user can pick the values that filter one column of
' structured data. tFilterdialog must be set before bnFilterInitialisieren, because it picks both
' the query that fills the grid and the column that holds the filter values.
' bnFilterInitialisieren keeps the caller's list, loads the table and pre-checks rows that match
' values already in that list. The checkbox handler and the text box keep the row counters and the
' tri-state header cell in step. bnFilterAuslesen later writes the checked values back into that
' same list object.
Option Strict On
Option Explicit On
Option Infer Off

Imports ALVEDOR.Basics.Controls.bnNETControls.FilterAttribute
Imports C1.Win.C1FlexGrid

Namespace bnNETFilter
Friend Class ucFilterFuerStrukturierteDaten
    Implements IBnNETFilterControl
    ''' <summary>
    ''' Number of checked data rows, kept in step by WerteAnzeigen, the checkbox handler and the
    ''' text filter.
    ''' </summary>
    Dim iRowSelected As Integer = 0
    ''' <summary>
    ''' Number of data rows not hidden by the text filter; row 0 is the header and is never counted.
    ''' </summary>
    Dim iVisibleRows As Integer = 0
    Public tFilterdialog As FilterDialogType

    ''' <summary>
    ''' Filled only for the second and third dialog types, with the column 2 display text of each
    ''' checked row.
    ''' </summary>
    Public Property WerteLookUp As New List(Of String)
    ''' <summary>
    ''' Raised with True while at least one row is checked, or after a text filter that still shows
    ''' rows.
    ''' </summary>
    Public Event bnFilterValid(ByVal Wert As Boolean) Implements IBnNETFilterControl.bnFilterValid

    Private _SpaltenBezeichnung As String = ""
    ''' <summary>
    ''' Holds the caller's list object itself, so clearing and filling it here changes the caller's
    ''' list.
    ''' </summary>
    Private _Werte As List(Of String)
    Private _DbParameter As clsDbParameter
    Private _DataTable As DataTable
    ''' <summary>
    ''' Reads values only in two cases. Either no rows are hidden and the header cell is DBNull, or
    ''' rows are hidden and the header cell is DBNull or True. In any other case both lists are left
    ''' empty.
    ''' </summary>
    Public Sub bnFilterAuslesen() Implements IBnNETFilterControl.bnFilterAuslesen
        Dim row As Row

        _Werte.Clear()
        _WerteLookUp.Clear()


        'Neue Generation ab 12.04.2018
        'Alle sichtbaren Werten auswählen
        Dim bAllesSelektiert As Boolean = (iVisibleRows = Me.C1FlexGrid1.Rows.Count - 1) And (Me.C1FlexGrid1.Rows(0)(1) Is DBNull.Value)

        'Manueller MouseClick ohne nur ein Wert zu selektieren
        Dim bNurEinWertSelektiert As Boolean = (iVisibleRows < (Me.C1FlexGrid1.Rows.Count - 1)) And If((Me.C1FlexGrid1.Rows(0)(1) Is DBNull.Value), True, CBool(Me.C1FlexGrid1.Rows(0)(1)))
        If bAllesSelektiert Or (bNurEinWertSelektiert) Then
            For Each row In Me.C1FlexGrid1.Rows
                If row.Index = 0 Then

                Else
                    If CType(row(1), Boolean) Then
                        Select Case tFilterdialog
                            Case FilterDialogType.struktFilterMenueEins
                                _Werte.Add(row(2).ToString)
                            Case FilterDialogType.struktFilterMenueZwei
                                _Werte.Add(row(3).ToString)
                            Case FilterDialogType.struktFilterMenueDrei
                                _Werte.Add(row(3).ToString)
                        End Select
                        'Nur für das alte Lookup Filterdialog
                        If tFilterdialog <> FilterDialogType.struktFilterMenueEins Then
                            ' Keeps the display text next to the hidden key taken from column 3.
                            _WerteLookUp.Add(row(2).ToString)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Friend Sub bnFilterInitialisieren(ByVal SpaltenBezeichnung As String, ByRef Werte As List(Of String), ByVal DbParameter As clsDbParameter) Implements IBnNETFilterControl.bnFilterInitialisieren
        _SpaltenBezeichnung = SpaltenBezeichnung
        ' Stores the reference rather than a copy, so bnFilterAuslesen can later refill the
        ' caller's list.
        _Werte = Werte
        _DbParameter = DbParameter
        DatenbankWerteLaden()
        WerteAnzeigen()
    End Sub

    ''' <summary>
    ''' Leaves _DataTable unset when tFilterdialog matches none of the three cases.
    ''' </summary>
    Private Sub DatenbankWerteLaden()

        'Daten abholen
        Dim clsManager As clsDBManager = clsDBManager.Instance
        Select Case tFilterdialog
            Case FilterDialogType.struktFilterMenueEins
                _DataTable = clsManager.erzeugeDatatableFuerStrukurierteDaten(_DbParameter)
            Case FilterDialogType.struktFilterMenueZwei
                _DataTable = clsManager.erzeugeDatatableFuerLookUp(_DbParameter)
            Case FilterDialogType.struktFilterMenueDrei
                _DataTable = clsManager.erzeugeDatatableFuerStrukturierteDatenMitJoin(_DbParameter)
        End Select
    End Sub

    Public Sub WerteAnzeigen()
        Dim sVergleich As String
        ' Detached while cells are checked from code, so those changes do not go through the
        ' counting in C1FlexGrid1_CellChecked.
        RemoveHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
        Me.C1FlexGrid1.DataSource = _DataTable
        ' Forces column 1 to Boolean so that it draws as checkboxes.
        If (Me.C1FlexGrid1.Cols(1).DataType IsNot GetType(Boolean)) Then
            Me.C1FlexGrid1.Cols(1).DataType = GetType(Boolean)
        End If

        Me.C1FlexGrid1.Cols(1).Width = 31
        Me.C1FlexGrid1.Cols(2).AllowEditing = False

        ' Columns 3 and 4 hold key data and stay hidden; only column 2 text is shown.
        If _DataTable.Columns.Count >= 3 Then
            Me.C1FlexGrid1.Cols(3).Visible = False
        End If

        If _DataTable.Columns.Count = 4 Then
            Me.C1FlexGrid1.Cols(4).Visible = False
        End If

        ' For the first two types this is a merge walk. The row index only moves forward, so both
        ' _Werte and the grid rows are expected to be in the same ascending order.
        Dim iRowIndex As Integer = 1
        For Each sText As String In _Werte
            Dim iColIndex As Integer = 2
            sVergleich = sText
            Select Case tFilterdialog
                Case FilterDialogType.struktFilterMenueEins
                    ' Both sides are upper-cased and have umlauts and ß spelled out before
                    ' comparing. For example, "Müller" becomes "MUELLER": the walk skips "MAIER"
                    ' and stops on "MUELLER", which is then checked.
                    sVergleich = sText.ToUpper.Replace("Ä", "AE").Replace("Ö", "OE").Replace("Ü", "UE").Replace("ß", "SS")
                    ' Wenn kleiner als der aktuelle Wert, gehe zum nächsten Eintrag
                    While (iRowIndex < Me.C1FlexGrid1.Rows.Count) AndAlso (Me.C1FlexGrid1.Rows(iRowIndex)(iColIndex).ToString.ToUpper.Replace("Ä", "AE").Replace("Ö", "OE").Replace("Ü", "UE").Replace("ß", "SS") < sVergleich)
                        iRowIndex = iRowIndex + 1
                    End While
                Case FilterDialogType.struktFilterMenueZwei
                    ' Numbers are compared in hidden column 3. The final equality test below still
                    ' compares text, against the unnormalised sText.
                    iColIndex = 3
                    ' Wenn kleiner als der aktuelle Wert, gehe zum nächsten Eintrag
                    While (iRowIndex < Me.C1FlexGrid1.Rows.Count) AndAlso (CDbl(Me.C1FlexGrid1.Rows(iRowIndex)(iColIndex)) < CDbl(sText))
                        iRowIndex = iRowIndex + 1
                    End While
                Case FilterDialogType.struktFilterMenueDrei
                    ' The search restarts at row 1 for every value. It checks only the first row
                    ' whose column 3 matches, ignoring case.
                    iRowIndex = 1
                    'Wert in Spalte 3
                    While (iRowIndex < Me.C1FlexGrid1.Rows.Count) AndAlso (Me.C1FlexGrid1.Rows(iRowIndex)(3).ToString.ToUpper <> sVergleich.ToUpper)
                        iRowIndex = iRowIndex + 1
                    End While
                    ' Fügt alle Einträge hinzu, wegen evt. mehrfachen Nennungen der Merkmals-Text-Werte 
                    If iRowIndex < Me.C1FlexGrid1.Rows.Count Then
                        Me.C1FlexGrid1.Rows(iRowIndex)(1) = True
                        iRowSelected = iRowSelected + 1
                    End If
            End Select

            If (tFilterdialog <> FilterDialogType.struktFilterMenueDrei) Then
                'Letzter Wert
                If (iRowIndex = Me.C1FlexGrid1.Rows.Count) Then
                    ' The walk ran past the last row, so every remaining value is larger than all
                    ' rows and none can match.
                    Exit For
                End If
                'Selektieren
                If (Me.C1FlexGrid1.Rows(iRowIndex)(iColIndex).ToString.ToUpper.Replace("Ä", "AE").Replace("Ö", "OE").Replace("Ü", "UE").Replace("ß", "SS") = sVergleich) Then
                    Me.C1FlexGrid1.Rows(iRowIndex)(1) = True
                    iRowSelected = iRowSelected + 1
                End If
            End If
        Next

        ' If nothing matched, every row is checked, header included, so an empty filter means
        ' everything is selected.
        If (iRowSelected = 0) Then
            'Alle Selektieren
            For Each row As Row In Me.C1FlexGrid1.Rows
                row(1) = True
            Next
            iRowSelected = Me.C1FlexGrid1.Rows.Count - 1

        ElseIf iRowSelected = Me.C1FlexGrid1.Rows.Count - 1 Then
            ' The header is True when all rows are checked and Nothing (indeterminate) when only
            ' some are.
            Me.C1FlexGrid1.Rows(0)(1) = True
        Else
            Me.C1FlexGrid1.Rows(0)(1) = Nothing
        End If
        ' Scrolls the first checked row into view when it is further down than row 10. A result of
        ' -1 or a low row leaves the scroll position alone.
        Dim fRowCount As Integer = Me.C1FlexGrid1.FindRow(True, 0, 1, False)
        If fRowCount > 10 Then Me.C1FlexGrid1.TopRow = fRowCount
        ' After a fresh load no rows are hidden, so every data row counts as visible.
        iVisibleRows = Me.C1FlexGrid1.Rows.Count - 1
        AddHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
    End Sub

    ''' <summary>
    ''' A header click copies its new state to each visible data row and recounts. A data row click
    ''' moves the count by one and then sets the header to True, False or indeterminate.
    ''' </summary>
    Private Sub C1FlexGrid1_CellChecked(ByVal sender As Object, ByVal e As RowColEventArgs) Handles C1FlexGrid1.CellChecked
        'Wert wurde verändert, selektierte Daten erfassen, bsich auf Tag beziehen, da lookup dafür nicht geeignet 
        RemoveHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
        Dim row As Row
        If e.Row = 0 Then
            'Nulllinie
            iRowSelected = 0
            ' allle sichtbaren Werte übernehmen
            For Each row In Me.C1FlexGrid1.Rows
                If row.Index = 0 Then
                Else
                    If row.Visible Then
                        ' Rows hidden by the text filter keep their state and are left out of the
                        ' new count.
                        row(1) = CBool(Me.C1FlexGrid1.Rows(e.Row)(1))
                        If CBool(Me.C1FlexGrid1.Rows(e.Row)(1)) Then
                            iRowSelected = iRowSelected + 1
                        End If
                    End If
                End If
            Next
        Else
            ' The cell already holds its new value here, so True means the row was just checked.
            If CBool(Me.C1FlexGrid1.Rows(e.Row)(1)) Then
                'Eins dazu
                iRowSelected = iRowSelected + 1
            Else
                'Eins weniger 
                iRowSelected = iRowSelected - 1
            End If


            'Eigene Zelle überprüfen ob selektiert
            If (iRowSelected = iVisibleRows) Then
                'Alle selektiert
                Me.C1FlexGrid1.Rows(0)(1) = True
            ElseIf iRowSelected = 0 Then
                'Nichts selektiert
                Me.C1FlexGrid1.Rows(0)(1) = False
            Else
                Me.C1FlexGrid1.Rows(0)(1) = Nothing
            End If
        End If

        AddHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked

        ' Lets the host enable or disable confirmation depending on whether anything is checked.
        RaiseEvent bnFilterValid((iRowSelected <> 0))
    End Sub

    ''' <summary>
    ''' Every row the filter shows is checked and every hidden row is unchecked, so afterwards the
    ''' checked count equals the visible count.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFilter.TextChanged
        Try
            Dim bFilter As Boolean = False
            ' Redraw is suspended while rows change. EndUpdate sits in Finally so redraw resumes
            ' even if a row's text cannot be read.
            Me.C1FlexGrid1.BeginUpdate()
            'falls der Text geleert wurde alle Anzeigen
            If txtFilter.Text.Length = 0 Then
                For Each row As Row In Me.C1FlexGrid1.Rows
                    If (row.Index > 0) Then
                        bFilter = True
                        row.Visible = True
                        row(1) = True
                    End If
                Next
                iVisibleRows = Me.C1FlexGrid1.Rows.Count - 1
            Else
                'Sonst nach Auswahl reduzieren 
                iVisibleRows = 0
                For Each row As Row In Me.C1FlexGrid1.Rows
                    If row.Index < 1 Then

                    Else
                        ' Case-insensitive substring match on the display column. For example,
                        ' "mei" matches "MAIER" and "Meier".
                        If CStr(row(2)).ToUpper.Contains(txtFilter.Text.ToUpper) Then
                            bFilter = True
                            row.Visible = True
                            row(1) = True
                            iVisibleRows = iVisibleRows + 1
                        Else
                            row.Visible = False
                            row(1) = False
                        End If
                    End If
                Next
            End If
            ' This holds because every visible row was just checked.
            iRowSelected = iVisibleRows

            RaiseEvent bnFilterValid(bFilter)
            ' The header becomes True when at least one row is shown and False when the filter
            ' hides all of them.
            Me.C1FlexGrid1.Rows(0)(1) = bFilter
        Finally
            Me.C1FlexGrid1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Turns on both scrollbars when the selection reaches the text column.
    ''' </summary>
    Private Sub C1FlexGrid1_EnterCell(ByVal sender As Object, ByVal e As EventArgs) Handles C1FlexGrid1.EnterCell
        If C1FlexGrid1.ColSel = 2 Then
            Me.C1FlexGrid1.ScrollBars = ScrollBars.Both
        End If
    End Sub
End Class
End Namespace
