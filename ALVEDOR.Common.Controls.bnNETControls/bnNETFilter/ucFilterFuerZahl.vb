Imports System.Globalization

Namespace bnNETFilter
''' <summary>
''' Zahlen-Filter: zwei Bedingungen (Operator und Wert), z.B. "&gt;=" 10 und "&lt;=" 20, oder
''' "ohne Wert". Die Werte stehen in der Liste als {Operator1, Wert1, Operator2, Wert2} bzw.
''' {"ohne Wert"}; daraus baut clsDBManager.erzeugeWhereClauseFuerZahlen die Bedingung.
''' </summary>
Friend Class ucFilterFuerZahl
    Inherits System.Windows.Forms.UserControl
    Implements IBnNETFilterControl

    ''' <summary>
    ''' Raised only by PruefeWerte, at the end of bnFilterInitialisieren and after each change to
    ''' the check box or either value, so a listener such as the dialog's OK button always gets the
    ''' current validity.
    ''' </summary>
    Public Event bnFilterValid(ByVal Valid As Boolean) Implements IBnNETFilterControl.bnFilterValid

    ''' <summary>
    ''' Holds the caller's own list from bnFilterInitialisieren; bnFilterAuslesen clears and refills
    ''' this same object, which is how the result reaches the caller, so initialisation must come
    ''' before reading out.
    ''' </summary>
    Private _Werte As List(Of String)
    Friend WithEvents chkOhneWert As New CheckBox
    Friend WithEvents cboOperator1 As New ComboBox
    Friend WithEvents cboOperator2 As New ComboBox
    Friend WithEvents txtWert1 As New TextBox
    Friend WithEvents txtWert2 As New TextBox

    Public Sub New()
        Me.BackColor = Color.White
        Me.Size = New Size(253, 96)
        chkOhneWert.Name = "chkOhneWert"
        cboOperator1.Name = "cboOperator1"
        cboOperator2.Name = "cboOperator2"
        txtWert1.Name = "txtWert1"
        txtWert2.Name = "txtWert2"
        chkOhneWert.Text = "ohne Wert"
        chkOhneWert.SetBounds(12, 8, 200, 22)
        cboOperator1.Items.AddRange(New Object() {">=", ">", "=", "<>"})
        cboOperator2.Items.AddRange(New Object() {"<=", "<", "=", "<>"})
        ' DropDownList allows no free text and index 0 preselects ">=" and "<=", so both
        ' SelectedItem values are never Nothing and the default pair forms a range.
        For Each cbo As ComboBox In {cboOperator1, cboOperator2}
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
            cbo.SelectedIndex = 0
        Next
        cboOperator1.SetBounds(12, 36, 60, 22)
        txtWert1.SetBounds(80, 36, 160, 22)
        cboOperator2.SetBounds(12, 64, 60, 22)
        txtWert2.SetBounds(80, 64, 160, 22)
        Me.Controls.AddRange(New Control() {chkOhneWert, cboOperator1, txtWert1, cboOperator2, txtWert2})
    End Sub

    Friend Sub bnFilterInitialisieren(ByVal SpaltenBezeichnung As String, ByRef Werte As List(Of String), ByVal DbParameter As clsDbParameter) Implements IBnNETFilterControl.bnFilterInitialisieren
        _Werte = Werte
        ' Only an exact "ohne Wert" in slot 0 or at least four entries are loaded; a list of one
        ' to three other entries leaves the defaults. An operator not in the list keeps the
        ' preselected one.
        If Werte.Count > 0 AndAlso Werte(0) = "ohne Wert" Then
            chkOhneWert.Checked = True
        ElseIf Werte.Count >= 4 Then
            If cboOperator1.Items.Contains(Werte(0)) Then cboOperator1.SelectedItem = Werte(0)
            txtWert1.Text = Werte(1)
            If cboOperator2.Items.Contains(Werte(2)) Then cboOperator2.SelectedItem = Werte(2)
            txtWert2.Text = Werte(3)
        End If
        ' With an empty list both text boxes are empty, so this reports invalid until a number is
        ' entered.
        PruefeWerte()
    End Sub

    ''' <summary>
    ''' Schreibt die Eingaben in die Werte-Liste des Aufrufers.
    ''' </summary>
    Friend Sub bnFilterAuslesen() Implements IBnNETFilterControl.bnFilterAuslesen
        _Werte.Clear()
        If chkOhneWert.Checked Then
            _Werte.Add("ohne Wert")
        Else
            ' Writes slots 0 to 3 in the order bnFilterInitialisieren reads them back; an empty
            ' side stays as "", e.g. {">=", "10", "<=", ""}.
            _Werte.Add(CStr(cboOperator1.SelectedItem))
            _Werte.Add(txtWert1.Text.Trim)
            _Werte.Add(CStr(cboOperator2.SelectedItem))
            _Werte.Add(txtWert2.Text.Trim)
        End If
    End Sub

    ''' <summary>
    ''' Gültig ist "ohne Wert" oder mindestens ein Wert, wobei jeder eingegebene Wert eine Zahl ist.
    ''' </summary>
    Private Sub PruefeWerte() Handles chkOhneWert.CheckedChanged, txtWert1.TextChanged, txtWert2.TextChanged
        ' When "ohne Wert" is checked the other inputs are only disabled, not cleared;
        ' bnFilterAuslesen then ignores them.
        For Each ctl As Control In {cboOperator1, cboOperator2, txtWert1, txtWert2}
            ctl.Enabled = Not chkOhneWert.Checked
        Next
        ' At least one value must be non-empty and every non-empty value numeric: "10" and "" is
        ' valid, "" and "" is not, "10" and "x" is not.
        Dim bValid As Boolean = chkOhneWert.Checked OrElse
            ((txtWert1.Text.Trim <> "" Or txtWert2.Text.Trim <> "") And IstZahlOderLeer(txtWert1.Text) And IstZahlOderLeer(txtWert2.Text))
        RaiseEvent bnFilterValid(bValid)
    End Sub

    Private Shared Function IstZahlOderLeer(ByVal sWert As String) As Boolean
        Dim d As Double
        ' A value counts as a number if it parses under either the current culture or the
        ' invariant culture; blank or whitespace-only input counts as empty.
        Return sWert.Trim = "" OrElse Double.TryParse(sWert.Trim, NumberStyles.Number, CultureInfo.CurrentCulture, d) _
            OrElse Double.TryParse(sWert.Trim, NumberStyles.Number, CultureInfo.InvariantCulture, d)
    End Function
End Class
End Namespace
