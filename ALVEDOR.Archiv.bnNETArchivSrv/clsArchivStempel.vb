''' <summary>
''' Holds one stamp record: name, data text, access and identifier numbers, and audit fields.
''' </summary>
Public Class clsArchivStempel
    Public ID As Integer = -1
    Public Bezeichnung As String = ""
    Public Daten As String = ""
    Public Zugriff As Integer = 0
    Public Kennung As Integer = 0
    Public ErstelltVon As String = ""
    Public ErstelltAm As Date
    Public GeaendertVon As String = ""
    Public GeaendertAm As Date

End Class
