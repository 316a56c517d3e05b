''' <summary>
''' Ein Archiv aus der alten Archivdatenbank (Tabelle Archiv), nur zum Lesen.
''' </summary>
Public Class alt_clsArchiv
    Public ID As Integer = -1
    Public Name As String = ""
    Public Pfad As String = ""
    Public Datum As Date
    Public UserID As String = ""
    Public Bemerkung As String = ""
    Public Attribut As String = ""
End Class
