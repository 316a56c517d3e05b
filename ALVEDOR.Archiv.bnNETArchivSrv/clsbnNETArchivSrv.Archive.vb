' Reads and writes archive records in the database at Path2ArchiveDB, maps recordset rows to
' clsArchiv objects, and builds a fixed list of standard folders. getArchive is the shared reader:
' getArchivAktiv, getArchivListe and getArchivByID each pass it a query and take what they need
' from the list it returns. insertArchiv adds a row inside a transaction. When the revision-safety
' conditions hold, it also checks the new archive's own database and writes a key row and a log
' row. It then sets every archive at Attribut 0 to 1 through getArchivListe and updateArchiv, and
' finally sets the new archive to 0. Each method opens and closes its own connection, except
' insertArchivDBIsOpen, which works on the caller's open recordset, and errors are logged through
' clsBnNETErrorLog instead of being thrown.
Option Explicit On

Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDbConn.prjBasics
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports Microsoft.VisualBasic
Imports combit.ListLabel19


Partial Public Class clsbnNETArchivSrv
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

#Region "Member"


#End Region


#Region "Archive"

    ''' <summary>
    ''' Runs the given query read-only against Path2ArchiveDB and turns each row into a clsArchiv. A
    ''' column holding DBNull leaves that property at its default. On an exception the error is
    ''' logged and the rows read so far are returned, so callers get an empty or partial list but
    ''' never Nothing.
    ''' </summary>
    Private Function getArchive(sQuery As String) As List(Of clsArchiv)
        Dim vResult As New List(Of clsArchiv)

        Dim lSuccess As Boolean = True
        Dim iErr As Short = 0
        Dim bReadOnly As Boolean = True
        Dim sErr As String = ""
        Dim sPWD As String = ""

        Using clsDB As New clsConnDB
            Using clsRS As New clsConnRS
                Try
                    clsDB.OpenDatabase(Path2ArchiveDB, iErr, bReadOnly, sPWD, sErr)
                    clsRS.Database = clsDB
                    clsRS.SQL(sQuery, "Archive", iErr, 0)
                    ' A query with no rows skips the loop, and an empty list is returned.
                    If clsRS.RecordCount > 0 Then
                        clsRS.MoveFirst()

                        Do While Not clsRS.EOF()

                            Dim oArchiv As New clsArchiv
                            ' Integer columns go through their string form and CInt, so a
                            ' non-numeric value raises and ends the whole read in the Catch block.
                            If clsRS.Field("ID") IsNot DBNull.Value Then oArchiv.ID = CInt(clsRS.Field("ID").ToString)
                            If clsRS.Field("Name") IsNot DBNull.Value Then oArchiv.Name = clsRS.Field("Name").ToString
                            If clsRS.Field("Pfad") IsNot DBNull.Value Then oArchiv.Pfad = clsRS.Field("Pfad").ToString
                            If clsRS.Field("Typ") IsNot DBNull.Value Then oArchiv.Typ = CInt(clsRS.Field("Typ").ToString)
                            If clsRS.Field("Bemerkung") IsNot DBNull.Value Then oArchiv.Bemerkung = clsRS.Field("Bemerkung").ToString
                            If clsRS.Field("Attribut") IsNot DBNull.Value Then oArchiv.Attribut = CInt(clsRS.Field("Attribut").ToString)
                            If clsRS.Field("ErstelltVon") IsNot DBNull.Value Then oArchiv.ErstelltVon = clsRS.Field("ErstelltVon").ToString
                            ' Dates use TryParse, so unparseable text does not raise. Instead the
                            ' property receives Date's default value (MinValue).
                            If clsRS.Field("ErstelltAm") IsNot DBNull.Value Then Date.TryParse(clsRS.Field("ErstelltAm").ToString, oArchiv.ErstelltAm)
                            If clsRS.Field("GeaendertVon") IsNot DBNull.Value Then oArchiv.GeaendertVon = clsRS.Field("GeaendertVon").ToString
                            If clsRS.Field("GeaendertAm") IsNot DBNull.Value Then Date.TryParse(clsRS.Field("GeaendertAm").ToString, oArchiv.GeaendertAm)
                            If clsRS.Field("IndizierungVon") IsNot DBNull.Value Then oArchiv.IndizierungVon = clsRS.Field("IndizierungVon").ToString
                            If clsRS.Field("IndizierungAm") IsNot DBNull.Value Then Date.TryParse(clsRS.Field("IndizierungAm").ToString, oArchiv.IndizierungAm)
                            If clsRS.Field("IndizierungArt") IsNot DBNull.Value Then oArchiv.IndizierungArt = CInt(clsRS.Field("IndizierungArt").ToString)

                            vResult.Add(oArchiv)
                            ' Advances one row. Without this the Do While would stay on the same
                            ' record and never reach EOF.
                            clsRS.MoveNext(1)
                        Loop

                    End If
                Catch ex As Exception
                    lSuccess = False
                    ' Closes the database explicitly on the error path before logging; the Using
                    ' blocks then dispose the objects.
                    If clsDB.SQLOpend Then Call clsDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr01, MessageBoxIcon.Hand)
                End Try
            End Using
        End Using


        Return vResult
    End Function

    ''' <summary>
    ''' Returns the newest archive (highest ID) whose Attribut is 0. If there is none, or the read
    ''' failed, a new empty clsArchiv is returned rather than Nothing, so callers must look at its
    ''' fields to tell the cases apart.
    ''' </summary>
    Public Function getArchivAktiv() As clsArchiv
        Dim vResult As New clsArchiv
        Dim sQuery As String = "SELECT TOP 1 Archive.* FROM Archive WHERE Archive.Attribut = 0 ORDER BY Archive.ID DESC"
        Dim vArch As New List(Of clsArchiv)
        ' The list created above is replaced here by the one getArchive returns.
        vArch = Me.getArchive(sQuery)
        If vArch.Count > 0 Then vResult = vArch(0)
        Return vResult
    End Function

    Public Function getArchivListe() As List(Of clsArchiv)
        ' Newest first; ties on ErstelltAm are broken by descending ID. For example, two archives
        ' created at the same moment with IDs 7 and 9 come out as 9, then 7.
        Dim sQuery As String = "SELECT Archive.* FROM Archive ORDER BY Archive.ErstelltAm DESC, Archive.ID DESC"
        Return getArchive(sQuery)
    End Function

    ''' <summary>
    ''' Unlike getArchivAktiv, this returns Nothing when no row has the given ID and also when the
    ''' read failed, because getArchive yields an empty list in both cases.
    ''' </summary>
    Public Function getArchivByID(ByVal iID As Integer) As clsArchiv
        Dim sQuery As String = "SELECT Archive.* FROM Archive WHERE Archive.ID = " & iID.ToString
        Dim myArchive As clsArchiv = Nothing
        Dim myList As List(Of clsArchiv)
        myList = getArchive(sQuery)
        If myList IsNot Nothing Then
            If myList.Count > 0 Then myArchive = myList(0)
        End If

        Return myArchive
    End Function

    ''' <summary>
    ''' Opens the database writable, loads the row with oArchiv.ID and overwrites the editable
    ''' columns. ID, ErstelltVon and ErstelltAm are not written, so creation data stays as stored.
    ''' Returns False with a logged warning when no row matches, and False with a logged error on an
    ''' exception.
    ''' </summary>
    Public Function updateArchiv(ByVal oArchiv As clsArchiv) As Boolean
        Dim bResult As Boolean = True
        Dim iErr As Short = 0
        Dim bReadOnly As Boolean = False
        Dim sErr As String = ""
        Dim sPWD As String = ""

        Dim SQL As String = "SELECT Archive.* FROM Archive WHERE Archive.ID = " & oArchiv.ID.ToString
        Using clsDB As New clsConnDB
            Using clsRS As New clsConnRS
                Try
                    clsDB.OpenDatabase(Path2ArchiveDB, iErr, bReadOnly, sPWD, sErr)
                    clsRS.Database = clsDB
                    clsRS.SQL(SQL, "ArchUpdate", iErr, 0)
                    If clsRS.RecordCount > 0 Then
                        clsRS.MoveFirst()

                        ' These assignments change only the current record in the recordset;
                        ' nothing reaches the database until Update below.
                        clsRS.Field("Name") = oArchiv.Name
                        clsRS.Field("Bemerkung") = oArchiv.Bemerkung
                        clsRS.Field("Pfad") = oArchiv.Pfad
                        clsRS.Field("Attribut") = oArchiv.Attribut
                        clsRS.Field("Typ") = oArchiv.Typ

                        clsRS.Field("GeaendertAm") = oArchiv.GeaendertAm
                        clsRS.Field("GeaendertVon") = oArchiv.GeaendertVon

                        clsRS.Field("IndizierungVon") = oArchiv.IndizierungVon
                        clsRS.Field("IndizierungAm") = oArchiv.IndizierungAm
                        clsRS.Field("IndizierungArt") = oArchiv.IndizierungArt

                        clsRS.Update()

                    Else
                        ' A missing row is reported as a warning (Exclamation), while exceptions
                        ' below are logged with the Hand icon.
                        bResult = False
                        Call clsBnNETErrorLog.ErrorLog(New Exception(My.Resources.txtNachrichten.clsArchivSrvErr02), "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr03, MessageBoxIcon.Exclamation)
                    End If
                Catch ex As Exception
                    bResult = False
                    If clsDB.SQLOpend Then Call clsDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr04, MessageBoxIcon.Hand)
                End Try
            End Using
        End Using

        Return bResult
    End Function
    ''' <summary>
    ''' Inserts a new archive row and returns its ID, or -1 on failure; the new ID is also written
    ''' into newArchiv.ID. When revision safety applies, the method also checks the archive's own
    ''' database, writes key and log rows, and makes the new archive the only one at Attribut 0.
    ''' </summary>
    Public Function insertArchiv(newArchiv As clsArchiv) As Integer
        Dim bResult As Boolean = True
        Dim iResult As Integer = -1
        Dim iErr As Short = 0
        Dim bReadOnly As Boolean = False
        Dim sErr As String = ""
        Dim sPWD As String = ""
        Dim sConStr As String = ""
        Dim bCommitted As Boolean = False
        ' Kept so the Catch block can restore the caller's object if the insert fails before the
        ' commit.
        Dim iOldID As Integer = newArchiv.ID


        Dim connDB As clsConnDB = Nothing
        Dim conn, connRevLog, connSchluessel As clsConnRS
        conn = Nothing
        connRevLog = Nothing
        connSchluessel = Nothing


        '### RevisionsSicherheitCode Start-----------------------------------------------------------------
        If (RevSicherAktiv Or (IsRevisionsSicherheitLizenzAktiv And RevisionsSicherheitsStatus = RevisionsSicherheitsTestErgebnis.NormalesArchiv)) Then
            ' Opens the archive's own database at newArchiv.Pfad, not Path2ArchiveDB, writable. If
            ' its ArchivDateiBlob table already holds a row, the insert is refused. When the check
            ' passes, connDB stays open and is used again below.
            Try
                connDB = New clsConnDB
                connDB.OpenDatabase(newArchiv.Pfad, iErr, bReadOnly, sPWD, sErr)
                conn = New clsConnRS
                conn.Database = connDB
                sConStr = " SELECT top 1  ID  FROM ArchivDateiBlob "
                conn.SQL(sConStr, "ArchivDateiBlob", iErr, 0)
                If conn.RecordCount > 0 Then
                    ' The user sees a message, and -1 is returned without touching the Archive
                    ' table.
                    MsgBox(My.Resources.txtNachrichten.RevisionssicherheitverletztBlob03)
                    conn.Dispose()
                    conn = Nothing
                    If Not connDB Is Nothing AndAlso connDB.SQLOpend Then
                        connDB.CloseDatabase()
                    End If
                    Return iResult
                End If
            Catch ex As Exception
                ' If the check itself fails, for example because the path cannot be opened, the
                ' error is logged and -1 is returned; the insert is never attempted.
                If Not conn Is Nothing Then conn.Dispose()
                conn = Nothing
                If Not connDB Is Nothing AndAlso connDB.SQLOpend Then connDB.CloseDatabase()
                Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr07, MessageBoxIcon.Hand)
                Return iResult
            End Try
        End If
        '### RevisionsSicherheitCode Ende-----------------------------------------------------------------

        Dim SQL As String = "SELECT TOP 1 Archive.* FROM Archive ORDER BY Archive.ID DESC"
        Using clsDB As New clsConnDB
            Using clsRS As New clsConnRS
                Try
                    clsDB.OpenDatabase(Path2ArchiveDB, iErr, bReadOnly, sPWD, sErr)
                    clsRS.Database = clsDB

                    ' The transaction starts before the row is added, so a rollback in the Catch
                    ' block removes the new row together with the key row written through the same
                    ' connection.
                    clsDB.Begintrans()

                    ' The TOP 1 query only supplies an updatable recordset with the table's
                    ' columns. AddNew appends a blank row, and MoveLast positions on it.
                    clsRS.SQL(SQL, "ArchInsert", iErr, 0)
                    clsRS.AddNew()
                    clsRS.MoveLast()

                    ' Converts the date to text and back, which drops any part finer than the text
                    ' format shows. The value stored in ErstelltAm and the value hashed below are
                    ' therefore identical.
                    newArchiv.ErstelltAm = newArchiv.ErstelltAm.ToString

                    clsRS.Field("Name") = newArchiv.Name
                    clsRS.Field("Pfad") = newArchiv.Pfad
                    clsRS.Field("Typ") = newArchiv.Typ
                    clsRS.Field("Bemerkung") = newArchiv.Bemerkung
                    clsRS.Field("Attribut") = newArchiv.Attribut

                    clsRS.Field("ErstelltVon") = newArchiv.ErstelltVon
                    clsRS.Field("ErstelltAm") = newArchiv.ErstelltAm

                    clsRS.Field("IndizierungVon") = newArchiv.IndizierungVon
                    clsRS.Field("IndizierungAm") = newArchiv.IndizierungAm
                    clsRS.Field("IndizierungArt") = newArchiv.IndizierungArt

                    clsRS.Update()
                    ' The new ID is read back from the recordset after Update, so it depends on
                    ' the row being positioned on the inserted record.
                    iResult = CInt(clsRS.Field("ID"))
                    newArchiv.ID = iResult


                    '### RevisionsSicherheitCode Start-----------------------------------------------------------------
                    If (RevSicherAktiv Or (IsRevisionsSicherheitLizenzAktiv And RevisionsSicherheitsStatus = RevisionsSicherheitsTestErgebnis.NormalesArchiv)) Then
                        ' Starts a transaction on the archive's own database so the log row is
                        ' committed or rolled back together with the list database.
                        connDB.Begintrans()
                        connRevLog = New clsConnRS
                        connRevLog.Database = connDB

                        ' Creates the CleanupLog table in the archive's own database. If the table
                        ' already exists, the CREATE fails and the empty Catch ignores the error,
                        ' so this step works on the first insert and on later ones alike.
                        Dim SQLerr As String = "CREATE TABLE [dbo].[CleanupLog]( " &
                            vbTab & "[ID] [int] IDENTITY(1,1) NOT NULL, " &
                            vbTab & "[TaskID] [int] NULL, " &
                            vbTab & "[EAN] [varchar](255) NULL " &
                            ") ON [PRIMARY] "
                        Try
                            connDB.ExecuteSQL(SQLerr, Nothing)
                        Catch ex As Exception
                        End Try
                        ' The key row goes through clsDB, the archive list database, while the log
                        ' row below goes through connDB, the archive's own database.
                        connSchluessel = New clsConnRS
                        connSchluessel.Database = clsDB

                        ' The condition 1=2 returns no rows but still yields an updatable
                        ' recordset with the table's columns, so AddNew can insert without loading
                        ' existing rows.
                        sConStr = " SELECT *  FROM ALVEDORLizenz  where 1=2"
                        connSchluessel.SQL(sConStr, "ALVEDORLizenz", iErr, 0)
                        connSchluessel.AddNew()
                        ' LizenzNr is the new archive ID plus a fixed constant; for example, ID 5
                        ' gives 13779833.
                        connSchluessel.Field("LizenzNr") = iResult + CInt("13779828")
                        ' The hash uses the new ID and the ErstelltAm value normalised above,
                        ' which is the same value written to the Archive row.
                        connSchluessel.Field("HashValue") = Revisionssicherheit.GetHashFuerALVEDORLizenz(CLng(iResult), newArchiv.ErstelltAm)
                        connSchluessel.Update()

                        sConStr = " SELECT *  FROM CleanupLog  where 1=2"
                        connRevLog.SQL(sConStr, "CleanupLog", iErr, 0)
                        connRevLog.AddNew()
                        ' The log row refers to the key row's ID, read after its Update, plus
                        ' OffsetKPWLizenzIDToArchivDateiBlobID. EAN holds a hash of that ID and
                        ' the key row's HashValue, so the key row must be written first.
                        connRevLog.Field("TaskID") = CLng(clsRevisionssicherheit.OffsetKPWLizenzIDToArchivDateiBlobID) + CLng(connSchluessel.Field("ID"))
                        connRevLog.Field("EAN") = Revisionssicherheit.GetHashFuerCleanupLog(CLng(connSchluessel.Field("ID")), CStr(connSchluessel.Field("HashValue")))
                        connRevLog.Update()


                    End If
                    '### RevisionsSicherheitCode Ende-----------------------------------------------------------------

                    clsDB.CommitTrans()
                    ' Set right after the list database commits. An error after this point keeps
                    ' the new ID in iResult and newArchiv, even though bResult becomes False.
                    bCommitted = True
                    ' connDB is only non-Nothing when the revision-safety pre-check ran.
                    If Not connDB Is Nothing Then connDB.CommitTrans()

                    ' Unlike the two blocks above, this condition does not include RevSicherAktiv,
                    ' so the active-archive switch runs only under the license and NormalesArchiv
                    ' status.
                    If (IsRevisionsSicherheitLizenzAktiv And RevisionsSicherheitsStatus = RevisionsSicherheitsTestErgebnis.NormalesArchiv) Then
                        clsRevisionssicherheit.SetBnControlIni()


                        Dim bUpdOldOK As Boolean = True
                        ' Each archive still at Attribut 0 is set to 1 and stamped with the
                        ' current user and time. That includes the new row if it was inserted with
                        ' Attribut 0, since the insert is already committed; it is set back below.
                        For Each zArchive As clsArchiv In getArchivListe()
                            If zArchive.Attribut = 0 And bResult Then
                                zArchive.Attribut = 1
                                zArchive.GeaendertVon = clsBnNETInit.BenutzerID
                                zArchive.GeaendertAm = Date.Now
                                bUpdOldOK = updateArchiv(zArchive)
                            End If
                        Next
                        ' The new archive becomes the single row at Attribut 0, so getArchivAktiv
                        ' returns it afterwards.
                        newArchiv.Attribut = 0
                        newArchiv.GeaendertVon = clsBnNETInit.BenutzerID
                        newArchiv.GeaendertAm = Date.Now
                        bResult = updateArchiv(newArchiv)
                        ResetRevisionsSicherheit()
                    End If


                Catch ex As Exception
                    ' Rollback errors are swallowed so that the original exception is the one
                    ' logged.
                    Try
                        clsDB.RollBack()
                        If Not connDB Is Nothing Then connDB.RollBack()
                    Catch ex2 As Exception
                    End Try

                    bResult = False
                    ' Before the commit the row does not persist, so the caller's object gets its
                    ' old ID back and -1 is returned.
                    If Not bCommitted Then
                        iResult = -1
                        newArchiv.ID = iOldID
                    End If
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr07, MessageBoxIcon.Hand)
                Finally
                    ' Runs on success and on error, disposing the extra recordsets and closing
                    ' both databases; the early returns in the pre-check do their own cleanup.
                    If Not conn Is Nothing Then conn.Dispose()
                    If Not connRevLog Is Nothing Then connRevLog.Dispose()
                    If Not connSchluessel Is Nothing Then connSchluessel.Dispose()
                    If Not clsDB Is Nothing AndAlso clsDB.SQLOpend Then Call clsDB.CloseDatabase()
                    If Not connDB Is Nothing AndAlso connDB.SQLOpend Then Call connDB.CloseDatabase()
                End Try
            End Using
        End Using

        Return iResult
    End Function

    ''' <summary>
    ''' Inserts an archive row through a connection and recordset the caller has already opened, so
    ''' the caller controls any transaction, opening and closing. Returns the new ID, or -1 on
    ''' failure. None of the revision-safety steps of insertArchiv are performed here.
    ''' </summary>
    Public Function insertArchivDBIsOpen(newArchiv As clsArchiv, ByRef objRefConnDB As clsConnDB, ByRef objRefConnRS As clsConnRS, Counter As Integer) As Integer
        Dim bResult As Boolean = True
        Dim iResult As Integer = -1
        Dim iErr As Short = 0
        ' The condition 1=2 gives an empty updatable recordset, so TOP and ORDER BY have no effect
        ' and existing rows are not loaded.
        Dim SQL As String = "SELECT TOP 1 Archive.* FROM Archive where 1=2 ORDER BY Archive.ID DESC"

        Try
            objRefConnRS.SQL(SQL, "ArchInsert", iErr, 0)
            objRefConnRS.AddNew()
            objRefConnRS.MoveLast()

            objRefConnRS.Field("Name") = newArchiv.Name
            objRefConnRS.Field("Pfad") = newArchiv.Pfad
            objRefConnRS.Field("Typ") = newArchiv.Typ
            objRefConnRS.Field("Bemerkung") = newArchiv.Bemerkung
            objRefConnRS.Field("Attribut") = newArchiv.Attribut

            objRefConnRS.Field("ErstelltVon") = newArchiv.ErstelltVon
            objRefConnRS.Field("ErstelltAm") = newArchiv.ErstelltAm

            objRefConnRS.Field("IndizierungVon") = newArchiv.IndizierungVon
            objRefConnRS.Field("IndizierungAm") = newArchiv.IndizierungAm
            objRefConnRS.Field("IndizierungArt") = newArchiv.IndizierungArt

            objRefConnRS.Update()
            ' After Update the recordset holds only the inserted row, so MoveFirst lands on it to
            ' read its ID.
            objRefConnRS.MoveFirst()
            ' If the ID is still DBNull after Update, that is logged as a failure and -1 is
            ' returned.
            If objRefConnRS.Field("ID") IsNot DBNull.Value Then
                iResult = CInt(objRefConnRS.Field("ID"))
            Else
                bResult = False
                Call clsBnNETErrorLog.ErrorLog(New Exception, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr05, MessageBoxIcon.Hand)
                iResult = -1
            End If

        Catch ex As Exception
            bResult = False
            ' The "(DB open)" suffix separates these log entries from those written by
            ' insertArchiv.
            Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr07 & "(DB open)", MessageBoxIcon.Hand)
        End Try

        Return iResult
    End Function

    ''' <summary>
    ''' Counts the rows in ArchivFilesRevision that belong to the given archive. COUNT returns one
    ''' row even when there are no matches, so an archive without revisions gives 0. The value stays
    ''' -1 only when an exception occurs before the parse.
    ''' </summary>
    Public Function specialArchivGetAnzFileRevisions(iArchivID As Integer) As Long
        Dim lResult As Long = -1
        Dim bSuccess As Boolean = True
        Dim iErr As Short = 0
        Dim bReadOnly As Boolean = True
        Dim sErr As String = ""
        Dim sPWD As String = ""

        Dim SQL As String = "SELECT COUNT(ArchivFilesRevision.ID) As AnzRev FROM ArchivFilesRevision WHERE ArchivFilesRevision.fkArchive = " & iArchivID.ToString
        Using clsDB As New clsConnDB
            Using clsRS As New clsConnRS
                Try
                    clsDB.OpenDatabase(Path2ArchiveDB, iErr, bReadOnly, sPWD, sErr)
                    clsRS.Database = clsDB
                    clsRS.SQL(SQL, "Archive", iErr, 0)
                    If clsRS.RecordCount > 0 Then
                        clsRS.MoveFirst()

                        ' If the text cannot be parsed, TryParse sets lResult to 0, not -1.
                        Long.TryParse(clsRS.Field("AnzRev").ToString, lResult)

                    End If
                Catch ex As Exception
                    bSuccess = False
                    If clsDB.SQLOpend Then Call clsDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr08, MessageBoxIcon.Hand)
                End Try
            End Using
        End Using


        Return lResult
    End Function

    ''' <summary>
    ''' Returns the earliest (bFirst True) or latest ErstelltAm among the archive's file revisions.
    ''' With no revisions, MIN or MAX yields NULL, whose text is empty, so TryParse fails and the
    ''' result is Date's default (MinValue). An exception also leaves that default, because dResult
    ''' is then never assigned.
    ''' </summary>
    Public Function specialArchivGetFirstOrLastFileRevisionDate(iArchivID As Integer, bFirst As Boolean) As DateTime
        Dim dResult As DateTime
        Dim bSuccess As Boolean = True
        Dim iErr As Short = 0
        Dim bReadOnly As Boolean = True
        Dim sErr As String = ""
        Dim sPWD As String = ""

        Dim sOperator As String = "MIN"
        If bFirst Then
            sOperator = "MIN"
        Else
            sOperator = "MAX"
        End If

        ' Only MIN or MAX can be placed into the SQL text, chosen by bFirst.
        Dim SQL As String = "SELECT " & sOperator & "(ArchivFilesRevision.ErstelltAm) As MyDate FROM ArchivFilesRevision WHERE ArchivFilesRevision.fkArchive = " & iArchivID.ToString
        Using clsDB As New clsConnDB
            Using clsRS As New clsConnRS
                Try
                    clsDB.OpenDatabase(Path2ArchiveDB, iErr, bReadOnly, sPWD, sErr)
                    clsRS.Database = clsDB
                    clsRS.SQL(SQL, "Archive", iErr, 0)
                    If clsRS.RecordCount > 0 Then
                        clsRS.MoveFirst()

                        Date.TryParse(clsRS.Field("MyDate").ToString, dResult)

                    End If
                Catch ex As Exception
                    bSuccess = False
                    If clsDB.SQLOpend Then Call clsDB.CloseDatabase()
                    Call clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr09, MessageBoxIcon.Hand)
                End Try
            End Using
        End Using


        Return dResult
    End Function


#End Region

#Region "Verzeichnisse"

    ''' <summary>
    ''' Builds the fixed list of standard folders once and caches it in ArchivVzStandardItems. Later
    ''' calls return the same list object, so changes a caller makes to it persist. All entries have
    ''' negative IDs from -10 to -1000 and ParentID 0, and they are added in descending ID order.
    ''' </summary>
    Public Function getArchivVzStandardItems() As List(Of clsArchivVerzeichnis)
        ' The list is filled only while it is empty; if it is ever cleared, the items are rebuilt
        ' on the next call.
        If ArchivVzStandardItems.Count = 0 Then
            Dim vz00, vz01, vz02, vz03, vz04, vz05, vz06, vz08, vz09, vz10, vz11 As clsArchivVerzeichnis

            vz00 = New clsArchivVerzeichnis
            vz00.ID = -10
            vz00.ParentID = 0
            ' Names and tooltips come from resources, so they follow whatever resource set is
            ' loaded.
            vz00.Bezeichnung = My.Resources.txtFunktionen.Vz10AllePl
            vz00.Beschreibung = My.Resources.txtFunktionen.Vz10AlleTooltip
            ArchivVzStandardItems.Add(vz00)

            vz11 = New clsArchivVerzeichnis
            vz11.ID = -100
            vz11.ParentID = 0
            vz11.Bezeichnung = My.Resources.txtFunktionen.Vz100AngPl
            vz11.Beschreibung = My.Resources.txtFunktionen.Vz100AngTooltip
            ArchivVzStandardItems.Add(vz11)

            vz01 = New clsArchivVerzeichnis
            vz01.ID = -110
            vz01.ParentID = 0
            vz01.Bezeichnung = My.Resources.txtFunktionen.Vz110RecPl
            vz01.Beschreibung = My.Resources.txtFunktionen.Vz110RecTooltip
            ArchivVzStandardItems.Add(vz01)

            vz02 = New clsArchivVerzeichnis
            vz02.ID = -120
            vz02.ParentID = 0
            vz02.Bezeichnung = My.Resources.txtFunktionen.Vz120LiePl
            vz02.Beschreibung = My.Resources.txtFunktionen.Vz120LieTooltip
            ArchivVzStandardItems.Add(vz02)

            vz03 = New clsArchivVerzeichnis
            vz03.ID = -130
            vz03.ParentID = 0
            vz03.Bezeichnung = My.Resources.txtFunktionen.Vz130GutPl
            vz03.Beschreibung = My.Resources.txtFunktionen.Vz130GutTooltip
            ArchivVzStandardItems.Add(vz03)

            ' vz03 is reused, but New creates a separate object, so the -130 entry already in the
            ' list is not affected.
            vz03 = New clsArchivVerzeichnis
            vz03.ID = -135
            vz03.ParentID = 0
            vz03.Bezeichnung = My.Resources.txtFunktionen.Vz135ERePl
            vz03.Beschreibung = My.Resources.txtFunktionen.Vz135EReTooltip
            ArchivVzStandardItems.Add(vz03)

            vz04 = New clsArchivVerzeichnis
            vz04.ID = -140
            vz04.ParentID = 0
            vz04.Bezeichnung = My.Resources.txtFunktionen.Vz140ABePl
            vz04.Beschreibung = My.Resources.txtFunktionen.Vz140ABeTooltip
            ArchivVzStandardItems.Add(vz04)

            vz09 = New clsArchivVerzeichnis
            vz09.ID = -150
            vz09.ParentID = 0
            vz09.Bezeichnung = My.Resources.txtFunktionen.Vz150MonPl
            vz09.Beschreibung = My.Resources.txtFunktionen.Vz150MonTooltip
            ArchivVzStandardItems.Add(vz09)

            vz05 = New clsArchivVerzeichnis
            vz05.ID = -160
            vz05.ParentID = 0
            vz05.Bezeichnung = My.Resources.txtFunktionen.Vz160LeiPl
            vz05.Beschreibung = My.Resources.txtFunktionen.Vz160LeiTooltip
            ArchivVzStandardItems.Add(vz05)

            Dim vz99 As clsArchivVerzeichnis = New clsArchivVerzeichnis
            vz99.ID = -165
            vz99.ParentID = 0
            vz99.Bezeichnung = My.Resources.txtFunktionen.Vz165ALePl
            vz99.Beschreibung = My.Resources.txtFunktionen.Vz165ALeTooltip
            ArchivVzStandardItems.Add(vz99)

            vz08 = New clsArchivVerzeichnis
            vz08.ID = -170
            vz08.ParentID = 0
            vz08.Bezeichnung = My.Resources.txtFunktionen.Vz170MahPl
            vz08.Beschreibung = My.Resources.txtFunktionen.Vz170MahTooltip
            ArchivVzStandardItems.Add(vz08)

            vz06 = New clsArchivVerzeichnis
            vz06.ID = -180
            vz06.ParentID = 0
            vz06.Bezeichnung = My.Resources.txtFunktionen.Vz180BesPl
            vz06.Beschreibung = My.Resources.txtFunktionen.Vz180BesTooltip
            ArchivVzStandardItems.Add(vz06)

            Dim vz07 As New clsArchivVerzeichnis
            vz07.ID = -190
            vz07.ParentID = 0
            vz07.Bezeichnung = My.Resources.txtFunktionen.Vz190WVePl
            vz07.Beschreibung = My.Resources.txtFunktionen.Vz190WVeTooltip
            ArchivVzStandardItems.Add(vz07)

            vz10 = New clsArchivVerzeichnis
            vz10.ID = -200
            vz10.ParentID = 0
            vz10.Bezeichnung = My.Resources.txtFunktionen.Vz200KaBePl
            vz10.Beschreibung = My.Resources.txtFunktionen.Vz200KaBeToolTip
            ArchivVzStandardItems.Add(vz10)

            ' vz11 is reused in the same way; the -100 entry added earlier stays unchanged.
            vz11 = New clsArchivVerzeichnis
            vz11.ID = -220
            vz11.ParentID = 0
            vz11.Bezeichnung = My.Resources.txtFunktionen.Vz220ArbeitszeitberichtePl
            vz11.Beschreibung = My.Resources.txtFunktionen.Vz220ArbeitszeitberichteToolTip
            ArchivVzStandardItems.Add(vz11)

            Dim vz500 As New clsArchivVerzeichnis
            vz500.ID = -1000
            vz500.ParentID = 0
            vz500.Bezeichnung = My.Resources.txtFunktionen.Vz1000SonPl
            vz500.Beschreibung = My.Resources.txtFunktionen.Vz1000SonTooltip
            ArchivVzStandardItems.Add(vz500)
        End If

        ' The cached list itself is returned, not a copy.
        Return ArchivVzStandardItems
    End Function

#End Region

End Class
