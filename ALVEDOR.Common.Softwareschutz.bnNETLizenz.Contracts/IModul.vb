''' <summary>
''' A licensed module with ID, optional expiry, license count, name and validity test.
''' </summary>
Public Interface IModul

    Property ID As EnumModulliste
    Property Ablaufdatum As Nullable(Of Date)
    Property GesamtzahlLizenzen As Integer
    Property Name As String

    Function ToString() As String

    Function Gültig() As Boolean

End Interface
