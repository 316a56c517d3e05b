Namespace bnNETFilter
''' <summary>
''' Interface um Formularen die Möglichkeit zu geben, auf die bnNETFilter-Controls zuzugreifen
''' </summary>
''' <remarks>Notwendige Events und Prozeduren veröffentlichen und die von bnNETFilter aufzurufenen Prozeduren implementieren für das Formular</remarks>
Public Interface IBnNETFilterControl

    ''' <summary>
    ''' Prozedur, um den Filter zu initialisieren (werden DB-Werte geladen etc)
    ''' </summary>
    Sub bnFilterInitialisieren(ByVal SpaltenBezeichnung As String, ByRef Werte As List(Of String), ByVal DbParameter As clsDbParameter)

    ''' <summary>
    ''' Prozedur, um die Filter-Werte auszulesen und z.B. als Where-Klausel zurückgeben
    ''' </summary>
    Sub bnFilterAuslesen()

    ''' <summary>
    ''' Event, ob die eingegebenen Werte des Filters gültig und auswertbar sind
    ''' </summary>
    Event bnFilterValid(ByVal Valid As Boolean)
End Interface

End Namespace
