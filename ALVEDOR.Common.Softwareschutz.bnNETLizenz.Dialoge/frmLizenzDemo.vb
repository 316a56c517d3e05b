Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Willkommen in der Demoversion: ohne Kopierschutz läuft das Programm als Demo (alle Module
''' gesperrt), oder die Lizenzierung sucht den Kopierschutz erneut, nachdem er eingerichtet wurde.
''' Schließen ohne Wahl bricht ab.
''' </summary>
Friend Class frmLizenzDemo
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    Private _Connector As ILizenzConnector
    Private _ReturnCode As EnumEndeStatus = EnumEndeStatus.Abbrechen

    Public Sub New(ByVal Connector As ILizenzConnector)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        _Connector = Connector
    End Sub

    Friend ReadOnly Property ReturnCode() As EnumEndeStatus
        Get
            Return _ReturnCode
        End Get
    End Property

    Private Sub btnDemo_Click(sender As Object, e As EventArgs) Handles btnDemo.Click
        _ReturnCode = EnumEndeStatus.MirageAktivieren
        Me.Close()
    End Sub

    Private Sub btnLizenzieren_Click(sender As Object, e As EventArgs) Handles btnLizenzieren.Click
        _ReturnCode = EnumEndeStatus.NeustartLizenzieren
        Me.Close()
    End Sub

    Private Sub btnBeenden_Click(sender As Object, e As EventArgs) Handles btnBeenden.Click
        _ReturnCode = EnumEndeStatus.Abbrechen
        Me.Close()
    End Sub

End Class
