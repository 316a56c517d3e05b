''' <summary>
''' Die Angaben zu einem gemeldeten Ereignis: zu welchem Vorgang, welche Nummer, welches Ereignis
''' (der Schlüssel "Aktion" der Ereignisaktivitäten), welche Adresse und welcher Benutzer.
''' </summary>
Public Class clsBnNETWFlowEreignisParams

  ''' <summary>
  ''' Dieselben Werte wie clsWorkFlowSrv.enuVorgang, denn EreignisMelden übernimmt den Vorgang in die Aktivität.
  ''' </summary>
  Public Enum enuVorgang
    Projekt = 0
    Regie = 1
    Wartung = 2
    Adresse = 3
    Bestellung = 4
    Eingangsrechnung = 5
    SonstigeVorgaenge = 99
  End Enum

  Public Property Vorgang As enuVorgang
  Public Property VorgangsNr As String = ""
  Public Property Ereignis As String = ""
  Public Property Adresse As String = ""
  Public Property BenutzerId As String = ""

End Class
