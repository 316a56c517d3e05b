''' <summary>
''' Single member dummy with the value 0.
''' </summary>
Public Enum enumDummy

    dummy
End Enum
