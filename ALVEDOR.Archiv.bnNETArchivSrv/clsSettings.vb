''' <summary>
''' klasse zur Speicherung der Archiv-Einstellungen
''' </summary>
''' <remarks></remarks>
Public Class clsSettings
    ''' <summary>
    ''' Enum mit den einzelnen Dateiablagewerten Standardablage als Defaultwert setzen
    ''' </summary>
    Public Dateiablage As Integer = 0

    ''' <summary>
    ''' Boolvariable mit der Maßgeblichkeit der Rechtevergabe auf Mappenebene gesetzt werden kann
    ''' </summary>
    Public Revisionssicher As Boolean = False

    ''' <summary>
    ''' Enumvariable zur Steuerung der Volltextsuche
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextSuche As Integer = 0

    ''' <summary>
    ''' Sting mit dem Verzeichnis des Indexes für die Volltextsuche (wenn keine allg. Recherche)
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextIndexpfad As String = ""

    ''' <summary>
    ''' Integervariable mit dem Wert für die Behandlung der OCR-Verarbeitung von Bilddateien
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextOCR As Integer = 0

    ''' <summary>
    ''' String mit dem Pfad im Falle einer auszuartenden OCR-Unterstützung über Netzwerk
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextOCRUebergabepfad As String = ""


    ''' <summary>
    ''' Usage Lucene: Verwenden der Volltextsuche mit LuceneIndex über bnNETLucene-Projekt
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextOCRLL As Boolean = True

    ''' <summary>
    ''' Usage Office: Office-Dateien importieren für Volltextsuche
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextOCROffice As Boolean = True

    ''' <summary>
    ''' Usage PDF: PDF-Dateien importieren für Volltextsuche
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextOCRPDF As Boolean = False

    ''' <summary>
    ''' Usage eml/msg: eml/msg-Dateien importieren für Volltextsuche
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextOCREMLMSG As Boolean = False

    ''' <summary>
    ''' Integervariable mit dem Wert Proxy benutzen? Ja/Nein
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextProxyBenutzen As Integer = 0

    ''' <summary>
    ''' String mit der Proxyserveradresse http://&lt;Servername&gt;/alvedor_searchproxy/Service.asmx
    ''' </summary>
    ''' <remarks></remarks>
    Public VolltextProxyAdresse As String = "http://192.168.150.2:8080/alvedor_searchproxy/Service.asmx"

    ''' <summary>
    ''' Boolvariable mit der Information ob die Rechtevergabe durch den Archivadmin durchgeführt werden kann für das "kleine" Archiv
    ''' </summary>
    ''' <remarks></remarks>
    Public RechtevergabeAktiv As Boolean = False


    ''' <summary>
    ''' All public fields here are written and read by XmlSerializer in clsSettingsManager, with the
    ''' field name as XML element name. After renaming a field, stored values under the old name are
    ''' ignored. An element missing from the stored XML leaves the field at the initial value given
    ''' here.
    ''' </summary>
    Public lblBenutzerfeld1 As String = "Benutzerfeld 1" 'aus Grunddaten einlesen
    Public lblBenutzerfeld2 As String = "Benutzerfeld 2" 'aus Grunddaten einlesen
    Public lblBenutzerfeld3 As String = "Benutzerfeld 3" 'aus Grunddaten einlesen
    Public lblBenutzerfeld4 As String = "Benutzerfeld 4" 'aus Grunddaten einlesen
    Public lblBenutzerfeld5 As String = "Benutzerfeld 5" 'aus Grunddaten einlesen

    'default - automatisch anzuzeigende Dokumenttypen
    Public auto_Angebot As Boolean = False
    Public auto_Rechnung As Boolean = False
    Public auto_Lieferschein As Boolean = False
    Public auto_Gutschrift As Boolean = False
    Public auto_Auftragsbestätigung As Boolean = False
    Public auto_Montageauftrag As Boolean = False
    Public auto_Leistungsverzeichnis As Boolean = False
    Public auto_AnlageLeistungsverzeichnis As Boolean = False
    Public auto_Mahnung As Boolean = False
    Public auto_Bestellung As Boolean = False
    Public auto_Wartungsvertrag As Boolean = False
    ''' <summary>
    ''' Unlike the other document types, Kassenbeleg and Preisspiegel are shown automatically by
    ''' default.
    ''' </summary>
    Public auto_Kassenbeleg As Boolean = True
    Public auto_Preisspiegel As Boolean = True
    ''' <summary>
    ''' TIFEditor-Typ angewählt, true -> automatische Tif-Übergabe in den TIFEditor, false in Standardapplikation (Zum speichern)
    ''' </summary>
    Public useBnNetTIFEditor As Boolean = True

    ''' <summary>
    ''' Wird das "große" Archiv verwendet?
    ''' Wenn ja, so kann auch das Rechtemanagement mitverwendet werden.
    ''' Ob die Rechtevergabe durch den Archivadmin durchgeführt werden kann:
    ''' Wenn false dann kein Rechtevergabetab anzeigen. Rechtevergabe im Bearbeitungsmodus kann deaktiviert werden
    ''' Wenn true dann Rechtevergabe erlauben
    ''' </summary>
    Public RechtevergabeAktiv20Scharf As Boolean = False
End Class


''' <summary>
''' Klasse für die persönlichen Archiveinstellungen der Benutzer
''' </summary>
''' <remarks></remarks>
Public Class clsSettingsPersoenlich
    ''' <summary>
    ''' Stored per user under the personal settings key. The initial values here are what a user
    ''' gets when no personal record exists yet or an element is missing from the stored XML.
    ''' Renaming a field loses the stored value the same way as in clsSettings.
    ''' </summary>
    Public AnzeigeAlleBisAnzahl As Integer = 50
    Public NurEinEintragDannOeffnen As Boolean = True
    Public NurEinEintragDannOeffnenIn As Integer = 1
    Public AnzeigeMax As Integer = 200
    Public Sortierung1 As Integer = 0
    Public Sortierung1Art As Integer = 0
    Public Sortierung2 As Integer = 0
    Public Sortierung2Art As Integer = 2
    Public DokumentTypGliederung As Boolean = False
    Public WarnmeldungWennNeuOhneBezug As Boolean = True
    Public BezugManuelleEingabe As Boolean = False
    Public SchnellsucheLIVEVorschauAnzeigen As Boolean = False
    Public SchnellsucheDefaultOCRAktiv As Boolean = False
    Public OCRErgebnisKontrolle As Boolean = False
    Public OptionEinEintragProDatei As Boolean = False
    Public OptionBetreffJeEintrag As Integer = 0
    Public OptionLoeschenNachUebernahme As Integer = 1
    Public OptionNeuFensterSchliessen As Boolean = True
    Public OptionNeuWerteReset As Boolean = False
    Public DefaultPfadOeffnen As String = ""
    Public DefaultPfadSpeichern As String = ""
    Public DokumentTypGliederungEingeklappt As Boolean = False
    Public MitUnterprojekten As Boolean = False
End Class
