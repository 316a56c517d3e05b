''' <summary>
''' Anzeigen is 0 and is therefore the default.
''' </summary>
Public Enum EnumVordergründigeAnzeige
    Anzeigen
    Verstecken
End Enum
