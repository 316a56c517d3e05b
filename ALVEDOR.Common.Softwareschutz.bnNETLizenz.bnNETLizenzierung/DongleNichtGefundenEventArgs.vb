''' <summary>
''' Event data for a missing dongle. Meldung always returns the DongleNichtGefunden text from the
''' project resources, and ErsterDurchlauf returns the flag given to the Friend constructor, so only
''' this assembly creates instances.
''' </summary>
Public Class DongleNichtGefundenEventArgs
        Inherits EventArgs
        Implements Contracts.IDongleNichtGefundenEventArgs

    Private _ersterDurchlauf As Boolean

    Friend Sub New(ByVal ersterDurchlauf As Boolean)
        _ersterDurchlauf = ersterDurchlauf
    End Sub

    Public ReadOnly Property Meldung As String Implements Contracts.IDongleNichtGefundenEventArgs.Meldung
        Get
            Return My.Resources.DongleNichtGefunden
        End Get
    End Property

    Public ReadOnly Property ErsterDurchlauf As Boolean Implements Contracts.IDongleNichtGefundenEventArgs.ErsterDurchlauf
        Get
            Return _ersterDurchlauf
        End Get
    End Property
End Class
