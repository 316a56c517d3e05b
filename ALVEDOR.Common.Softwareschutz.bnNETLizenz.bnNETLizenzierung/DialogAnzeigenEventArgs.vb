''' <summary>
''' Event data carrying one EnumVordergründigeAnzeige value, which is fixed by the Friend
''' constructor so that only this assembly creates instances, and which VordergründigeAnzeige
''' returns unchanged.
''' </summary>
Public Class DialogAnzeigenEventArgs
        Inherits EventArgs
        Implements Contracts.IDialogAnzeigenEventArgs

    Private _vordergründigeAnzeige As Contracts.EnumVordergründigeAnzeige
    Friend Sub New(ByVal anzeige As Contracts.EnumVordergründigeAnzeige)
        _vordergründigeAnzeige = anzeige
    End Sub

    Public ReadOnly Property VordergründigeAnzeige() As Contracts.EnumVordergründigeAnzeige Implements Contracts.IDialogAnzeigenEventArgs.VordergründigeAnzeige
        Get
            Return _vordergründigeAnzeige
        End Get
    End Property
End Class
