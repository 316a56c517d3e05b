''' <summary>
''' Event data wrapping one ILizenznehmer, which is set by the Friend constructor and returned by
''' the read-only GeänderteLizenzInforamtion, Nothing included.
''' </summary>
Public Class LizenzEingabeEventArgs
        Inherits EventArgs
        Implements Contracts.ILizenzEingabeEventArgs

    Private _neueAdresse As Contracts.ILizenznehmer

    Friend Sub New(ByVal neueAdresse As Contracts.ILizenznehmer)
        _neueAdresse = neueAdresse
    End Sub
    Public ReadOnly Property GeänderteLizenzInforamtion As Contracts.ILizenznehmer Implements Contracts.ILizenzEingabeEventArgs.GeänderteLizenzInforamtion
        Get
            Return _neueAdresse
        End Get
    End Property


End Class
