' Kinds numbered 0 to 5 by declaration order, so reordering members changes their values.
Namespace Journale.Auftragsjournal.bnNETAuftragsjournal
Public Enum enumVorgangsArt
    Allgemein
    Regie
    Wartung
    Projekt
    Adresse
    Wartungsanlage

End Enum
End Namespace
