''' <summary>
''' Eine Revision einer archivierten Datei (Tabelle ArchivFilesRevision). ZipName nennt die Ablage im
''' Archiv, NurLinkURL den Pfad einer nur verknüpften Datei; Alt/AltURL/AltInfo stammen aus der
''' Übernahme eines alten Archivs.
''' </summary>
Public Class clsArchivFileRevision
    Public ID As Integer = -1
    Public fkArchivFiles As Integer = -1
    Public fkArchive As Integer = -1
    Public Revision As Integer = 0
    Public Dateiname As String = ""
    Public Dateiendung As String = ""
    Public DateiLfdNr As Integer = 0
    Public ZipName As String = ""
    Public ZipLocked As Boolean = False
    Public NurLinkURL As String = ""
    Public Bemerkung As String = ""
    Public Alt As Boolean = False
    Public AltURL As String = ""
    Public AltInfo As String = ""
    Public ErstelltVon As String = ""
    Public ErstelltAm As Date
End Class
