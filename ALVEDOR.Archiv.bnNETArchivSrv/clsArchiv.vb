''' <summary>
''' Ein Archiv (Zeile der Tabelle Archive). Typ 0 legt die Dateien als ZIP unter Pfad ab, Typ 1 als
''' Blob in der SQL-Datenbank, die Pfad nennt. Attribut 0 kennzeichnet das aktive Archiv.
''' </summary>
Public Class clsArchiv
    Public ID As Integer = -1
    Public Name As String = ""
    Public Pfad As String = ""
    Public Typ As Integer = 0
    Public Bemerkung As String = ""
    Public Attribut As Integer = 0
    Public ErstelltVon As String = ""
    Public ErstelltAm As Date
    Public GeaendertVon As String = ""
    Public GeaendertAm As Date
    Public IndizierungVon As String = ""
    Public IndizierungAm As Date
    Public IndizierungArt As Integer = 0

    ''' <summary>
    ''' Verbindungszeichenfolge des SQL-Archivs (Typ 1): Pfad ohne das Präfix "SQL:=".
    ''' </summary>
    Public ReadOnly Property SQLConnectionString As String
        Get
            If Pfad.ToUpper.StartsWith("SQL:=") Then Return Pfad.Substring(5)
            Return Pfad
        End Get
    End Property
End Class
