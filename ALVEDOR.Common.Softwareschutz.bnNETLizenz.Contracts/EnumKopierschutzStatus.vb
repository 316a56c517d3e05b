''' <summary>
''' Definiert einen Statuscode des Kopierschutzes.
''' </summary>
<Flags()> _
Public Enum EnumKopierschutzStatus
    ''' <summary>
    ''' kein Enum-Wert entspricht kein Fehler
    ''' </summary>
    gültig = 2
    ''' <summary>
    ''' Safenet: der Schutz sitzt im Hardwareschlüssel und kann nicht zurückgesetzt werden
    ''' </summary>
    nichtZurücksetzbarerSoftwareSchlosseltreiber = 1
    ''' <summary>
    ''' Violations can be combined with Or, for example 4 Or 16 = 20. No member is 0.
    ''' </summary>
    Verletzung_Datum = 4
    Verletzung_Typ3 = 8
    Verletzung_Typ5 = 16
    Verletzung_Sonstiges = 32
End Enum
