' Three members, Projekt, Regie and Wartung, numbered 0, 1 and 2.
Namespace Schnittstellen.GAEB
Public Enum Vorgangsart
    Projekt
    Regie
    Wartung
End Enum
End Namespace
