''' <summary>Vorgangsart einer Bedarfsmeldung.</summary>
Public Enum EnuVorgangsart
    Regie = 0
    Projekt = 1
    Wartung = 2
    sonstiges = 3
    Lager = 4
End Enum

''' <summary>Womit die Bedarfsanzeige öffnet: Vorgang und Anlage.</summary>
Public Class clsInitBedarfAnzeige
    Public Vorgangsart As EnuVorgangsart
    Public Vorgangsnummer As String = ""
    Public Wartanlagennummer As String = ""
End Class

''' <summary>Vorbelegung einer neuen Bedarfsmeldung.</summary>
Public Class clsBedarfNeuanlageDefaultBelegung
    Public Bemerkung As String = ""
    Public Lieferdatum As Date
End Class
