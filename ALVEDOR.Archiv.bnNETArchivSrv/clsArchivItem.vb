''' <summary>
''' Holds the header values of one archive entry in public fields that start at -1, empty string or
''' False. Relations and Files each pair a cached list with a loaded flag. The first read asks the
''' passed clsbnNETArchivSrv for the rows of ID, and later reads return the cached list until a
''' reload is forced. SetRelations fills the same relation cache through an explicit query on a
''' given connection. setNeuanlageInfos copies the values entered for a new entry from a
''' clsNeuanlageInfos object.
''' </summary>
Public Class clsArchivItem
    ''' <summary>
    ''' Stays -1 until a stored ID is assigned; the relation and file loads filter by this value, so
    ''' they only find rows belonging to it.
    ''' </summary>
    Public ID As Integer = -1
    Public Betreff As String = ""
    Public Bemerkung As String = ""
    Public DokumentTyp As String = ""
    Public StrukturFix As Integer = -1
    Public HVorgangsArt As Integer = -1
    Public HVorgangsNr As String = ""
    Public HAdrNrGes1 As String = ""
    Public HAdrNrGes2 As String = ""
    Public HAdrNrGes3 As String = ""
    Public HBezugsArt1 As Integer = -1
    Public HBezugsNr1 As String = ""
    Public HBezugsArt2 As Integer = -1
    Public HBezugsNr2 As String = ""
    Public Kategorie As String = ""
    Public Benutzerfeld1 As String = ""
    Public Benutzerfeld2 As String = ""
    Public Benutzerfeld3 As String = ""
    Public Benutzerfeld4 As String = ""
    Public Benutzerfeld5 As String = ""
    Public Privat As Boolean = False
    Public ManuellArchiviert As Boolean = False
    Public Geloescht As Boolean = False
    Public GeaendertVon As String = ""
    Public GeaendertAm As Date
    Public ErstelltVon As String = ""
    Public ErstelltAm As Date
    ''' <summary>
    ''' Nothing until the first load; go through Relations or SetRelations, which fill it and set
    ''' the flag together.
    ''' </summary>
    Friend _Relations As List(Of clsArchivRelation) = Nothing 'was ist in der aktuellen Property vorhanden
    Public _RelationsGeladen As Boolean = False 'wurden die Relations aus der DB geladen
    ''' <summary>
    ''' Filled only by Files, which keeps it in step with _FilesGeladen.
    ''' </summary>
    Friend _Files As List(Of clsArchivFile) = Nothing
    Public _FilesGeladen As Boolean = False
    ''' <summary>
    ''' As Friend fields these can be written from inside the assembly; outside callers see them
    ''' only through the read-only properties below.
    ''' </summary>
    Friend _tempCountFiles As Integer = 0
    Friend _tempCountFilesIDList As New Dictionary(Of Integer, Integer)
    Friend _tempLastDateiendung As String = ""
    ''' <summary>
    ''' Defaults to -1 and is read out through VerzeichnisId.
    ''' </summary>
    Friend _VerzeichnisId As Integer = -1
    Public _VerzeichnisIdGeladen As Boolean = False


    '#########################################################################################
    'Property Relations
    '#########################################################################################

    Public Function SetRelations(ByVal objSrvArchiv As clsbnNETArchivSrv, ByRef oDB As ALVEDOR.Basics.bnNETDbConn.clsConnDB) As Boolean
        ' Selects every relation row whose fkArchivHeader equals ID; for example, ID 42 produces
        ' "... WHERE ArchivRelations.fkArchivHeader = 42". The result replaces any cached list and
        ' marks it loaded, so a later Relations read without a forced reload returns this list
        ' instead of querying again. The function returns True unconditionally.
        Dim sSQL As String = "SELECT ArchivRelations.* FROM ArchivRelations WHERE ArchivRelations.fkArchivHeader = " + Me.ID.ToString()
        _Relations = objSrvArchiv.getArchivRelationsList(sSQL, True, oDB)
        _RelationsGeladen = True
        Return True
    End Function

    ''' <summary>
    ''' Because this is the default member, item(srv) reads it just like item.Relations(srv).
    ''' </summary>
    Default Public ReadOnly Property Relations(ByVal objSrvArchiv As clsbnNETArchivSrv, Optional ByVal bErzwingeNeuladen As Boolean = False) As List(Of clsArchivRelation)
        Get
            ' Passing True clears the flag, so the check below fetches again even when a list is
            ' already cached.
            If bErzwingeNeuladen = True Then _RelationsGeladen = False
            If _RelationsGeladen = False Then
                _Relations = objSrvArchiv.getArchivRelations(Me.ID)
                _RelationsGeladen = True
            End If
            Return _Relations
        End Get
    End Property


    '#########################################################################################
    'Property Files
    '#########################################################################################

    Public ReadOnly Property Files(ByVal objSrvArchiv As clsbnNETArchivSrv, Optional ByVal bErzwingeNeuladen As Boolean = False) As List(Of clsArchivFile)
        Get
            ' Same cache pattern as Relations: True discards the cached list and calls
            ' getArchivFiles(ID) again; otherwise only the first read queries.
            If bErzwingeNeuladen = True Then _FilesGeladen = False
            If _FilesGeladen = False Then
                _Files = objSrvArchiv.getArchivFiles(Me.ID)
                _FilesGeladen = True
            End If
            Return _Files
        End Get
    End Property

    Public ReadOnly Property tempCountFiles As Integer
        Get
            Return _tempCountFiles
        End Get
    End Property

    Public ReadOnly Property tempLastDateiendung As String
        Get
            Return _tempLastDateiendung
        End Get
    End Property

    Public ReadOnly Property VerzeichnisId As Integer
        Get
            Return _VerzeichnisId
        End Get
    End Property

    ''' <summary>
    ''' Copies the new-entry values field by field; ID, StrukturFix, ManuellArchiviert, Geloescht,
    ''' the audit fields and the caches stay untouched. If objNeuanlageInfos is Nothing, the first
    ''' access throws, the details are appended to sMessage rather than replacing it, and False is
    ''' returned. Fields copied before a failure keep their new values.
    ''' </summary>
    Friend Function setNeuanlageInfos(ByRef objNeuanlageInfos As clsNeuanlageInfos, ByRef sMessage As String) As Boolean
        Try
            With objNeuanlageInfos
                Me.Betreff = .Betreff
                Me.Bemerkung = .Bemerkung
                Me.DokumentTyp = .DokumentTyp
                Me.HVorgangsArt = .HVorgangsArt
                Me.HVorgangsNr = .HVorgangsNr
                Me.HBezugsArt1 = .HBezugsArt1
                Me.HBezugsNr1 = .HBezugsNr1
                Me.HBezugsArt2 = .HBezugsArt2
                Me.HBezugsNr2 = .HBezugsNr2
                Me.HAdrNrGes1 = .HAdrNrGes1
                Me.HAdrNrGes2 = .HAdrNrGes2
                Me.HAdrNrGes3 = .HAdrNrGes3
                Me.Kategorie = .Kategorie
                Me.Benutzerfeld1 = .Benutzerfeld1
                Me.Benutzerfeld2 = .Benutzerfeld2
                Me.Benutzerfeld3 = .Benutzerfeld3
                Me.Benutzerfeld4 = .Benutzerfeld4
                Me.Benutzerfeld5 = .Benutzerfeld5
                Me.Privat = .Privat
            End With
            Return True
        Catch ex As Exception
            sMessage += "Fehler beim Füllen von Eigenschaften des ArchivItems: " + ex.ToString()
            Return False
        End Try
    End Function
End Class
