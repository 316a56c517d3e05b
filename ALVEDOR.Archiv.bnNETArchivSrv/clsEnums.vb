''' <summary>
''' Klasse mit allen Enums für das bnNET-Archiv
''' </summary>
Public Class clsEnums

    ''' <summary>
    ''' Enum für den Anzeigemodus des Archivfensters
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enuFenstermodus
        ''' <summary>
        ''' Normales Fenster
        ''' </summary>
        ''' <remarks></remarks>
        Standardanzeige = 0

        ''' <summary>
        ''' Fenster wird nur ein Eintrag geöffnet, wird als Modal angezeigt -> Übernahmemodus
        ''' </summary>
        ''' <remarks></remarks>
        Uebernahmemodus = 1
    End Enum

    ''' <summary>
    ''' Enum des internen TIFEditors für die OCR-Bearbeitung oder des externen TIFF-Dateiprogrammes
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enuTIFEditorModus
        ''' <summary>
        ''' Interner bnNET-Tiffeditor wird verwendet
        ''' </summary>
        ''' <remarks></remarks>
        Intern = 0

        ''' <summary>
        ''' Externes TIFF-Dateiprogramm wird verwendet
        ''' </summary>
        ''' <remarks></remarks>
        Extern = 1
    End Enum

    ''' <summary>
    ''' Enum mit den einzelnen Vorgangsarten des Archivs für den Bezug "Projekt/Regie/WAnlage welche Elemente angezeigt werden müssen
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enuVorgangsArt
        ''' <summary>kein Vorgang</summary>
        ''' <remarks></remarks>
        _n1_Keine = -1

        ''' <summary>Regie-Vorgang</summary>
        ''' <remarks></remarks>
        _0_Regie = 0

        ''' <summary>Projekt</summary>
        ''' <remarks></remarks>
        _1_Projekt = 1

        ''' <summary>Wartungsanlage</summary>
        ''' <remarks></remarks>
        _2_Wartungsanlage = 2
    End Enum


    ''' <summary>
    ''' Enum mit allen Bezugsarten (für Bezug 1 und Bezug 2) des Archivs
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enuBezugsArt
        ''' <summary>Für alg. Vorgang (Regie) bzw. Personeller Vorgang</summary>
        ''' <remarks></remarks>
        _00_Regie = 0

        ''' <summary>Für Projekt, Montageauftrag, Abrechnung (alle mit Bezug zum Projekt)</summary>
        ''' <remarks></remarks>
        _01_Projekt = 1

        ''' <summary>Für Wartungsanlagen (anstelle Projekt- und Regie-Vorg.)</summary>
        ''' <remarks></remarks>
        _02_Wartungsanlage = 2

        ''' <summary>Für Wartungsaufträge (anstelle Projekt- und Regie-Vorg.)</summary>
        ''' <remarks></remarks>
        _03_Wartungsauftrag = 3

        ''' <summary>Für Adresse</summary>
        ''' <remarks></remarks>
        _04_Adresse = 4

        ''' <summary>Für Aktivität</summary>
        ''' <remarks></remarks>
        _20_Aktivität = 20


        ''' <summary>Für Gerät</summary>
        ''' <remarks></remarks>
        _21_Geraet = 21

        ''' <summary>Für Artikel</summary>
        ''' <remarks></remarks>
        _23_Artikel = 23
        ''' <summary>Für Personal</summary>
        ''' <remarks></remarks>
        _24_Personal = 24
        ''' <summary>Für Seriennummer</summary>
        ''' <remarks></remarks>
        _30_Seriennummer = 30
        ''' <summary>Für Vorlage</summary>
        ''' <remarks></remarks>
        _40_Vorlage = 40

        ''' <summary>kein Bezug</summary>
        ''' <remarks></remarks>
        _n1_Keine = -1
        ''' <summary>für Angebot</summary>
        ''' <remarks></remarks>
        _n100_Angebot = -100
        ''' <summary>für Rechnung</summary>
        ''' <remarks></remarks>
        _n110_Rechnung = -110
        ''' <summary>für Lieferschein</summary>
        ''' <remarks></remarks>
        _n120_Lieferschein = -120
        ''' <summary>für Gutschrift</summary>
        ''' <remarks></remarks>
        _n130_Gutschrift = -130
        ''' <summary>für Eingangsrechnung</summary>
        ''' <remarks></remarks>
        _n135_Eingangsrechnung = -135
        ''' <summary>für Auftragsbestätigung</summary>
        ''' <remarks></remarks>
        _n140_Auftragsbestätigung = -140
        ''' <summary>für Montageauftrag</summary>
        ''' <remarks></remarks>
        _n150_Montageauftrag = -150
        ''' <summary>für Leistungsverzeichnis</summary>
        ''' <remarks></remarks>
        _n160_Leistungsverzeichnis = -160
        ''' <summary>für Anlage-Leistungsverzeichnis</summary>
        ''' <remarks></remarks>
        _n165_AnlageLeistungsverzeichnis = -165
        ''' <summary>für Mahnung</summary>
        ''' <remarks></remarks>
        _n170_Mahnung = -170
        ''' <summary>für Bestellung</summary>
        ''' <remarks></remarks>
        _n180_Bestellung = -180
        ''' <summary>für Wartungsvertrag</summary>
        ''' <remarks></remarks>
        _n190_Wartungsvertrag = -190

        ''' <summary>für Kassenbeleg</summary>
        ''' <remarks></remarks>
        _n200_Kassenbeleg = -200

        ''' <summary>für Preisspiegel</summary>
        ''' <remarks></remarks>
        _n210_Preisspiegel = -210

        ''' <summary>für Arbeitszeitberichte</summary>
        ''' <remarks></remarks>
        _n220_Arbeitszeitberichte = -220

    End Enum


End Class
