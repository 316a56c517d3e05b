''' <summary>
''' ProgrammAbbruch is 0, so a result that was never set means abort.
''' </summary>
Public Enum EnumEndeStatus
    ProgrammAbbruch
    ProgrammNeustart
    ProgrammOk
    DemoModus

    ''' <summary>
    ''' Die Namen, unter denen Lizenzierung, Dialoge und bnNETHasp dieselben Ergebnisse melden.
    ''' </summary>
    Abbrechen = ProgrammAbbruch
    NeustartLizenzieren = ProgrammNeustart
    WeiterMitAltemDatum = ProgrammOk
    MirageAktivieren = DemoModus
    BenutzerHatAbgebrochen = ProgrammAbbruch
    ''' <summary> Lizenz ohne Aktivierung: Weiter (nicht abgelaufen) geht weiter mit dem alten Datum
    ''' </summary>
    Cancel = ProgrammOk
    ''' <summary> Lizenz ohne Aktivierung: die Lizenz ist abgelaufen, Beenden
    ''' </summary>
    Ok = ProgrammAbbruch
    ''' <summary> Eine Aktivierung wurde durchgeführt: neu lizenzieren
    ''' </summary>
    Neu = ProgrammNeustart
    Abgebrochen = ProgrammAbbruch
    ÄnderungGesichert = ProgrammNeustart
    ohneÄnderungen = ProgrammOk
    MitÄnderungen = ProgrammNeustart
End Enum
