''' <summary>
''' Event data saying whether the foreground window is shown or hidden.
''' </summary>
Public Interface IDialogAnzeigenEventArgs
    ReadOnly Property VordergründigeAnzeige As EnumVordergründigeAnzeige

End Interface
