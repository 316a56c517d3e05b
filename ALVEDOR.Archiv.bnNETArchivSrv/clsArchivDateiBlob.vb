''' <summary>
''' Eine im SQL-Archiv (Typ 1) als Blob abgelegte ZIP-Datei (Tabelle ArchivDateiBlob).
''' CheckHash ist der MD5-Prüfwert der Revisionssicherheit.
''' </summary>
Public Class clsArchivDateiBlob
    Public ID As Integer = -1
    Public fkArchivFilesRevision As Integer = -1
    Public fkArchive As Integer = -1
    Public Datei As Byte()
    Public DateiGuid As Guid
    Public ErstelltVon As String = ""
    Public ErstelltAm As Date
    Public CheckHash As String = ""
    Public ServerTime As Date
End Class
