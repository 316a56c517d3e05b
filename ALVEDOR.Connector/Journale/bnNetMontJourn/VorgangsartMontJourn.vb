' Four members numbered 0 to 3 in order, with Alle last at 3.
Namespace Journale.bnNetMontJourn
Public Enum VorgangsartMontJourn
    Regie
    Projekt
    Wartung
    Alle
End Enum
End Namespace
