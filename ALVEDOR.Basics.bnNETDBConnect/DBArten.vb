''' <summary>
''' Die Datenbanken der Suite. GetDBPfad liest den Pfad jeder Art aus dem Abschnitt [Datenbanken]
''' von bnContrl.ini (Schlüssel = Name der Art). Die Zahlenwerte werden als Integer gespeichert
''' (004 listDB) und dürfen sich nicht verschieben.
''' </summary>
Public Enum DBArten
    Standard = 0
    Grunddaten = 1
    Benutzerdaten = 2
    General = 3
    Anbindung = 4
    ArchivDB = 10
    ArchivSrv = 11
    CommonDB = 12
    ERBuchSrv = 13
    ExterneZuweisung = 14
    LizenzSrvDB = 15
    ProfilDB = 16
    ProjektDB = 17
    RegieDB = 18
    WorkFlowMicroSoftAcc = 20
    StammBasis = 30
    Firmenbasis = 31
    Projektbasis = 32
    Mandant = 33
    System = 34
    Artikelverzeichnis = 35
    Regiebasis = 36
    DefaultBasis = 37
    Personalbasis = 38
    Montagebasis = 39
    Bestellbasis = 40
    Finanzbasis = 41
    GUMV = 42
    Historiebasis = 43
    KassenLogistik = 44
    Lagerbasis = 45
    Lagerprotokoll = 46
    Montagestarergestellung = 47
    Submission = 48
    Rechnungseingang = 49
    Regiedaten = 50
    Leistungsverzeichnis = 51
    Wartungsbasis = 52
    Workflowbasis = 53
    Personal = 54
    RechList = 55
    Lager = 56
    datacVer = 57
    eDatacVer = 58
End Enum
