' Holds the licence holder's company, contact name, address fields and licence number as plain
' strings, with no checks on them.
Namespace bnNETLizenz
''' <summary>
''' Datenklasse für den Lizenznehmer
''' </summary>
Public Class Lizenznehmer

    Public Property Firmenname As String
    Public Property Name As String
    Public Property Ort As String
    Public Property PLZ As String
    Public Property Strasse As String
    Public Property VaillantLizenzNummer As String

End Class
End Namespace
