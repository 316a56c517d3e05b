''' <summary>
''' Klasse für Ergebnis der Archiv-Aktion 
''' </summary>
''' <remarks></remarks>
Public Class clsArchiveResult
    ''' <summary>
    ''' Fehlervariable der Archiv-Aktion -> Aktion war erfolgreich, wenn true
    ''' </summary>
    ''' <remarks></remarks>
    Public state As Boolean = True

    ''' <summary>
    ''' Meldung als Information an die Oberfläche
    ''' </summary>
    ''' <remarks></remarks>
    Public sMessage As String = ""

    ''' <summary>
    ''' Fehlervariable für das Lucene-Update
    ''' </summary>
    ''' <remarks></remarks>
    Public stateLuceneUpdate As Boolean = True

    ''' <summary>
    ''' Exception-Message der Lucene-Fehlerbehandlung
    ''' </summary>
    ''' <remarks></remarks>
    Public sLuceneUpdateExMessage As String = ""
End Class
