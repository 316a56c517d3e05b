''' <summary>
''' Event data carrying the licensee details as changed in an input.
''' </summary>
Public Interface ILizenzEingabeEventArgs
    ReadOnly Property GeänderteLizenzInforamtion As ILizenznehmer
End Interface
