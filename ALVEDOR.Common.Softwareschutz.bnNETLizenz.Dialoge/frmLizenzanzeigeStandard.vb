Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Zeigt die Lizenz: Seriennummer, Lizenznehmer, Benutzer, Updatenummer, Laufzeit und die gültigen
''' Module. Von hier aus erreicht man Aktivierung, Adressänderung und (bei Mirage) den Umzug der
''' Lizenz; ohne Umzug zeigt der Dialog nur die Werte. Hat einer der Dialoge etwas geändert, ist das
''' Ergebnis ProgrammNeustart, sonst ProgrammOk.
''' </summary>
Friend Class frmLizenzanzeigeStandard
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Private _Connector As ILizenzConnector
    Private _ReturnCode As EnumEndeStatus = EnumEndeStatus.ProgrammOk

    Public Sub New(ByVal Connector As ILizenzConnector)
        Me.New(Connector, False)
    End Sub

    Public Sub New(ByVal Connector As ILizenzConnector, ByVal ohneUmzug As Boolean)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        _Connector = Connector

        Dim lizenz As ILizenz = _Connector.Lizenz
        UcObereLeiste1.lblSerialNumber.Text = "S/N " & lizenz.SeriennummerSerialisiert
        If lizenz.Lizenznehmer IsNot Nothing Then
            With lizenz.Lizenznehmer
                lblLizenznehmer.Text = String.Join(vbCrLf, .Name, .Firmenname, .Strasse, .PLZ & " " & .Ort)
            End With
        End If
        lblWerte.Text = String.Format("{1}{0}{2}{0}{3}{0}{4}", vbCrLf, lizenz.SoftwareschutzArtSerialisiert, lizenz.GesamtzahlBenutzer, lizenz.Updatenummer,
                                      If(lizenz.Laufzeit.HasValue, lizenz.Laufzeit.Value.ToShortDateString, "unbegrenzt"))
        For Each modul As IModul In lizenz.GültigeModule
            lstModule.Items.Add(modul.ToString)
        Next

        ' Ohne Umzug zeigt der Dialog nur die Werte, ohne Wege zu weiteren Dialogen. Der eigene Dongle
        ' kennt weder Aktivierung noch Adressänderung, den Umzug gibt es nur für Mirage.
        Dim dongle As Boolean = String.Equals(_Connector.GetType.Name, "ALVEDORDongleConnect", StringComparison.CurrentCultureIgnoreCase)
        btnAktivieren.Visible = Not ohneUmzug AndAlso Not dongle
        btnAdresse.Visible = Not ohneUmzug AndAlso Not dongle
        btnUmzug.Visible = Not ohneUmzug AndAlso TypeOf _Connector Is bnNETMirage.MirageConnect
    End Sub

    Friend ReadOnly Property ReturnCode() As EnumEndeStatus
        Get
            Return _ReturnCode
        End Get
    End Property

    Private Sub btnAktivieren_Click(sender As Object, e As EventArgs) Handles btnAktivieren.Click
        If TypeOf _Connector Is bnNETHasp.HaspConnect Then
            Using frm As New frmAktivierungSafenet(_Connector)
                frm.ShowDialog(Me)
                If frm.AktivierungDurchgeführt Then _ReturnCode = EnumEndeStatus.ProgrammNeustart
            End Using
        Else
            Using frm As New frmAktivierung(_Connector)
                frm.ShowDialog(Me)
                If frm.AktivierungDurchgeführt Then _ReturnCode = EnumEndeStatus.ProgrammNeustart
            End Using
        End If
    End Sub

    Private Sub btnAdresse_Click(sender As Object, e As EventArgs) Handles btnAdresse.Click
        Using frm As New frmAdressänderung(_Connector)
            frm.ShowDialog(Me)
            If frm.ReturnCode = EnumEndeStatus.ÄnderungGesichert Then _ReturnCode = EnumEndeStatus.ProgrammNeustart
        End Using
    End Sub

    Private Sub btnUmzug_Click(sender As Object, e As EventArgs) Handles btnUmzug.Click
        Using frm As New frmUmzug(CType(_Connector, bnNETMirage.MirageConnect))
            frm.ShowDialog(Me)
            If frm.EndeStatus = EnumEndeStatus.MitÄnderungen Then _ReturnCode = EnumEndeStatus.ProgrammNeustart
        End Using
    End Sub

    Private Sub btnSchließen_Click(sender As Object, e As EventArgs) Handles btnSchließen.Click
        Me.Close()
    End Sub

End Class
