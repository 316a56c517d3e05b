' Defines a Byte-based enumeration of three display kinds, with explicit values 0 to 2.
Namespace bnNETVorgangsstatus
Public Enum AnzeigeArt As Byte
    Projekt = 0
    Regie = 1
    Wartung = 2
End Enum

End Namespace
