' Stores automatic activities and their links to workflows and to activities in three tables
' (wflowAutoAktivitaeten, wflowAutoAktivitaetenWorkFlow and wflowAktivitaetenToAutoAktivitaeten),
' using the connection dbWorkFlow and recordset fields shared across clsSQL. Each query method
' creates its recordset field on first use, binds it to dbWorkFlow and loads the matching rows.
' The insert and update methods write through those same fields with AddNew, Field and Update, so
' the recordset must already be open, and for a new link row the matching query must have run
' first. The delete methods do not use the recordsets; each runs one DELETE statement inside a
' transaction on dbWorkFlow. Every method catches its own exceptions, logs them with ErrorLog and
' returns only a Boolean, so callers must check the result.
Imports ALVEDOR.Basics

Partial Friend Class clsSQL

    '+++ Verweise

    '+++ DB Verbindungen

    '+++ Recordsets

#Region "AutoAktivitäten"

#Region "Insert, Update und Delete"

#Region "InsertAutoAktivität"
    ''' <summary>
    ''' Adds one row to the table behind rsAutoAktivität by copying every column from
    ''' oNewAutoAktivität. It returns True once Update has run and False after any exception, which
    ''' is logged here and not rethrown.
    ''' </summary>
    Friend Function InsertAutoAktivität(ByRef oNewAutoAktivität As AutoAktivitaet) As Boolean

        ' Holds the current step and is set before each field write, so the error log can name the
        ' exact column whose assignment failed.
        Dim sFunc As String = ""

        Try

            ' The recordset is not created or opened in this method, so it must already be open on
            ' the AutoAktivitäten table. If it is Nothing, the exception occurs at the AddNew step
            ' and is logged with that step.
            With rsAutoAktivität

                sFunc = "Neuen Datensatz erzeugen"
                ' Opens a new pending row. The field writes below fill this row and not the one
                ' the recordset was on before.
                .AddNew()

                sFunc = "BenutzerId füllen"
                .Field("BenutzerId") = oNewAutoAktivität.BenutzerId

                sFunc = "ArtId füllen"
                .Field("ArtId") = oNewAutoAktivität.ArtId

                sFunc = "Art füllen"
                ' Only the first entry of the Art collection is stored. An empty collection makes
                ' the index access throw, and the failure is logged as step "Art füllen".
                .Field("Art") = oNewAutoAktivität.Art(0).ArtId

                sFunc = "Betreff füllen"
                .Field("Betreff") = oNewAutoAktivität.Betreff

                sFunc = "Info1 füllen"
                .Field("Info1") = oNewAutoAktivität.Info1

                sFunc = "Wiedervorlage füllen"
                .Field("Wiedervorlage") = oNewAutoAktivität.Wiedervorlage

                sFunc = "BenutzerFeld1 füllen"
                .Field("BenutzerFeld1") = oNewAutoAktivität.BenutzerFeld1
                sFunc = "BenutzerFeld2 füllen"
                .Field("BenutzerFeld2") = oNewAutoAktivität.BenutzerFeld2
                sFunc = "BenutzerFeld3 füllen"
                .Field("BenutzerFeld3") = oNewAutoAktivität.BenutzerFeld3
                sFunc = "BenutzerFeld4 füllen"
                .Field("BenutzerFeld4") = oNewAutoAktivität.BenutzerFeld4
                sFunc = "BenutzerFeld5 füllen"
                .Field("BenutzerFeld5") = oNewAutoAktivität.BenutzerFeld5

                sFunc = "BenutzerFeld6 füllen"
                .Field("BenutzerFeld6") = oNewAutoAktivität.BenutzerFeld6
                sFunc = "BenutzerFeld7 füllen"
                .Field("BenutzerFeld7") = oNewAutoAktivität.BenutzerFeld7
                sFunc = "BenutzerFeld8 füllen"
                .Field("BenutzerFeld8") = oNewAutoAktivität.BenutzerFeld8
                sFunc = "BenutzerFeld9 füllen"
                .Field("BenutzerFeld9") = oNewAutoAktivität.BenutzerFeld9
                sFunc = "BenutzerFeld10 füllen"
                .Field("BenutzerFeld10") = oNewAutoAktivität.BenutzerFeld10

                sFunc = "BenutzerFeld11 füllen"
                .Field("BenutzerFeld11") = oNewAutoAktivität.BenutzerFeld11
                sFunc = "BenutzerFeld12 füllen"
                .Field("BenutzerFeld12") = oNewAutoAktivität.BenutzerFeld12
                sFunc = "BenutzerFeld13 füllen"
                .Field("BenutzerFeld13") = oNewAutoAktivität.BenutzerFeld13
                sFunc = "BenutzerFeld14 füllen"
                .Field("BenutzerFeld14") = oNewAutoAktivität.BenutzerFeld14
                sFunc = "BenutzerFeld15 füllen"
                .Field("BenutzerFeld15") = oNewAutoAktivität.BenutzerFeld15

                sFunc = "BenutzerFeld16 füllen"
                .Field("BenutzerFeld16") = oNewAutoAktivität.BenutzerFeld16
                sFunc = "BenutzerFeld17 füllen"
                .Field("BenutzerFeld17") = oNewAutoAktivität.BenutzerFeld17
                sFunc = "BenutzerFeld18 füllen"
                .Field("BenutzerFeld18") = oNewAutoAktivität.BenutzerFeld18
                sFunc = "BenutzerFeld19 füllen"
                .Field("BenutzerFeld19") = oNewAutoAktivität.BenutzerFeld19
                sFunc = "BenutzerFeld20 füllen"
                .Field("BenutzerFeld20") = oNewAutoAktivität.BenutzerFeld20

                sFunc = "AbteilungsNr füllen"
                .Field("AbteilungsNr") = oNewAutoAktivität.AbteilungsNr

                sFunc = "Selekt füllen"
                ' As with Art, only the first entry of Selekt is written. An empty collection
                ' fails here and is logged as "Selekt füllen".
                .Field("Selekt") = oNewAutoAktivität.Selekt(0).SelektId

                sFunc = "DatumErfasst füllen"
                ' Only the insert sets the creation date and user. UpdateAutoAktivität writes the
                ' change columns instead, so these values stay as they were first saved.
                .Field("DatumErfasst") = oNewAutoAktivität.DatumErfasst
                sFunc = "UserErfasst füllen"
                .Field("UserErfasst") = oNewAutoAktivität.UserErfasst

                sFunc = "AnlegenBei füllen"
                ' AnlegenBei is converted to Integer before it is written, so the column receives
                ' its numeric value.
                .Field("AnlegenBei") = CInt(oNewAutoAktivität.AnlegenBei)

                sFunc = "ProjektAmpelKennzeichen füllen"
                .Field("ProjektAmpelKennzeichen") = oNewAutoAktivität.ProjektAmpelKennzeichen

                sFunc = "ProjektAmpelSortierung füllen"
                .Field("ProjektAmpelSortierung") = oNewAutoAktivität.ProjektAmpelSortierung

                sFunc = "ProjektAmpelAnzahlTage füllen"
                .Field("ProjektAmpelAnzahlTage") = oNewAutoAktivität.ProjektAmpelAnzahlTage

                sFunc = "Datensatz speichern"
                ' Writes the pending row to the database. If an earlier step throws, Update is
                ' never reached and the row is not saved.
                .Update()

                '+++ Schliessen
            End With

            Return True

        Catch ex As Exception
            ' The log message names the failing step through sFunc, and the user sees only a
            ' message. The method then returns False and does not throw.
            ErrorLog(ex, "Die Daten zur AutoAktivität mit der Id '" & oNewAutoAktivität.AutoAktivitaetenId & "' konnten nicht gespeichert werden!" & vbCrLf _
                         & "Bei: '" & sFunc & "'", modErrorLog.enuLogType.Full, _
                         modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                         oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'InsertAutoAktivität

#Region "UpdateAutoAktivität"
    ''' <summary>
    ''' Overwrites the columns of the row the recordset is currently on. There is no AddNew and no
    ''' lookup by AutoAktivitaetenId here, so the caller must first position rsAutoAktivität on the
    ''' record to change.
    ''' </summary>
    Friend Function UpdateAutoAktivität(ByRef oNewAutoAktivität As AutoAktivitaet) As Boolean

        Dim sFunc As String = ""

        Try

            ' Uses the same shared recordset as InsertAutoAktivität. An insert followed by an
            ' update without repositioning therefore affects whatever row the recordset then
            ' points to.
            With rsAutoAktivität

                sFunc = "BenutzerId füllen"
                .Field("BenutzerId") = oNewAutoAktivität.BenutzerId

                sFunc = "ArtId füllen"
                .Field("ArtId") = oNewAutoAktivität.ArtId

                sFunc = "Art füllen"
                ' The first Art entry is written, as in the insert. An empty Art collection throws
                ' here and is logged as "Art füllen".
                .Field("Art") = oNewAutoAktivität.Art(0).ArtId

                sFunc = "Betreff füllen"
                .Field("Betreff") = oNewAutoAktivität.Betreff

                sFunc = "Info1 füllen"
                .Field("Info1") = oNewAutoAktivität.Info1

                sFunc = "Wiedervorlage füllen"
                .Field("Wiedervorlage") = oNewAutoAktivität.Wiedervorlage

                sFunc = "BenutzerFeld1 füllen"
                .Field("BenutzerFeld1") = oNewAutoAktivität.BenutzerFeld1
                sFunc = "BenutzerFeld2 füllen"
                .Field("BenutzerFeld2") = oNewAutoAktivität.BenutzerFeld2
                sFunc = "BenutzerFeld3 füllen"
                .Field("BenutzerFeld3") = oNewAutoAktivität.BenutzerFeld3
                sFunc = "BenutzerFeld4 füllen"
                .Field("BenutzerFeld4") = oNewAutoAktivität.BenutzerFeld4
                sFunc = "BenutzerFeld5 füllen"
                .Field("BenutzerFeld5") = oNewAutoAktivität.BenutzerFeld5

                sFunc = "BenutzerFeld6 füllen"
                .Field("BenutzerFeld6") = oNewAutoAktivität.BenutzerFeld6
                sFunc = "BenutzerFeld7 füllen"
                .Field("BenutzerFeld7") = oNewAutoAktivität.BenutzerFeld7
                sFunc = "BenutzerFeld8 füllen"
                .Field("BenutzerFeld8") = oNewAutoAktivität.BenutzerFeld8
                sFunc = "BenutzerFeld9 füllen"
                .Field("BenutzerFeld9") = oNewAutoAktivität.BenutzerFeld9
                sFunc = "BenutzerFeld10 füllen"
                .Field("BenutzerFeld10") = oNewAutoAktivität.BenutzerFeld10

                sFunc = "BenutzerFeld11 füllen"
                .Field("BenutzerFeld11") = oNewAutoAktivität.BenutzerFeld11
                sFunc = "BenutzerFeld12 füllen"
                .Field("BenutzerFeld12") = oNewAutoAktivität.BenutzerFeld12
                sFunc = "BenutzerFeld13 füllen"
                .Field("BenutzerFeld13") = oNewAutoAktivität.BenutzerFeld13
                sFunc = "BenutzerFeld14 füllen"
                .Field("BenutzerFeld14") = oNewAutoAktivität.BenutzerFeld14
                sFunc = "BenutzerFeld15 füllen"
                .Field("BenutzerFeld15") = oNewAutoAktivität.BenutzerFeld15

                sFunc = "BenutzerFeld16 füllen"
                .Field("BenutzerFeld16") = oNewAutoAktivität.BenutzerFeld16
                sFunc = "BenutzerFeld17 füllen"
                .Field("BenutzerFeld17") = oNewAutoAktivität.BenutzerFeld17
                sFunc = "BenutzerFeld18 füllen"
                .Field("BenutzerFeld18") = oNewAutoAktivität.BenutzerFeld18
                sFunc = "BenutzerFeld19 füllen"
                .Field("BenutzerFeld19") = oNewAutoAktivität.BenutzerFeld19
                sFunc = "BenutzerFeld20 füllen"
                .Field("BenutzerFeld20") = oNewAutoAktivität.BenutzerFeld20

                sFunc = "AbteilungsNr füllen"
                .Field("AbteilungsNr") = oNewAutoAktivität.AbteilungsNr

                sFunc = "Selekt füllen"
                ' An empty Selekt collection throws here, and the step is named in the log.
                .Field("Selekt") = oNewAutoAktivität.Selekt(0).SelektId

                sFunc = "DatumÄnderung füllen"
                ' Writes only the change date and user. DatumErfasst and UserErfasst are not
                ' touched, so the creation stamp set by the insert survives every update.
                .Field("DatumAenderung") = oNewAutoAktivität.DatumÄnderung
                sFunc = "UserAenderung füllen"
                .Field("UserAenderung") = oNewAutoAktivität.UserÄnderung

                sFunc = "AnlegenBei füllen"
                .Field("AnlegenBei") = CInt(oNewAutoAktivität.AnlegenBei)

                sFunc = "ProjektAmpelKennzeichen füllen"
                .Field("ProjektAmpelKennzeichen") = oNewAutoAktivität.ProjektAmpelKennzeichen

                sFunc = "ProjektAmpelSortierung füllen"
                .Field("ProjektAmpelSortierung") = oNewAutoAktivität.ProjektAmpelSortierung

                sFunc = "ProjektAmpelAnzahlTage füllen"
                .Field("ProjektAmpelAnzahlTage") = oNewAutoAktivität.ProjektAmpelAnzahlTage

                sFunc = "Datensatz speichern"
                ' Saves the changed columns. Before this call no change reaches the database.
                .Update()

                '+++ Schliessen
            End With

            Return True

        Catch ex As Exception
            ' Logs the failing step and returns False. Changes already assigned to fields stay
            ' pending in the recordset and are not saved by this method.
            ErrorLog(ex, "Die AutoAktivität mit der Id '" & oNewAutoAktivität.AutoAktivitaetenId & "' konnte nicht geändert werden!" & vbCrLf _
                         & "Bei: '" & sFunc & "'", modErrorLog.enuLogType.Full, _
                         modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                         oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'UpdateAutoAktivität

#Region "DeleteAutoAktivität"
    ''' <summary>
    ''' Deletes the single AutoAktivität with the given id directly through dbWorkFlow. It does not
    ''' go through rsAutoAktivität, so an already loaded recordset still shows the row until it is
    ''' queried again.
    ''' </summary>
    Friend Function DeleteAutoAktivität(ByVal nAutoAktivitaetenId As Integer) As Boolean

        Dim sSQL As String

        Try

            'Transaktion starten
            ' =====================================================
            dbWorkFlow.Begintrans()

            ' The integer id is added to the statement as text. For example, 42 gives "DELETE FROM
            ' wflowAutoAktivitaeten WHERE AutoAktivitaetenId = 42". An id with no matching row
            ' deletes nothing and still returns True.
            sSQL = "DELETE FROM wflowAutoAktivitaeten WHERE AutoAktivitaetenId = " _
                & nAutoAktivitaetenId.ToString
            ' The statement runs inside the transaction opened just above. CommitTrans makes the
            ' delete permanent only after ExecuteSQL returns without an exception.
            dbWorkFlow.ExecuteSQL(sSQL)

            'Commit Transaktion
            ' =====================================================
            dbWorkFlow.CommitTrans()

            ' True means the statement and the commit both succeeded. It does not mean that a row
            ' existed.
            Return True

        Catch ex As Exception

            '+++ Rollback
            dbWorkFlow.RollBack()

            '+++ Logging
            ErrorLog(ex, "Fehler beim Löschen der AutoAktivität mit der Id '" & nAutoAktivitaetenId.ToString & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)

            ' Reached after RollBack and logging. Any partial work of the transaction has been
            ' undone.
            Return False
        End Try

    End Function
#End Region 'DeleteAutoAktivität

#Region "DeleteAutoAktivitäten"
    ''' <summary>
    ''' Removes every AutoAktivität with the given ArtId in one statement, in the same transaction
    ''' pattern as the delete by id. No row matching is not an error.
    ''' </summary>
    Friend Function DeleteAutoAktivitäten(ByVal nArtId As Integer) As Boolean

        Dim sSQL As String

        Try

            'Transaktion starten
            ' =====================================================
            dbWorkFlow.Begintrans()

            ' For example, ArtId 7 gives "... WHERE ArtId = 7", which deletes all rows of that Art
            ' at once.
            sSQL = "DELETE FROM wflowAutoAktivitaeten WHERE ArtId = " _
                & nArtId.ToString
            dbWorkFlow.ExecuteSQL(sSQL)

            'Commit Transaktion
            ' =====================================================
            dbWorkFlow.CommitTrans()

            Return True

        Catch ex As Exception

            '+++ Rollback
            dbWorkFlow.RollBack()

            '+++ Logging
            ErrorLog(ex, "Fehler beim Löschen der AutoAktivitäten zur Art mit der Id '" & nArtId.ToString & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)

            Return False
        End Try

    End Function
#End Region 'DeleteAutoAktivitäten

#End Region 'Insert, Update und Delete

#End Region 'AutoAktivitäten

#Region "AutoAktivität-WorkFlowAutoAktivitäten"

#Region "WorkFlowAutoAktivität"

#Region "QueryWorkFlowAutoAktivität"
    ''' <summary>
    ''' Loads the link rows of wflowAutoAktivitaetenWorkFlow for one workflow key into
    ''' rsWorkFlowAutoAktivität. This is the same recordset InsertWorkFlowAutoAktivität later adds
    ''' rows to, so this query has to run before that insert.
    ''' </summary>
    Friend Function QueryWorkFlowAutoAktivität(ByVal sWorkFlowKey As String) As Boolean

        Dim nRecordsAffected As Short
        Dim sSQL As String

        Try

            ' The recordset is created only on the first call and then kept in the field. Later
            ' calls reuse the same object and replace its contents.
            If rsWorkFlowAutoAktivität Is Nothing Then _
                rsWorkFlowAutoAktivität = New ALVEDOR.Basics.bnNETDbConn.clsConnRS()

            ' The database is set again on every call, so the recordset always runs against the
            ' current dbWorkFlow connection, even if that object was changed since the last query.
            rsWorkFlowAutoAktivität.Database = dbWorkFlow

            '+++ SQL-Statement zusammenbauen
            sSQL = "SELECT * FROM wflowAutoAktivitaetenWorkFlow" _
            & " WHERE WorkFlowKey = '" & Replace(sWorkFlowKey, "'", "''") & "'"

            '+++ Recordset generieren
            rsWorkFlowAutoAktivität.SQL(sSQL, "GetWorkFlowAutoAktivität", nRecordsAffected, 1)

            '+++ Wurde was Gefunden?
            If nRecordsAffected <> 0 Then
                ' The SQL call reports through nRecordsAffected. Any nonzero value is logged as an
                ' error and the method returns False, while zero returns True with the loaded rows
                ' left in the recordset.
                ErrorLog(Err.GetException, "Fehler beim Abfragen der WorkFlowAutoAktivität zum Schlüssel '" & sWorkFlowKey & "'!", _
                         modErrorLog.enuLogType.Full, _
                         modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                         oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ' Exceptions from building the recordset or running the query end up here. They are
            ' logged with the workflow key, and the method returns False.
            ErrorLog(ex, "Fehler beim Abfragen der WorkFlowAutoAktivität zum Schlüssel '" & sWorkFlowKey & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'QueryWorkFlowAutoAktivität

#End Region 'WorkFlowAutoAktivität

#Region "WorkFlowAutoAktivitäten"

#Region "QueryWorkFlowAutoAktivitäten"
    ''' <summary>
    ''' Loads all link rows of one parent AutoAktivität, ordered by AutoAktivitaetenIdChild. The
    ''' rows go into rsWorkFlowAutoAktivitäten, a different field from the single-key query, so
    ''' loading the children does not replace the rows that InsertWorkFlowAutoAktivität writes
    ''' through.
    ''' </summary>
    Friend Function QueryWorkFlowAutoAktivitäten(ByVal nAutoAktivitätenIdParent As Integer) As Boolean

        Dim nRecordsAffected As Short
        Dim sSQL As String

        Try

            ' This recordset is created on first use and reused afterwards, in the same way as the
            ' single-key variant.
            If rsWorkFlowAutoAktivitäten Is Nothing Then _
                rsWorkFlowAutoAktivitäten = New ALVEDOR.Basics.bnNETDbConn.clsConnRS()

            ' The recordset is rebound to dbWorkFlow on every call before the query runs.
            rsWorkFlowAutoAktivitäten.Database = dbWorkFlow

            '+++ SQL-Statement zusammenbauen
            sSQL = "SELECT * FROM wflowAutoAktivitaetenWorkFlow" _
                 & " WHERE AutoAktivitaetenIdParent = " & nAutoAktivitätenIdParent.ToString _
                 & " ORDER BY AutoAktivitaetenIdChild"

            '+++ Recordset generieren
            rsWorkFlowAutoAktivitäten.SQL(sSQL, "GetWorkFlowAutoAktivitäten", nRecordsAffected, 1)

            '+++ Wurde was Gefunden?
            If nRecordsAffected <> 0 Then
                ' The same rule applies as in the single-key query: a nonzero value from the SQL
                ' call is treated as failure and returns False, and zero returns True.
                ErrorLog(Err.GetException, "Fehler beim Abfragen der WorkFlowAutoAktivitäten zum Parent '" & nAutoAktivitätenIdParent & "'!", _
                         modErrorLog.enuLogType.Full, _
                         modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                         oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der WorkFlowAutoAktivität zum Parent '" & nAutoAktivitätenIdParent & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'QueryWorkFlowAutoAktivitäten

#End Region 'WorkFlowAutoAktivitäten

#Region "Insert, Update und Delete"

#Region "InsertWorkFlowAutoAktivität"
    ''' <summary>
    ''' Adds one link row (workflow key, parent id, child id) through rsWorkFlowAutoAktivität. There
    ''' is no check for an existing row with the same values, so whether duplicates are accepted
    ''' depends on the table itself.
    ''' </summary>
    Friend Function InsertWorkFlowAutoAktivität(ByVal sWorkFlowKey As String, _
                                                ByVal nAutoAktivitätenIdParent As Integer, _
                                                ByVal nAutoAktivitätenIdChild As Integer) As Boolean

        Dim sFunc As String = ""

        Try

            ' This recordset is created only by QueryWorkFlowAutoAktivität. If that query was
            ' never called, the field is Nothing, and the resulting exception is logged as step
            ' "Neuen Datensatz erzeugen".
            With rsWorkFlowAutoAktivität

                sFunc = "Neuen Datensatz erzeugen"
                .AddNew()

                sFunc = "WorkFlowKey füllen"
                .Field("WorkFlowKey") = sWorkFlowKey

                sFunc = "AutoAktivitaetenIdParent füllen"
                .Field("AutoAktivitaetenIdParent") = nAutoAktivitätenIdParent

                sFunc = "AutoAktivitaetenIdChild füllen"
                .Field("AutoAktivitaetenIdChild") = nAutoAktivitätenIdChild

                sFunc = "Datensatz speichern"
                ' Saves the new link row. The three field writes above are lost if this call is
                ' not reached.
                .Update()

                '+++ Schliessen
            End With

            Return True

        Catch ex As Exception
            ' The log names the workflow key and the failing step, and the method returns False
            ' instead of throwing.
            ErrorLog(ex, "Die Daten zur WorkFlowAutoAktivität mit dem Schlüssel '" & sWorkFlowKey & "' konnten nicht gespeichert werden!" & vbCrLf _
                         & "Bei: '" & sFunc & "'", modErrorLog.enuLogType.Full, _
                         modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                         oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'InsertWorkFlowAutoAktivität

#Region "DeleteWorkFlowAutoAktivität"
    ''' <summary>
    ''' Deletes all link rows for one workflow key through dbWorkFlow inside a transaction. The
    ''' loaded recordset is not refreshed.
    ''' </summary>
    Friend Function DeleteWorkFlowAutoAktivität(ByVal sWorkFlowKey As String) As Boolean

        Dim sSQL As String

        Try

            'Transaktion starten
            ' =====================================================
            dbWorkFlow.Begintrans()

            ' Single quotes in the key are doubled so it stays one SQL string literal. For
            ' example, the key A'B becomes 'A''B' in the WHERE clause.
            sSQL = "DELETE FROM wflowAutoAktivitaetenWorkFlow WHERE WorkFlowKey = '" _
                & Replace(sWorkFlowKey, "'", "''") & "'"
            ' The delete runs inside the open transaction. CommitTrans below makes it permanent,
            ' and any exception leads to RollBack in the Catch block.
            dbWorkFlow.ExecuteSQL(sSQL)

            'Commit Transaktion
            ' =====================================================
            dbWorkFlow.CommitTrans()

            Return True

        Catch ex As Exception

            '+++ Rollback
            dbWorkFlow.RollBack()

            '+++ Logging
            ErrorLog(ex, "Fehler beim Löschen der WorkFlowAutoAktivität mit dem Schlüssel '" & sWorkFlowKey & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)

            Return False
        End Try

    End Function
#End Region 'DeleteWorkFlowAutoAktivität

#Region "DeleteWorkFlowAutoAktivitäten"
    ''' <summary>
    ''' Deletes every link row whose parent is the given AutoAktivität, in one transaction. This
    ''' covers all children that QueryWorkFlowAutoAktivitäten would list for that parent.
    ''' </summary>
    Friend Function DeleteWorkFlowAutoAktivitäten(ByVal nAutoAktivitätenIdParent As Integer) As Boolean

        Dim sSQL As String

        Try

            'Transaktion starten
            ' =====================================================
            dbWorkFlow.Begintrans()

            ' The parent id is added as integer text. For example, 15 gives "... WHERE
            ' AutoAktivitaetenIdParent = 15".
            sSQL = "DELETE FROM wflowAutoAktivitaetenWorkFlow" _
                & " WHERE AutoAktivitaetenIdParent = " & nAutoAktivitätenIdParent.ToString
            dbWorkFlow.ExecuteSQL(sSQL)

            'Commit Transaktion
            ' =====================================================
            dbWorkFlow.CommitTrans()

            Return True

        Catch ex As Exception

            '+++ Rollback
            dbWorkFlow.RollBack()

            '+++ Logging
            ErrorLog(ex, "Fehler beim Löschen der WorkFlowAutoAktivitäten zum Parent mit der Id '" & nAutoAktivitätenIdParent.ToString & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)

            Return False
        End Try

    End Function
#End Region 'DeleteWorkFlowAutoAktivitäten

#End Region 'Insert, Update und Delete

#End Region 'AutoAktivität-WorkFlowAutoAktivitäten

#Region "Aktivität-AutoAktivität"

#Region "AktivitätToAutoAktivität"

#Region "QueryAktivitätToAutoAktivität"
    ''' <summary>
    ''' Loads the rows of wflowAktivitaetenToAutoAktivitaeten for one key into
    ''' rsAktivitätToAutoAktivität. This is the recordset InsertAktivitätToAutoAktivität writes
    ''' through, so this query must come first.
    ''' </summary>
    Friend Function QueryAktivitätToAutoAktivität(ByVal sAktivitätToAutoAktivitätenKey As String) As Boolean

        Dim nRecordsAffected As Short
        Dim sSQL As String

        Try

            ' The recordset is created once and kept in the field for later queries and for the
            ' insert.
            If rsAktivitätToAutoAktivität Is Nothing Then _
                rsAktivitätToAutoAktivität = New ALVEDOR.Basics.bnNETDbConn.clsConnRS()

            ' The recordset is rebound to dbWorkFlow on every call, so the query uses the current
            ' connection.
            rsAktivitätToAutoAktivität.Database = dbWorkFlow

            '+++ SQL-Statement zusammenbauen
            sSQL = "SELECT * FROM wflowAktivitaetenToAutoAktivitaeten" _
            & " WHERE AktivitaetenToAutoAktivitaetenKey = '" & Replace(sAktivitätToAutoAktivitätenKey, "'", "''") & "'"

            '+++ Recordset generieren
            rsAktivitätToAutoAktivität.SQL(sSQL, "GetAktivitätToAutoAktivität", nRecordsAffected, 1)

            '+++ Wurde was Gefunden?
            If nRecordsAffected <> 0 Then
                ' A nonzero value from the SQL call is logged as a query error and returns False.
                ' Zero returns True and leaves the loaded rows available.
                ErrorLog(Err.GetException, "Fehler beim Abfragen der AktivitätToAutoAktivität zum Schlüssel '" & sAktivitätToAutoAktivitätenKey & "'!", _
                         modErrorLog.enuLogType.Full, _
                         modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                         oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der AktivitätToAutoAktivität zum Schlüssel '" & sAktivitätToAutoAktivitätenKey & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'QueryAktivitätToAutoAktivität

#End Region 'AktivitätToAutoAktivität

#Region "AktivitätToAutoAktivitäten"

#Region "QueryAktivitätToAutoAktivitäten"
    ''' <summary>
    ''' Loads all AutoAktivität assignments of one activity, ordered by AutoAktivitaetenId, into
    ''' rsAktivitätToAutoAktivitäten. This field is separate from the single-key recordset used by
    ''' the insert.
    ''' </summary>
    Friend Function QueryAktivitätToAutoAktivitäten(ByVal nAktivitätenId As Integer) As Boolean

        Dim nRecordsAffected As Short
        Dim sSQL As String

        Try

            ' The recordset is created on first use and reused by later calls.
            If rsAktivitätToAutoAktivitäten Is Nothing Then _
                rsAktivitätToAutoAktivitäten = New ALVEDOR.Basics.bnNETDbConn.clsConnRS()

            rsAktivitätToAutoAktivitäten.Database = dbWorkFlow

            '+++ SQL-Statement zusammenbauen
            sSQL = "SELECT * FROM wflowAktivitaetenToAutoAktivitaeten" _
                 & " WHERE AktivitaetenId = " & nAktivitätenId.ToString _
                 & " ORDER BY AutoAktivitaetenId"

            '+++ Recordset generieren
            rsAktivitätToAutoAktivitäten.SQL(sSQL, "GetAktivitätToAutoAktivitäten", nRecordsAffected, 1)

            '+++ Wurde was Gefunden?
            If nRecordsAffected <> 0 Then
                ' The same rule as in the other queries applies: a nonzero value from the SQL call
                ' means False and a log entry, and zero means True.
                ErrorLog(Err.GetException, "Fehler beim Abfragen der AutoAktivitäten zur Aktivität '" & nAktivitätenId.ToString & "'!", _
                         modErrorLog.enuLogType.Full, _
                         modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                         oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der AutoAktivitäten zur Aktivität '" & nAktivitätenId.ToString & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'QueryAktivitätToAutoAktivitäten

#End Region 'AktivitätToAutoAktivitäten

#Region "Insert, Update und Delete"

#Region "InsertAktivitätToAutoAktivität"
    ''' <summary>
    ''' Adds one row that assigns an AutoAktivität to an activity under the given key. It writes
    ''' through rsAktivitätToAutoAktivität, which QueryAktivitätToAutoAktivität must have created
    ''' and opened beforehand.
    ''' </summary>
    Friend Function InsertAktivitätToAutoAktivität(ByVal sAktivitätToAutoAktivitätenKey As String, _
                                                   ByVal nAktivitätenId As Integer, _
                                                   ByVal nAutoAktivitätenId As Integer) As Boolean

        Dim sFunc As String = ""

        Try

            ' If the field is still Nothing because no query ran, AddNew throws. The failure is
            ' logged with step "Neuen Datensatz erzeugen", and the method returns False.
            With rsAktivitätToAutoAktivität

                sFunc = "Neuen Datensatz erzeugen"
                .AddNew()

                sFunc = "AktivitaetenToAutoAktivitaetenKey füllen"
                .Field("AktivitaetenToAutoAktivitaetenKey") = sAktivitätToAutoAktivitätenKey
                sFunc = "AktivitaetenId füllen"
                .Field("AktivitaetenId") = nAktivitätenId
                sFunc = "AutoAktivitaetenId füllen"
                .Field("AutoAktivitaetenId") = nAutoAktivitätenId

                sFunc = "Datensatz speichern"
                ' Saves the new row. Until this call the three assigned fields exist only in the
                ' recordset.
                .Update()

                '+++ Schliessen
            End With

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Die Daten zur AktivitätToAutoAktivität mit dem Schlüssel '" & sAktivitätToAutoAktivitätenKey & "' konnten nicht gespeichert werden!" & vbCrLf _
                         & "Bei: '" & sFunc & "'", modErrorLog.enuLogType.Full, _
                         modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                         oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'InsertAktivitätToAutoAktivität

#Region "DeleteAktivitätToAutoAktivität"
    ''' <summary>
    ''' Deletes the assignment rows for one key through dbWorkFlow inside a transaction. A key with
    ''' no rows deletes nothing and still returns True.
    ''' </summary>
    Friend Function DeleteAktivitätToAutoAktivität(ByVal sAktivitätToAutoAktivitätenKey As String) As Boolean

        Dim sSQL As String

        Try

            'Transaktion starten
            ' =====================================================
            dbWorkFlow.Begintrans()

            ' Single quotes in the key are doubled before it is placed in the literal, in the same
            ' way as in the workflow key delete.
            sSQL = "DELETE FROM wflowAktivitaetenToAutoAktivitaeten" _
                 & " WHERE AktivitaetenToAutoAktivitaetenKey = '" & Replace(sAktivitätToAutoAktivitätenKey, "'", "''") & "'"
            dbWorkFlow.ExecuteSQL(sSQL)

            'Commit Transaktion
            ' =====================================================
            dbWorkFlow.CommitTrans()

            Return True

        Catch ex As Exception

            '+++ Rollback
            dbWorkFlow.RollBack()

            '+++ Logging
            ErrorLog(ex, "Fehler beim Löschen der AktivitätToAutoAktivität mit dem Schlüssel '" & sAktivitätToAutoAktivitätenKey & "'!", _
                     modErrorLog.enuLogType.Full, _
                     modErrorLog.enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                     oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)

            ' Reached after RollBack and logging. The caller sees only False, because the
            ' exception is not rethrown.
            Return False
        End Try

    End Function
#End Region 'DeleteAktivitätToAutoAktivität

#End Region 'Insert, Update und Delete

#End Region 'Aktivität-AutoAktivität

End Class
