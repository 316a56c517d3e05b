''' <summary>
''' Eine Datei eines Archiveintrags (Tabelle ArchivFiles). Ihre Revisionen werden bei Bedarf über den
''' Archivserver geladen und zwischengespeichert.
''' </summary>
Public Class clsArchivFile
    Public ID As Integer = -1
    Public fkArchivHeader As Integer = -1
    Public NurLink As Boolean = False
    Friend _FileRevisions As List(Of clsArchivFileRevision) = Nothing
    Public _FileRevisionsGeladen As Boolean = False

    ''' <summary>
    ''' Alle Revisionen der Datei, höchste Revision zuerst.
    ''' </summary>
    Public ReadOnly Property ArchivFileRevisions(ByVal objSrvArchiv As clsbnNETArchivSrv, Optional ByVal bErzwingeNeuladen As Boolean = False) As List(Of clsArchivFileRevision)
        Get
            If bErzwingeNeuladen = True Then _FileRevisionsGeladen = False
            If _FileRevisionsGeladen = False Then
                _FileRevisions = objSrvArchiv.getArchivFilesRevision(Me.ID)
                _FileRevisionsGeladen = True
            End If
            Return _FileRevisions
        End Get
    End Property

    ''' <summary>
    ''' Die Revision mit der höchsten Nummer, Nothing wenn die Datei keine hat.
    ''' </summary>
    Public ReadOnly Property LastFileRevision(ByVal objSrvArchiv As clsbnNETArchivSrv, Optional ByVal bErzwingeNeuladen As Boolean = False) As clsArchivFileRevision
        Get
            Dim lst As List(Of clsArchivFileRevision) = ArchivFileRevisions(objSrvArchiv, bErzwingeNeuladen)
            If lst Is Nothing OrElse lst.Count = 0 Then Return Nothing
            Return lst.OrderByDescending(Function(r) r.Revision).First()
        End Get
    End Property
End Class
