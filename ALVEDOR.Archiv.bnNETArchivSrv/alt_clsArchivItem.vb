''' <summary>
''' Ein Eintrag aus der alten Archivdatenbank (Tabelle ArchivItems), nur zum Lesen.
''' </summary>
Public Class alt_clsArchivItem
    ''' <summary>
    ''' -1 stays when the ID column is NULL; otherwise getAltArchivItems parses the column text as
    ''' an Integer.
    ''' </summary>
    Public ID As Integer = -1
    ''' <summary>
    ''' getAltArchivItemsListe selects the items of one old archive by this value.
    ''' </summary>
    Public ArchivID As Integer = -1
    Public Art As Integer = 0
    Public Dateiname As String = ""
    Public ZipName As String = ""
    ''' <summary>
    ''' Stays at DateTime.MinValue when the column is NULL or its text does not parse as a date.
    ''' </summary>
    Public Datum As Date
    Public UserID As String = ""
    Public Betreff As String = ""
    Public VorgangsNr As String = ""
    Public BezugsNr As String = ""
    Public BezugsAdr As String = ""
    Public BezugsAdrId As Integer = 0
    Public VorgangsAdr As String = ""
    Public Qualifikation As Integer = 0
    Public Bemerkung As String = ""
    Public Attribut As String = ""
    Public Vorgang As Integer = 0
    Public Dateiendung As String = ""
    Public AktivitaetenID As Integer = 0
End Class
