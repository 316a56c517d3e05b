' Shows a licence that has not been activated, filled from the connector's licence in the
' constructor. The constructor also picks the initial ReturnCode: Cancel, or Ok when the licence
' has expired. A successful activation in the modal frmAktivierung sets ReturnCode to Neu, which
' the caller reads after the form closes. Load and FormClosed raise AnzeigeSplash with False and
' then True, so a listener can hide and restore a splash.
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Basics.Controls.bnNETButton

Public Class frmLizenzOhneAktivierung

    ''' <summary>
    ''' Zuletzt ermittelter Rückgabecode (enuEndeStatus.Cancel oder enuEndeStatus.Ok)
    ''' </summary>
    Private _ReturnCode As EnumEndeStatus

    Public Event AnzeigeSplash(ByVal sender As Object, ByVal AnzeigeSplash As Boolean)

    ''' <summary>
    ''' Verfügbarkeit
    ''' </summary>
    Private _Connector As ILizenzConnector

    Public Sub New(ByVal Connector As ILizenzConnector)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me._Connector = Connector

        ' Whole days from today until expiry: expiring tomorrow gives 1, today gives 0 (not
        ' expired), yesterday gives -1. CDate throws if Laufzeit cannot be converted.
        Dim restlaufzeitInTagen As Integer = CDate(_Connector.Lizenz.Laufzeit).Date.Subtract(Date.Today.Date).Days
        UcObereLeiste1.lblSerialNumber.Text = "S/N " & _Connector.Lizenz.Seriennummer.ToString()

        tbAblaufdatum.Text = CDate(_Connector.Lizenz.Laufzeit).ToShortDateString

        ' Cancel stays the result unless the licence has expired or an activation succeeds.
        Me._ReturnCode = EnumEndeStatus.Cancel
        'ist das Lizenzablaufdatum überschritten?
        If restlaufzeitInTagen < 0 Then
            lblInfoVP.Text = "Ihre Lizenz ist abgelaufen." & Chr(13) & Chr(10) & "Wenden Sie sich an Ihren zuständigen Vertriebspartner."
            Me._ReturnCode = EnumEndeStatus.Ok
            Me.btnWeiter.bnStandardButton = clsBnNETButton.enuStandardButton.Enfernen
            btnWeiter.Text = "Beenden"
        End If

        ' Compares the runtime type name case-insensitively; for that connector type, no
        ' activation is offered.
        If String.Equals(_Connector.GetType.Name, "ALVEDORDongleConnect", StringComparison.CurrentCultureIgnoreCase) Then
            btnAktivieren.Visible = False
        End If

        PositioniereSchaltflächen()
    End Sub


    Private Sub PositioniereSchaltflächen()

        Const NachbarOben As Integer = 30
        Const Bodenabstand As Integer = 42
        Const LblStatusHeight As Integer = 55
        Const Rand As Integer = 5

        ' Right-aligns both buttons; for example, a 400x300 client area and a 100-wide button give
        ' x=295, btnWeiter.Top=245 and btnAktivieren.Top=215.
        Dim x = Me.ClientSize.Width - btnWeiter.Width - Rand
        btnWeiter.Location = New Point(x, Me.ClientSize.Height - LblStatusHeight)
        btnAktivieren.Location = New Point(x, btnWeiter.Top - NachbarOben)
    End Sub


    'Weiter
    Private Sub btnWeiter_Click(sender As System.Object, e As System.EventArgs) Handles btnWeiter.Click
        Me.Close()
    End Sub

    'Aktivieren?
    Private Sub btnAktivieren_Click(sender As System.Object, e As System.EventArgs) Handles btnAktivieren.Click
        Using frmAktivierung As New frmAktivierung(_Connector)
            frmAktivierung.Owner = Me
            frmAktivierung.ShowDialog()
            ' Neu replaces whatever code was set before; a cancelled activation leaves it
            ' unchanged.
            If frmAktivierung.AktivierungDurchgeführt Then
                _ReturnCode = EnumEndeStatus.Neu
            End If
        End Using

    End Sub


    Friend ReadOnly Property ReturnCode() As EnumEndeStatus
        Get
            Return _ReturnCode
        End Get
    End Property

    Private Sub frmLizenzOhneAktivierung_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent AnzeigeSplash(Me, True)
    End Sub

    Private Sub frmLizenzOhneAktivierung_Load(sender As Object, e As EventArgs) Handles Me.Load
        RaiseEvent AnzeigeSplash(Me, False)
    End Sub
End Class
