''' <summary>
''' Definiert die Module, welche im Lizenzschlüssel enthalten sein können.
''' </summary>
<Flags()>
Public Enum EnumModulliste As Long
    ''' <summary> Siemens-Regie-Modul
    ''' </summary>
    Regie = 1
    ''' <summary> Basismodul ist immer in einer Lizenz enthalten
    ''' </summary>
    Basis = 0
    ''' <summary> Kalkulationsmodul
    ''' </summary>
    Kalkulation = 2
    ''' <summary> Aufmaßmodul
    ''' </summary>
    Aufmass = 4
    ''' <summary> Materialwesenmodul
    ''' </summary>
    Materialwesen = 8
    ''' <summary> Bestellwesenmodul
    ''' </summary>
    Bestellwesen = 16
    ''' <summary> Wartungswesenmodul
    ''' </summary>
    Wartungswesen = 32
    ''' <summary> Finanzbuchungsübergabemodul
    ''' </summary>
    FiBuÜbergabe = 64
    ''' <summary> GAEB-Importmodul
    ''' </summary>
    GAEB_Import = 128
    ''' <summary> GAEB-Exportmodul
    ''' </summary>
    GAEB_Export = 256
    ''' <summary> Lohnübergabemodul
    ''' </summary>
    LohnÜbergabe = 512
    ''' <summary> Mehrbenutzerverwaltungsmodul
    ''' </summary>
    MehrbenutzerVerwaltung = 1024
    ''' <summary> Monteursteuerungsmodul
    ''' </summary>
    Monteursteurung = 2048
    ''' <summary> SqlConnectModul
    ''' </summary>
    SqlConnect = 4096
    ''' <summary> Önormschnittstelle
    ''' </summary>
    ÖnormSchnittstelle = 8192
    ''' <summary> Addressübernahmemodul
    ''' </summary>
    Adresskonvertierung = 16384
    ''' <summary> Mobiler Service
    ''' </summary>
    MobilerService = 32768
    ''' <summary>
    ''' Plain powers of two, from 2 ^ 16 up to 2 ^ 29.
    ''' </summary>
    OCRErkennung = 65536
    GAEB_Erzeugen = 131072
    Vorgangsarchivierung = 262144
    ''' <summary> Aktivitätenmanagement
    ''' </summary>
    AktivitätenManagement = 524288
    ''' <summary>
    ''' Every value up to 2 ^ 31 (RevisionssicheresArchiv) needs the Long base type.
    ''' </summary>
    ERBuch = 1048576
    Mareon = 2097152
    ShkTechnikStandard = 4194304
    Rohrnetzberechnung = 8388608
    Energieberatung = 16777216
    DA11Schnittstelle = 33554432
    Sanitär = 67108864
    Bautagebuch = 134217728
    Telefonie = 268435456
    MobilesAufmass = 536870912
    ''' <summary> Synchronisationsdienste 
    ''' (automatische Synchronisation mehrerer Datenbanken mit derselben Mandantnummer)
    ''' </summary>
    SyncDienste = 1073741824
    ''' <summary>
    ''' Bit 31 (2147483648), the same number the connector (003) hands over. UNBEKANNT adds bit 0,
    ''' UpdateModul bit 1.
    ''' </summary>
    RevisionssicheresArchiv = &H80000000L
    UNBEKANNT = &H80000001L
    UpdateModul = &H80000002L

    ''' <summary>
    ''' Namen der Module im elbeLia-Kopierschutz (Lizenzierung) und im Archiv (bnNETArchivSrv):
    ''' dieselben Module wie oben.
    ''' </summary>
    AdressKonvert = Adresskonvertierung
    ArbeitsvorbereitungCheckListe = AktivitätenManagement
    Archivierung = Vorgangsarchivierung
    Archiv = Vorgangsarchivierung
    bnBasisLight = Basis
    DA11 = DA11Schnittstelle
    Fibu = FiBuÜbergabe
    GaebErzeugen = GAEB_Erzeugen
    GaebExport = GAEB_Export
    GaebImport = GAEB_Import
    Lohnschnittstelle = LohnÜbergabe
    MobService = MobilerService
    MobileAufmaß = MobilesAufmass
    MonteurSteuerung = Monteursteurung
    OCR = OCRErkennung
    Öno = ÖnormSchnittstelle
    RevisionssicheArchivierung = RevisionssicheresArchiv
    Revisionssicherheit = RevisionssicheresArchiv
    Rohrnetz = Rohrnetzberechnung
    SQL = SqlConnect
    SyncService = SyncDienste
    Wärmebedarf = ShkTechnikStandard
    ''' <summary> Module des elbeLia-Kopierschutzes ohne eigenes Bit oben
    ''' </summary>
    PlattformBasis = &H100000000L
    bnSurvey = &H200000000L
    SWH = &H400000000L

    ''' <summary>
    ''' Module des Safenet-Schlüssels (bnNETHasp). Der Schlüssel führt sie unter eigenen Feature-Bits,
    ''' HaspLizenz.KonvertiereModulIDinEnum übersetzt sie; hier haben sie eigene Werte ab 2 ^ 40.
    ''' </summary>
    KeineModule = &H10000000000L
    ModulLizenzierung = &H10000000001L
    ModulKonfigurieren = &H10000000002L
    ModulLesenSchreiben = &H10000000003L
    ModulBatchtestErstellen = &H10000000004L
    ModulBatchtestAbarbeiten = &H10000000005L
    ModulBatchtestauswerten = &H10000000006L
    ModulOnlineAnbindung = &H10000000007L
    ModulDatenbankEE = &H10000000008L
    ModulDatenbankGM = &H10000000009L
    ModulDatenbankLD = &H1000000000AL
    ModulGrafischeAnzeige = &H1000000000BL
    ModulDatenbankCH = &H1000000000CL
    ModulVersionDemo = &H1000000000DL
    ModulDatenbankFO = &H1000000000EL
    ModulBatchtestxml = &H1000000000FL
    ModulVersionSilentMode = &H10000000010L
    ModulDatenbankDM = &H10000000011L
    ModulDatenbankEregGM = &H10000000012L
    ModulDatenbankEregWP = &H10000000013L
    ModulDatenbankDrucker = &H10000000014L
    ModulDatenbankLogger = &H10000000015L
    ModulTextverarbeitung = &H10000000016L
    ModulPublikation = &H10000000017L
    ModulDatenbankPublikation = &H10000000018L
    ModulStandardschnittstelle = &H10000000019L
    ModulTranslator = &H1000000001AL
    ModulOnlineRecord = &H1000000001BL
    ModulArchiv = &H1000000001CL
    ModulMerkfunktion = &H1000000001DL
    ModulKommentar = &H1000000001EL
    ModulStartanlasserprüfung = &H1000000001FL
    ModulRestart = &H10000000020L
    ModulDatenblockFragenKatalog = &H10000000021L
    LegacyModulinformation = &H10000000022L
End Enum
