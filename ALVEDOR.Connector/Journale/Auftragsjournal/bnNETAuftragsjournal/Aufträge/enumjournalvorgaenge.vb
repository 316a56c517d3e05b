Namespace Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge
''' <summary>
''' undefiniert -1 means no status; all other values are explicit, 0 to 9.
''' </summary>
Public Enum enumStatiProjekt
    undefiniert = -1
    nochNichtVergeben = 0  'gelb
    wirdNichtAusgeführt = 1 '(grau)
    neuAusgeschrieben = 2  '(grau)
    Ersatzangebot = 3 ' (blau)
    zurückgestellt = 4  'üp
    zuTeuer = 5  '(grau)
    sonstigeGründe = 6 '(grau)
    ''' <summary>
    ''' eingegangen is 8, though it is listed before zugesagt 7.
    ''' </summary>
    eingegangen = 8 '(grün)
    zugesagt = 7 'grau
    abgeschlossen = 9 'kein eigener status = status ein qualifiziertes zugeschlagen && nicht storniert && nicht nichtfreigegeben
End Enum

Public Enum enumStatiRegie
    undefiniert = -1
    nichtFreigegeben = 0
    Freigegeben = 1
    RechnungGedruckt = 2
    Storniert = 3
End Enum

Public Enum enumStatiWartung
    undefiniert = -1
    Angebot = 0
    angelegt = 1
    AuftrGedruckt = 2
    PosAngelegt = 3
    Freigegeben = 4
    RechGedruckt = 5
    oRechAbgeschlossen = 6
End Enum
End Namespace
