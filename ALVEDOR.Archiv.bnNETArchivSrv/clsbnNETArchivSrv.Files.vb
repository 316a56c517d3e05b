' Reads and writes archive file records and their revisions in the archive database through the
' bnNET connection and recordset wrappers. It also deletes archive relations that match a given
' reference. The read methods build SQL text and pass it to private list builders. These builders
' open a read-only connection, walk the recordset and copy each non-NULL column onto a new object.
' Inserts come in three forms: one opens its own writable connection, one uses a connection the
' caller has already opened, and one reuses a recordset the caller keeps open across a counted
' loop. Errors are logged through clsBnNETErrorLog, and most methods then return a default value
' instead of throwing.
#Region "Imports"

Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis

Imports bnNET = ALVEDOR.Basics.bnNETDbConn

#End Region

#Disable Warning IDE1006 ' Benennungsstile

Partial Public Class clsbnNETArchivSrv
#Enable Warning IDE1006 ' Benennungsstile
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

#Region "Prozeduren"

#Region "ArchivFilesRelation"

#Region "delete"

    ''' <summary>
    ''' Collects the relations of every archive item matched by oFromInitAnzeigefilter that point to
    ''' the reference in oZuLoeschenderBezug, deletes them all in one call, then refreshes each
    ''' affected item and its Lucene entry. The result is True when either filter is Nothing or
    ''' nothing matches; otherwise it is the result of deleteArchivRelations.
    ''' </summary>
    Public Function deleteArchivRelationForCopy(ByVal oFromInitAnzeigefilter As clsInitAnzeigefilter, _
                                                ByVal oZuLoeschenderBezug As clsInitAnzeigefilter, _
                                                ByVal sParam As String) As Boolean
        Dim bolret As Boolean = True

        ' Both filters are required: if either is Nothing, nothing is read or deleted and the
        ' initial True is returned.
        If Not oFromInitAnzeigefilter Is Nothing _
            And Not oZuLoeschenderBezug Is Nothing Then
            Dim lRelIDs As New List(Of Integer)

            Dim dictARefresh As New Dictionary(Of Integer, clsArchivItem)

            Dim dictARelLoeschen As New Dictionary(Of Integer, clsArchivItem)

            For Each oArchivitem As clsArchivItem In getArchivItemsListAlle(oFromInitAnzeigefilter, -1)
                For Each oRelation As clsArchivRelation In oArchivitem.Relations(Me, False)
                    ' The reference type must match exactly, but the reference number is compared
                    ' case-insensitively through ToUpper, so a relation with "ab12" matches a
                    ' filter with "AB12".
                    If oRelation.BezugsArt = oZuLoeschenderBezug.Bezugsart _
                        And oRelation.BezugsNr.ToUpper = oZuLoeschenderBezug.BezugsNr.ToUpper Then
                        lRelIDs.Add(oRelation.ID)
                        ' Keeps each matched relation ID together with the item that owns it,
                        ' while lRelIDs holds the same IDs in the order found for the batch
                        ' delete.
                        dictARelLoeschen.Add(oRelation.ID, oArchivitem)

                        ' An item with several matching relations is refreshed only once.
                        If Not dictARefresh.ContainsKey(oArchivitem.ID) Then
                            dictARefresh.Add(oArchivitem.ID, oArchivitem)
                        End If
                    End If
                Next
            Next

            If lRelIDs.Count > 0 Then
                ' The refresh below runs only if the batch delete reports success, so a failed
                ' delete leaves the items and the search index untouched.
                bolret = Me.deleteArchivRelations(lRelIDs)
                If bolret Then
                    For Each kvp As KeyValuePair(Of Integer, clsArchivItem) In dictARefresh
                        ' The relations are reloaded with True before the index update; the
                        ' returned list itself is not used afterwards.
                        Dim voLoad As List(Of clsArchivRelation) = kvp.Value.Relations(Me, True)
                        luceneUpdateArchivItem(kvp.Value)
                    Next
                End If
            End If
        End If

        Return bolret
    End Function

#End Region

#End Region

#Region "ArchivFile"

#Region "Get"

    ''' <summary>
    ''' Runs sQuery read-only against Path2ArchiveDB and builds one clsArchivFile per row. For each
    ''' file it eagerly loads all revisions on the same connection. If an error occurs, it is logged
    ''' with clsArchivSrvErr43 and the files collected up to that point are returned, so the caller
    ''' may get a partial list.
    ''' </summary>
    Private Function getArchivFilesList(ByVal sQuery As String, ByVal state As Boolean) As List(Of clsArchivFile)
        Dim lstRet As New List(Of clsArchivFile)

        Dim intOption As Short = 0
        Dim boolReadOnly As Boolean = True
        Dim strUID As String = ""
        Dim strPWD As String = ""

        Using oConnDB As New bnNET.clsConnDB

            Using oConnRS As New bnNET.clsConnRS()
                Try
                    oConnDB.OpenDatabase(Path2ArchiveDB, intOption, boolReadOnly, strPWD, strUID)
                    oConnRS.Database = oConnDB

                    oConnRS.SQL(sQuery, "ArchFiles", intOption, 0)
                    If oConnRS.RecordCount > 0 Then
                        oConnRS.MoveFirst()

                        'Feldvariablen belegen
                        Do While Not oConnRS.EOF
                            Dim oArchivFile As New clsArchivFile

                            ' A NULL column is skipped, leaving the object's default value, for
                            ' example 0 for IDs.
                            If Not oConnRS.Field("ID") Is DBNull.Value Then
                                oArchivFile.ID = Integer.Parse(oConnRS.Field("ID").ToString)
                            End If
                            If Not oConnRS.Field("fkArchivHeader") Is DBNull.Value Then
                                oArchivFile.fkArchivHeader = Integer.Parse(oConnRS.Field("fkArchivHeader").ToString)
                            End If
                            If Not oConnRS.Field("NurLink") Is DBNull.Value Then
                                ' Boolean.TryParse sets NurLink to False when the stored text
                                ' cannot be parsed.
                                Boolean.TryParse(oConnRS.Field("NurLink").ToString, oArchivFile.NurLink)
                            End If

                            'x Detail-Daten
                            oArchivFile._FileRevisions = New List(Of clsArchivFileRevision)
                            ' A separate recordset is opened for each file row, so loading n files
                            ' runs n+1 queries.
                            Dim oConnRSFileRevision As New bnNET.clsConnRS
                            Try
                                oConnRSFileRevision.Database = oConnDB
                                Dim strSQLRev As String = "SELECT ArchivFilesRevision.* FROM ArchivFilesRevision "
                                strSQLRev &= "WHERE ArchivFilesRevision.fkArchivFiles = "
                                ' The file ID is appended as an integer, so it needs no quoting.
                                strSQLRev &= oArchivFile.ID.ToString
                                ' Descending order puts the highest revision number first in
                                ' _FileRevisions.
                                strSQLRev &= " ORDER BY ArchivFilesRevision.Revision DESC"

                                oConnRSFileRevision.SQL(strSQLRev, "ArchFileRevisions", intOption, 0)
                                If oConnRSFileRevision.RecordCount > 0 Then
                                    oConnRSFileRevision.MoveFirst()

                                    Do While Not oConnRSFileRevision.EOF()
                                        ' This mapping reads fewer columns than
                                        ' getArchivFilesRevisionList: fkArchive, Alt, AltURL and
                                        ' AltInfo are not read, so they keep their defaults on
                                        ' revisions loaded through this path.
                                        Dim oArchivFileRevision As New clsArchivFileRevision

                                        If Not oConnRSFileRevision.Field("ID") Is DBNull.Value Then
                                            oArchivFileRevision.ID = Integer.Parse(oConnRSFileRevision.Field("ID").ToString)
                                        End If

                                        If Not oConnRSFileRevision.Field("fkArchivFiles") Is DBNull.Value Then oArchivFileRevision.fkArchivFiles = Integer.Parse(oConnRSFileRevision.Field("fkArchivFiles").ToString)
                                        If Not oConnRSFileRevision.Field("Revision") Is DBNull.Value Then oArchivFileRevision.Revision = Integer.Parse(oConnRSFileRevision.Field("Revision").ToString)
                                        If Not oConnRSFileRevision.Field("Dateiname") Is DBNull.Value Then oArchivFileRevision.Dateiname = oConnRSFileRevision.Field("Dateiname").ToString
                                        If Not oConnRSFileRevision.Field("DateiLfdNr") Is DBNull.Value Then oArchivFileRevision.DateiLfdNr = Integer.Parse(oConnRSFileRevision.Field("DateiLfdNr").ToString)
                                        If Not oConnRSFileRevision.Field("Dateiendung") Is DBNull.Value Then oArchivFileRevision.Dateiendung = oConnRSFileRevision.Field("Dateiendung").ToString
                                        If Not oConnRSFileRevision.Field("ZipName") Is DBNull.Value Then oArchivFileRevision.ZipName = oConnRSFileRevision.Field("ZipName").ToString
                                        If Not oConnRSFileRevision.Field("ZipLocked") Is DBNull.Value Then Boolean.TryParse(oConnRSFileRevision.Field("ZipLocked").ToString, oArchivFileRevision.ZipLocked)
                                        If Not oConnRSFileRevision.Field("Bemerkung") Is DBNull.Value Then oArchivFileRevision.Bemerkung = oConnRSFileRevision.Field("Bemerkung").ToString

                                        If Not oConnRSFileRevision.Field("NurLinkURL") Is DBNull.Value Then oArchivFileRevision.NurLinkURL = oConnRSFileRevision.Field("NurLinkURL").ToString

                                        If Not oConnRSFileRevision.Field("ErstelltVon") Is DBNull.Value Then oArchivFileRevision.ErstelltVon = oConnRSFileRevision.Field("ErstelltVon").ToString
                                        ' If the date text cannot be parsed, DateTime.TryParse
                                        ' leaves ErstelltAm at DateTime.MinValue.
                                        If Not oConnRSFileRevision.Field("ErstelltAm") Is DBNull.Value Then DateTime.TryParse(oConnRSFileRevision.Field("ErstelltAm").ToString, oArchivFileRevision.ErstelltAm)

                                        oArchivFile._FileRevisions.Add(oArchivFileRevision)

                                        oConnRSFileRevision.MoveNext(1)
                                    Loop
                                End If
                                ' The flag is set even when the file has no revisions, so an empty
                                ' list still counts as loaded. It is not reached if a revision row
                                ' throws.
                                oArchivFile._FileRevisionsGeladen = True

                            Finally
                                ' The revision recordset is disposed even when a row fails to
                                ' parse; the exception then goes on to the outer Catch and ends
                                ' the whole load.
                                If Not oConnRSFileRevision Is Nothing Then oConnRSFileRevision.Dispose()
                            End Try

                            lstRet.Add(oArchivFile)
                            oConnRS.MoveNext(1)
                        Loop
                    End If
                Catch ex As Exception
                    state = False
                    ' Only the error path closes the database explicitly; on success the
                    ' connection is left to the Using blocks.
                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr43, _
                                                MessageBoxIcon.Stop)
                End Try
            End Using
        End Using

        Return lstRet
    End Function

    ''' <summary>
    ''' Returns every file of one archive header, each with its revisions already loaded. The query
    ''' has no ORDER BY, so the order of the files is whatever the database returns.
    ''' </summary>
    Public Function getArchivFiles(ByVal ifkArchivHeader As Integer) As List(Of clsArchivFile)
        Dim lstRet As List(Of clsArchivFile)

        Dim boolReadOnly As Boolean = True
        Dim strSQL As String = "SELECT ArchivFiles.* FROM ArchivFiles " _
                             & "WHERE ArchivFiles.fkArchivHeader = " & ifkArchivHeader.ToString

        lstRet = Me.getArchivFilesList(strSQL, boolReadOnly)

        Return lstRet
    End Function

#End Region

#Region "MaxID"
    ''' <summary>
    ''' An empty path means the service's own archive database. The result is 0 for an empty
    ''' table or a NULL ID. Errors are logged and rethrown.
    ''' </summary>
    Public Function getArchivFilesMaxID(Optional ByVal sPath2TargetArchivDB As String = "") As Integer
        Dim intRet As Integer = 0
        Dim Path2TargetDB As String = ""

        If sPath2TargetArchivDB <> "" Then
            Path2TargetDB = sPath2TargetArchivDB
        Else
            Path2TargetDB = Me.Path2ArchiveDB
        End If

        '20170207 #die groesste ID ist immer groesser als die Groesste Revision
        Dim strSQL As String = "SELECT TOP 1 ArchivFiles.* FROM ArchivFiles ORDER BY ArchivFiles.ID DESC"
        Dim intOption As Short = 0
        Dim boolReadOnly As Boolean = True
        Dim strUID As String = ""
        Dim strPWD As String = ""


        Using oConnDB As New bnNET.clsConnDB

            Using oConnRS As New bnNET.clsConnRS()
                Try

                    ' The connection is opened read-only on the chosen path, which may be a
                    ' database other than the service's own.
                    oConnDB.OpenDatabase(Path2TargetDB, intOption, boolReadOnly, strPWD, strUID)
                    oConnRS.Database = oConnDB


                    ' TOP 1 with ID DESC returns only the row with the highest ID; for IDs 3, 7
                    ' and 12 the result is 12.
                    oConnRS.SQL(strSQL, "ArchFilesMaxID", intOption, 0)
                    If oConnRS.RecordCount > 0 Then
                        oConnRS.MoveFirst()

                        If Not oConnRS.Field("ID") Is DBNull.Value Then
                            intRet = Integer.Parse(oConnRS.Field("ID"))
                        Else
                            intRet = 0
                        End If
                    Else
                        intRet = 0
                    End If

                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", ex.Message, _
                                              MessageBoxIcon.Stop)
                    ' The rethrow passes the original exception on after logging, so callers must
                    ' handle database errors themselves.
                    Throw
                End Try
            End Using
        End Using

        Return intRet
    End Function
#End Region

#Region "Insert"

    ''' <summary>
    ''' Adds one ArchivFiles row holding the header reference and the link flag on a writable
    ''' connection to Path2ArchiveDB, and returns the new row's ID. On failure it logs
    ''' clsArchivSrvErr46 and returns -1.
    ''' </summary>
    Public Function insertArchivFile(ByVal oArchivFile As clsArchivFile) As Integer
        Dim bolret As Boolean = True

        Dim intRet As Integer = -1
        Dim Path2TargetDB As String = ""

        Path2TargetDB = Me.Path2ArchiveDB

        ' The 1=2 condition never matches, so the recordset has the table's columns but no rows,
        ' which is all AddNew needs.
        Dim strSQL As String = "SELECT ArchivFiles.* FROM ArchivFiles " _
                                & "where 1=2"

        Dim intOption As Short = 0
        Dim boolReadOnly As Boolean = False
        Dim strUID As String = ""
        Dim strPWD As String = ""


        Using oConnDB As New bnNET.clsConnDB
            Using oConnRS As New bnNET.clsConnRS()
                Try

                    oConnDB.OpenDatabase(Path2TargetDB, intOption, boolReadOnly, strPWD, strUID)
                    oConnRS.Database = oConnDB

                    oConnRS.SQL(strSQL, "ArchFileInsert", intOption, 0)

                    'Felder belegen
                    oConnRS.AddNew()
                    oConnRS.Field("fkArchivHeader") = oArchivFile.fkArchivHeader
                    oConnRS.Field("NurLink") = oArchivFile.NurLink

                    oConnRS.Update()

                    ' The new ID is read from the same recordset after Update. If reading or
                    ' converting it throws, intRet keeps -1.
                    intRet = CInt(oConnRS.Field("ID"))

                Catch ex As Exception
                    bolret = False
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr46, _
                                            MessageBoxIcon.Stop)
                Finally
                    ' The database is closed in Finally, so the connection is released whether or
                    ' not the insert succeeded.
                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If
                End Try
            End Using
        End Using


        Return intRet
    End Function

    ''' <summary>
    ''' Performs the same insert as insertArchivFile, but on a connection the caller has already
    ''' opened. It neither opens nor closes that connection, so the insert runs within whatever the
    ''' caller does on it, and the caller stays responsible for closing it. On failure it returns
    ''' -1.
    ''' </summary>
    Public Function insertArchivFileTransactionSafe(ByVal oArchivFile As clsArchivFile,
                                                     ByRef objConnDB As bnNET.clsConnDB) As Integer
        Dim bolret As Boolean = True

        Dim intRet As Integer = -1

        Dim strSQL As String = "SELECT ArchivFiles.* FROM ArchivFiles " _
                                & "where 1=2"

        Dim intOption As Short = 0
        Dim boolReadOnly As Boolean = False
        Dim strUID As String = ""
        Dim strPWD As String = ""

        Using oConnRS As New bnNET.clsConnRS()
            Try
                oConnRS.Database = objConnDB

                oConnRS.SQL(strSQL, "ArchFileInsert", intOption, 0)

                'Felder belegen
                oConnRS.AddNew()
                oConnRS.Field("fkArchivHeader") = oArchivFile.fkArchivHeader
                oConnRS.Field("NurLink") = oArchivFile.NurLink

                oConnRS.Update()

                intRet = CInt(oConnRS.Field("ID"))

            Catch ex As Exception
                bolret = False
                clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr46, _
                                        MessageBoxIcon.Stop)
            Finally

            End Try
        End Using

        Return intRet
    End Function

    '''<summary>
    ''' Insert archiv file into the already opened recordset
    '''</summary>
    '''<param name="oArchivFile">ArchivFile</param>
    Public Function insertArchivFileDBIsOpen(ByVal oArchivFile As clsArchivFile,
                                               ByRef objRefConnDB As bnNET.clsConnDB,
                                               ByRef objRefConnRS As bnNET.clsConnRS,
                                               ByVal Counter As Integer,
                                               ByVal iArchivFilesID As Integer) As Integer
        ' Counter decides when the recordset is reloaded, and iArchivFilesID, when positive, is
        ' written as the row's ID instead of letting the database assign one. The return value is
        ' the new ID, or -1 when it cannot be determined.
        Dim bolret As Boolean = True
        Dim intRet As Integer = -1
        Dim intOption As Short = 0
        Dim strSQL As String = "SELECT TOP 1 ArchivFiles.* FROM ArchivFiles ORDER BY ArchivFiles.ID DESC"

        Try
            ' The recordset is reloaded only when Counter Mod 4000 equals 1, for example at 1,
            ' 4001 and 8001. Calls from 2 to 4000 therefore rely on the recordset left by earlier
            ' calls, so a loop should start counting at 1.
            If Counter Mod 4000 = 1 Then
                objRefConnRS.SQL(strSQL, "ArchFileInsert", intOption, 0)
            End If

            'Felder belegen
            objRefConnRS.AddNew()
            objRefConnRS.MoveLast()

            ' A positive iArchivFilesID is stored as the row's ID and returned unchanged. Zero or
            ' a negative value lets the database assign the ID, which is then looked up below.
            If Not iArchivFilesID <= 0 Then
                objRefConnRS.Field("ID") = iArchivFilesID
            End If
            objRefConnRS.Field("fkArchivHeader") = oArchivFile.fkArchivHeader
            objRefConnRS.Field("NurLink") = oArchivFile.NurLink

            objRefConnRS.Update()

            If Not iArchivFilesID <= 0 Then
                intRet = iArchivFilesID
            Else


                strSQL = "SELECT TOP 1 ArchivFiles.* FROM ArchivFiles ORDER BY ArchivFiles.ID DESC"

                ' This re-query replaces the caller's recordset contents with the newest row.
                ' Later calls that skip the reload go on to add rows on this freshly loaded
                ' recordset.
                objRefConnRS.SQL(strSQL, "ArchFileInsert", intOption, 0)


                If objRefConnRS.RecordCount > 0 Then
                    objRefConnRS.MoveFirst()
                    'Feldvariablen belegen
                    If Not objRefConnRS.Field("ID") Is DBNull.Value Then
                        ' The highest ID after the insert is taken as the new row's ID. For
                        ' example, if the highest ID was 41 and the database assigns 42, then 42
                        ' is returned. This relies on the new row having the highest ID.
                        intRet = Integer.Parse(objRefConnRS.Field("ID"))
                    Else
                        bolret = False
                        clsBnNETErrorLog.ErrorLog(New Exception, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr44, _
                                                 MessageBoxIcon.Error)
                        intRet = -1
                    End If
                Else
                    ' An empty table right after an insert is logged with clsArchivSrvErr45, and
                    ' intRet stays at -1.
                    bolret = False
                    clsBnNETErrorLog.ErrorLog(New Exception, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr45, _
                                              MessageBoxIcon.Error)
                End If

            End If


        Catch ex As Exception
            bolret = False
            clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr46, _
                                    MessageBoxIcon.Stop)
        End Try

        Return intRet
    End Function

#End Region

#End Region

#Region "ArchivFileReVision"

#Region "Gelesen"
    ''' <summary>
    ''' Runs sQuery read-only against Path2ArchiveDB and maps each row to a clsArchivFileRevision,
    ''' including fkArchive and the Alt columns, so the query must return those columns. Errors are
    ''' logged with clsArchivSrvErr47 and the rows read so far are returned. The database is closed
    ''' in Finally.
    ''' </summary>
    Private Function getArchivFilesRevisionList(ByVal sQuery As String, ByVal state As Boolean) As List(Of clsArchivFileRevision)
        Dim lstRet As New List(Of clsArchivFileRevision)

        Dim intOption As Short = 0
        Dim boolReadOnly As Boolean = True
        Dim strUID As String = ""
        Dim strPWD As String = ""


        Using oConnDB As New bnNET.clsConnDB

            Using oConnRS As New bnNET.clsConnRS()
                Try

                    oConnDB.OpenDatabase(Path2ArchiveDB, intOption, boolReadOnly, strPWD, strUID)
                    oConnRS.Database = oConnDB
                    oConnRS.SQL(sQuery, "ArchFileRevisions", intOption, 0)

                    If oConnRS.RecordCount > 0 Then
                        oConnRS.MoveFirst()

                        'Feldvariablen belegen
                        Do While Not oConnRS.EOF
                            Dim oArchivFileRevision As New clsArchivFileRevision

                            If Not oConnRS.Field("ID") Is DBNull.Value Then
                                oArchivFileRevision.ID = Integer.Parse(oConnRS.Field("ID").ToString)
                            End If

                            If Not oConnRS.Field("fkArchivFiles") Is DBNull.Value Then oArchivFileRevision.fkArchivFiles = Integer.Parse(oConnRS.Field("fkArchivFiles").ToString)
                            If Not oConnRS.Field("fkArchive") Is DBNull.Value Then oArchivFileRevision.fkArchive = Integer.Parse(oConnRS.Field("fkArchive").ToString)
                            If Not oConnRS.Field("Revision") Is DBNull.Value Then oArchivFileRevision.Revision = Integer.Parse(oConnRS.Field("Revision").ToString)
                            If Not oConnRS.Field("Dateiname") Is DBNull.Value Then oArchivFileRevision.Dateiname = oConnRS.Field("Dateiname").ToString
                            If Not oConnRS.Field("DateiLfdNr") Is DBNull.Value Then oArchivFileRevision.DateiLfdNr = Integer.Parse(oConnRS.Field("DateiLfdNr").ToString)
                            If Not oConnRS.Field("Dateiendung") Is DBNull.Value Then oArchivFileRevision.Dateiendung = oConnRS.Field("Dateiendung").ToString
                            If Not oConnRS.Field("ZipName") Is DBNull.Value Then oArchivFileRevision.ZipName = oConnRS.Field("ZipName").ToString
                            If Not oConnRS.Field("ZipLocked") Is DBNull.Value Then Boolean.TryParse(oConnRS.Field("ZipLocked").ToString, oArchivFileRevision.ZipLocked)
                            If Not oConnRS.Field("Bemerkung") Is DBNull.Value Then oArchivFileRevision.Bemerkung = oConnRS.Field("Bemerkung").ToString

                            If Not oConnRS.Field("NurLinkURL") Is DBNull.Value Then oArchivFileRevision.NurLinkURL = oConnRS.Field("NurLinkURL").ToString

                            ' An Alt value that cannot be parsed ends up as False, and a NULL
                            ' value leaves the default.
                            If Not oConnRS.Field("Alt") Is DBNull.Value Then Boolean.TryParse(oConnRS.Field("Alt").ToString, oArchivFileRevision.Alt)
                            If Not oConnRS.Field("AltURL") Is DBNull.Value Then oArchivFileRevision.AltURL = oConnRS.Field("AltURL").ToString
                            If Not oConnRS.Field("AltInfo") Is DBNull.Value Then oArchivFileRevision.AltInfo = oConnRS.Field("AltInfo").ToString

                            If Not oConnRS.Field("ErstelltVon") Is DBNull.Value Then oArchivFileRevision.ErstelltVon = oConnRS.Field("ErstelltVon").ToString
                            If Not oConnRS.Field("ErstelltAm") Is DBNull.Value Then DateTime.TryParse(oConnRS.Field("ErstelltAm").ToString, oArchivFileRevision.ErstelltAm)

                            lstRet.Add(oArchivFileRevision)
                            oConnRS.MoveNext(1)
                        Loop
                    End If

                Catch ex As Exception
                    state = False
                    clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr47, _
                                              MessageBoxIcon.Stop)
                Finally
                    If oConnDB.SQLOpend Then
                        oConnDB.CloseDatabase()
                    End If
                End Try
            End Using
        End Using


        Return lstRet
    End Function

    ''' <summary>
    ''' Returns all revisions of one archive file, with the highest revision number first.
    ''' </summary>
    Public Function getArchivFilesRevision(ByVal ifkArchivFile As Integer) As List(Of clsArchivFileRevision)
        Dim lstRet As List(Of clsArchivFileRevision)
        Dim strSQL As String

        Dim boolReadOnly As Boolean = True

        strSQL = "SELECT ArchivFilesRevision.* FROM ArchivFilesRevision "
        strSQL &= "WHERE ArchivFilesRevision.fkArchivFiles = "
        strSQL &= ifkArchivFile.ToString
        strSQL &= " ORDER BY ArchivFilesRevision.Revision DESC"

        lstRet = Me.getArchivFilesRevisionList(strSQL, boolReadOnly)

        Return lstRet
    End Function

    ''' <summary>
    ''' Returns the revisions of every file in one archive, selected through fkArchive and sorted by
    ''' ascending revision ID rather than by revision number.
    ''' </summary>
    Public Function getArchivFilesRevisionAlleInArchiv(ByVal ifkArchivId As Integer) As List(Of clsArchivFileRevision)
        Dim lstRet As List(Of clsArchivFileRevision)
        Dim strSQL As String

        Dim boolReadOnly As Boolean = True

        strSQL = "SELECT ArchivFilesRevision.* FROM ArchivFilesRevision "
        strSQL &= "WHERE ArchivFilesRevision.fkArchive = "
        strSQL &= ifkArchivId.ToString
        strSQL &= " ORDER BY ArchivFilesRevision.ID ASC"

        lstRet = Me.getArchivFilesRevisionList(strSQL, boolReadOnly)

        Return lstRet
    End Function

    '''<summary>
    ''' Get last revision of an archiv file
    '''</summary>
    '''<param name="ifkArchivFile">ArchivFile ID</param>
    Public Function getArchivFilesRevisionLast(ByVal ifkArchivFile As Integer) As List(Of clsArchivFileRevision)
        ' TOP 1 with Revision DESC gives a list with at most one element, the highest revision;
        ' the list is empty if the file has no revisions or the read fails.
        Dim lstRet As List(Of clsArchivFileRevision)
        Dim strSQL As String

        Dim boolReadOnly As Boolean = True

        strSQL = "SELECT TOP 1 ArchivFilesRevision.* FROM ArchivFilesRevision "
        strSQL &= "WHERE ArchivFilesRevision.fkArchivFiles = "
        strSQL &= ifkArchivFile.ToString
        strSQL &= " ORDER BY ArchivFilesRevision.Revision DESC"

        lstRet = Me.getArchivFilesRevisionList(strSQL, boolReadOnly)

        Return lstRet
    End Function
#End Region

#End Region


#End Region

End Class
