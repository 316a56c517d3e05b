' Loads units of measure from a database into a grid, shows the selected row in edit fields, and
' writes edits to the unit text or the decimal places back when those fields lose focus. Every
' database access runs in the same order: create a DBConnect, initialise it, open the database
' through obnNETUnitInput with the path it returns, do the work, then clear the recordset, close
' and release the database, and dispose the connection. The grid serves as the in-memory copy, so
' each saved edit is also written into its grid cell. Decimal places are kept between 0 and 4.
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Fenster zur Verwaltung der Mengeneinheiten.
''' </summary>
Friend Class frmUnits
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    ''' <summary>
    ''' Must be assigned before the form loads; every handler here opens, uses and releases its
    ''' database and recordset through this object.
    ''' </summary>
    Friend obnNETUnitInput As bnNETUnitInput

#Region " Form-Events "

    Private Sub frmUnits_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim inrFirst As Integer
        Dim inrCounter As Integer
        Dim obnNETDBConnect As DBConnect

        Me.Cursor = Cursors.WaitCursor

        ' Leaves only the header row, so a failed open or query ends with an empty grid.
        Me.C1fgEinheiten.Rows.Count = 1

        Try
            obnNETDBConnect = New DBConnect
            obnNETDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)

            ' On failure the database reference is cleared and loading stops; the Finally block
            ' still disposes the connection.
            If Not obnNETUnitInput.dbOpenDatacVer(obnNETDBConnect.GetDBPfad(DBArten.eDatacVer)) Then
                Me.Cursor = Cursors.Default
                obnNETUnitInput.dbDatacVer = Nothing
                Exit Sub
            End If
        Finally
            If Not obnNETDBConnect Is Nothing Then obnNETDBConnect.Dispose()
        End Try

        ' A failed query releases the recordset and database the same way the end of a successful
        ' load does.
        If Not obnNETUnitInput.QueryUnits(True) Then
            Me.Cursor = Cursors.Default
            obnNETUnitInput.rsUnits = Nothing
            obnNETUnitInput.dbDatacVer.CloseDatabase()
            obnNETUnitInput.dbDatacVer = Nothing
            Exit Sub
        End If

        ' Row 0 is the header, so data starts at row 1.
        inrFirst = 1

        inrCounter = 0
        ' One grid row per record plus the header; for example, 5 records give 6 rows, with data
        ' at rows 1 to 5.
        Me.C1fgEinheiten.Rows.Count = obnNETUnitInput.rsUnits.RecordCount + 1

        While Not obnNETUnitInput.rsUnits.EOF
            With Me.C1fgEinheiten
                .SetData(inrFirst, .Cols("Bezeichnung").Index, CStr(obnNETUnitInput.rsUnits.Field("MengenD5")))
                .SetData(inrFirst, .Cols("NachkommaStellen").Index, CInt(obnNETUnitInput.rsUnits.Field("MengenNk")))
                .SetData(inrFirst, .Cols("Einheiten").Index, CStr(obnNETUnitInput.rsUnits.Field("MengenInt")))
            End With

            inrFirst += 1
            obnNETUnitInput.rsUnits.MoveNext()
        End While

        If Me.C1fgEinheiten.Rows.Count > 1 Then Me.C1fgEinheiten.Row = 1
        Me.ShowEinheit()

        ' The database stays open only while the grid is filled; later edits reopen it.
        obnNETUnitInput.rsUnits = Nothing
        obnNETUnitInput.dbDatacVer.CloseDatabase()
        obnNETUnitInput.dbDatacVer = Nothing
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " Control-Action-Events "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region

#Region " Control-Change-Events "

    Private Sub C1fgEinheiten_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgEinheiten.RowColChange
        Me.ShowEinheit()
    End Sub

#End Region

#Region " Private Funktionen "

    Friend Sub ShowEinheit()
        With Me.C1fgEinheiten
            ' Skips the header row and the state with no selected data row.
            If .Row < 1 Then Exit Sub

            Me.txtBezeichnung.Text = CStr(.GetData(.Row, .Cols("Bezeichnung").Index))
            Me.txtEinheiten.Text = CStr(.GetData(.Row, .Cols("Einheiten").Index))
            Me.C1neNachkommaStellen.Value = CInt(.GetData(.Row, .Cols("NachkommaStellen").Index))
        End With
    End Sub

#End Region

#Region " Fokus-Events "

    ''' <summary>
    ''' Saves the unit text of the selected row, keyed by the value in its Bezeichnung column; if
    ''' Init fails, nothing is saved and the grid is unchanged.
    ''' </summary>
    Private Sub txtEinheiten_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEinheiten.Leave
        Dim obnNETDBConnect As DBConnect

        With Me.C1fgEinheiten
            If .Row < 1 Then Exit Sub

            Try
                obnNETDBConnect = New DBConnect

                If Not obnNETDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                    Exit Sub
                End If

                If Not obnNETUnitInput.dbOpenDatacVer(obnNETDBConnect.GetDBPfad(DBArten.eDatacVer)) Then
                    Me.Cursor = Cursors.Default
                    obnNETUnitInput.dbDatacVer = Nothing
                    Exit Sub
                End If

                obnNETUnitInput.UpdateMengenEinheiten(CStr(.GetData(.Row, .Cols("Bezeichnung").Index)), Me.txtEinheiten.Text)

                ' The grid is updated after the database call, so ShowEinheit later shows the
                ' saved text when the row is selected again.
                .SetData(.Row, .Cols("Einheiten").Index, Me.txtEinheiten.Text)

                obnNETUnitInput.rsUnits = Nothing
                obnNETUnitInput.dbDatacVer.CloseDatabase()
                obnNETUnitInput.dbDatacVer = Nothing

            Finally
                If Not obnNETDBConnect Is Nothing Then obnNETDBConnect.Dispose()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Follows the same open, update and close order as txtEinheiten_Leave, but for the decimal
    ''' places.
    ''' </summary>
    Private Sub C1neNachkommaStellen_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1neNachkommaStellen.Leave
        Dim obnNETDBConnect As DBConnect

        With Me.C1fgEinheiten
            If .Row < 1 Then Exit Sub

            Try
                obnNETDBConnect = New DBConnect

                If Not obnNETDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                    Exit Sub
                End If

                If Not obnNETUnitInput.dbOpenDatacVer(obnNETDBConnect.GetDBPfad(DBArten.eDatacVer)) Then
                    Me.Cursor = Cursors.Default
                    obnNETUnitInput.dbDatacVer = Nothing
                    Exit Sub
                End If

                ' Commits text still being typed, so Value holds what the user entered rather than
                ' the last committed value.
                If Me.C1neNachkommaStellen.EditMode Then
                    Me.C1neNachkommaStellen.UpdateValueWithCurrentText()
                End If

                ' Clamps before saving; for example, 7 becomes 4 and -1 becomes 0, and the clamped
                ' value goes to both the database and the grid.
                If CInt(Me.C1neNachkommaStellen.Value) < 0 Then
                    Me.C1neNachkommaStellen.Value = 0
                ElseIf CInt(Me.C1neNachkommaStellen.Value) > 4 Then
                    Me.C1neNachkommaStellen.Value = 4
                End If

                obnNETUnitInput.UpdateNachkommaStellen(CStr(.GetData(.Row, .Cols("Bezeichnung").Index)), CInt(Me.C1neNachkommaStellen.Value))

                .SetData(.Row, .Cols("NachkommaStellen").Index, CInt(Me.C1neNachkommaStellen.Value))

                obnNETUnitInput.rsUnits = Nothing
                obnNETUnitInput.dbDatacVer.CloseDatabase()
                obnNETUnitInput.dbDatacVer = Nothing

            Finally
                If Not obnNETDBConnect Is Nothing Then obnNETDBConnect.Dispose()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Applies the same 0 to 4 clamp as the Leave handler, but only to the control, without
    ''' touching the database or the grid.
    ''' </summary>
    Private Sub C1neNachkommaStellen_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles C1neNachkommaStellen.Validating
        If CInt(Me.C1neNachkommaStellen.Value) < 0 Then
            Me.C1neNachkommaStellen.Value = 0
        ElseIf CInt(Me.C1neNachkommaStellen.Value) > 4 Then
            Me.C1neNachkommaStellen.Value = 4
        End If
    End Sub

#End Region

End Class
