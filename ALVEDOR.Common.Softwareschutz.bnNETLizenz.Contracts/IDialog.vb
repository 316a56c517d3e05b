''' <summary>
''' Takes a connector, shows the dialog for a given status and returns how to continue.
''' </summary>
Public Interface IDialog

    WriteOnly Property LizenzConnector As ILizenzConnector

    Function anzeigeDialoge(ByVal AnzeigeStatus As EnumAnzeigeStatus) As EnumEndeStatus

End Interface
