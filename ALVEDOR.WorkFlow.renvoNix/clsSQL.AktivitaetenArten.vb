' Writes activity rows and reads or writes activity-type rows in the workflow database, using
' record-set objects held as fields of the class. The two activity update methods change whatever
' row rsAktivität is positioned on, so the caller must load and position that record set first;
' neither method runs a query. The query methods build SQL, create their record set on first use,
' bind it to dbWorkFlow and leave the result in rsArten, rsArtId or rsArt for later code to read.
' InsertArt appends through rsArt, so QueryArt must have created and bound it first. Most methods
' catch errors, log them through ErrorLog and return False instead of throwing.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETDbConn

Partial Friend Class clsSQL

    ''' <summary>
    ''' Copies every property of oNewAktivität into the current row of rsAktivität and saves it.
    ''' Before each assignment, sStep is set to a readable step name, so the error log shows which
    ''' column failed. The parameter is ByRef but is only read. AktivitaetenId is not written, so
    ''' the row being changed is whichever one the record set is already on.
    ''' </summary>
    Friend Function UpdateAktivität(ByRef oNewAktivität As Aktivitaet) As Boolean
        Dim sStep As String = ""
        ' rs is a second reference to the same shared clsConnRS object, not a copy, so the edits
        ' below change rsAktivität itself.
        Dim rs As clsConnRS = rsAktivität

        Try
            With rs
                sStep = "Datensatz bearbeiten"
                ' Edit puts the current row into edit mode. The record set must already be
                ' positioned, because nothing here moves it.
                .Edit()

                sStep = "AdrNrGes füllen"
                .Field("AdrNrGes") = oNewAktivität.AdrNrGes

                sStep = "Vorgang füllen"
                .Field("Vorgang") = oNewAktivität.Vorgang

                sStep = "VorgangsNr füllen"
                .Field("VorgangsNr") = oNewAktivität.VorgangsNr

                sStep = "VorgangsNr2 füllen"
                .Field("VorgangsNr2") = oNewAktivität.VorgangsNr2

                sStep = "Art füllen"
                ' Only the first entry of Art is stored, and the column receives its ArtId, not
                ' its name. If that index access throws, the Catch logs the step "Art füllen" and
                ' the method returns False.
                .Field("Art") = oNewAktivität.Art(0).ArtId

                sStep = "Status füllen"
                .Field("Status") = oNewAktivität.Status

                sStep = "Betreff füllen"
                .Field("Betreff") = oNewAktivität.Betreff

                sStep = "Eigentümer füllen"
                ' Both owner columns are written under the single step label "Eigentümer füllen",
                ' so a failure on VorherigerEigentuemer is logged under that label.
                .Field("Eigentuemer") = oNewAktivität.Eigentümer
                .Field("VorherigerEigentuemer") = oNewAktivität.VorherigerEigentümer
                sStep = "Priorität füllen"
                ' As with Art, only the first Priorität entry is used, and its PrioritaetenId is
                ' the value stored.
                .Field("Prioritaet") = oNewAktivität.Priorität(0).PrioritaetenId

                sStep = "BenutzerFeld1 füllen"
                .Field("BenutzerFeld1") = oNewAktivität.BenutzerFeld1

                sStep = "BenutzerFeld2 füllen"
                .Field("BenutzerFeld2") = oNewAktivität.BenutzerFeld2

                sStep = "BenutzerFeld3 füllen"
                .Field("BenutzerFeld3") = oNewAktivität.BenutzerFeld3

                sStep = "BenutzerFeld4 füllen"
                .Field("BenutzerFeld4") = oNewAktivität.BenutzerFeld4

                sStep = "BenutzerFeld5 füllen"
                .Field("BenutzerFeld5") = oNewAktivität.BenutzerFeld5

                sStep = "BenutzerFeld6 füllen"
                .Field("BenutzerFeld6") = oNewAktivität.BenutzerFeld6

                sStep = "BenutzerFeld7 füllen"
                .Field("BenutzerFeld7") = oNewAktivität.BenutzerFeld7

                sStep = "BenutzerFeld8 füllen"
                .Field("BenutzerFeld8") = oNewAktivität.BenutzerFeld8

                sStep = "BenutzerFeld9 füllen"
                .Field("BenutzerFeld9") = oNewAktivität.BenutzerFeld9

                sStep = "BenutzerFeld10 füllen"
                .Field("BenutzerFeld10") = oNewAktivität.BenutzerFeld10

                sStep = "BenutzerFeld11 füllen"
                .Field("BenutzerFeld11") = oNewAktivität.BenutzerFeld11

                sStep = "BenutzerFeld12 füllen"
                .Field("BenutzerFeld12") = oNewAktivität.BenutzerFeld12

                sStep = "BenutzerFeld13 füllen"
                .Field("BenutzerFeld13") = oNewAktivität.BenutzerFeld13

                sStep = "BenutzerFeld14 füllen"
                .Field("BenutzerFeld14") = oNewAktivität.BenutzerFeld14

                sStep = "BenutzerFeld15 füllen"
                .Field("BenutzerFeld15") = oNewAktivität.BenutzerFeld15

                sStep = "BenutzerFeld16 füllen"
                .Field("BenutzerFeld16") = oNewAktivität.BenutzerFeld16

                sStep = "BenutzerFeld17 füllen"
                .Field("BenutzerFeld17") = oNewAktivität.BenutzerFeld17

                sStep = "BenutzerFeld18 füllen"
                .Field("BenutzerFeld18") = oNewAktivität.BenutzerFeld18

                sStep = "BenutzerFeld19 füllen"
                .Field("BenutzerFeld19") = oNewAktivität.BenutzerFeld19

                sStep = "BenutzerFeld20 füllen"
                .Field("BenutzerFeld20") = oNewAktivität.BenutzerFeld20

                sStep = "AbteilungsNr füllen"
                .Field("AbteilungsNr") = oNewAktivität.AbteilungsNr

                sStep = "Selekt füllen"
                ' Only the first Selekt entry is used, and its SelektId goes into the column.
                .Field("Selekt") = oNewAktivität.Selekt(0).SelektId

                sStep = "DatumÄnderung füllen"
                .Field("DatumAenderung") = oNewAktivität.DatumÄnderung

                sStep = "UserAenderung füllen"
                .Field("UserAenderung") = oNewAktivität.UserÄnderung

                sStep = "DatumErledigt füllen"
                .Field("DatumErledigt") = oNewAktivität.DatumErledigt

                sStep = "UserErledigt füllen"
                .Field("UserErledigt") = oNewAktivität.UserErledigt

                sStep = "DatumWiedervorlage füllen"
                .Field("DatumWiedervorlage") = oNewAktivität.DatumWiederVorlage

                sStep = "TerminId füllen"
                .Field("TerminId") = oNewAktivität.TerminId

                sStep = "Checkliste füllen"
                .Field("CheckListe") = oNewAktivität.CheckListe

                sStep = "AktiveRueckmeldungArt füllen"
                .Field("AktiveRueckmeldungArt") = oNewAktivität.AktiveRueckmeldungArt

                sStep = "AktiveRueckmeldungUser füllen"
                .Field("AktiveRueckmeldungUser") = oNewAktivität.AktiveRueckmeldungUser
                ' These two deadline columns have no step label of their own, so a failure on
                ' either is logged as "AktiveRueckmeldungUser füllen".
                .Field("DatumZuErledigenBis") = oNewAktivität.DatumZuErledigenBis
                .Field("UserZuErledigenBis") = oNewAktivität.UserZuErledigenBis

                sStep = "ArchivId füllen"
                .Field("ArchivId") = oNewAktivität.ArchivId

                ' WorkItemId is written only when bAlvedorIntern is set. Otherwise the column
                ' keeps the value already in the row.
                If oWorkFlowSrv.bAlvedorIntern Then
                    sStep = "WorkItemId füllen"
                    ' Not written when bAlvedorIntern is False. In that case the column keeps its
                    ' existing value.
                    .Field("WorkItemId") = oNewAktivität.WorkItemId
                End If

                sStep = "ProjektAmpelKennzeichen füllen"
                .Field("ProjektAmpelKennzeichen") = oNewAktivität.ProjektAmpelKennzeichen

                sStep = "ProjektAmpelSortierung füllen"
                .Field("ProjektAmpelSortierung") = oNewAktivität.ProjektAmpelSortierung

                sStep = "ProjektAmpelAnzahlTage füllen"
                .Field("ProjektAmpelAnzahlTage") = oNewAktivität.ProjektAmpelAnzahlTage

                sStep = "Privat füllen"
                .Field("Privat") = oNewAktivität.Privat

                sStep = "ErfassungsArt füllen"
                .Field("ErfassungsArt") = oNewAktivität.ErfassungsArt

                sStep = "Datensatz speichern"
                ' Update saves all the field values assigned above to the current row. A failure
                ' here is logged as "Datensatz speichern".
                .Update()
            End With

            UpdateAktivität = True
        Catch ex As Exception
            ' The message identifies the activity by oNewAktivität.AktivitaetenId and appends the
            ' last step reached. The exception is not rethrown, so callers see only the False
            ' result.
            ErrorLog(ex, "Die Aktivität mit der Id '" & oNewAktivität.AktivitaetenId & "' konnte nicht geändert werden!" & vbCrLf _
                         & "Bei: '" & sStep & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)

            UpdateAktivität = False
        End Try
    End Function

    ''' <summary>
    ''' Sets only the CheckListe column on the row rsAktivität is currently positioned on, then
    ''' saves. nAktivitaetenId does not select the row; it only appears in the error message. No
    ''' Edit call is made here, unlike UpdateAktivität.
    ''' </summary>
    Friend Function UpdateChecklistenStatus(ByVal nCheckListe As clsWorkFlowSrv.enuCheckListe, ByVal nAktivitaetenId As Integer) As Boolean
        Dim sStep As String = ""
        Dim rs As clsConnRS = rsAktivität

        Try
            With rs
                sStep = "Checkliste füllen"
                ' The enum value goes into the field as is. Option Strict Off allows the
                ' assignment without an explicit conversion.
                .Field("CheckListe") = nCheckListe

                sStep = "Datensatz speichern"
                .Update()
            End With

            UpdateChecklistenStatus = True
        Catch ex As Exception
            ErrorLog(ex, "Der Checklisten-Status der Aktivität mit der Id '" & nAktivitaetenId & "' konnte nicht geändert werden!" & vbCrLf _
                         & "Bei: '" & sStep & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)

            UpdateChecklistenStatus = False
        End Try
    End Function


    ''' <summary>
    ''' Bypasses the record sets and runs one UPDATE directly on dbWorkFlow. Both IDs are integers
    ''' turned into text with ToString, so no quoting is needed. For example, 42 and 7 give "UPDATE
    ''' wflowAktivitaeten SET ArchivId = 7 WHERE AktivitaetenId = 42". There is no Try block, so an
    ''' exception from ExecuteSQL goes to the caller. Otherwise the method returns True, even when
    ''' no row matches.
    ''' </summary>
    Friend Function UpdateArchivId(ByVal nAktiviätenId As Integer, ByVal nArchivId As Integer) As Boolean
        Dim sSQL As String = "UPDATE wflowAktivitaeten SET ArchivId = " & nArchivId.ToString _
                                                  & " WHERE AktivitaetenId = " & nAktiviätenId.ToString
        dbWorkFlow.ExecuteSQL(sSQL, Nothing)
        UpdateArchivId = True
    End Function


    ''' <summary>
    ''' Runs a single DELETE inside a transaction on dbWorkFlow: commit on success, roll back and
    ''' log in the Catch. An ID with no matching row still commits and returns True.
    ''' </summary>
    Friend Function DeleteAktivität(ByVal nAktivitaetenId As Integer) As Boolean
        Dim sSQL As String

        Try
            ' The transaction must be open before ExecuteSQL, so that the RollBack in the Catch
            ' has something to undo.
            dbWorkFlow.Begintrans()

            sSQL = "DELETE FROM wflowAktivitaeten WHERE AktivitaetenId = " & nAktivitaetenId.ToString
            dbWorkFlow.ExecuteSQL(sSQL, Nothing)

            dbWorkFlow.CommitTrans()

            DeleteAktivität = True
        Catch ex As Exception
            ' Letzte Transaktion zurücknehmen
            dbWorkFlow.RollBack()

            ' Fehler anzeigen
            ErrorLog(ex, "Fehler beim Löschen der Aktivität mit der Id '" & nAktivitaetenId.ToString & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            DeleteAktivität = False
        End Try
    End Function


    ''' <summary>
    ''' Loads every activity type with ArtId greater than 0, sorted by name, into rsArten. Rows with
    ''' ArtId 0 or below are always left out.
    ''' </summary>
    Friend Function QueryArten() As Boolean
        Dim nError As Short
        Dim sSQL As String

        Try
            ' rsArten is created only once and then reused. Every QueryArten call, including the
            ' overload, replaces its contents, so the last call decides what rsArten holds.
            If rsArten Is Nothing Then
                rsArten = New clsConnRS
            End If

            ' The database is reassigned on every call, so a reused record set always points at
            ' dbWorkFlow.
            rsArten.Database = dbWorkFlow
            sSQL = "SELECT *  FROM wflowArten WHERE ArtId > 0 ORDER BY Art "

            ' SQL reports failure through the nError output argument instead of throwing. A
            ' nonzero value is treated as an error.
            rsArten.SQL(sSQL, "GetArten", nError, 1)
            If nError <> 0 Then
                ' No exception object exists in this path, so Err.GetException supplies whatever
                ' the Err object currently holds for the log.
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Arten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                QueryArten = False
                Exit Function
            End If
            QueryArten = True
        Catch ex As Exception

            ErrorLog(ex, "Fehler beim Abfragen der Arten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            QueryArten = False
        End Try
    End Function

    ''' <summary>
    ''' Same as the parameterless QueryArten, but it keeps only types whose TerminAktivitaet is
    ''' nonzero when bTerminArt is True, or exactly zero when False. It shares rsArten with the
    ''' other overload.
    ''' </summary>
    Friend Function QueryArten(ByVal bTerminArt As Boolean) As Boolean
        Dim nError As Short
        Dim sSQL As String

        Try
            If rsArten Is Nothing Then
                rsArten = New clsConnRS
            End If

            rsArten.Database = dbWorkFlow
            sSQL = "SELECT *  FROM wflowarten "
            If bTerminArt Then
                sSQL = sSQL & "WHERE TerminAktivitaet <> 0 "
            Else
                sSQL = sSQL & "WHERE TerminAktivitaet = 0 "
            End If
            ' With bTerminArt True, the finished text is "SELECT *  FROM wflowarten WHERE
            ' TerminAktivitaet <> 0 AND ArtId > 0 ORDER BY Art ". The AND part is added in both
            ' branches.
            sSQL = sSQL & "AND ArtId > 0 ORDER BY Art "

            rsArten.SQL(sSQL, "GetArtenTerminArt", nError, 1)
            If nError <> 0 Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Arten (Termin-Art=" & bTerminArt.ToString & ")!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                QueryArten = False
                Exit Function
            End If
            QueryArten = True
        Catch ex As Exception

            ErrorLog(ex, "Fehler beim Abfragen der Arten (Termin-Art=" & bTerminArt.ToString & ")!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            QueryArten = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up type IDs by name into rsArtId. eEqual needs an exact name, and eLike matches the
    ''' text anywhere in the name. Several rows can match; they are ordered by ArtId, so the lowest
    ''' comes first.
    ''' </summary>
    Friend Function QueryArtID(ByVal sArt As String, ByVal nOperator As enuOperator) As Boolean
        Dim nError As Short
        Dim sSQL As String

        Try
            If rsArtId Is Nothing Then
                rsArtId = New clsConnRS
            End If

            rsArtId.Database = dbWorkFlow
            sSQL = "SELECT ArtId " & " FROM wflowArten "
            ' Any other operator value adds no WHERE clause, so every ArtId in wflowArten is
            ' returned.
            Select Case nOperator
                Case enuOperator.eEqual
                    sSQL = sSQL & "WHERE Art = '" & SQLReplace(sArt) & "' "
                Case enuOperator.eLike
                    ' sArt goes through SQLReplace before it is placed between the quotes. For
                    ' example, "Mail" with eLike gives "SELECT ArtId  FROM wflowArten WHERE Art
                    ' LIKE '%Mail%' ORDER BY ArtId ".
                    sSQL = sSQL & "WHERE Art LIKE '%" & SQLReplace(sArt) & "%' "
            End Select
            sSQL = sSQL & "ORDER BY ArtId "

            rsArtId.SQL(sSQL, "GetArtID", nError, 1)
            If nError <> 0 Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der ID zur Art '" & sArt & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                QueryArtID = False
                Exit Function
            End If
            QueryArtID = True
        Catch ex As Exception

            ErrorLog(ex, "Fehler beim Abfragen der ID zur Art '" & sArt & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            QueryArtID = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the type row or rows with the given ArtId into rsArt. This call also creates and binds
    ''' rsArt, which InsertArt later appends to.
    ''' </summary>
    Friend Function QueryArt(ByVal nArtId As Integer) As Boolean
        Dim nError As Short
        Dim sSQL As String

        Try
            If rsArt Is Nothing Then
                rsArt = New clsConnRS
            End If

            rsArt.Database = dbWorkFlow
            sSQL = "SELECT * " _
                   & " FROM wflowarten" _
                   & " WHERE ArtId = " & nArtId.ToString _
                   & " ORDER BY Art "

            rsArt.SQL(sSQL, "GetArt", nError, 1)
            If nError <> 0 Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Art zur Id '" & nArtId.ToString & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                QueryArt = False
                Exit Function
            End If
            QueryArt = True
        Catch ex As Exception

            ErrorLog(ex, "Fehler beim Abfragen der Art zur Id '" & nArtId.ToString & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            QueryArt = False
        End Try
    End Function

    ''' <summary>
    ''' Appends a new type row through rsArt, so QueryArt must have run first. If rsArt is still
    ''' Nothing, AddNew fails, the Catch logs "Neuen Datensatz hinzufügen" and the method returns
    ''' False. ArtId is not assigned here.
    ''' </summary>
    Friend Function InsertArt(ByRef oNewArt As Art) As Boolean
        Dim sStep As String = ""
        Dim rs As clsConnRS = rsArt

        Try
            With rs
                sStep = "Neuen Datensatz hinzufügen"
                ' AddNew starts a blank row. Field values set afterwards belong to that row until
                ' Update saves it.
                .AddNew()

                sStep = "Art füllen"
                .Field("Art") = oNewArt.Art

                sStep = "Hintergrundfarbe füllen"
                .Field("HintergrundFarbe") = oNewArt.HintergrundFarbe

                sStep = "Textfarbe füllen"
                .Field("TextFarbe") = oNewArt.TextFarbe

                sStep = "TerminAktivitaet füllen"
                .Field("TerminAktivitaet") = oNewArt.TerminAktivitaet

                sStep = "Betreff füllen"
                .Field("Betreff") = oNewArt.Betreff

                sStep = "CheckListe füllen"
                .Field("CheckListe") = oNewArt.CheckListe

                sStep = "BenutzerFeld1Bezeichnung füllen"
                .Field("BenutzerFeld1Bezeichnung") = oNewArt.BenutzerFeld1Bezeichnung

                sStep = "BenutzerFeld2Bezeichnung füllen"
                .Field("BenutzerFeld2Bezeichnung") = oNewArt.BenutzerFeld2Bezeichnung

                sStep = "BenutzerFeld3Bezeichnung füllen"
                .Field("BenutzerFeld3Bezeichnung") = oNewArt.BenutzerFeld3Bezeichnung

                sStep = "BenutzerFeld4Bezeichnung füllen"
                .Field("BenutzerFeld4Bezeichnung") = oNewArt.BenutzerFeld4Bezeichnung

                sStep = "BenutzerFeld5Bezeichnung füllen"
                .Field("BenutzerFeld5Bezeichnung") = oNewArt.BenutzerFeld5Bezeichnung

                sStep = "BenutzerFeld6Bezeichnung füllen"
                .Field("BenutzerFeld6Bezeichnung") = oNewArt.BenutzerFeld6Bezeichnung

                sStep = "BenutzerFeld7Bezeichnung füllen"
                .Field("BenutzerFeld7Bezeichnung") = oNewArt.BenutzerFeld7Bezeichnung

                sStep = "BenutzerFeld8Bezeichnung füllen"
                .Field("BenutzerFeld8Bezeichnung") = oNewArt.BenutzerFeld8Bezeichnung

                sStep = "BenutzerFeld9Bezeichnung füllen"
                .Field("BenutzerFeld9Bezeichnung") = oNewArt.BenutzerFeld9Bezeichnung

                sStep = "BenutzerFeld10Bezeichnung füllen"
                .Field("BenutzerFeld10Bezeichnung") = oNewArt.BenutzerFeld10Bezeichnung

                ' Format columns are written for user fields 1 to 10 only, while label columns are
                ' written for fields 1 to 20.
                sStep = "BenutzerFeld1Format füllen"
                .Field("BenutzerFeld1Format") = oNewArt.BenutzerFeld1Format

                sStep = "BenutzerFeld2Format füllen"
                .Field("BenutzerFeld2Format") = oNewArt.BenutzerFeld2Format

                sStep = "BenutzerFeld3Format füllen"
                .Field("BenutzerFeld3Format") = oNewArt.BenutzerFeld3Format

                sStep = "BenutzerFeld4Format füllen"
                .Field("BenutzerFeld4Format") = oNewArt.BenutzerFeld4Format

                sStep = "BenutzerFeld5Format füllen"
                .Field("BenutzerFeld5Format") = oNewArt.BenutzerFeld5Format

                sStep = "BenutzerFeld6Format füllen"
                .Field("BenutzerFeld6Format") = oNewArt.BenutzerFeld6Format

                sStep = "BenutzerFeld7Format füllen"
                .Field("BenutzerFeld7Format") = oNewArt.BenutzerFeld7Format

                sStep = "BenutzerFeld8Format füllen"
                .Field("BenutzerFeld8Format") = oNewArt.BenutzerFeld8Format

                sStep = "BenutzerFeld9Format füllen"
                .Field("BenutzerFeld9Format") = oNewArt.BenutzerFeld9Format

                sStep = "BenutzerFeld10Format füllen"
                .Field("BenutzerFeld10Format") = oNewArt.BenutzerFeld10Format

                sStep = "BenutzerFeld11Bezeichnung füllen"
                .Field("BenutzerFeld11Bezeichnung") = oNewArt.BenutzerFeld11Bezeichnung

                sStep = "BenutzerFeld12Bezeichnung füllen"
                .Field("BenutzerFeld12Bezeichnung") = oNewArt.BenutzerFeld12Bezeichnung

                sStep = "BenutzerFeld13Bezeichnung füllen"
                .Field("BenutzerFeld13Bezeichnung") = oNewArt.BenutzerFeld13Bezeichnung

                sStep = "BenutzerFeld14Bezeichnung füllen"
                .Field("BenutzerFeld14Bezeichnung") = oNewArt.BenutzerFeld14Bezeichnung

                sStep = "BenutzerFeld15Bezeichnung füllen"
                .Field("BenutzerFeld15Bezeichnung") = oNewArt.BenutzerFeld15Bezeichnung

                sStep = "BenutzerFeld16Bezeichnung füllen"
                .Field("BenutzerFeld16Bezeichnung") = oNewArt.BenutzerFeld16Bezeichnung

                sStep = "BenutzerFeld17Bezeichnung füllen"
                .Field("BenutzerFeld17Bezeichnung") = oNewArt.BenutzerFeld17Bezeichnung

                sStep = "BenutzerFeld18Bezeichnung füllen"
                .Field("BenutzerFeld18Bezeichnung") = oNewArt.BenutzerFeld18Bezeichnung

                sStep = "BenutzerFeld19Bezeichnung füllen"
                .Field("BenutzerFeld19Bezeichnung") = oNewArt.BenutzerFeld19Bezeichnung

                sStep = "BenutzerFeld20Bezeichnung füllen"
                .Field("BenutzerFeld20Bezeichnung") = oNewArt.BenutzerFeld20Bezeichnung

                sStep = "FormularPfad füllen"
                .Field("FormularPfad") = oNewArt.FormularPfad

                sStep = "AutoArchivierung füllen"
                .Field("AutoArchivierung") = oNewArt.AutoArchivierung

                sStep = "ArchivOrdnerId füllen"
                .Field("ArchivOrdnerId") = oNewArt.ArchivOrdnerId

                sStep = "Datensatz speichern"
                ' A failure while saving is logged as "Datensatz speichern", and the row is not
                ' reported as created.
                .Update()
            End With

            InsertArt = True
        Catch ex As Exception
            ' The log names the type by oNewArt.Art and appends the last step reached before the
            ' failure.
            ErrorLog(ex, "Die Art '" & oNewArt.Art & "' konnte nicht angelegt werden!" & vbCrLf _
                       & "Bei: '" & sStep & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)

            InsertArt = False
        End Try
    End Function

End Class
