' Position kinds with Normal fixed at 0 and the other five following as 1 to 5.
Imports ALVEDOR.Connector
Namespace Global.bnArtDetails
Public Enum enuPositionsArt
    Normal = 0
    Alternativ
    EventualMP
    EventualOP
    UnterPos
    TextPos
End Enum
End Namespace
