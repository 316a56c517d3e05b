Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Dialog that edits the licensee address through the connector and leaves the outcome in
''' ReturnCode for the caller to read after it closes.
''' </summary>
Friend Class frmAdressänderung
    Inherits Basics.Controls.bnNETForm.clsBnNETForm

    ''' <summary>
    ''' Supplies the current licence, its licensee and serial number, and receives the changed
    ''' address.
    ''' </summary>
    Private _Connector As ILizenzConnector

    Public Sub New(Connector As ILizenzConnector)

        ' Dieser Aufruf ist erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _Connector = Connector
        ' Runs after InitializeComponent so the buttons exist and ClientSize reflects the designed
        ' size.
        PositioniereSchaltflächen()
    End Sub

    ''' <summary>
    ''' Set before showing. When True, the change-key field is hidden and the address is not
    ''' prefilled, so saving takes the branch with the fixed key.
    ''' </summary>
    Public Property AktivierungsCodeAusblenden As Boolean

    Public Property ReturnCode As EnumEndeStatus

    Private Sub PositioniereSchaltflächen()
        Dim NullPunkt As Integer = 30
        Dim AbstandLinks As Integer = 42
        Dim AbstandUnten As Integer = 55
        Dim XWert As Integer = 5
        ' Cancel sits 5 pixels from the right edge and 55 above the bottom, and OK sits 30 pixels
        ' above it in the same column. For example, a 400x300 client area with a 75-wide button
        ' puts Cancel at (320, 245) and OK at (320, 215).
        Dim nAbbrechen As Integer = Me.ClientSize.Width - btnAbbrechen.Width - XWert

        btnAbbrechen.Location = New Point(nAbbrechen, Me.ClientSize.Height - AbstandUnten)
        btnOk.Location = New Point(nAbbrechen, btnAbbrechen.Top - NullPunkt)
    End Sub

    Private Sub frmAdressänderung_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If AktivierungsCodeAusblenden Then
            lblInfoAdressänderung.Text = My.Resources.KeineAdressehinterlegt
            lblAktivierungscode.Visible = False
            tbÄnderungsschlüssel.Visible = False
        Else
            ' Prefills the fields from the current licensee, so this branch expects Lizenznehmer
            ' to be set.
            With _Connector.Lizenz.Lizenznehmer
                tbName.Text = .Name
                tbFirma.Text = .Firmenname
                tbStrasse.Text = .Strasse
                tbPLZ.Text = .PLZ
                tbOrt.Text = .Ort
            End With
        End If
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        ReturnCode = EnumEndeStatus.Abgebrochen
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        AnschriftÄndern()
    End Sub

    Private Sub AnschriftÄndern()
        Try
            ' A missing licensee is replaced by an empty address object so the entered fields can
            ' still be written and passed on.
            Dim Adresse As ILizenznehmer = _Connector.Lizenz.Lizenznehmer
            If Adresse Is Nothing Then
                Adresse = New AdresseLeer()
            End If

            With Adresse
                .Name = tbName.Text
                .Firmenname = tbFirma.Text
                .Strasse = tbStrasse.Text
                .PLZ = tbPLZ.Text
                .Ort = tbOrt.Text
            End With

            ' The key field's visibility chooses the path. If it is visible, the entry must match
            ' the key computed now; if it is hidden, the address is stored with the fixed literal
            ' key.
            If tbÄnderungsschlüssel.Visible Then
                If String.Equals(ErzeugeÄnderungsschlüssel, tbÄnderungsschlüssel.Text) Then
                    _Connector.SetzeLizenznehmer(Adresse, tbÄnderungsschlüssel.Text)
                    MessageBox.Show("Die Lizenzadresse wurde geändert." & vbNewLine & "Starten Sie das Programm erneut, damit die Änderungen wirksam werden.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Der eingebene Änderungsschlüssel ist falsch!" & vbNewLine & "Wenden Sie sich an: " & vbNewLine & lblHilfe.Text, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Returns without closing, so the user can retry and ReturnCode keeps its
                    ' previous value.
                    Exit Sub
                End If
            Else
                _Connector.SetzeLizenznehmer(Adresse, "KWPNEU")
                MessageBox.Show("Die Lizenzadresse wurde gesetzt.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ReturnCode = EnumEndeStatus.ÄnderungGesichert
            Me.Close()
        Catch ex As ArgumentNullException
            MessageBox.Show("Geben Sie den Änderungsschlüssel ein!" & vbNewLine & "Wenden Sie sich an: " & vbNewLine & lblHilfe.Text, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As ArgumentException
            MessageBox.Show("Der eingebene Änderungsschlüssel ist falsch!" & vbNewLine & "Wenden Sie sich an: " & vbNewLine & lblHilfe.Text, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As LizenzException
            Dim s As String = ex.Message
            If ex.InnerException IsNot Nothing Then
                ' Adds the inner exception's message so the underlying cause is shown too.
                s &= vbNewLine & ex.InnerException.Message
            End If
            MessageBox.Show("Beim Ändern des Lizenznehmers trat ein Fehler auf: " & vbNewLine & s, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Function ErzeugeÄnderungsschlüssel() As String
        Try
            ' The key is the local hour times the serial number, times the day, plus the month, so
            ' it changes every hour. For example, hour 14, serial 1000, day 5 and month 3 give
            ' 14*1000*5+3 = 70003.
            Return ((DateTime.Now.Hour * _Connector.Lizenz.Seriennummer) * DateTime.Now.Day + DateTime.Now.Month).ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler beim Erzeugen des Änderungscodes zur Andressänderung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Shows the error and returns an empty string to the comparison.
            Return String.Empty
        End Try

    End Function

    Private Sub frmAdressänderung_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
