Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDbConn
Imports System.Data.OleDb
Imports ALVEDOR.Basics.bnNETBasisApp.Glob

Partial Friend Class clsSQL

#Region " Deklarationen "

#End Region

#Region " Globale Funktionen "


    Friend Enum enuOperator

        opEquals = 0
        opLike = 1
        eEqual = opEquals
        eLike = opLike
        [Equals] = opEquals
        [Like] = opLike
        Gleich_Equals = opEquals
        Enthält_Contains = opLike

    End Enum

#End Region

    ''' <summary>
    ''' Removes every link row in wflowAktivitaetenToAutoAktivitaeten for the given activity inside
    ''' its own transaction. True only means the DELETE and commit ran without an exception; it says
    ''' nothing about how many rows were removed, so an id with no links also yields True. On any
    ''' exception the transaction is rolled back before the error is logged and shown, and False is
    ''' returned.
    ''' </summary>
    Friend Function DeleteAktivitätToAutoAktivitäten(ByVal nAktivitätenId As Integer) As Boolean

        Dim sSQL As String
        
        Try

            ' The transaction is opened before the statement is built so that the Catch block can
            ' always pair it with RollBack, even if an exception occurs while preparing the SQL.
            dbWorkFlow.Begintrans()

            sSQL = "DELETE FROM wflowAktivitaetenToAutoAktivitaeten" & _
                    " WHERE AktivitaetenId = " & nAktivitätenId.ToString

            dbWorkFlow.ExecuteSQL(sSQL, Nothing)

            dbWorkFlow.CommitTrans()

            Return True


        Catch ex As Exception

            dbWorkFlow.RollBack()

            ErrorLog(ex,
                     "Fehler beim Löschen der verknüpften AutoAktivitäten zur Aktivität mit der Id '" & nAktivitätenId.ToString & "'!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Loads all event activities, oldest capture date first, into the shared recordset
    ''' rsEreignisAktivitäten, which the id-list and criteria overloads below also fill. The caller
    ''' reads the rows from that field afterwards. Failure is signalled twice: by a non-zero nErr
    ''' from the recordset layer and by an exception; both paths log, show a message and return
    ''' False.
    ''' </summary>
    Friend Function QueryEreignisAktivitäten() As Boolean

        Dim sSQL As String
        Dim nErr As Short

        Try

            ' The recordset is created lazily and then reused, so each query replaces the rows of
            ' the previous one. The connection is reassigned every time so the object always
            ' points at dbWorkFlow.
            If rsEreignisAktivitäten Is Nothing Then rsEreignisAktivitäten = New clsConnRS
            rsEreignisAktivitäten.Database = dbWorkFlow


            sSQL = "SELECT * " & _
                   " FROM wflowEreignisAktivitaeten" & _
                   " ORDER BY DatumErfasst "

            rsEreignisAktivitäten.SQL(sSQL, "GetEreignisAktivitäten", nErr, 1)

            ' clsConnRS.SQL reports failure through nErr rather than by throwing, so the result
            ' must be checked here. Err.GetException() passes the VB Err object's current
            ' exception on to the log.
            If nErr <> 0 Then

                ErrorLog(Err.GetException(),
                         "Fehler beim Abfragen der EreignisAktivitäten!",
                         enuLogType.Full,
                         enuMessageType.MessageOnly,
                         MessageBoxIcon.Exclamation,
                         oWorkFlowSrv.oDefDim.LoginInfo,
                         oWorkFlowSrv.APP_NAME,
                         oWorkFlowSrv.sLogFile)

                Return False

            End If

            Return True


        Catch ex As Exception

            ErrorLog(ex,
                     "Fehler beim Abfragen der EreignisAktivitäten!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Same as the parameterless overload but filtered on the Art column. The rows land in the same
    ''' shared rsEreignisAktivitäten, with no ORDER BY, so their order is whatever the database
    ''' returns. Overload resolution picks this version for an Integer argument and the Aktion
    ''' version for a String.
    ''' </summary>
    Friend Function QueryEreignisAktivitäten(ByVal nArt As Integer) As Boolean

        Dim sSQL As String
        Dim nErr As Short

        Try

            If rsEreignisAktivitäten Is Nothing Then rsEreignisAktivitäten = New clsConnRS
            rsEreignisAktivitäten.Database = dbWorkFlow

            sSQL = "SELECT * FROM wflowEreignisAktivitaeten" & _
                    " WHERE Art = " & nArt.ToString

            rsEreignisAktivitäten.SQL(sSQL, "GetEreignisAktivitätenArt", nErr, 1)

            If nErr <> 0 Then

                ErrorLog(Err.GetException(),
                             "Fehler beim Abfragen der EreignisAktivität zur Art '" & nArt.ToString & "'!",
                             enuLogType.Full,
                             enuMessageType.MessageOnly,
                             MessageBoxIcon.Exclamation,
                             oWorkFlowSrv.oDefDim.LoginInfo,
                             oWorkFlowSrv.APP_NAME,
                             oWorkFlowSrv.sLogFile)

                Return False

            End If

            Return True


        Catch ex As Exception

            ErrorLog(ex,
                     "Fehler beim Abfragen der EreignisAktivität zur Art '" & nArt.ToString & "'!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Loads a single event activity by primary key into rsEreignisAktivität, a recordset separate
    ''' from the list queries. That recordset is the one InsertEreignisAktivität and
    ''' UpdateEreignisAktivität write through, so this query must run first: it creates the object
    ''' and positions it on the row that Update edits.
    ''' </summary>
    Friend Function QueryEreignisAktivität(ByVal nEreignisAktivitätenId As Integer) As Boolean

        Dim sSQL As String
        Dim nErr As Short

        Try

            If rsEreignisAktivität Is Nothing Then rsEreignisAktivität = New clsConnRS
            rsEreignisAktivität.Database = dbWorkFlow

            sSQL = "SELECT * FROM wflowEreignisAktivitaeten" & _
                    " WHERE EreignisAktivitaetenId = " & nEreignisAktivitätenId.ToString

            rsEreignisAktivität.SQL(sSQL, "GetEreignisAktivität", nErr, 1)

            If nErr <> 0 Then

                ErrorLog(Err.GetException(),
                             "Fehler beim Abfragen der EreignisAktivität zur Id '" & nEreignisAktivitätenId.ToString & "'!",
                             enuLogType.Full,
                             enuMessageType.MessageOnly,
                             MessageBoxIcon.Exclamation,
                             oWorkFlowSrv.oDefDim.LoginInfo,
                             oWorkFlowSrv.APP_NAME,
                             oWorkFlowSrv.sLogFile)

                Return False

            End If

            Return True


        Catch ex As Exception

            ErrorLog(ex,
                     "Fehler beim Abfragen der EreignisAktivität zur Id '" & nEreignisAktivitätenId.ToString & "'!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds an IN list from the id array, for example {3, 7, 9} gives "WHERE
    ''' EreignisAktivitaetenId IN (3,7,9) ORDER BY EreignisAktivitaetenId". The caller must pass at
    ''' least one id, because the opening "IN (" is only written for element 0. A Nothing array
    ''' throws inside the Try and returns False.
    ''' </summary>
    Friend Function QueryEreignisAktivitäten(ByVal nEreignisAktivitätenIds() As Integer) As Boolean

        Dim sSQL As String
        Dim nErr As Short
        Dim sWhere As String = ""
        Dim nZeile As Integer

        Try

            If rsEreignisAktivitäten Is Nothing Then rsEreignisAktivitäten = New clsConnRS
            rsEreignisAktivitäten.Database = dbWorkFlow


            For nZeile = 0 To nEreignisAktivitätenIds.GetUpperBound(0)

                ' The first element opens the clause and each later element appends a comma and
                ' its value, so the list has no leading or trailing separator.
                If nZeile = 0 Then
                    sWhere = "WHERE EreignisAktivitaetenId IN (" & nEreignisAktivitätenIds(nZeile).ToString
                Else
                    sWhere &= "," & nEreignisAktivitätenIds(nZeile).ToString
                End If

            Next

            sWhere &= ") "

            sSQL = "SELECT * FROM wflowEreignisAktivitaeten " & sWhere & _
                    "ORDER BY EreignisAktivitaetenId"

            rsEreignisAktivitäten.SQL(sSQL, "GetEreignisAktivitätenByIds", nErr, 1)

            If nErr <> 0 Then

                ErrorLog(Err.GetException(),
                             "Fehler beim Abfragen der EreignisAktivitäten zu den Ids!",
                             enuLogType.Full,
                             enuMessageType.MessageOnly,
                             MessageBoxIcon.Exclamation,
                             oWorkFlowSrv.oDefDim.LoginInfo,
                             oWorkFlowSrv.APP_NAME,
                             oWorkFlowSrv.sLogFile)

                Return False

            End If

            Return True


        Catch ex As Exception

            ErrorLog(ex,
                     "Fehler beim Abfragen der EreignisAktivität zu den Ids!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Runs a caller-built filter against the shared rsEreignisAktivitäten, newest entries first.
    ''' sWhere is inserted verbatim between the table name and ORDER BY. It must therefore be empty
    ''' or a complete clause such as "WHERE Art = 2 " ending in a space, and its values must already
    ''' be quoted by the caller.
    ''' </summary>
    Friend Function QueryEreignisAktivitätenWhere(ByVal sWhere As String, ByVal nRecordCount As Integer) As Boolean

        Dim sSQL As String
        Dim nErr As Short

        Try

            If rsEreignisAktivitäten Is Nothing Then rsEreignisAktivitäten = New clsConnRS
            rsEreignisAktivitäten.Database = dbWorkFlow

            ' A positive nRecordCount limits the result with TOP, so 50 gives the 50 most recent
            ' rows. Zero or a negative value returns all matching rows.
            If nRecordCount > 0 Then
                sSQL = "SELECT TOP " & nRecordCount.ToString & " *"
            Else
                sSQL = "SELECT *  "
            End If

            sSQL &= "FROM wflowEreignisAktivitaeten " & _
                    sWhere & _
                    "ORDER BY DatumErfasst desc"

            rsEreignisAktivitäten.SQL(sSQL, "GetEreignisAktivitätenWhere", nErr, 1)

            If nErr <> 0 Then

                ErrorLog(Err.GetException(),
                             "Fehler beim Abfragen der EreignisAktivitäten zu den Kriterien!",
                             enuLogType.Full,
                             enuMessageType.MessageOnly,
                             MessageBoxIcon.Exclamation,
                             oWorkFlowSrv.oDefDim.LoginInfo,
                             oWorkFlowSrv.APP_NAME,
                             oWorkFlowSrv.sLogFile)

                Return False

            End If

            Return True


        Catch ex As Exception

            ErrorLog(ex,
                     "Fehler beim Abfragen der EreignisAktivitäten zu den Kriterien!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Looks up event activities by their Aktion text into a dedicated recordset,
    ''' rsEreignisAktivitätenAktion, so the other lists are left untouched. Unlike the other queries
    ''' it has no Try block and does no logging. Exceptions reach the caller, and a reported nErr
    ''' only turns into a False result.
    ''' </summary>
    Friend Function QueryEreignisAktivitäten(ByVal sAktion As String) As Boolean

        Dim sSQL As String
        Dim nErr As Short

        If rsEreignisAktivitätenAktion Is Nothing Then rsEreignisAktivitätenAktion = New clsConnRS
        rsEreignisAktivitätenAktion.Database = dbWorkFlow

        ' Single quotes are doubled to keep the text inside the SQL literal, so O'Neil becomes
        ' 'O''Neil'.
        sSQL = "SELECT * FROM wflowEreignisAktivitaeten" & _
                " WHERE Aktion = '" & Replace(sAktion, "'", "''") & "'"

        rsEreignisAktivitätenAktion.SQL(sSQL, "GetEreignisAktivitätenAktion", nErr, 1)

        Return nErr = 0

    End Function

    ''' <summary>
    ''' Appends a new row through rsEreignisAktivität, so QueryEreignisAktivität must have been
    ''' called beforehand. If it is still Nothing, the resulting exception is caught and reported as
    ''' a failed save. sAktion records the current step so that the logged message names the step
    ''' that failed.
    ''' </summary>
    Friend Function InsertEreignisAktivität(ByRef oNewEreignisAktivität As EreignisAktivitaet) As Boolean

        Dim sAktion As String = ""

        Try

            With rsEreignisAktivität

                sAktion = "Neuen Datensatz erzeugen"
                .AddNew()

                sAktion = "Datansatz mit Daten füllen"
                EreignisAktivitätDataToRecordset(oNewEreignisAktivität, rsEreignisAktivität)

                ' Only an insert writes the capture date and user. UpdateEreignisAktivität writes
                ' the change fields instead, so the original capture data is kept when a row is
                ' edited.
                sAktion = "DatumErfasst füllen"
                .Field("DatumErfasst") = oNewEreignisAktivität.DatumErfasst

                sAktion = "UserErfasst füllen"
                .Field("UserErfasst") = oNewEreignisAktivität.UserErfasst

                sAktion = "Datensatz speichern"
                ' Nothing is written to the database until Update. An exception in an earlier step
                ' leaves the AddNew pending in the recordset while False is returned.
                .Update()

            End With

            Return True


        Catch ex As Exception

            ErrorLog(ex,
                     "Die Daten zur EreignisAktivität mit der Id '" & oNewEreignisAktivität.EreignisAktivitaetenId & "' konnten nicht gespeichert werden!" & vbNewLine &
                     "Bei: '" & sAktion & "'",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Edits the current row of rsEreignisAktivität, which is the row loaded by
    ''' QueryEreignisAktivität. The caller must therefore load the target id first, or a different
    ''' row would be changed. The shared field mapping is applied, then only the change date and
    ''' change user are set.
    ''' </summary>
    Friend Function UpdateEreignisAktivität(ByRef oNewEreignisAktivität As EreignisAktivitaet) As Boolean

        Dim sAktion As String = ""

        Try

            With rsEreignisAktivität

                sAktion = "Datensatz bearbeiten"
                .Edit()

                sAktion = "Datansatz mit Daten füllen"
                EreignisAktivitätDataToRecordset(oNewEreignisAktivität, rsEreignisAktivität)

                sAktion = "DatumÄnderung füllen"
                .Field("DatumAenderung") = oNewEreignisAktivität.DatumÄnderung

                sAktion = "UserAenderung füllen"
                .Field("UserAenderung") = oNewEreignisAktivität.UserÄnderung

                sAktion = "Datensatz speichern"
                .Update()

            End With

            Return True


        Catch ex As Exception

            ErrorLog(ex,
                     "Die EreignisAktivität mit der Id '" & oNewEreignisAktivität.EreignisAktivitaetenId & "' konnte nicht geändert werden!" & vbNewLine &
                     "Bei: '" & sAktion & "'",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Copies the editable fields of the object into the current recordset row. Insert and update
    ''' both use it, so a new column needs adding here only once. It does no error handling and
    ''' relies on the calling method's Try block.
    ''' </summary>
    Private Sub EreignisAktivitätDataToRecordset(ByVal oNewEreignisAktivität As EreignisAktivitaet,
                                                 ByVal oRS As clsConnRS)

        With oRS

            .Field("BenutzerId") = oNewEreignisAktivität.BenutzerId
            .Field("Vorgang") = oNewEreignisAktivität.Vorgang
            .Field("Aktion") = oNewEreignisAktivität.Aktion
            ' Only the first entry of Art is stored, as its ArtId. An empty Art collection throws
            ' here, and the caller's Catch turns that into a False result. Selekt below follows
            ' the same rule with SelektId.
            .Field("Art") = oNewEreignisAktivität.Art(0).ArtId
            .Field("Betreff") = oNewEreignisAktivität.Betreff
            .Field("Info1") = oNewEreignisAktivität.Info1
            .Field("Wiedervorlage") = oNewEreignisAktivität.Wiedervorlage
            .Field("WiedervorlageUhrzeit") = oNewEreignisAktivität.WiedervorlageUhrzeit
            ' Anlegen and Anzeigen are converted with CInt so the columns receive numeric values
            ' rather than the objects' own types.
            .Field("Anlegen") = CInt(oNewEreignisAktivität.Anlegen)
            .Field("Anzeigen") = CInt(oNewEreignisAktivität.Anzeigen)
            .Field("BenutzerFeld1") = oNewEreignisAktivität.BenutzerFeld1
            .Field("BenutzerFeld2") = oNewEreignisAktivität.BenutzerFeld2
            .Field("BenutzerFeld3") = oNewEreignisAktivität.BenutzerFeld3
            .Field("BenutzerFeld4") = oNewEreignisAktivität.BenutzerFeld4
            .Field("BenutzerFeld5") = oNewEreignisAktivität.BenutzerFeld5
            .Field("BenutzerFeld6") = oNewEreignisAktivität.BenutzerFeld6
            .Field("BenutzerFeld7") = oNewEreignisAktivität.BenutzerFeld7
            .Field("BenutzerFeld8") = oNewEreignisAktivität.BenutzerFeld8
            .Field("BenutzerFeld9") = oNewEreignisAktivität.BenutzerFeld9
            .Field("BenutzerFeld10") = oNewEreignisAktivität.BenutzerFeld10
            .Field("BenutzerFeld11") = oNewEreignisAktivität.BenutzerFeld11
            .Field("BenutzerFeld12") = oNewEreignisAktivität.BenutzerFeld12
            .Field("BenutzerFeld13") = oNewEreignisAktivität.BenutzerFeld13
            .Field("BenutzerFeld14") = oNewEreignisAktivität.BenutzerFeld14
            .Field("BenutzerFeld15") = oNewEreignisAktivität.BenutzerFeld15
            .Field("BenutzerFeld16") = oNewEreignisAktivität.BenutzerFeld16
            .Field("BenutzerFeld17") = oNewEreignisAktivität.BenutzerFeld17
            .Field("BenutzerFeld18") = oNewEreignisAktivität.BenutzerFeld18
            .Field("BenutzerFeld19") = oNewEreignisAktivität.BenutzerFeld19
            .Field("BenutzerFeld20") = oNewEreignisAktivität.BenutzerFeld20
            .Field("Adressen") = oNewEreignisAktivität.Adressen
            .Field("Users") = oNewEreignisAktivität.Users
            .Field("AbteilungsNr") = oNewEreignisAktivität.AbteilungsNr
            .Field("Selekt") = oNewEreignisAktivität.Selekt(0).SelektId
            .Field("ProjektAmpelKennzeichen") = oNewEreignisAktivität.ProjektAmpelKennzeichen
            .Field("ProjektAmpelSortierung") = oNewEreignisAktivität.ProjektAmpelSortierung
            .Field("ProjektAmpelAnzahlTage") = oNewEreignisAktivität.ProjektAmpelAnzahlTage
            .Field("ArchivItemId") = oNewEreignisAktivität.ArchivItemId

        End With

    End Sub

    ''' <summary>
    ''' Deletes one event activity by primary key within a transaction, rolling back and logging on
    ''' an exception. As with the other deletes, True does not confirm that a row existed.
    ''' </summary>
    Friend Function DeleteEreignisAktivität(ByVal nEreignisAktivitaetenId As Integer) As Boolean

        Dim sSQL As String

        Try

            dbWorkFlow.Begintrans()

            sSQL = "DELETE FROM wflowEreignisAktivitaeten" & _
                    " WHERE EreignisAktivitaetenId = " & nEreignisAktivitaetenId.ToString

            dbWorkFlow.ExecuteSQL(sSQL, Nothing)

            dbWorkFlow.CommitTrans()

            Return True


        Catch ex As Exception

            dbWorkFlow.RollBack()

            ErrorLog(ex,
                     "Fehler beim Löschen der EreignisAktivität mit der Id '" & nEreignisAktivitaetenId.ToString & "'!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Deletes every event activity whose Art equals nArtId in one statement. It is the bulk
    ''' counterpart of the Art-filtered query above.
    ''' </summary>
    Friend Function DeleteEreignisAktivitäten(ByVal nArtId As Integer) As Boolean

        Dim sSQL As String

        Try

            dbWorkFlow.Begintrans()

            sSQL = "DELETE FROM wflowEreignisAktivitaeten" & _
                    " WHERE Art = " & nArtId.ToString

            dbWorkFlow.ExecuteSQL(sSQL, Nothing)

            dbWorkFlow.CommitTrans()

            Return True


        Catch ex As Exception

            dbWorkFlow.RollBack()

            ErrorLog(ex,
                     "Fehler beim Löschen der EreignisAktivitäten zur Art mit der Id '" & nArtId.ToString & "'!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Loads the sub-activity links of one main activity into rsUnterAktivitäten, ordered by
    ''' sub-activity id. There is no error handling: nErr is set but not examined, so a failed query
    ''' is only visible through the recordset's state or an exception reaching the caller.
    ''' </summary>
    Friend Sub QueryUnterAktivitäten(ByVal HauptAktivitaetenId As Integer)

        Dim sSQL As String
        Dim nErr As Short

        If rsUnterAktivitäten Is Nothing Then rsUnterAktivitäten = New clsConnRS

        rsUnterAktivitäten.Database = dbWorkFlow

        sSQL = "SELECT * " & _
               " FROM wflowUnterAktivitaeten" & _
               " WHERE HauptAktivitaetenId = " & HauptAktivitaetenId.ToString & _
               " ORDER BY UnterAktivitaetenId "

        rsUnterAktivitäten.SQL(sSQL, "GetUnterAktivitäten", nErr, 1)

    End Sub

    ''' <summary>
    ''' Loads link rows by their composite key into rsUnterAktivität. Keys have the form built by
    ''' InsertUnteraktivität, for example "12|34". Calling this first is what creates and opens the
    ''' recordset that InsertUnteraktivität appends to.
    ''' </summary>
    Friend Sub QueryUnterAktivität(ByVal UnterAktivitaetenKey As String)

        Dim sSQL As String
        Dim nErr As Short

        If rsUnterAktivität Is Nothing Then rsUnterAktivität = New clsConnRS

        rsUnterAktivität.Database = dbWorkFlow

        sSQL = "SELECT * " & _
               " FROM wflowUnterAktivitaeten" & _
               " WHERE UnterAktivitaetenKey = '" & Replace(UnterAktivitaetenKey, "'", "''") & "' "

        rsUnterAktivität.SQL(sSQL, "GetUnterAktivität", nErr, 1)

    End Sub

    ''' <summary>
    ''' Reads only the HauptAktivitaetenId column of the link rows whose child is
    ''' UnterAktivitaetenId, so callers can walk from a sub-activity up to its parent. The integer
    ''' is concatenated implicitly, which Option Strict Off permits.
    ''' </summary>
    Friend Sub QueryHauptAktivitätenId(ByVal UnterAktivitaetenId As Integer)

        Dim sSQL As String
        Dim nErr As Short

        If rsHauptAktivitätenId Is Nothing Then rsHauptAktivitätenId = New clsConnRS

        rsHauptAktivitätenId.Database = dbWorkFlow

        sSQL = "SELECT HauptAktivitaetenId " & _
               " FROM wflowUnterAktivitaeten" & _
               " WHERE UnterAktivitaetenId = " & UnterAktivitaetenId & " "

        rsHauptAktivitätenId.SQL(sSQL, "GetHauptAktivitätenId", nErr, 1)

    End Sub

    ''' <summary>
    ''' Appends a link row through rsUnterAktivität, so QueryUnterAktivität must have run
    ''' beforehand. It has no Try block, so exceptions go straight to the caller.
    ''' </summary>
    Friend Sub InsertUnteraktivität(ByVal HauptAktivitätenId As Integer, ByVal UnterAktivitätenId As Integer)

        Dim rs As clsConnRS = rsUnterAktivität

        With rs

            .AddNew()

            ' The key joins both ids with a pipe, so parent 12 and child 34 give "12|34". That key
            ' is what QueryUnterAktivität searches for.
            .Field("UnterAktivitaetenKey") = HauptAktivitätenId & "|" & UnterAktivitätenId
            .Field("HauptAktivitaetenId") = HauptAktivitätenId
            .Field("UnterAktivitaetenId") = UnterAktivitätenId
            .Update()

        End With

    End Sub

    ''' <summary>
    ''' Removes every link in which the id appears on either side. For id 12, rows "12|34" (12 as
    ''' parent) and "5|12" (12 as child) are both deleted, so no dangling hierarchy entries remain
    ''' for a deleted activity.
    ''' </summary>
    Friend Function DeleteUnterAktivität(ByVal nAktivitaetenId As Integer) As Boolean

        Dim sSQL As String

        Try

            dbWorkFlow.Begintrans()

            sSQL = "DELETE FROM wflowUnterAktivitaeten" & _
                    " WHERE HauptAktivitaetenId = " & nAktivitaetenId.ToString & _
                    " OR UnterAktivitaetenId = " & nAktivitaetenId.ToString

            dbWorkFlow.ExecuteSQL(sSQL, Nothing)

            dbWorkFlow.CommitTrans()

            Return True


        Catch ex As Exception

            dbWorkFlow.RollBack()

            ErrorLog(ex,
                     "Fehler beim Löschen der Haupt- bzw. Unteraktivitäten zur Id '" & nAktivitaetenId.ToString & "'!",
                     enuLogType.Full,
                     enuMessageType.MessageOnly,
                     MessageBoxIcon.Exclamation,
                     oWorkFlowSrv.oDefDim.LoginInfo,
                     oWorkFlowSrv.APP_NAME,
                     oWorkFlowSrv.sLogFile)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Serialises an image into pipe-separated hexadecimal byte values, the format read back by
    ''' ImageFromHexString. The two-element oImageData only supplies the Byte() type that
    ''' ImageConverter.ConvertTo is asked for, and it is then replaced by the returned array.
    ''' </summary>
    Private Function Image2HexString(ByVal oImage As Image) As String

        Dim nIndex As Integer
        Dim oImageConverter As New ImageConverter()
        Dim oImageData(1) As Byte
        Dim sResult As String = ""

        oImageData = oImageConverter.ConvertTo(oImage, oImageData.GetType)

        For nIndex = 0 To oImageData.GetUpperBound(0)

            ' Hex writes no leading zero, so byte values vary in length. For example, bytes 10,
            ' 255 and 0 become "A|FF|0", which is why a separator is needed rather than fixed
            ' two-character pairs. Checking for an empty result places the pipe only between
            ' values.
            If sResult = "" Then
                sResult &= Hex(oImageData(nIndex)).ToString
            Else
                sResult &= "|" & Hex(oImageData(nIndex)).ToString
            End If

        Next
        Return sResult
    End Function

    ''' <summary>
    ''' Reverses Image2HexString: it splits the text on "|", converts each part to a byte and lets
    ''' ImageConverter build the image from the byte array. It has no Try block. A part that is not
    ''' valid hexadecimal, including the single empty part produced by an empty input string, throws
    ''' to the caller.
    ''' </summary>
    Public Function ImageFromHexString(ByVal sHexString As String) As System.Drawing.Image

        Dim i As Integer
        Dim oImageConverter As ImageConverter
        Dim bData() As Byte
        Dim oImage As Image
        Dim aHexString() As String = sHexString.Split("|".ToCharArray)

        ' The array is sized to the number of parts, so each pipe-separated value fills exactly
        ' one byte.
        ReDim bData(UBound(aHexString))

        For i = 0 To UBound(aHexString)
            ' Under Option Strict Off the string is converted to Byte implicitly, and the "&H"
            ' prefix makes VB read it as hexadecimal. For example, "FF" becomes "&HFF" and then
            ' 255.
            bData(i) = "&H" & aHexString(i)
        Next

        oImageConverter = New ImageConverter()
        oImage = oImageConverter.ConvertFrom(bData)

        Return oImage

    End Function

End Class
