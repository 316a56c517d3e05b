' None is 0 and the other eight members follow as 1 to 8.
Namespace Monteursteuerung.bnNetGantt
Public Enum Categories
    None = 0
    Projekt
    Regie
    Wartung
    Urlaub
    Krank
    Schule
    Sonstige
    Telefonat
End Enum
End Namespace
