' A Windows Forms user control for choosing a unit of quantity from a combo box filled with rows
' of the MengenEh table, tracking the chosen unit text and its number of decimal places. Init
' stores the init values, sets up error logging and calls EinheitenLaden until a load succeeds.
' EinheitenLaden opens the database through dbOpenDatacVer, reads rows through QueryUnits, fills
' cboEinheit and the oUnits dictionary, then closes the connection again. Combo events keep
' m_sEinheit and m_nNachkommaStellen in step and raise bnUnitChanged. The edit button opens
' frmUnits with this control attached, then reloads and restores the previous unit.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDbConn

Public Class bnNETUnitInput
    Implements clsBnNETInit.IBnInit

    Private Const APP_NAME As String = "Einheiten-Auswahl"
    Private Const DEFAULT_NACHKOMMASTELLEN As Integer = 2

    ''' <summary>
    ''' Set to True only at the very end of a successful EinheitenLaden; every early exit or
    ''' exception there leaves it False, and Init returns it.
    ''' </summary>
    Private bUnitsLoaded As Boolean = False
    ''' <summary>
    ''' Raised when the combo gets a real selection and after the edit dialog closes, with the unit
    ''' text and its decimal places.
    ''' </summary>
    Public Event bnUnitChanged(ByVal sEinheit As String, ByVal nNachkommaStellen As Integer)
    ''' <summary>
    ''' Raised for every text change in cboEinheit, with this control as sender.
    ''' </summary>
    Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#Region "Properties"

    ''' <summary>
    ''' Stays 0 until a selection, a Leave with empty text or an unmatched bnEinheit value sets it.
    ''' </summary>
    Private m_nNachkommaStellen As Integer = 0
    ''' <summary>
    ''' Nachkommastellen der Einheit
    ''' </summary>
    Public ReadOnly Property bnNachkommastellen() As Integer
        Get
            Return m_nNachkommaStellen
        End Get
    End Property
    Private m_sEinheit As String = ""
    ''' <summary>
    ''' Einzige Property für die Einheit
    ''' </summary>
    Public Property bnEinheit() As String
        Get
            Return m_sEinheit
        End Get
        Set(ByVal value As String)
            ' The selection is reset before m_sEinheit is assigned because this can fire
            ' SelectedIndexChanged, which clears m_sEinheit; assigning afterwards keeps the new
            ' value.
            cboEinheit.SelectedIndex = -1
            m_sEinheit = value
            If m_sEinheit <> "" Then
                For i As Integer = 0 To cboEinheit.Items.Count - 1
                    ' Matching ignores case, and a hit fires SelectedIndexChanged, which replaces
                    ' m_sEinheit with the list text: setting "KG" with an item "kg" selects it and
                    ' leaves bnEinheit as "kg".
                    If cboEinheit.Items(i).ToString.ToLower = m_sEinheit.ToLower Then
                        cboEinheit.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            ' With no match, including an empty value, the value is shown as free text and the
            ' decimal places fall back to 2.
            If cboEinheit.SelectedIndex = -1 Then
                cboEinheit.Text = value
                m_nNachkommaStellen = DEFAULT_NACHKOMMASTELLEN
            End If
        End Set
    End Property
#End Region

    Private m_oInit As clsBnNETInit
    Private m_sParam As String = ""

    ''' <summary>
    ''' Initialisierung der Control
    ''' </summary>
    ''' <param name="sAppPath">Anwenderdatenpfad der Anwendung</param>
    ''' <param name="sLoginInfo">Aktuelles Login</param>
    ''' <param name="bEigeneGrundDaten">Sollen die Anwenderdaten vom Anwenderdatenpfad (True) oder die Daten aus dem bnNET-Pool (False) verwendet werden?</param>
    ''' <returns>True, falls die Initialisierung erfolgreich war, sonst False</returns>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean Implements clsBnNETInit.IBnInit.Init
        ' Each Init overload ends in the one taking a clsBnNETInit and sParam, which does the
        ' actual work.
        Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten, "")
    End Function
    ''' <summary>
    ''' Initialisierung der Control
    ''' </summary>
    ''' <param name="sAppPath">Anwenderdatenpfad der Anwendung</param>
    ''' <param name="sLoginInfo">Aktuelles Login</param>
    ''' <param name="bEigeneGrundDaten">Sollen die Anwenderdaten vom Anwenderdatenpfad (True) oder die Daten aus dem bnNET-Pool (False) verwendet werden?</param>
    ''' <param name="sParam">Übergebene Parameter</param>
    ''' <returns>True, falls die Initialisierung erfolgreich war, sonst False</returns>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean Implements clsBnNETInit.IBnInit.Init
        Return Init(New clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam), sParam)
    End Function

    ''' <summary>
    ''' Initialisierung der Control
    ''' </summary>
    ''' <param name="oInit">Klasse zur Übergabe der Initialisierungswerte</param>
    ''' <returns>True, falls die Initialisierung erfolgreich war, sonst False</returns>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean Implements clsBnNETInit.IBnInit.Init
        Return Init(oInit, "")
    End Function

    ''' <summary>
    ''' Initialisierung der Control
    ''' </summary>
    ''' <param name="oInit">Klasse zur Übergabe der Initialisierungswerte</param>
    ''' <param name="sParam">Parameter für Anwendungsstart (keine Bedeutung)</param>
    ''' <returns>True, falls die Initialisierung erfolgreich war, sonst False</returns>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean Implements clsBnNETInit.IBnInit.Init
        m_oInit = oInit
        m_sParam = sParam
        ' Error logging is set up from the init values before loading so that load failures can be
        ' reported.
        Call clsBnNETErrorLog.Init(m_oInit)

        Try
            ' The units are read on each Init until they have loaded successfully. A later reload goes
            ' through btnUnitEdit_Click.
            If Not bUnitsLoaded Then
                Call EinheitenLaden()
            End If
            ' False here means EinheitenLaden left early or failed; a later Init tries again.
            Return bUnitsLoaded

        Catch ex As Exception
            ' Frees the recordset and closes the connection if loading threw past EinheitenLaden's
            ' own handler.
            Cursor = Cursors.Default
            Call clsBnNETErrorLog.ErrorLog(ex, APP_NAME, "Fehler beim Initialisieren!", MessageBoxIcon.Error)
            rsUnits = Nothing
            If dbDatacVer IsNot Nothing Then
                dbDatacVer.CloseDatabase()
            End If
            dbDatacVer = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Data of one unit row; sWeitereEinheiten holds the entries after the first, joined with "; ",
    ''' and stays Nothing if there are none.
    ''' </summary>
    Private Structure T_Unit
        Friend sBezeichnung As String
        Friend sHauptEinheit As String
        Friend sWeitereEinheiten As String
        Friend nNachkommaStellen As Integer
    End Structure
    ''' <summary>
    ''' Keyed by the trimmed main unit, the same text as the combo item, so SelectedIndexChanged can
    ''' find the decimal places from the item text.
    ''' </summary>
    Private oUnits As New Dictionary(Of String, T_Unit)

    Friend dbDatacVer As clsConnDB
    Friend rsUnits As clsConnRS
    ''' <summary>
    ''' Rebuilds the combo list and oUnits from the database; on any failure the list stays empty
    ''' and bUnitsLoaded stays False.
    ''' </summary>
    Private Sub EinheitenLaden()
        Try
            Cursor = Cursors.WaitCursor
            ' Clearing first makes a reload start from nothing, and the flag is reset so a failed
            ' reload is reported as not loaded.
            cboEinheit.Items.Clear()
            oUnits.Clear()
            bUnitsLoaded = False
            Dim dbConn As New bnNETDbConnect.DBConnect
            ' Connection settings come from the shared clsBnNETInit members, not from m_oInit.
            If Not dbConn.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                Cursor = Cursors.Default
                Exit Sub
            End If
            If Not dbOpenDatacVer(dbConn.GetDBPfad(bnNETDbConnect.DBArten.datacVer)) Then
                Cursor = Cursors.Default
                dbDatacVer = Nothing
                Exit Sub
            End If
            ' False restricts the query to rows with a non-empty MengenInt.
            If Not QueryUnits(False) Then
                Cursor = Cursors.Default
                rsUnits = Nothing
                dbDatacVer.CloseDatabase()
                dbDatacVer = Nothing
                Exit Sub
            End If
            Dim iAnzEinheiten As Integer = 0
            Dim k As Integer = 0
            While (Not rsUnits.EOF())
                ' The last character of MengenInt is dropped before splitting on semicolons: "kg;
                ' g; t;" becomes "kg; g; t", giving main unit "kg" and further units "g; t".
                Dim sWertArr() As String = Strings.Left(CStr(rsUnits.Field("MengenInt")), Len(CStr(rsUnits.Field("MengenInt"))) - 1).Split(";")
                ' FindStringExact ignores case, so only the first row per main unit is kept, and a
                ' later "KG" after "kg" is skipped too; this keeps oUnits.Add from getting a
                ' duplicate key.
                If cboEinheit.FindStringExact(sWertArr(0).Trim) = -1 Then
                    cboEinheit.Items.Add(sWertArr(0).Trim)
                    Dim tUnit As New T_Unit
                    tUnit.sBezeichnung = CStr(rsUnits.Field("MengenD5"))
                    tUnit.sHauptEinheit = sWertArr(0).Trim
                    If sWertArr.GetUpperBound(0) > 0 Then
                        For k = 1 To sWertArr.GetUpperBound(0)
                            If k = 1 Then
                                tUnit.sWeitereEinheiten = sWertArr(k).Trim
                            Else
                                tUnit.sWeitereEinheiten &= "; " & sWertArr(k).Trim
                            End If
                        Next
                    End If
                    ' The decimal places come from MengenNk.
                    tUnit.nNachkommaStellen = CInt(rsUnits.Field("MengenNk"))
                    oUnits.Add(tUnit.sHauptEinheit, tUnit)
                    iAnzEinheiten += 1
                End If
                rsUnits.MoveNext(1)
            End While
            ' Selecting the first item fires SelectedIndexChanged, which sets the decimal places
            ' and raises bnUnitChanged.
            If cboEinheit.Items.Count > 0 Then cboEinheit.SelectedIndex = 0
            ' Afterwards the recordset and connection are Nothing, so QueryUnits or the update
            ' functions need a fresh dbOpenDatacVer first.
            rsUnits = Nothing
            dbDatacVer.CloseDatabase()
            dbDatacVer = Nothing
            dbConn = Nothing
            bUnitsLoaded = True
            Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            Call clsBnNETErrorLog.ErrorLog(ex, APP_NAME, "Fehler beim Laden der Einheiten!", MessageBoxIcon.Error)
            rsUnits = Nothing
            If dbDatacVer IsNot Nothing Then
                dbDatacVer.CloseDatabase()
            End If
            dbDatacVer = Nothing
        End Try
    End Sub


#Region "cboEinheit"

    ''' <summary>
    ''' The key and mouse handlers pass the combo's events on to this control's own On methods, so
    ''' handlers attached to the control also see them.
    ''' </summary>
    Private Sub cboEinheit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEinheit.KeyDown
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub cboEinheit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboEinheit.KeyPress
        MyBase.OnKeyPress(e)
    End Sub

    Private Sub cboEinheit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEinheit.KeyUp
        MyBase.OnKeyUp(e)
    End Sub

    ''' <summary>
    ''' On leaving without a list selection: empty text clears the unit and resets decimals to 2,
    ''' text matching an item selects it, any other text becomes the unit with unchanged decimal
    ''' places.
    ''' </summary>
    Private Sub cboEinheit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEinheit.Leave
        If cboEinheit.SelectedIndex = -1 Then
            If cboEinheit.Text.Trim = "" Then
                m_sEinheit = ""
                m_nNachkommaStellen = DEFAULT_NACHKOMMASTELLEN
            Else
                Dim iIdx As Integer = cboEinheit.FindStringExact(cboEinheit.Text.Trim)
                If iIdx <> -1 Then
                    cboEinheit.SelectedIndex = iIdx
                Else
                    m_sEinheit = cboEinheit.Text.Trim
                End If
            End If
        End If

    End Sub

    Private Sub cboEinheit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboEinheit.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub cboEinheit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEinheit.MouseEnter
        MyBase.OnMouseEnter(e)
    End Sub

    Private Sub cboEinheit_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEinheit.MouseHover
        MyBase.OnMouseHover(e)
    End Sub

    Private Sub cboEinheit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEinheit.MouseLeave
        MyBase.OnMouseLeave(e)
    End Sub

    Private Sub cboEinheit_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboEinheit.MouseMove
        MyBase.OnMouseMove(e)
    End Sub

    Private Sub cboEinheit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboEinheit.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Index -1 clears the unit without raising bnUnitChanged; any other index looks up the unit's
    ''' decimal places and raises it.
    ''' </summary>
    Private Sub cboEinheit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEinheit.SelectedIndexChanged
        If cboEinheit.SelectedIndex = -1 Then
            m_sEinheit = ""
            m_nNachkommaStellen = DEFAULT_NACHKOMMASTELLEN
        Else
            ' The selected item text equals its key in oUnits, since both come from the same
            ' trimmed value in EinheitenLaden.
            m_nNachkommaStellen = oUnits.Item(cboEinheit.Text.Trim).nNachkommaStellen
            m_sEinheit = cboEinheit.Text
            RaiseEvent bnUnitChanged(m_sEinheit, m_nNachkommaStellen)
        End If
    End Sub

    ''' <summary>
    ''' Reuses an existing connection object; a non-zero iRet from OpenDatabase counts as failure
    ''' and is logged.
    ''' </summary>
    Friend Function dbOpenDatacVer(ByVal sDbPath As String) As Boolean
        Try
            Dim iRet As Short
            If dbDatacVer Is Nothing Then
                dbDatacVer = New clsConnDB
            End If
            dbDatacVer.OpenDatabase(sDbPath, iRet, False, "", "")
            If iRet <> 0 Then
                Call clsBnNETErrorLog.ErrorLog(Err.GetException(), APP_NAME, "Fehler beim Öffnen der Datenbank!", MessageBoxIcon.Error)
                dbOpenDatacVer = False
                Exit Function
            End If
            dbOpenDatacVer = True
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, APP_NAME, "Fehler beim Öffnen der Datenbank!", MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True returns all rows of MengenEh, False only those with a unit list in MengenInt; the
    ''' result stays in rsUnits for the caller to iterate.
    ''' </summary>
    Friend Function QueryUnits(ByVal bAll As Boolean) As Boolean
        Dim iRet As Short
        Dim sSQL As String = ""
        Try
            If rsUnits Is Nothing Then
                rsUnits = New clsConnRS
            End If
            ' dbDatacVer must already be open, since the recordset runs its SQL against it.
            rsUnits.Database = dbDatacVer
            sSQL = "SELECT * FROM MengenEh "
            If Not bAll Then
                sSQL &= "WHERE MengenInt <> '' "
            End If
            rsUnits.SQL(sSQL, "GetUnits", iRet, 1)
            If iRet <> 0 Then
                Call clsBnNETErrorLog.ErrorLog(Err.GetException(), APP_NAME, "Fehler beim Abfragen der Einheiten!", MessageBoxIcon.Error)
                QueryUnits = False
                Exit Function
            End If
            Return True
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, APP_NAME, "Fehler beim Abfragen der Einheiten!", MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes a unit list into MengenInt of the row whose MengenD5 matches, doubling single quotes
    ''' in both values; EinheitenLaden later drops its last character and splits it on semicolons.
    ''' </summary>
    Friend Function UpdateMengenEinheiten(ByVal sEinheit As String, ByVal sMengenEineiten As String) As Boolean
        Dim iRet As Short
        Dim sSQL As String = ""
        Try
            If rsUnits Is Nothing Then
                rsUnits = New clsConnRS
            End If
            rsUnits.Database = dbDatacVer
            sSQL = "UPDATE MengenEh SET MengenInt = '" & Replace(sMengenEineiten, "'", "''") & "' WHERE MengenD5 = '" & Replace(sEinheit, "'", "''") & "' "
            rsUnits.SQL(sSQL, "UpdateMengenEinheiten", iRet, 1)
            If iRet <> 0 Then
                Call clsBnNETErrorLog.ErrorLog(Err.GetException(), APP_NAME, "Fehler beim Aktualisieren der Einheiten!", MessageBoxIcon.Error)
                Return False
            End If
            Return True
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, APP_NAME, "Fehler beim Aktualisieren der Einheiten!", MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets MengenNk for the row whose MengenD5 matches; the number goes into the SQL text as
    ''' digits.
    ''' </summary>
    Friend Function UpdateNachkommaStellen(ByVal sEinheit As String, ByVal nNachkommaStellen As Integer) As Boolean
        Dim iRet As Short
        Dim sSQL As String = ""
        Try
            If rsUnits Is Nothing Then
                rsUnits = New clsConnRS
            End If
            rsUnits.Database = dbDatacVer
            sSQL = "UPDATE MengenEh SET MengenNk = " & nNachkommaStellen.ToString & " WHERE MengenD5 = '" & Replace(sEinheit, "'", "''") & "' "
            rsUnits.SQL(sSQL, "UpdateNachkommaStellen", iRet, 1)
            If iRet <> 0 Then
                Call clsBnNETErrorLog.ErrorLog(Err.GetException(), APP_NAME, "Fehler beim Aktualisieren der Nachkommastellen!", MessageBoxIcon.Error)
                Return False
            End If
            Return True
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, APP_NAME, "Fehler beim Aktualisieren der Nachkommastellen!", MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The current unit is saved first because the reload after the dialog selects the first item
    ''' again.
    ''' </summary>
    Private Sub btnUnitEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnitEdit.Click
        Dim sOldEinheit As String = ""
        sOldEinheit = bnEinheit
        Dim bUnitEdit As New frmUnits()
        bUnitEdit.obnNETUnitInput = Me
        bUnitEdit.ShowDialog()
        bUnitEdit.Dispose()
        bUnitEdit = Nothing
        EinheitenLaden()
        ' Restoring by name selects the unit again if it still exists, otherwise it stays as free
        ' text with 2 decimal places.
        bnEinheit = sOldEinheit
        ' Raised whether or not anything changed, so listeners always get the state after editing.
        RaiseEvent bnUnitChanged(m_sEinheit, m_nNachkommaStellen)
    End Sub

    Private Sub cboEinheit_TextChanged(sender As Object, e As EventArgs) Handles cboEinheit.TextChanged
        RaiseEvent TextChanged(Me, e)
    End Sub

#End Region
End Class
