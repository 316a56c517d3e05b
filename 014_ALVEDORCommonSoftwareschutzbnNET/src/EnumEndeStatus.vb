''' <summary>
''' ProgrammAbbruch is 0, so a result that was never set means abort.
''' </summary>
Public Enum EnumEndeStatus
    ProgrammAbbruch
    ProgrammNeustart
    ProgrammOk
    DemoModus
End Enum
