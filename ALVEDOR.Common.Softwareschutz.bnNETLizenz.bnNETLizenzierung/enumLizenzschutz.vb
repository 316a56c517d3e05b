''' <summary>
''' Defines four Integer options, numbered 0 to 3 in declared order, so Keiner is 2.
''' </summary>
Friend Enum enumLizenzschutz As Integer
    Mirage
    Safenet
    Keiner
    ALVEDORDongle
End Enum
