' Stores and reads file contents as rows of the ArchivDateiBlob table in an archive's SQL
' database, checks stored check hashes against freshly computed ones, counts, deletes and probes
' blob rows, and pushes archive item changes into the Lucene full-text index. Each database method
' opens its own connection from the archive's SQLConnectionString, runs one statement and closes
' it again. Failures are reported through a Boolean or sentinel return and the ByRef
' bState/sMessage pair instead of exceptions. A background worker reads a blob in chunks and hands
' the bytes to retBlobDatei through its completed event. The Lucene methods walk items, files and
' revisions, queue one index change per revision with a running counter, and commit once at the
' end.
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Threading
Imports System.Windows.Forms
Imports combit.ListLabel19
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports Independentsoft.Msg
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumArchivExtTyp
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumArchivFoundError
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumArchivSperre
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumArchivStatus
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumArchiveNodeDetailType
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumArchivVersion
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumLogDateityp
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumWorkFlowStatus
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETMail
Imports alvedor.lucene
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Lizenz.bnNETLizenz
Imports ALVEDOR.Lizenz.bnNETLizenz.Contracts
Imports FileTypeEnum = ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv.enumArchivExtTyp


Partial Public Class clsbnNETArchivSrv
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

    ''' <summary>
    ''' Inserts one blob row and returns True on success. On any exception it returns False and
    ''' fills sMessage, which is otherwise left untouched. The two foreign keys are written into the
    ''' SQL text as numbers. The bytes, GUID, creator, creation time and check hash go in as
    ''' parameters, and ServerTime is taken from the database's GETDATE().
    ''' </summary>
    Public Function insertArchivDateiBlob(newArchivDateiBlob As clsArchivDateiBlob, ByRef oArchivAktiv As clsArchiv, ByRef sMessage As String) As Boolean
        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand = Nothing

        Dim objParamDatei As SqlParameter = Nothing
        Dim objParamDateiGuid As SqlParameter = Nothing
        Dim objParamErstelltAm As SqlParameter = Nothing
        Dim objParamErstelltVon As SqlParameter = Nothing
        Dim objParamCheckHash As SqlParameter = Nothing

        Dim sSQLConnectionString As String


        Dim blnRet As Boolean = True

        sSQLConnectionString = oArchivAktiv.SQLConnectionString

        Try
            ' Connection Timeout=300 gives up to 300 seconds for opening the connection only; the
            ' command keeps its own default execution timeout.
            objConnection = New SqlConnection(sSQLConnectionString & ";Connection Timeout=300;")
            objCommand = New SqlCommand("INSERT INTO " & "ArchivDateiBlob " & "(fkArchivFilesRevision, fkArchive, Datei, DateiGuid, ErstelltVon, ErstelltAm, CheckHash, ServerTime) VALUES (" & newArchivDateiBlob.fkArchivFilesRevision.ToString() & ", " & newArchivDateiBlob.fkArchive.ToString() & ", @DATEI, @DATEIGUID, @ERSTELLTVON, @ERSTELLTAM, @CHECKHASH, GETDATE())", objConnection)

            ' The VarBinary parameter is sized to the exact byte count. If Datei is Nothing,
            ' .Length throws and the method returns False with that system message.
            objParamDatei = New SqlParameter("@DATEI", SqlDbType.VarBinary, newArchivDateiBlob.Datei.Length, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Current, newArchivDateiBlob.Datei)
            objParamDateiGuid = New SqlParameter("@DATEIGUID", newArchivDateiBlob.DateiGuid)
            objParamErstelltAm = New SqlParameter("@ERSTELLTAM", newArchivDateiBlob.ErstelltAm)
            ' A Nothing creator or hash is stored as an empty string, because a parameter whose
            ' value is Nothing is not sent and the INSERT would fail. getArchivDateiBlob relies on
            ' this, since it reads both columns with GetString, which throws on NULL.
            objParamErstelltVon = New SqlParameter("@ERSTELLTVON", CObj(If(newArchivDateiBlob.ErstelltVon, String.Empty)))
            objParamCheckHash = New SqlParameter("@CHECKHASH", CObj(If(newArchivDateiBlob.CheckHash, String.Empty)))

            objCommand.Parameters.Add(objParamDatei)
            objCommand.Parameters.Add(objParamDateiGuid)
            objCommand.Parameters.Add(objParamErstelltAm)
            objCommand.Parameters.Add(objParamErstelltVon)
            objCommand.Parameters.Add(objParamCheckHash)

            Call objConnection.Open()
            Call objCommand.ExecuteNonQuery()
            Call objConnection.Close()

        Catch ex As Exception
            blnRet = False
            ' Close is harmless on a connection that never opened, so this is reached whether Open
            ' or ExecuteNonQuery failed.
            If objConnection IsNot Nothing Then objConnection.Close()
            sMessage = "Fehler beim INSERT des BLOB's - Systemmeldung: " & ex.Message

        End Try

        Return blnRet
    End Function

    ''' <summary>
    ''' Runs on the worker thread. It executes Params.sSQL against Params.sConn and reads column
    ''' ordinal 3 of the first row in chunks, so the query must put the blob at position 3, as the
    ''' SELECT in getArchivDateiBlob does. The bytes travel through e.Result to
    ''' My_BgWorker_RunWorkerCompleted.
    ''' </summary>
    Private Sub bBackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bBackgroundWorker.DoWork
        Dim Params As bParameters = e.Argument

        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand = Nothing
        Dim objReader As SqlDataReader = Nothing

        Dim sConn As String = Params.sConn

        Dim bytRet() As Byte = Nothing

        Try
            objConnection = New SqlConnection(sConn)
            objCommand = New SqlCommand(Params.sSQL, objConnection)
            Call objConnection.Open()
            objReader = objCommand.ExecuteReader

            If objReader.Read() = True Then

                Dim offset As Long = 0 ' Daten Offset
                ' Reading stops after the first call that returns fewer bytes than one chunk.
                ' Example: a 40,000,000-byte blob yields 16,785,408, then 16,785,408, then
                ' 6,429,184 bytes, and the last count ends the loop. When the length is an exact
                ' multiple of the chunk, one more call returns 0 and ends it. An empty blob gives
                ' an empty array, not Nothing.
                Dim chunkSize As Integer = 16785408  '16.785.408 Bytes = 16,79MB Daten Chunk
                Dim buffer As Byte() = New [Byte](chunkSize - 1) {} ' Daten Chunk
                Dim currentDataLength As Long = 0
                Dim currentDataStart As Long = 0
                Dim bRead As Boolean = True
                While bRead
                    Try
                        ' GetBytes copies from position offset inside the column into the start of
                        ' buffer and returns how many bytes it actually copied.
                        currentDataLength = objReader.GetBytes(3, offset, buffer, 0, chunkSize)
                        currentDataStart += currentDataLength
                        ' The result grows to the running total before the new chunk is appended
                        ' at the old end. ReDim Preserve copies the earlier bytes each time.
                        ReDim Preserve bytRet(currentDataStart - 1)
                        Array.Copy(buffer, 0, bytRet, offset, currentDataLength)
                        offset += currentDataLength

                        If chunkSize > currentDataLength Then
                            bRead = False
                        End If
                    Catch ex As Exception
                        ' Any read error, including a NULL blob column, ends the loop. The bytes
                        ' already copied are discarded, so the result is Nothing.
                        bytRet = Nothing
                        bRead = False
                    End Try
                End While

                ' With no row, the Else branch leaves bytRet as Nothing.
                Call objReader.Close()
                Call objConnection.Close()
            Else
                Call objReader.Close()
                Call objConnection.Close()
            End If
        Catch ex As Exception
            If objReader IsNot Nothing Then objReader.Close()
            If objConnection IsNot Nothing Then objConnection.Close()
        End Try
        ' The result is Nothing when no row is found or when opening, querying or reading fails. Otherwise
        ' it is the byte array built above.
        e.Result = bytRet
    End Sub
    ''' <summary>
    ''' Runs after DoWork ends and stores its result, the byte array or Nothing, in retBlobDatei.
    ''' DoWork catches its own exceptions, so e.Result is set on every path.
    ''' </summary>
    Private Sub My_BgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bBackgroundWorker.RunWorkerCompleted
        retBlobDatei = e.Result
    End Sub


    ''' <summary>
    ''' Asks WMI's Win32_OperatingSystem class for its OSArchitecture property and returns True when
    ''' the text contains "64", for example "64-bit". If the property is absent, the default
    ''' "32-bit" gives False. If the query fails or the value is Nothing, the empty string also
    ''' gives False. Exit For leaves only the property loop, so with several instances the last
    ''' match wins.
    ''' </summary>
    Public Function GetOSArchitecture() As Boolean
        Dim OSArchitectureType As String = "32-bit"
        Dim mcOurManagementClass As System.Management.ManagementClass = Nothing
        Try
            mcOurManagementClass = New System.Management.ManagementClass("Win32_OperatingSystem")
            For Each moOurManagementObject As System.Management.ManagementObject In mcOurManagementClass.GetInstances()
                For Each propOurPropertyDataCollection As System.Management.PropertyData In moOurManagementObject.Properties
                    If propOurPropertyDataCollection.Name = "OSArchitecture" Then
                        OSArchitectureType = propOurPropertyDataCollection.Value.ToString
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            OSArchitectureType = String.Empty
        Finally
            If Not IsNothing(mcOurManagementClass) Then
                mcOurManagementClass.Dispose()
            End If
        End Try

        If OSArchitectureType.Contains("64") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Loads the newest blob row, the one with the highest ID, for the given revision and archive.
    ''' It reads every column and recomputes the hash from the bytes and the archive ID. Returns the
    ''' filled object, or Nothing when no row exists, a read fails, or the hashes differ. bState is
    ''' set to False on a missing row or an exception but is never set to True and is not touched on
    ''' a hash mismatch, so callers must preset it.
    ''' </summary>
    Public Function getArchivDateiBlob(ByRef objArchiv As clsArchiv, ByRef objArchivFileRevision As clsArchivFileRevision, ByRef bState As Boolean, ByRef sMessage As String) As clsArchivDateiBlob
        GetOSArchitecture()
        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand = Nothing
        Dim objReader As SqlDataReader = Nothing

        Dim sSQLConnectionString As String
        Dim sSQLString As String
        Dim BlobHash As String

        Dim objTempArchivDateiBlob As New clsArchivDateiBlob

        sSQLConnectionString = objArchiv.SQLConnectionString
        sSQLString = "SELECT TOP 1 ID, fkArchivFilesRevision, fkArchive, Datei, DateiGuid, ErstelltVon, ErstelltAm, CheckHash, ServerTime FROM ArchivDateiBlob WHERE fkArchivFilesRevision = " & objArchivFileRevision.ID.ToString & " AND fkArchive = " & objArchiv.ID.ToString & " ORDER BY ID DESC"

        Try
            objConnection = New SqlConnection(sSQLConnectionString & ";Connection Timeout=300;")
            objCommand = New SqlCommand(sSQLString, objConnection)

            Call objConnection.Open()

            objReader = objCommand.ExecuteReader

            If objReader.Read = True Then
                objTempArchivDateiBlob.ID = objReader.GetInt32(0)
                objTempArchivDateiBlob.fkArchivFilesRevision = objReader.GetInt32(1)
                objTempArchivDateiBlob.fkArchive = objReader.GetInt32(2)
                ' Two-step read of the Datei column: GetBytes with a Nothing buffer returns the
                ' full column length, the array is resized to it, and the second call fills it.
                ' Example: a 1,200-byte value gives a 1,200-element array filled in one copy.
                ' Array.Resize also creates the array when Datei is still Nothing.
                Array.Resize(objTempArchivDateiBlob.Datei, objReader.GetBytes(3, 0, Nothing, 0, Integer.MaxValue))
                objReader.GetBytes(3, 0, objTempArchivDateiBlob.Datei, 0, objTempArchivDateiBlob.Datei.Length)

                objTempArchivDateiBlob.DateiGuid = objReader.GetGuid(4)
                ' The ordinals 0 to 8 follow the SELECT list. GetString and GetDateTime throw on
                ' NULL, which sends a row with a NULL creator, hash or date to the Catch branch.
                objTempArchivDateiBlob.ErstelltVon = objReader.GetString(5)
                objTempArchivDateiBlob.ErstelltAm = objReader.GetDateTime(6)
                objTempArchivDateiBlob.CheckHash = objReader.GetString(7)

                ' The hash is computed from the loaded bytes and the archive ID by MD5BlobHash and
                ' must equal the CheckHash stored at insert time.
                BlobHash = MD5BlobHash(objTempArchivDateiBlob.Datei, objArchiv.ID)

                objTempArchivDateiBlob.ServerTime = objReader.GetDateTime(8)

                'CheckHash 3
                If Not BlobHash = objTempArchivDateiBlob.CheckHash Then
                    ' On a mismatch the resource message goes to sMessage, the error log gets the
                    ' BlobHashStimmtNicht code with the blob ID in brackets, and the result
                    ' becomes Nothing while bState keeps its incoming value.
                    sMessage = My.Resources.txtNachrichten.RevisionssicherheitverletztBlob
                    Revisionssicherheit.WriteErrorLog(Path2ArchiveDB, "", "", Revisionssicherheit.lAlvedorLizenzID, String.Format("{0}({1})", clsRevisionssicherheit.ErrorNr.BlobHashStimmtNicht.ToString, objTempArchivDateiBlob.ID.ToString))
                    objTempArchivDateiBlob = Nothing
                End If


                Call objReader.Close()
                Call objConnection.Close()

            Else
                bState = False
                sMessage = "Angeforderter Datensatz nicht gefunden: fkArchivFilesRevision=" & objArchivFileRevision.ID.ToString & " AND fkArchive=" & objArchiv.ID.ToString
                objTempArchivDateiBlob = Nothing
                Call objReader.Close()
                Call objConnection.Close()

            End If

        Catch ex As Exception
            bState = False
            sMessage = "Fehler beim SELECT des BLOB's - Systemmeldung: " & ex.Message
            objTempArchivDateiBlob = Nothing
            If objReader IsNot Nothing Then objReader.Close()
            If objConnection IsNot Nothing Then objConnection.Close()
        End Try

        Return objTempArchivDateiBlob

    End Function

    ''' <summary>
    ''' Picks up to three blob rows of the archive in random order and recomputes each hash to
    ''' compare it with the stored one. The first mismatch in a call shows a blocking message box,
    ''' and every mismatch is written to the error log. Returns True whenever the rows were read,
    ''' even with mismatches, and False only when an exception occurred.
    ''' </summary>
    Public Function checkRandomBlobs(ByRef objArchiv As clsArchiv) As Boolean

        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand = Nothing
        Dim objReader As SqlDataReader = Nothing

        Dim sSQLConnectionString As String

        sSQLConnectionString = objArchiv.SQLConnectionString

        Try
            Dim Start As Date = Now

            objConnection = New SqlConnection(sSQLConnectionString)
            ' ABS of a value modulo 1000, plus 1, gives a number from 1 to 1000 derived from a
            ' fresh NEWID() per row. Ordering by it with TOP 3 picks rows at random. Equal numbers
            ' are possible, and ties come out in no fixed order.
            objCommand = New SqlCommand("SELECT TOP 3 ID, fkArchive, Datei, CheckHash,ABS(CAST(NEWID() AS binary(6)) %1000) + 1 randomNumber FROM ArchivDateiBlob where fkArchive=" & objArchiv.ID.ToString & " order by randomNumber ", objConnection)

            Call objConnection.Open()

            objReader = objCommand.ExecuteReader

            Dim bCheckHashError As Boolean = False
            While (objReader.Read)


                Dim objCurrentBlobData As Byte() = Nothing
                ' GetInt32 expects int columns; the values are widened to Long for logging and
                ' hashing.
                Dim idBlob As Long = objReader.GetInt32(0)
                Dim idArchiv As Long = objReader.GetInt32(1)

                ' Same length-then-fill read as in getArchivDateiBlob, here on ordinal 2 because
                ' this SELECT lists Datei third.
                Array.Resize(objCurrentBlobData, objReader.GetBytes(2, 0, Nothing, 0, Integer.MaxValue))
                objReader.GetBytes(2, 0, objCurrentBlobData, 0, objCurrentBlobData.Length)

                Dim CheckHash_DB As String = objReader.GetString(3)


                Dim currentBlobHash = MD5BlobHash(objCurrentBlobData, idArchiv)


                If currentBlobHash <> CheckHash_DB Then

                    ' bCheckHashError limits the message box to the first mismatch of this call,
                    ' while the log entry below is written for each one.
                    If Not bCheckHashError Then
                        Dim gesamtMessage As String = My.Resources.txtNachrichten.RevisionssicherheitverletztBlob01
                        MsgBox(gesamtMessage)
                    End If

                    bCheckHashError = True
                    Revisionssicherheit.WriteErrorLog(Path2ArchiveDB, "", "", Revisionssicherheit.lAlvedorLizenzID, String.Format("{0}({1})", clsRevisionssicherheit.ErrorNr.BlobHashStimmtNicht.ToString, idBlob.ToString))

                    Continue While

                End If

            End While

            Call objReader.Close()
            Call objConnection.Close()

            Dim ende As Date = Now

            Return True

        Catch ex As Exception
            If objReader IsNot Nothing Then objReader.Close()
            If objConnection IsNot Nothing Then objConnection.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes every blob row of the archive and returns the row count reported by ExecuteNonQuery.
    ''' The result is 0 both when nothing matched and after an exception, so callers must check
    ''' bState, which is only ever set to False.
    ''' </summary>
    Public Function deleteArchivDateiBlobs(ByRef objArchiv As clsArchiv, ByRef bState As Boolean, ByRef sMessage As String) As Integer
        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand = Nothing


        Dim sSQLConnectionString As String

        Dim iCountDel As Integer = 0

        sSQLConnectionString = objArchiv.SQLConnectionString

        Try
            objConnection = New SqlConnection(sSQLConnectionString)
            objCommand = New SqlCommand("DELETE FROM ArchivDateiBlob WHERE fkArchive = " & objArchiv.ID.ToString, objConnection)

            Call objConnection.Open()
            iCountDel = objCommand.ExecuteNonQuery
            Call objConnection.Close()

        Catch ex As Exception
            bState = False
            sMessage = "Fehler beim DELETE der bestehenden Zeilen - Systemmeldung: " & ex.Message
            If objConnection IsNot Nothing Then objConnection.Close()
        End Try

        Return iCountDel
    End Function

    ''' <summary>
    ''' Returns the number of blob rows in the archive. It gives -1 after an exception and -2 if the
    ''' COUNT query returned no row. An aggregate without GROUP BY returns one row, so -2 is not
    ''' expected in practice. Only failures touch bState and sMessage.
    ''' </summary>
    Public Function getArchivDateiBlobCountInArchiv(ByRef objArchiv As clsArchiv, ByRef bState As Boolean, ByRef sMessage As String) As Integer
        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand = Nothing
        Dim objReader As SqlDataReader = Nothing

        Dim sSQLConnectionString As String

        Dim iAnzahl As Integer = -1

        sSQLConnectionString = objArchiv.SQLConnectionString

        Try
            objConnection = New SqlConnection(sSQLConnectionString)
            objCommand = New SqlCommand("SELECT COUNT(ID) As Anzahl FROM ArchivDateiBlob WHERE fkArchive = " & objArchiv.ID.ToString, objConnection)

            Call objConnection.Open()

            objReader = objCommand.ExecuteReader

            If objReader.Read Then
                iAnzahl = objReader.GetInt32(0)
                Call objReader.Close()
                Call objConnection.Close()
            Else
                bState = False
                sMessage = "Angeforderte Information nicht gefunden: COUNT(*) WHERE fkArchive=" & objArchiv.ID.ToString
                iAnzahl = -2
                Call objReader.Close()
                Call objConnection.Close()

            End If

        Catch ex As Exception
            bState = False
            sMessage = "Fehler beim COUNT - Systemmeldung: " & ex.Message
            If objReader IsNot Nothing Then objReader.Close()
            If objConnection IsNot Nothing Then objConnection.Close()
        End Try

        Return iAnzahl
    End Function

    ''' <summary>
    ''' Returns True when at least one blob row exists for the revision in this archive. A False
    ''' result alone does not separate absence from failure. Only the exception path sets bState to
    ''' False, while the no-row branch sets it to True with a message.
    ''' </summary>
    Public Function getArchivDateiBlobExistsInArchiv(ByRef objArchiv As clsArchiv, iArchivFileRevisionId As Integer, ByRef bState As Boolean, ByRef sMessage As String) As Boolean
        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand = Nothing
        Dim objReader As SqlDataReader = Nothing

        Dim bExists As Boolean = False

        Dim sSQLConnectionString As String

        sSQLConnectionString = objArchiv.SQLConnectionString

        Try
            objConnection = New SqlConnection(sSQLConnectionString)
            objCommand = New SqlCommand("SELECT COUNT(ID) As Anzahl FROM ArchivDateiBlob WHERE fkArchivFilesRevision = " & iArchivFileRevisionId.ToString & " AND fkArchive = " & objArchiv.ID.ToString, objConnection)

            Call objConnection.Open()

            objReader = objCommand.ExecuteReader

            If objReader.Read Then
                If objReader.GetInt32(0) > 0 Then bExists = True
                Call objReader.Close()
                Call objConnection.Close()
            Else
                bState = True
                sMessage = "Angeforderter Datensatz nicht gefunden: fkArchivFilesRevision=" & iArchivFileRevisionId.ToString & " AND fkArchive=" & objArchiv.ID.ToString
                bExists = False
                Call objReader.Close()
                Call objConnection.Close()

            End If

        Catch ex As Exception
            bState = False
            sMessage = "Fehler beim COUNT des BLOB's - Systemmeldung: " & ex.Message
            If objReader IsNot Nothing Then objReader.Close()
            If objConnection IsNot Nothing Then objConnection.Close()
        End Try

        Return bExists

    End Function

    ''' <summary>
    ''' Probes whether the archive database opens and whether ArchivDateiBlob can be queried with
    ''' these columns. The row itself is ignored, so an empty table still returns True. Any
    ''' exception returns False with its message in sMessage.
    ''' </summary>
    Public Function testSQLArchivAccess(objArchiv As clsArchiv, ByRef sMessage As String) As Boolean
        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand = Nothing
        Dim objReader As SqlDataReader = Nothing
        Dim blnRet As Boolean = True

        Try
            Dim sSQLConnectionString As String = objArchiv.SQLConnectionString
            objConnection = New SqlConnection(sSQLConnectionString)

            objCommand = New SqlCommand("SELECT TOP 1 ID, fkArchivFilesRevision, fkArchive, Datei, DateiGuid, ErstelltVon, ErstelltAm FROM ArchivDateiBlob ORDER BY ID DESC", objConnection)
            Call objConnection.Open()
            objReader = objCommand.ExecuteReader
            If objReader.Read Then
            Else

            End If
            Call objReader.Close()
            Call objConnection.Close()


        Catch ex As Exception
            blnRet = False
            sMessage = ex.Message
            If objReader IsNot Nothing Then objReader.Close()
            If objConnection IsNot Nothing Then objConnection.Close()
        End Try

        Return blnRet
    End Function


    ''' <summary>
    ''' Does nothing and returns True unless objSettings.VolltextSuche is above 0. Otherwise it
    ''' calls indexUpdate for every revision of every file of the item and commits once if at least
    ''' one revision was queued. It returns False only when that commit fails.
    ''' </summary>
    Public Function luceneUpdateArchivItem(objArchivItem As clsArchivItem) As Boolean
        Dim OK As Boolean = True
        Dim bueberschreibeLuceneIndex As Boolean = False

        If objSettings.VolltextSuche > 0 Then
            Dim counter As Integer = 0

            For Each objArchivFile As clsArchivFile In getArchivFiles(objArchivItem.ID)

                For Each objArchivFileRevision As clsArchivFileRevision In objArchivFile.ArchivFileRevisions(Me)

                    ' counter numbers the queued revisions across all files. Example: files with 2
                    ' and 3 revisions pass 0, 1, then 2, 3, 4.
                    objLuceneSrv.indexUpdate(objArchivItem, objArchivFileRevision, False, counter)
                    bueberschreibeLuceneIndex = True
                    counter = counter + 1
                Next
            Next
            If bueberschreibeLuceneIndex Then
                Dim sMessagez As String = ""
                ' The commit message in sMessagez is discarded; callers only see the Boolean.
                If objLuceneSrv.commit(True, sMessagez) = False Then
                    OK = False
                End If
            End If
        End If

        Return OK
    End Function

    ''' <summary>
    ''' Same per-revision indexUpdate as luceneUpdateArchivItem, for every item returned by
    ''' getArchivItemsListByIDs. One counter and a single commit cover the whole list.
    ''' </summary>
    Public Function luceneEntsperreArchivItems(lArchivItemIDs As List(Of Integer)) As Boolean
        Dim OK As Boolean = True
        Dim bueberschreibeLuceneIndex As Boolean = False

        If objSettings.VolltextSuche > 0 Then
            Dim counter As Integer = 0


            For Each objArchivItem As clsArchivItem In getArchivItemsListByIDs(lArchivItemIDs)

                For Each objArchivFile As clsArchivFile In getArchivFiles(objArchivItem.ID)

                    For Each objArchivFileRevision As clsArchivFileRevision In objArchivFile.ArchivFileRevisions(Me)

                        objLuceneSrv.indexUpdate(objArchivItem, objArchivFileRevision, False, counter)
                        bueberschreibeLuceneIndex = True
                        counter = counter + 1
                    Next
                Next
            Next

            If bueberschreibeLuceneIndex Then
                Dim sMessagez As String = ""
                If objLuceneSrv.commit(True, sMessagez) = False Then
                    OK = False
                End If
            End If
        End If

        Return OK
    End Function


    ''' <summary>
    ''' Removes the index entries of all revisions of the listed items, keyed by the revision ID as
    ''' a string. It uses one shared counter and commits once only if something was queued.
    ''' </summary>
    Public Function luceneDeleteArchivItems(lArchivItemIDs As List(Of Integer)) As Boolean
        Dim OK As Boolean = True
        Dim bueberschreibeLuceneIndex As Boolean = False

        If objSettings.VolltextSuche > 0 Then
            Dim counter As Integer = 0


            For Each objArchivItem As clsArchivItem In getArchivItemsListByIDs(lArchivItemIDs)

                For Each objArchivFile As clsArchivFile In getArchivFiles(objArchivItem.ID)

                    For Each objArchivFileRevision As clsArchivFileRevision In objArchivFile.ArchivFileRevisions(Me)

                        objLuceneSrv.delete(objArchivFileRevision.ID.ToString, False, counter)
                        bueberschreibeLuceneIndex = True
                        counter = counter + 1
                    Next
                Next
            Next

            If bueberschreibeLuceneIndex Then
                Dim sMessagez As String = ""
                If objLuceneSrv.commit(True, sMessagez) = False Then
                    OK = False
                End If
            End If
        End If

        Return OK
    End Function

    ''' <summary>
    ''' Changes the directory stored in the index for each revision of the listed items to
    ''' iTargetVz. Both IDs are passed as strings, and a single commit follows when at least one
    ''' revision was touched.
    ''' </summary>
    Public Function luceneMoveArchivItems(lArchivItemIDs As List(Of Integer), iTargetVz As Integer) As Boolean
        Dim OK As Boolean = True
        Dim bueberschreibeLuceneIndex As Boolean = False

        If objSettings.VolltextSuche > 0 Then
            Dim counter As Integer = 0


            For Each objArchivItem As clsArchivItem In getArchivItemsListByIDs(lArchivItemIDs)

                For Each objArchivFile As clsArchivFile In getArchivFiles(objArchivItem.ID)

                    For Each objArchivFileRevision As clsArchivFileRevision In objArchivFile.ArchivFileRevisions(Me)

                        objLuceneSrv.indexUpdateArchivVerzeichnis(objArchivFileRevision.ID.ToString, iTargetVz.ToString, False, counter)
                        bueberschreibeLuceneIndex = True
                        counter = counter + 1
                    Next
                Next
            Next

            If bueberschreibeLuceneIndex Then
                Dim sMessagez As String = ""
                If objLuceneSrv.commit(True, sMessagez) = False Then
                    OK = False
                End If
            End If
        End If

        Return OK
    End Function

    Public Sub openSplashscreen(sFileName As String)

    End Sub
    Public Sub startSplash()

    End Sub
    Public Sub closeSplash()

    End Sub


    ''' <summary>
    ''' Builds an ImageList with one icon per key: 33 file extensions including DEFAULT, plus the
    ''' same 33 with a LINK_ prefix, 66 images in all. Callers can look an icon up by key or by its
    ''' position in this array.
    ''' </summary>
    Public Function getFileIconImageList() As ImageList
        Dim retValue = New ImageList

        For Each _key As String In New String() {"BAT",
                                                 "BMP",
                                                 "CMD",
                                                 "CSV",
                                                 "DEFAULT",
                                                 "DLL",
                                                 "DOC",
                                                 "DOCX",
                                                 "DOT",
                                                 "DOTX",
                                                 "EML",
                                                 "GIF",
                                                 "HTM",
                                                 "HTML",
                                                 "JPG",
                                                 "JPEG",
                                                 "LL",
                                                 "MDB",
                                                 "MSG",
                                                 "PDF",
                                                 "PPT",
                                                 "PPTX",
                                                 "RTF",
                                                 "TIF",
                                                 "TIFF",
                                                 "TXT",
                                                 "WAV",
                                                 "XLS",
                                                 "XLSX",
                                                 "XLT",
                                                 "XLTX",
                                                 "RAR",
                                                 "ZIP",
                                                 "LINK_BAT",
                                                 "LINK_BMP",
                                                 "LINK_CMD",
                                                 "LINK_CSV",
                                                 "LINK_DEFAULT",
                                                 "LINK_DLL",
                                                 "LINK_DOC",
                                                 "LINK_DOCX",
                                                 "LINK_DOT",
                                                 "LINK_DOTX",
                                                 "LINK_EML",
                                                 "LINK_GIF",
                                                 "LINK_HTM",
                                                 "LINK_HTML",
                                                 "LINK_JPG",
                                                 "LINK_JPEG",
                                                 "LINK_LL",
                                                 "LINK_MDB",
                                                 "LINK_MSG",
                                                 "LINK_PDF",
                                                 "LINK_PPT",
                                                 "LINK_PPTX",
                                                 "LINK_RTF",
                                                 "LINK_TIF",
                                                 "LINK_TIFF",
                                                 "LINK_TXT",
                                                 "LINK_WAV",
                                                 "LINK_XLS",
                                                 "LINK_XLSX",
                                                 "LINK_XLT",
                                                 "LINK_XLTX",
                                                 "LINK_RAR",
                                                 "LINK_ZIP"}

            ' Each key is both the ImageList key and the argument to getFileIcon. Images keep the
            ' list's default size and are added in array order, so the index of an image equals
            ' its array position.
            retValue.Images.Add(_key, getFileIcon(_key))

        Next

        Return retValue
    End Function

End Class
