''' <summary>
''' Ein Dienst-Plug-in des Serverdienstes: der Host erzeugt die Klasse, ruft init mit seiner Konfigurationsdatei,
''' prüft mit testConfig, startet mit startService und beendet mit stopService. setupService zeigt die Einstellungen.
''' </summary>
Public Interface IServiceDll

  ''' <summary>Name des Dienstes, wie ihn der Host anzeigt.</summary>
  Function getName() As String

  ''' <summary>Beschreibung des Dienstes.</summary>
  Function getDescription() As String

  ''' <summary>Liest die Einstellungen; sConfigFile ist die Konfigurationsdatei des Hosts.</summary>
  Sub init(sConfigFile As String)

  ''' <summary>Zeigt den Einstellungsdialog des Dienstes.</summary>
  Sub setupService()

  ''' <summary>Startet den Dienst; kehrt sofort zurück, die Arbeit läuft im Hintergrund.</summary>
  Sub startService()

  ''' <summary>Beendet den Dienst; timeToLive ist die Zeit in ms, die der Host dafür gibt.</summary>
  Sub stopService(sender As Object, timeToLive As Integer)

  ''' <summary>True, wenn die Einstellungen zum Starten reichen.</summary>
  Function testConfig() As Boolean

End Interface
