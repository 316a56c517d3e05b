Friend Class Form_SelectKey
    Public Property arraySentinelKeys() As String(,)
    Public Property selectedKeyID() As String

    Private Sub Form_SelectKey_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Me.DialogResult <> Windows.Forms.DialogResult.Cancel Then
            If dgvSentinelKeys.SelectedCells.Count > 0 Then
                ' Column 2 holds the key ID. SelectedRows(0) exists because the grid uses
                ' full-row, single selection.
                selectedKeyID = dgvSentinelKeys.SelectedRows(0).Cells(2).Value.ToString()
            Else
                MessageBox.Show("Please select your Sentinel Key from the list via mouse click first", "No Sentinel Key selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Cancel = True
            End If
        End If

    End Sub

    Private Sub Form_SelectKey_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Prepare datatable
        Dim t As New DataTable
        t.Columns.Add("Key Type")
        t.Columns.Add("Model")
        t.Columns.Add("Sentinel Key ID")
        t.Clear()

        'Add keys' details to the datatable
        Dim i As Integer = 0
        Do
            ' The loop body runs before the test, so the array must hold at least one row.
            t.Rows.Add(New Object() {arraySentinelKeys(i, 0), arraySentinelKeys(i, 1), arraySentinelKeys(i, 2)})
            i += 1
        Loop While i < arraySentinelKeys.GetLength(0)

        'Show datatable in the datagridview, resize form correctly (-> scrollbar issue) and finally set disabled styles to it
        dgvSentinelKeys.DataSource = t
        ' The grid has no scrollbars, so it is sized to fit the header plus every row: a 23-pixel
        ' header and three 22-pixel rows give 89.
        Dim localHeight As Integer = dgvSentinelKeys.ColumnHeadersHeight
        i = 0
        Do
            localHeight += dgvSentinelKeys.Rows(i).Height
            i += 1
        Loop While i <= (dgvSentinelKeys.Rows.Count - 1)
        dgvSentinelKeys.Height = localHeight
        Me.Height = localHeight + 90
        btnOK.Top = Me.Height - 70
        dgvSentinelKeys.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvSentinelKeys.Columns(0).Width = 115
        dgvSentinelKeys.Columns(1).Width = 75
        dgvSentinelKeys.Columns(2).Width = 130
        dgvSentinelKeys.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSentinelKeys.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSentinelKeys.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        ' No row is preselected, so any close other than Cancel needs an explicit click.
        dgvSentinelKeys.ClearSelection()

    End Sub

End Class
