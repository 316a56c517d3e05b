' Flags enum of Long module bits, so members combine with Or and are tested with And; Basis is 0
' and sets no bit.
Namespace bnNETLizenz
<Flags()> _
Public Enum EnumModulliste As Long
    Regie = 1                       ' 1
    Basis = 0
    Kalkulation = 2
    Aufmass = 4
    Materialwesen = 8
    Bestellwesen = 16
    Wartungswesen = 32
    FiBuÜbergabe = 64
    GAEB_Import = 128
    GAEB_Export = 256
    LohnÜbergabe = 512
    MehrbenutzerVerwaltung = 1024   '10
    Monteursteurung = 2048
    SqlConnect = 4096
    ÖnormSchnittstelle = 8192
    Adresskonvertierung = 16384
    MobilerService = 32768
    OCRErkennung = 65536
    GAEB_Erzeugen = 131072
    Vorgangsarchivierung = 262144
    AktivitätenManagement = 524288
    ERBuch = 1048576                ' 20
    Mareon = 2097152
    ShkTechnikStandard = 4194304
    Rohrnetzberechnung = 8388608
    Energieberatung = 16777216
    DA11Schnittstelle = 33554432
    Sanitär = &H4000000             'Sanitärmodul darf nicht implementiert werden, da AngVw Add-On noch mit älteren Versionen arbeitet
    Bautagebuch = &H8000000
    Telefonie = &H10000000
    MobilesAufmass = &H20000000     'Darf auch noch nicht implementiert werden, da AV 6.9.5038.23195 läuft
    SyncDienste = &H40000000
    ''' <summary>
    ''' This is bit 31; the L suffix keeps it a positive Long instead of a negative Integer.
    ''' </summary>
    RevisionssicheresArchiv = &H80000000L
    ''' <summary>
    ''' UNBEKANNT and UpdateModul are bit 31 plus bit 0 or bit 1, so an And test on them also
    ''' matches Regie or Kalkulation.
    ''' </summary>
    UNBEKANNT = &H80000001L
    UpdateModul = &H80000002L        '(hex 80000002)
End Enum
End Namespace
