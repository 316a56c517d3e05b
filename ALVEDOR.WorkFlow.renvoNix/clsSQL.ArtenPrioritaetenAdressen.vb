' Reads and writes the workflow tables for activity types, priorities and the addresses attached
' to activities, using the recordset fields of this partial class and the dbWorkFlow connection.
' Each query method creates its recordset on first use, binds it to dbWorkFlow, runs a generated
' SQL statement and leaves the rows in that field for the caller to read, returning only success
' or failure. The insert and update methods write into whatever row the matching recordset
' currently holds, so a query such as QueryPriorität or QueryAdresse has to position it first.
' Failures, whether reported through nError or thrown, go to ErrorLog with the login, application
' name and log file of oWorkFlowSrv and come back as False instead of an exception.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETBasics

Partial Friend Class clsSQL

    '-----------------------------------------------------------------------------
    ' Deklarationen
    '-----------------------------------------------------------------------------
    '
    '
    '-----------------------------------------------------------------------------
    ' Datenbankverbindungen
    '-----------------------------------------------------------------------------
    '
    '
    '-----------------------------------------------------------------------------
    ' Recordsets
    '-----------------------------------------------------------------------------
    '
    '


#Region "WfArt"
#Region "Update"
    '----------------------------------------------------------------------------
    ' Art ändern
    '
    ' Parameter:    oNewArt           Zu ändernde Art
    '
    ' Ergebnis:     Boolean           Status der Ausführung (True / False)
    '
    ' Exceptions:   intern abgefangen
    '----------------------------------------------------------------------------
    '
    Friend Function UpdateArt(ByRef oNewArt As Art) As Boolean
        '
        Dim sDebug As String = ""
        '
        Try
            '
            With rsArt
                '
                sDebug = "Art füllen"
                ' Copies the properties of the Art object onto the current row of rsArt and saves
                ' that row with Update. No row is selected here, so rsArt must already hold the
                ' record to change. sDebug is set before each assignment, so if a field write
                ' throws (for example an unknown column or a value the column rejects) the log
                ' message names the step that failed.
                .Field("Art") = oNewArt.Art
                '
                sDebug = "HintergrundFarbe füllen"
                .Field("HintergrundFarbe") = oNewArt.HintergrundFarbe
                '
                sDebug = "TextFarbe füllen"
                .Field("TextFarbe") = oNewArt.TextFarbe
                '
                sDebug = "TerminAktivitaet füllen"
                .Field("TerminAktivitaet") = oNewArt.TerminAktivitaet
                '
                sDebug = "Betreff füllen"
                .Field("Betreff") = oNewArt.Betreff
                '
                sDebug = "CheckListe füllen"
                .Field("CheckListe") = oNewArt.CheckListe
                '
                sDebug = "BenutzerFeld1Bezeichnung füllen"
                .Field("BenutzerFeld1Bezeichnung") = oNewArt.BenutzerFeld1Bezeichnung
                '
                sDebug = "BenutzerFeld2Bezeichnung füllen"
                .Field("BenutzerFeld2Bezeichnung") = oNewArt.BenutzerFeld2Bezeichnung
                '
                sDebug = "BenutzerFeld3Bezeichnung füllen"
                .Field("BenutzerFeld3Bezeichnung") = oNewArt.BenutzerFeld3Bezeichnung
                '
                sDebug = "BenutzerFeld4Bezeichnung füllen"
                .Field("BenutzerFeld4Bezeichnung") = oNewArt.BenutzerFeld4Bezeichnung
                '
                sDebug = "BenutzerFeld5Bezeichnung füllen"
                .Field("BenutzerFeld5Bezeichnung") = oNewArt.BenutzerFeld5Bezeichnung
                '
                sDebug = "BenutzerFeld6Bezeichnung füllen"
                .Field("BenutzerFeld6Bezeichnung") = oNewArt.BenutzerFeld6Bezeichnung
                '
                sDebug = "BenutzerFeld7Bezeichnung füllen"
                .Field("BenutzerFeld7Bezeichnung") = oNewArt.BenutzerFeld7Bezeichnung
                '
                sDebug = "BenutzerFeld8Bezeichnung füllen"
                .Field("BenutzerFeld8Bezeichnung") = oNewArt.BenutzerFeld8Bezeichnung
                '
                sDebug = "BenutzerFeld9Bezeichnung füllen"
                .Field("BenutzerFeld9Bezeichnung") = oNewArt.BenutzerFeld9Bezeichnung
                '
                sDebug = "BenutzerFeld1Format füllen"
                ' The Format columns are filled in the same way as the Bezeichnung columns, one
                ' column per property with the same name. A failure partway leaves the earlier
                ' columns of the row already assigned.
                .Field("BenutzerFeld1Format") = oNewArt.BenutzerFeld1Format
                '
                sDebug = "BenutzerFeld2Format füllen"
                .Field("BenutzerFeld2Format") = oNewArt.BenutzerFeld2Format
                '
                sDebug = "BenutzerFeld3Format füllen"
                .Field("BenutzerFeld3Format") = oNewArt.BenutzerFeld3Format
                '
                sDebug = "BenutzerFeld4Format füllen"
                .Field("BenutzerFeld4Format") = oNewArt.BenutzerFeld4Format
                '
                sDebug = "BenutzerFeld5Format füllen"
                .Field("BenutzerFeld5Format") = oNewArt.BenutzerFeld5Format
                '
                sDebug = "BenutzerFeld6Format füllen"
                .Field("BenutzerFeld6Format") = oNewArt.BenutzerFeld6Format
                '
                sDebug = "BenutzerFeld7Format füllen"
                .Field("BenutzerFeld7Format") = oNewArt.BenutzerFeld7Format
                '
                sDebug = "BenutzerFeld8Format füllen"
                .Field("BenutzerFeld8Format") = oNewArt.BenutzerFeld8Format
                '
                sDebug = "BenutzerFeld9Format füllen"
                .Field("BenutzerFeld9Format") = oNewArt.BenutzerFeld9Format
                '
                sDebug = "BenutzerFeld10Format füllen"
                ' Field 10 is the only one with its Format column set before its Bezeichnung
                ' column. All assignments target the same current row, so the order only affects
                ' which step name sDebug shows when something fails.
                .Field("BenutzerFeld10Format") = oNewArt.BenutzerFeld10Format
                '
                sDebug = "BenutzerFeld10Bezeichnung füllen"
                .Field("BenutzerFeld10Bezeichnung") = oNewArt.BenutzerFeld10Bezeichnung
                '
                sDebug = "BenutzerFeld11Bezeichnung füllen"
                .Field("BenutzerFeld11Bezeichnung") = oNewArt.BenutzerFeld11Bezeichnung
                '
                sDebug = "BenutzerFeld12Bezeichnung füllen"
                .Field("BenutzerFeld12Bezeichnung") = oNewArt.BenutzerFeld12Bezeichnung
                '
                sDebug = "BenutzerFeld13Bezeichnung füllen"
                .Field("BenutzerFeld13Bezeichnung") = oNewArt.BenutzerFeld13Bezeichnung
                '
                sDebug = "BenutzerFeld14Bezeichnung füllen"
                .Field("BenutzerFeld14Bezeichnung") = oNewArt.BenutzerFeld14Bezeichnung
                '
                sDebug = "BenutzerFeld15Bezeichnung füllen"
                .Field("BenutzerFeld15Bezeichnung") = oNewArt.BenutzerFeld15Bezeichnung
                '
                sDebug = "BenutzerFeld16Bezeichnung füllen"
                .Field("BenutzerFeld16Bezeichnung") = oNewArt.BenutzerFeld16Bezeichnung
                '
                sDebug = "BenutzerFeld17Bezeichnung füllen"
                .Field("BenutzerFeld17Bezeichnung") = oNewArt.BenutzerFeld17Bezeichnung
                '
                sDebug = "BenutzerFeld18Bezeichnung füllen"
                .Field("BenutzerFeld18Bezeichnung") = oNewArt.BenutzerFeld18Bezeichnung
                '
                sDebug = "BenutzerFeld19Bezeichnung füllen"
                .Field("BenutzerFeld19Bezeichnung") = oNewArt.BenutzerFeld19Bezeichnung
                '
                sDebug = "BenutzerFeld20Bezeichnung füllen"
                .Field("BenutzerFeld20Bezeichnung") = oNewArt.BenutzerFeld20Bezeichnung
                '
                sDebug = "FormularPfad füllen"
                ' FormularPfad, AutoArchivierung and ArchivOrdnerId are copied without any checks.
                ' A value the column cannot take raises an exception that is logged under this
                ' step's name.
                .Field("FormularPfad") = oNewArt.FormularPfad
                '
                sDebug = "AutoArchivierung füllen"
                .Field("AutoArchivierung") = oNewArt.AutoArchivierung
                '
                sDebug = "ArchivOrdnerId füllen"
                .Field("ArchivOrdnerId") = oNewArt.ArchivOrdnerId
                '
                'Datensatz speichern
                sDebug = "Datensatz speichern"
                ' Stores the edited row. If this throws, sDebug reads "Datensatz speichern", which
                ' separates a failed save from a failed field assignment.
                .Update()
                '
            End With
            '
            Return True
            '
        Catch ex As Exception
            '
            ErrorLog(ex, "Art '" & oNewArt.Art & "' konnte nicht geändert werden!" & vbNewLine & _
                            "Bei: '" & sDebug & "'", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            '
            Return False
            '
        End Try
        '
    End Function
#End Region 'Update

#Region "Delete"
    '----------------------------------------------------------------------------
    ' Art löschen
    '
    ' Parameter:    nArtId           Id der zu löschenden Art
    '
    ' Ergebnis:     Boolean           Status der Ausführung (True / False)
    '
    ' Exceptions:   intern abgefangen
    '----------------------------------------------------------------------------
    '
    Friend Function DeleteArt(ByVal nArtId As Integer) As Boolean
        ' Deletes the type inside an explicit transaction on dbWorkFlow, so the handler can roll
        ' back a failed statement or commit. Activities that refer to the type are not touched
        ' here. QueryAktivitaetenCountArt is the query that counts them.
        Try
            Dim sSQL As String
            '
            dbWorkFlow.Begintrans()
            ' nArtId is an Integer, so ToString yields only digits and an optional minus sign, and
            ' it can be appended without quotes. Example: 7 gives "DELETE FROM wflowArten WHERE
            ' ArtId = 7".
            sSQL = "DELETE FROM wflowArten WHERE ArtId = " & nArtId.ToString
            ' Nothing here checks how many rows were removed. An unknown id therefore still
            ' returns True, as long as ExecuteSQL and CommitTrans do not throw.
            dbWorkFlow.ExecuteSQL(sSQL, Nothing)
            dbWorkFlow.CommitTrans()
            '
            Return True
            '
        Catch ex As Exception
            ' Undoes the open transaction before logging, so the row stays in place when the
            ' delete or the commit failed.
            dbWorkFlow.RollBack()
            ErrorLog(ex, "Fehler beim Löschen der Art mit der Id '" & nArtId.ToString & "'!", _
                    enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                    oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
    End Function
#End Region 'Delete

#Region "QueryAktivitaetenCountArt"
    '----------------------------------------------------------------------------
    ' Abfragen der Anzahl der Aktivitäten zu einer Art.
    ' Die Anzahl wird im RS rsAktivitaetenCount zurückgeliefert!
    '
    ' Parameter:    nArtId            Id der Art, zu der die Anzahl der zugehörigen Aktivitäten abgefragt werden soll.
    '                                 Der Parameter ist als Integer deklariert, obwohl die Id als Short in der DB gespeichert ist!
    '                                 Der Parameter muss insofern Integer sein, weil später in der SQL-Abfrage ein CStr(Id) verwendet wird
    '                                 und CStr(Short) langsamer ist, als CStr(Integer)!
    ' Ergebnis:     Boolean           Status der Ausführung (True oder False).
    ' Exceptions:   intern abgefangen
    '-----------------------------------------------------------------------------
    '
    Friend Function QueryAktivitaetenCountArt(ByVal nArtId As Integer) As Boolean
        Dim sSQL As String
        ' Receives the status from the SQL call of the recordset. Only a non-zero value is treated
        ' as an error below.
        Dim nError As Short


        Try
            ' The recordset is created once and reused on later calls. Database is reassigned
            ' every time, so the query always runs on dbWorkFlow. rsAktivitaetenCount is shared by
            ' all three count queries, so each call replaces the previous result, and the caller
            ' must read Anzahl before starting another count.
            If rsAktivitaetenCount Is Nothing Then rsAktivitaetenCount = New clsConnRS()
            rsAktivitaetenCount.Database = dbWorkFlow
            '
            sSQL = "SELECT COUNT(*) AS Anzahl " & _
                        "FROM wflowAktivitaeten " & _
                        "WHERE Art = " & CStr(nArtId)
            ' The statement returns one row with the single column Anzahl. Example: nArtId 3 gives
            ' "SELECT COUNT(*) AS Anzahl FROM wflowAktivitaeten WHERE Art = 3". The second
            ' argument passes a name for the query, and problems come back in nError rather than
            ' as an exception.
            Call rsAktivitaetenCount.SQL(sSQL, "GetAktivitaetenCountArt", nError, 1)
            If nError Then
                ' The error details are taken from Err.GetException, that is, from the error last
                ' recorded in the Visual Basic Err object.
                Call ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Aktivitäten zur ArtId '" & nArtId.ToString & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If
            '
            Return True
            '
        Catch ex As Exception
            ' Exceptions thrown directly, for example while creating the recordset, are logged
            ' with the same text as an nError failure.
            Call ErrorLog(ex, "Fehler beim Abfragen der Anzahl der Aktivitäten zur ArtId '" & nArtId.ToString & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'QueryAktivitaetenCountArt

#Region "QueryAktivitaetenCount"
    '----------------------------------------------------------------------------
    ' Abfragen der Anzahl der Aktivitäten zu einer Person oder einem Projekt.
    ' Die Anzahl wird im RS rsAktivitaetenCount zurückgeliefert!
    '
    ' Parameter:    nVorgang                Enu für Abfrage auf Projekt oder Person
    '               sVorgangsNr             Vorgangsnummer der Person oder des Projekts, deren/dessen Anzahl an Aktivitäten abgefragt werden soll
    '               bNurOffeneAktivitäten   Nur offene Aktivitäten zählen
    ' Ergebnis:     Boolean                 Status der Ausführung (True oder False).
    ' Exceptions:   intern abgefangen
    '-----------------------------------------------------------------------------
    '
    Friend Function QueryAktivitaetenCount(ByVal nVorgang As clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, _
                                            ByVal bNurOffeneAktivitäten As Boolean) As Boolean

        Dim sSQL As String
        Dim sSQLFilter As String
        Dim sSQLWhere As String
        Dim sSQLAnd As String
        Dim sSQLProjektBenutzerFeld As String
        Dim nError As Short


        ' Builds an optional WHERE clause from up to three conditions plus the optional project
        ' column, then counts the matching activities. With nVorgang None, an empty sVorgangsNr
        ' and bNurOffeneAktivitäten False, no WHERE is added and every row of wflowAktivitaeten is
        ' counted.
        Try
            If rsAktivitaetenCount Is Nothing Then rsAktivitaetenCount = New clsConnRS()
            rsAktivitaetenCount.Database = dbWorkFlow
            '
            sSQL = "SELECT COUNT(*) AS Anzahl " & _
                        "FROM wflowAktivitaeten "

            'SQL-Filter erstellen
            sSQLFilter = ""
            ' sSQLFilter collects the conditions in order. sSQLWhere is the connector placed
            ' before the next condition, and sSQLAnd is the keyword used once a condition already
            ' exists.
            sSQLWhere = ""
            sSQLAnd = "AND"
            sSQLProjektBenutzerFeld = ""
            ' For a project count, when oWorkFlowSrv.sZuProjNrBenutzerFeld names a column, two
            ' opening parentheses follow WHERE. These let the Vorgang and VorgangsNr conditions be
            ' closed later and ORed with that column. The And here is not short-circuiting, so
            ' both comparisons are always evaluated.
            If nVorgang = clsWorkFlowSrv.enuVorgang.Projekt And oWorkFlowSrv.sZuProjNrBenutzerFeld <> "" Then sSQLProjektBenutzerFeld = "(("
            '
            If nVorgang <> clsWorkFlowSrv.enuVorgang.None Then
                ' The first condition gets "WHERE " plus the optional parentheses, and every later
                ' one gets "AND ". IIf returns Object, hence the ToString. The same pattern
                ' repeats for each filter below.
                sSQLWhere = IIf(sSQLFilter = "", "WHERE " & sSQLProjektBenutzerFeld, sSQLAnd & " ").ToString
                ' The enumeration value is written as its integer, so the column is compared
                ' numerically.
                sSQLFilter = sSQLFilter & sSQLWhere & "Vorgang = " & CInt(nVorgang).ToString & " "
            End If
            If sVorgangsNr <> "" Then
                sSQLWhere = IIf(sSQLFilter = "", "WHERE " & sSQLProjektBenutzerFeld, sSQLAnd & " ").ToString
                ' Single quotes inside the number are doubled so the value stays one SQL literal.
                ' Example: O'Neil becomes 'O''Neil'.
                sSQLFilter = sSQLFilter & sSQLWhere & "VorgangsNr = '" & Replace(sVorgangsNr, "'", "''") & "' "
            End If
            '
            If nVorgang = clsWorkFlowSrv.enuVorgang.Projekt And oWorkFlowSrv.sZuProjNrBenutzerFeld <> "" Then
                ' Closes the inner group and ORs it with the project column. Example for a project
                ' with column X, number P1 and only open activities: "WHERE ((Vorgang = n AND
                ' VorgangsNr = 'P1' ) OR X ='P1') AND Status = 100", where n is CInt(nVorgang).
                sSQLFilter = sSQLFilter & ") OR " & oWorkFlowSrv.sZuProjNrBenutzerFeld & " ='" & Replace(sVorgangsNr, "'", "''") & "') "
            End If
            '
            If bNurOffeneAktivitäten Then
                ' The Status condition comes after the closing parenthesis, so in the project case
                ' it applies to the whole ORed group. Without any earlier condition, it starts the
                ' WHERE clause itself, as in "WHERE Status = 100".
                sSQLWhere = IIf(sSQLFilter = "", "WHERE " & sSQLProjektBenutzerFeld, sSQLAnd & " ").ToString
                sSQLFilter = sSQLFilter & sSQLWhere & "Status = " & (100).ToString & " "
            End If
            '
            sSQL = "SELECT COUNT(*) AS Anzahl " & _
                        "FROM wflowAktivitaeten " & sSQLFilter
            ' The final statement is rebuilt here from sSQLFilter. Example for a person with
            ' number P1 and all statuses: "SELECT COUNT(*) AS Anzahl FROM wflowAktivitaeten WHERE
            ' Vorgang = n AND VorgangsNr = 'P1' ".
            Call rsAktivitaetenCount.SQL(sSQL, "GetAktivitaetenCount", nError, 1)
            If nError Then
                ' The message quotes sVorgangsNr as passed, so an empty number shows as ''.
                Call ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Aktivitäten zur Vorgangsnummer '" & sVorgangsNr & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If
            '
            Return True
            '
        Catch ex As Exception
            Call ErrorLog(ex, "Fehler beim Abfragen der Anzahl der Aktivitäten zur Vorgangsnummer '" & sVorgangsNr & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'QueryAktivitaetenCount

#End Region 'WfArt

#Region "WfPriorität"
#Region "QueryPriorität"
    '---------------------------------------------------------------------
    ' Abfrage aller Priorität
    ' Das Ergebnis landet im rsPrioritäten, wenn return True
    '
    ' Parameter:    None
    '
    ' Return:       Boolean                 True: Query  successfull, False otherwise
    '
    ' Exceptions:   intern abgefangen
    '
    '---------------------------------------------------------------------
    '
    Friend Function QueryPrioritäten() As Boolean

        Dim sSql As String
        Dim nError As Short

        Try
            ' Same lazy creation and rebinding as the other queries. The whole list is left in
            ' rsPrioritäten for the caller.
            If rsPrioritäten Is Nothing Then rsPrioritäten = New clsConnRS()
            rsPrioritäten.Database = dbWorkFlow
            '
            sSql = "SELECT * FROM wflowPrioritaeten WHERE PrioritaetenId <> -1 ORDER BY Prioritaet"
            ' The row with PrioritaetenId -1 is left out, and the remaining priorities come sorted
            ' ascending by Prioritaet. An empty table still returns True.
            rsPrioritäten.SQL(sSql, "GetPrioritätenAll", nError, 1)
            If nError Then
                Call ErrorLog(Err.GetException, "Fehler beim Abfragen aller Prioritäten!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If
            '
            Return True
            '
        Catch ex As Exception
            Call ErrorLog(ex, "Fehler beim Abfragen aller Prioritäten!", _
                    enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                    oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
    End Function
#End Region 'QueryPriorität

#Region "QueryPriorität Id"
    '---------------------------------------------------------------------
    ' Abfrage der IDs zu einer bestimmten Priorität
    ' Das Ergebnis landet im rsPrioritätID und muss dort vom Aufrufer entnommen werden!
    '
    ' Parameter:    nPriorität              Wert der gesuchten Priorität
    '               nOperator               Exakte oder unscharfe Suche
    '
    ' Return:       Boolean                 True: Query  successfull, False otherwise
    '
    ' Exceptions:   intern abgefangen
    '
    '---------------------------------------------------------------------
    '
    Friend Function QueryPrioritätID(ByVal nPriorität As Integer, ByVal nOperator As enuOperator) As Boolean

        Dim sSql As String
        Dim nError As Short
        '
        Try
            '
            If rsPrioritätId Is Nothing Then rsPrioritätId = New clsConnRS()
            ' rsPrioritätId only ever holds the PrioritaetenId column. The caller has to read the
            ' ids from it after a True result.
            rsPrioritätId.Database = dbWorkFlow
            '
            sSql = "SELECT PrioritaetenId  FROM wflowPrioritaeten "
            ' There is no Case Else. An operator other than Equals or Like adds no WHERE, and
            ' every priority id is returned.
            Select Case nOperator
                Case enuOperator.Equals         'Exakte Suche
                    ' The number is compared as a quoted string. Example: 5 gives "WHERE
                    ' Prioritaet = '5' ".
                    sSql = sSql & "WHERE Prioritaet = '" & nPriorität.ToString & "' "
                Case enuOperator.Like       'Unscharfe Suche
                    ' Wraps the number in % wildcards, so 5 matches any Prioritaet whose text
                    ' contains a 5, such as 5, 15 or 50. Several ids can come back.
                    sSql = sSql & "WHERE Prioritaet LIKE '%" & nPriorität.ToString & "%' "
            End Select
            ' Added in every case, so the ids always arrive in ascending order, whether a WHERE
            ' was added or not.
            sSql = sSql & "ORDER BY PrioritaetenId "
            '
            rsPrioritätId.SQL(sSql, "GetPrioritätID", nError, 1)
            If nError Then
                Call ErrorLog(Err.GetException, "Fehler beim Abfragen der ID zur Priorität '" & nPriorität.ToString & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If
            '
            Return True
            '
        Catch ex As Exception
            Call ErrorLog(ex, "Fehler beim Abfragen der ID zur Priorität '" & nPriorität.ToString & "'!", _
                    enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                    oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'QueryPriorität

#Region "QueryPriorität By Id"
    '---------------------------------------------------------------------
    ' Abfrage einer bestimmten Priorität
    ' Parameter:        nPrioritaetenId 
    '---------------------------------------------------------------------
    '
    Friend Function QueryPriorität(ByVal nPrioritaetenId As Integer) As Boolean

        Dim sSql As String
        Dim nError As Short
        '
        Try
            ' Loads into rsPriorität, the recordset that UpdatePriorität writes to. Calling this
            ' first selects the row that UpdatePriorität will change.
            If rsPriorität Is Nothing Then rsPriorität = New clsConnRS()
            rsPriorität.Database = dbWorkFlow
            '
            sSql = "SELECT *  FROM wflowPrioritaeten WHERE PrioritaetenId = " & nPrioritaetenId.ToString & " ORDER BY Prioritaet "
            ' Only nError is checked. An id with no row gives an empty rsPriorität and still
            ' returns True, and a later UpdatePriorität then has no row to write to.
            rsPriorität.SQL(sSql, "GetPriorität", nError, 1)
            If nError Then
                Call ErrorLog(Err.GetException, "Fehler beim Abfragen der Priorität zur Id '" & nPrioritaetenId.ToString & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If
            '
            Return True
            '
        Catch ex As Exception
            Call ErrorLog(ex, "Fehler beim Abfragen der Priorität zur Id '" & nPrioritaetenId.ToString & "'!", _
                       enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                       oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'QueryPriorität

#Region "Update"
    '----------------------------------------------------------------------------
    ' Priorität ändern
    '
    ' Parameter:    oNewPriorität       Zu ändernde Priorität
    '
    ' Ergebnis:     Boolean           Status der Ausführung (True / False)
    '
    ' Exceptions:   intern abgefangen
    '----------------------------------------------------------------------------
    '
    Friend Function UpdatePriorität(ByRef oNewPriorität As Priorität) As Boolean
        '
        Dim sDebug As String = ""
        '
        Try
            '
            With rsPriorität
                '
                sDebug = "Priorität füllen"
                ' Writes onto the current row of rsPriorität, normally loaded by QueryPriorität
                ' with the id of the priority being edited.
                .Field("Prioritaet") = oNewPriorität.Priorität
                '
                sDebug = "Bezeichnung füllen"
                .Field("Bezeichnung") = oNewPriorität.Bezeichnung
                '
                sDebug = "Icon füllen"
                ' The Icon column is stored as text. A missing image is written as an empty
                ' string, so the column always receives a string.
                If oNewPriorität.Icon Is Nothing Then
                    .Field("Icon") = ""
                Else
                    ' The column stores the string that Image2HexString produces from the image.
                    ' An exception during that conversion is logged under "Icon füllen".
                    .Field("Icon") = Image2HexString(oNewPriorität.Icon)
                End If
                '
                'Datensatz speichern
                sDebug = "Datensatz speichern"
                .Update()
                '
            End With

            ' Reached only after Update returned without throwing.
            Return True
            '
        Catch ex As Exception
            '
            ErrorLog(ex, "Priorität '" & CStr(oNewPriorität.Priorität) & _
                            " - " & oNewPriorität.Bezeichnung & "' konnte nicht geändert werden!" & vbNewLine & _
                            "Bei: '" & sDebug & "'", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            ' The message combines the numeric priority and its Bezeichnung, so the user can tell
            ' which entry failed.
            Return False
        End Try

    End Function
#End Region 'Update

#Region "QueryAktivitaetenCountPrioritaet"
    '----------------------------------------------------------------------------
    ' Abfragen der Anzahl der Aktivitäten zu einer Priorität.
    ' Die Anzahl wird im RS rsAktivitaetenCount zurückgeliefert!
    '
    ' Parameter:    nPrioritaetId            Id der Priorität, zu der die Anzahl der zugehörigen Aktivitäten abgefragt werden soll.
    '                                 Der Parameter ist als Integer deklariert, obwohl die Id als Short in der DB gespeichert ist!
    '                                 Der Parameter muss insofern Integer sein, weil später in der SQL-Abfrage ein CStr(Id) verwendet wird
    '                                 und CStr(Short) langsamer ist, als CStr(Integer)!
    ' Ergebnis:     Boolean           Status der Ausführung (True oder False).
    ' Exceptions:   intern abgefangen
    '-----------------------------------------------------------------------------
    '
    Friend Function QueryAktivitaetenCountPrioritaet(ByVal nPrioritaetId As Integer) As Boolean
        Dim sSQL As String
        Dim nError As Short
        '
        Try
            ' Shares rsAktivitaetenCount with the other two count queries, so its result replaces
            ' any count read before.
            If rsAktivitaetenCount Is Nothing Then rsAktivitaetenCount = New clsConnRS()
            rsAktivitaetenCount.Database = dbWorkFlow
            '
            sSQL = "SELECT COUNT(*) AS Anzahl " & _
                        "FROM wflowAktivitaeten " & _
                        "WHERE Prioritaet = " & CStr(nPrioritaetId)
            ' The Prioritaet column of wflowAktivitaeten is compared with the id passed in, not
            ' with a priority value. Example: nPrioritaetId 2 gives "... WHERE Prioritaet = 2".
            Call rsAktivitaetenCount.SQL(sSQL, "GetAktivitaetenCountPrioritaet", nError, 1)
            If nError Then
                Call ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Aktivitäten zur PrioritätId '" & nPrioritaetId.ToString & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If
            '
            Return True
            '
        Catch ex As Exception
            Call ErrorLog(ex, "Fehler beim Abfragen der Anzahl der Aktivitäten zur PrioritätId '" & nPrioritaetId.ToString & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try
    End Function
#End Region 'QueryAktivitaetenCountPrioritaet

#End Region 'Priorität

#Region "WfAdresse"
#Region "Insert"
    '----------------------------------------------------------------------------
    ' Adresse einfügen
    '
    ' Parameter:    oNewAdresse         Neue Adresse
    '
    ' Ergebnis:     Boolean             Status der Ausführung (True / False)
    '----------------------------------------------------------------------------
    '
    Friend Function InsertAdresse(ByRef oNewAdresse As Adresse) As Boolean
        '
        Dim sDebug As String = ""
        '
        Try
            '
            With rsAdresse
                '
                sDebug = "Neuen Datensatz hinzufügen"
                ' Appends a new row to rsAdresse, which therefore has to be created and bound
                ' already, as QueryAdresse does. If rsAdresse is Nothing, this call throws and the
                ' log names the step "Neuen Datensatz hinzufügen".
                .AddNew()
                '
                sDebug = "AktivitätenId füllen"
                ' AktivitaetenId ties the address to its activity. QueryAdressen selects addresses
                ' by this column.
                .Field("AktivitaetenId") = oNewAdresse.AktivitätenId
                '
                sDebug = "AdrNrGes füllen"
                ' AdrNrGes is the sort key in QueryAdressen and is also the value quoted in the
                ' error message.
                .Field("AdrNrGes") = oNewAdresse.AdrNrGes
                '
                sDebug = "Bemerkung füllen"
                .Field("Bemerkung") = oNewAdresse.Bemerkung
                '
                'Datensatz speichern
                sDebug = "Datensatz speichern"
                ' Saves the new row. Only the three columns set above are filled from oNewAdresse.
                .Update()
                '
            End With
            '
            Return True
            '
        Catch ex As Exception
            '
            ErrorLog(ex, "Adresse '" & oNewAdresse.AdrNrGes & "' konnte nicht gespeichert werden!" & vbNewLine & _
                            "Bei: '" & sDebug & "'", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            '
            Return False
            '
        End Try
        '
    End Function
#End Region 'Insert

#Region "Update"
    '----------------------------------------------------------------------------
    ' Adresse ändern
    '
    ' Parameter:    oNewAdresse         Zu ändernde Adresse
    '
    ' Ergebnis:     Boolean             Status der Ausführung (True / False)
    '----------------------------------------------------------------------------
    '
    Friend Function UpdateAdresse(ByRef oNewAdresse As Adresse) As Boolean
        '
        Dim sDebug As String = ""
        '
        Try
            '
            With rsAdresse
                '
                sDebug = "Bemerkung füllen"
                ' Only Bemerkung changes. AktivitaetenId and AdrNrGes on the current row keep
                ' their loaded values, even if oNewAdresse carries different ones. The row must be
                ' loaded first, usually with QueryAdresse.
                .Field("Bemerkung") = oNewAdresse.Bemerkung
                '
                'Datensatz speichern
                sDebug = "Datensatz speichern"
                ' Stores the changed remark on the row rsAdresse currently holds.
                .Update()
                '
            End With
            '
            Return True
            '
        Catch ex As Exception
            '
            ErrorLog(ex, "Adresse '" & oNewAdresse.AdrNrGes & "' konnte nicht geändert werden!" & vbNewLine & _
                            "Bei: '" & sDebug & "'", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            '
            Return False
            '
        End Try
        '
    End Function
#End Region 'Update

#Region "Abfragen einzelne Adresse"
    '---------------------------------------------------------------------
    ' Einzelne Adresse abfragen
    '
    ' Parameter:    nAdressId       Id der gesuchten Adresse
    '
    ' Ergebnis:     Boolean         True, wenn alles gut gegangen ist
    '                               Das Ergebnis wird in rsAdresse zurückgeliefert
    '
    ' Exceptions:   intern abgefangen
    '---------------------------------------------------------------------
    '
    Friend Function QueryAdresse(ByVal nAdressId As Integer) As Boolean

        Dim sSql As String
        Dim nError As Short
        '
        Try
            ' rsAdresse is the same recordset that InsertAdresse and UpdateAdresse write to.
            ' Reloading it here replaces the row those methods would act on.
            If rsAdresse Is Nothing Then rsAdresse = New clsConnRS()
            rsAdresse.Database = dbWorkFlow
            '
            sSql = "SELECT *  FROM wflowAdressen WHERE AdressId = " & nAdressId.ToString
            ' AdressId is compared numerically. An id with no row leaves rsAdresse empty and still
            ' returns True.
            rsAdresse.SQL(sSql, "GetAdresse", nError, 1)
            If nError Then
                Call ErrorLog(Err.GetException, "Fehler beim Abfragen der Adresse zur Id '" & nAdressId.ToString & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If
            '
            Return True
            '
        Catch ex As Exception
            Call ErrorLog(ex, "Fehler beim Abfragen der Adressen zur Id '" & nAdressId.ToString & "'!", _
                    enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                    oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'Abfragen einzelne Adresse

#Region "Abfragen Adressen einer Aktivität"
    '---------------------------------------------------------------------
    ' Abfrage aller Adressen zu einer Aktivität
    '
    ' Parameter:    nAktivitätenId          Primärschlüssel der Aktivität
    '
    ' Ergebnis:     Boolean                 True, wenn alles gut gegangen ist
    '                                       Das Ergebnis wird in rsAdressen zurückgeliefert
    '
    ' Exceptions:   intern abgefangen
    '---------------------------------------------------------------------
    '
    Friend Function QueryAdressen(ByVal nAktivitätenId As Integer) As Boolean

        Dim sSql As String
        Dim nError As Short
        '
        Try
            ' Uses rsAdressen, which is separate from rsAdresse, so an activity's address list and
            ' a single address being edited can be held at the same time.
            If rsAdressen Is Nothing Then rsAdressen = New clsConnRS()
            rsAdressen.Database = dbWorkFlow
            '
            sSql = "SELECT *  FROM wflowAdressen WHERE AktivitaetenId = " & nAktivitätenId.ToString & " ORDER BY AdrNrGes "
            ' Returns every address of the activity, sorted by AdrNrGes. Example: nAktivitätenId
            ' 12 gives "... WHERE AktivitaetenId = 12 ORDER BY AdrNrGes". An activity without
            ' addresses yields an empty list and True.
            rsAdressen.SQL(sSql, "GetAdressen", nError, 1)
            If nError Then
                Call ErrorLog(Err.GetException, "Fehler beim Abfragen der Adressen zur Aktivität '" & nAktivitätenId.ToString & "'!", _
                            enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                            oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If
            '
            Return True
            '
        Catch ex As Exception
            ' Thrown exceptions and nError failures share this message, so the log alone does not
            ' show which path failed.
            Call ErrorLog(ex, "Fehler beim Abfragen der Adressen zur Aktivität '" & nAktivitätenId.ToString & "'!", _
                    enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, _
                    oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function
#End Region 'Abfragen Adressen einer Aktivität
#End Region 'WfAdresse

End Class
