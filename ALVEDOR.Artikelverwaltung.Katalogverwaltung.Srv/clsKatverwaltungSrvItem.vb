''' <summary>Ein Katalog der Katalogverwaltung.</summary>
Public Class clsKatverwaltungSrvItem
    Public Katalog As String = ""
    Public Bezeichnung As String = ""
End Class
