''' <summary>
''' Ergebnis der Schnellsuche: die gefundenen Archiveinträge (jeder einmal), je Verzeichnis deren
''' Anzahl und IDs. Die Schlüssel der Verzeichnis-Listen sind die Verzeichnis-IDs als Text.
''' </summary>
Public Class clsLuceneSearchResults
    ''' <summary>Anzahl der Treffer im Index (einer je Dateirevision).</summary>
    Public _LuceneCount As Integer = 0
    Public ArchivItemIDs As New List(Of Integer)
    Public DicVerzAnzahl As New Dictionary(Of String, Integer)
    Public DicVerzArchivItemIDs As New Dictionary(Of String, List(Of Integer))

    ''' <summary>Nimmt die ID auf; False, wenn sie schon enthalten war.</summary>
    Public Function ArchivItemIDs_Add(ByVal iArchivItemID As Integer) As Boolean
        If ArchivItemIDs.Contains(iArchivItemID) Then Return False
        ArchivItemIDs.Add(iArchivItemID)
        Return True
    End Function

    Public Sub DicVerzAnzahl_CountPlus(ByVal iVerzeichnisID As Integer)
        Dim sKey As String = iVerzeichnisID.ToString
        If DicVerzAnzahl.ContainsKey(sKey) Then
            DicVerzAnzahl(sKey) += 1
        Else
            DicVerzAnzahl.Add(sKey, 1)
        End If
    End Sub

    Public Sub DicVerzArchivItemIDs_Add(ByVal iVerzeichnisID As Integer, ByVal iArchivItemID As Integer)
        Dim sKey As String = iVerzeichnisID.ToString
        If Not DicVerzArchivItemIDs.ContainsKey(sKey) Then DicVerzArchivItemIDs.Add(sKey, New List(Of Integer))
        If Not DicVerzArchivItemIDs(sKey).Contains(iArchivItemID) Then DicVerzArchivItemIDs(sKey).Add(iArchivItemID)
    End Sub
End Class
