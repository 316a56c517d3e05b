' Two enums: parameter kinds numbered 0 to 3 by declaration order, and statuses with fixed codes 1
' to 9, then 98 and 99.
Namespace Eingangsrechnungsbuch.bnNETERBuch
''' <summary>
''' Pflicht auf alten Wert
''' </summary>
''' <remarks></remarks>
Public Enum enuEinReParameter
    Adresse
    Bestellung
    Kreditor
    Projekt
End Enum

Public Enum enuEinReStatus
    alle = 1

    angelegt = 2

    teilgebucht = 3
    gebucht = 4

    freigegeben = 5

    teilbezahlt = 6
    bezahlt = 7

    zurückgeschickt = 8
    storniert = 9
    offen = 98

    ' 13.3.2008 Trace: 2413
    unbekannt = 99
End Enum
End Namespace
