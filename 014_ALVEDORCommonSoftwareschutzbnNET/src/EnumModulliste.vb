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
    Adresskonvertierung = 2147483648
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
    ''' Every value up to 2 ^ 31 (Adresskonvertierung) needs the Long base type.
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
    ''' 2 ^ 14 is 16384. UNBEKANNT (16385) and UpdateModul (16386) also carry that bit, plus the
    ''' Regie bit (1) or the Kalkulation bit (2). A bit test for any of these three modules
    ''' therefore also matches the others.
    ''' </summary>
    RevisionssicheresArchiv = 2 ^ 14
    UNBEKANNT = 2 ^ 14 + 1
    UpdateModul = 2 ^ 14 + 2
End Enum
