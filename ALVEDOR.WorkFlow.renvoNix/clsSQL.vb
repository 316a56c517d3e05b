' Opens the WorkFlow Access database and runs the queries on the wflowAktivitaeten table, keeping
' every connection and result recordset in fields that callers read after a call returns.
' dbOpenWorkFlow has to succeed first, because each query binds its recordset to dbWorkFlow. Each
' query method creates its recordset on first use, builds the SQL text by concatenation, and
' passes a status variable to the SQL call. A nonzero status or an exception is logged through
' ErrorLog and turned into a False result. When oWorkFlowSrv.bNurEigeneAktivitäten is set, the
' Aktivitäten and Aktivität queries also limit rows to the current user. InsertAktivität appends a
' record through rsAktivität.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect

Partial Friend Class clsSQL

    '***************************************************************************************
    ' Funktion: Allgemeine Felder
    '***************************************************************************************
    Friend oWorkFlowSrv As clsWorkFlowSrv  'zugehörige WorkFlowSrv (nur zur Propertyerstellung)

    '**Felder für die Datenbanken
    Friend dbWorkFlow As clsConnDB

    '**Felder für die Tabellen in der WorkFlow-Datenbank
    Friend rsAktivitäten As clsConnRS
    ''' <summary>
    ''' Each rs field holds a clsConnRS that its query method creates only when the field is still
    ''' Nothing and then binds again to dbWorkFlow on every call. The rows of the last query stay in
    ''' that field for the caller, so two calls to methods that share a field leave the caller with
    ''' the second one's recordset.
    ''' </summary>
    Friend rsAktivität As clsConnRS
    Friend rsAktivitaetenCount As clsConnRS
    Friend rsProjektAmpelAktivitäten As clsConnRS
    Friend rsArt As clsConnRS
    Friend rsArten As clsConnRS
    Friend rsArtId As clsConnRS
    Friend rsPrioritäten As clsConnRS
    Friend rsPrioritätId As clsConnRS
    Friend rsPriorität As clsConnRS
    Friend rsAdressen As clsConnRS
    Friend rsAdresse As clsConnRS
    Friend rsAktivitätenIds As clsConnRS
    Friend rsAutoAktivitaetAdressen As clsConnRS
    Friend rsAutoAktivitaetAdresse As clsConnRS
    Friend rsAutoAktivitaetenIds As clsConnRS
    Friend rsInfos As clsConnRS
    Friend rsInfo As clsConnRS
    Friend rsUsers As clsConnRS
    Friend rsUser As clsConnRS
    Friend rsSelekt As clsConnRS
    Friend rsSelekts As clsConnRS
    Friend rsSelektId As clsConnRS
    Friend rsTermine As clsConnRS
    Friend rsAutoAktivitäten As clsConnRS
    Friend rsAutoAktivität As clsConnRS
    Friend rsAutoAktivitätenCount As clsConnRS
    Friend rsWorkFlowAutoAktivitäten As clsConnRS
    Friend rsWorkFlowAutoAktivität As clsConnRS
    Friend rsNewWorkFlowAutoAktivitätId As clsConnRS
    Friend rsAktivitätToAutoAktivitäten As clsConnRS
    Friend rsAktivitätToAutoAktivität As clsConnRS
    Friend rsNewAktivitätToAutoAktivitätId As clsConnRS
    Friend rsEreignisAktivitäten As clsConnRS
    Friend rsEreignisAktivität As clsConnRS
    Friend rsEreignisAktivitätenCount As clsConnRS
    Friend rsEreignisAktivitätenAktion As clsConnRS
    Friend rsUnterAktivität As clsConnRS
    Friend rsUnterAktivitäten As clsConnRS
    Friend rsHauptAktivitätenId As clsConnRS

    '***************************************************************************************
    ' Funktion: Ersetzt die einfachen Hochkommas z.B. Maria'sche durch Maria''sche
    '
    ' Parameter: sString
    '    [in ]:   String, in dem die einfachen Hochkommas ersetzt werden sollen
    '
    ' Returns:   sString
    '***************************************************************************************
    Friend Function SQLReplace(ByRef sString As String) As String

        ' Chr(39) is the single quote, and doubling it keeps a quote inside a SQL string literal,
        ' so d'Arc becomes d''Arc. The ByRef argument is only read and never changed.
        SQLReplace = Replace(sString, Chr(39), Chr(39) & Chr(39))

    End Function

    '***************************************************************************************
    ' Funktion: Ersetzt das Komma im Double durch einen Punkt z.B. 22,0 in 22.0
    '
    ' Parameter: dDouble
    '    [in ]:   Double, in dem das Komma ersetzt werden soll
    '
    ' Returns:   dDouble
    '***************************************************************************************
    Friend Function SQLReplace(ByRef dDouble As Double) As String

        ' Double.ToString uses the current culture, so on a system that writes a decimal comma,
        ' 22.5 comes out as "22,5" and is turned into "22.5" for the SQL text. On a culture that
        ' already writes a decimal point, the value passes through unchanged.
        SQLReplace = Replace(dDouble.ToString, ",", ".")

    End Function

    '***************************************************************************************
    ' Funktion:  Oeffnet die WorkFlow-Datenbank
    '
    ' Returns: Erfolg, Fehler
    '
    '***************************************************************************************
    Friend Function dbOpenWorkFlow() As Boolean

        ' OpenDatabase reports failure through this status and not by throwing, and any value
        ' other than 0 is treated as failure.
        Dim nStatus As Short

        Try

            '**Access-Datenbank oeffnen
            If dbWorkFlow Is Nothing Then dbWorkFlow = New clsConnDB
            ' The database object is created once and kept, but OpenDatabase runs on every call.
            ' The path comes from the file-path service for the WorkFlowMicroSoftAcc database
            ' kind.
            dbWorkFlow.OpenDatabase(oWorkFlowSrv.oFilePath.GetDBPfad(DBArten.WorkFlowMicroSoftAcc), nStatus, False, "", "")
            If nStatus <> 0 Then
                ' No .NET exception exists for a status failure, so Err.GetException passes
                ' whatever the VB Err object holds at that moment.
                ErrorLog(Err.GetException, "Fehler beim Öffnen der WorkFlow-Datenbank!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Öffnen der WorkFlow-Datenbank!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

    '************************************************************************
    ' Funktion:  Abfrage der Aktivitäten
    ' 
    ' Parameter:
    '
    ' Returns:  False bei einem Fehler, sonst True
    '             
    '************************************************************************
    Friend Function QueryAktivitäten() As Boolean

        Dim nStatus As Short

        Try

            Dim sSQL As String

            ' All three QueryAktivitäten overloads and QueryAktivitätenWhere share rsAktivitäten,
            ' so a later call to any of them replaces the recordset an earlier caller was reading.
            If rsAktivitäten Is Nothing Then rsAktivitäten = New clsConnRS
            rsAktivitäten.Database = dbWorkFlow

            sSQL = "SELECT *  FROM wflowAktivitaeten "
            ' With the own-activities filter, a current user "abc" for whom Users.Find returns
            ' activity ids 7 and 12 yields "WHERE (Eigentuemer = 'abc' OR AktivitaetenId IN (7,12)
            ' ) ORDER BY DatumErfasst ". If Find returns nothing, only the owner condition remains
            ' inside the parentheses.
            If oWorkFlowSrv.bNurEigeneAktivitäten Then
                Dim sWhere As String = ""
                Dim sUsers(0) As String
                sUsers(0) = oWorkFlowSrv.oDefDim.BenutzerID
                sWhere = "WHERE (Eigentuemer = '" & Replace(oWorkFlowSrv.oDefDim.BenutzerID, "'", "''") & "' "

                Dim oUsers As New Users(oWorkFlowSrv)
                ' Users.Find is given the current user as the only criterion, and each entry it
                ' returns adds its AktivitätenId to the IN list.
                oUsers.Find(sUsers, Users.enuUserOK.NotOK, "")
                If oUsers.Count > 0 Then
                    sWhere &= "OR AktivitaetenId IN ("
                    ' The first id is written without a comma, and every later id is written with
                    ' a leading comma, so the list needs no trimming afterwards.
                    For bzw As Integer = 0 To oUsers.Count - 1
                        If bzw = 0 Then
                            sWhere &= oUsers(0).AktivitätenId
                        Else
                            sWhere &= "," & oUsers(bzw).AktivitätenId
                        End If
                    Next
                    sWhere &= ") "
                End If
                ' This parenthesis closes the one opened before Eigentuemer. It keeps the OR
                ' inside a single group, whether or not the IN part was added.
                sWhere &= ") "
                sSQL &= sWhere
            End If
            ' The WHERE fragment ends with a space, and so does the base SELECT, so ORDER BY can
            ' be appended directly. Rows come back oldest DatumErfasst first.
            sSQL &= "ORDER BY DatumErfasst "
            rsAktivitäten.SQL(sSQL, "GetAktivitäten", nStatus, 1)
            If nStatus <> 0 Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Aktivitäten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der Aktivitäten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

    '************************************************************************
    ' Funktion:  Abfrage der Aktivitäten zu den Usern mit Wiedervorlage-Datum <= heute
    ' 
    ' Parameter:
    '   [in]        sUsers(): Array mit Users als Kriterium
    '
    ' Returns:  False bei einem Fehler, sonst True
    '             
    '************************************************************************
    Friend Function QueryAktivitäten(ByVal sUsers() As String) As Boolean

        Dim nStatus As Short
        Dim nFor As Integer
        Dim sWhereUsers As String = ""
        Dim sSQL As String

        Try

            If rsAktivitäten Is Nothing Then rsAktivitäten = New clsConnRS
            rsAktivitäten.Database = dbWorkFlow

            ' GetUpperBound(0) is 0 for a single user, which gives "= 'x'". Two users give " IN
            ' ('a','b')". An empty array has an upper bound of -1, so it takes the IN branch with
            ' no items and yields " IN ()". Each name goes through SQLReplace to double its
            ' quotes.
            If sUsers.GetUpperBound(0) = 0 Then
                sWhereUsers = " = '" & SQLReplace(sUsers(0)) & "' "
            Else
                sWhereUsers = " IN ("
                For nFor = 0 To sUsers.GetUpperBound(0)
                    If nFor = 0 Then
                        sWhereUsers &= "'" & SQLReplace(sUsers(0)) & "'"
                    Else
                        sWhereUsers &= ",'" & SQLReplace(sUsers(nFor)) & "'"
                    End If
                Next
                sWhereUsers &= ")"
            End If

            ' The same user fragment is tested against both wflowUsers.BenutzerId and Eigentuemer,
            ' so a user either listed on the activity or owning it matches. Because of the LEFT
            ' JOIN, an activity can appear once per matching wflowUsers row. This overload applies
            ' no own-activities filter and no ORDER BY.
            sSQL = "SELECT wflowAktivitaeten.* FROM wflowAktivitaeten LEFT JOIN wflowUsers ON wflowAktivitaeten.AktivitaetenId = wflowUsers." &
                   "AktivitaetenId WHERE (wflowUsers.BenutzerId " & sWhereUsers & " OR wflowAktivitaeten." &
                   "Eigentuemer " & sWhereUsers & ") AND (wflowAktivitaeten." &
                   "DatumWiedervorlage <= #" & Format(Now, "MM") & "/" & Format(Now, "dd") & "/" & Format(Now, "yyyy") & " " &
                   Format(Now, "HH:mm:ss") & "# OR wflowAktivitaeten.DatumWiedervorlage IS NULL) AND wflowAktivitaeten.DatumErledigt Is Null"

            ' Besides the status check, the result is left in rsAktivitäten, the same field the
            ' other Aktivitäten queries fill.
            rsAktivitäten.SQL(sSQL, "GetAktivitätenUser", nStatus, 1)
            If nStatus <> 0 Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Aktivitäten zum Benutzer '" & sWhereUsers & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            ' sWhereUsers holds whatever part of the user list was built before the failure, so
            ' the message can show an empty or partial fragment.
            ErrorLog(ex, "Fehler beim Abfragen der Aktivitäten zum Benutzer '" & sWhereUsers & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

    '************************************************************************
    ' Funktion:  Abfrage Aktivitäten zu den übergebenen AktivitätenIds
    '
    ' Parameter:
    '   [in]      nAktivitätenIds(): Array mit aktivitätenIds als Kriterium
    '
    ' Returns: Fehler, Erfolg
    '             
    '************************************************************************
    Friend Function QueryAktivitäten(ByVal nAktivitätenIds() As Integer) As Boolean

        Dim nStatus As Short
        Dim sAktivitätenIds As String = ""
        Dim sMessage As String = ""

        Try
            Dim sSQL As String = ""

            If rsAktivitäten Is Nothing Then rsAktivitäten = New clsConnRS
            rsAktivitäten.Database = dbWorkFlow

            sSQL = "SELECT * FROM wflowAktivitaeten "
            ' One id gives "= n" and several give "IN (n1,n2,…)". An empty array has an upper
            ' bound of -1, so the loop adds nothing and the clause becomes "IN ()". sMessage is
            ' built along the way to name the ids in any error text.
            If nAktivitätenIds.GetUpperBound(0) = 0 Then
                sMessage = "der Aktivität zur Id " & nAktivitätenIds(0).ToString
                sSQL &= "WHERE AktivitaetenId = " & nAktivitätenIds(0).ToString
            Else
                For i As Integer = 0 To nAktivitätenIds.GetUpperBound(0)
                    If i = 0 Then
                        sAktivitätenIds = nAktivitätenIds(i).ToString
                    Else
                        sAktivitätenIds &= "," & nAktivitätenIds(i).ToString
                    End If
                Next
                sMessage = "der Aktivitäten zu den Ids  '" & sAktivitätenIds & "'"
                sSQL &= "WHERE AktivitaetenId IN (" & sAktivitätenIds & ")"
            End If

            If oWorkFlowSrv.bNurEigeneAktivitäten Then
                Dim sWhere As String = ""
                Dim sUsers(0) As String
                sUsers(0) = oWorkFlowSrv.oDefDim.BenutzerID
                ' The leading space is needed because the id condition before it ends without one.
                ' The result reads, for example, "WHERE AktivitaetenId IN (3,4) AND (Eigentuemer =
                ' 'abc' OR AktivitaetenId IN (7) ) ".
                sWhere = " AND (Eigentuemer = '" & Replace(oWorkFlowSrv.oDefDim.BenutzerID, "'", "''") & "' "

                Dim oUsers As New Users(oWorkFlowSrv)
                oUsers.Find(sUsers, Users.enuUserOK.NotOK, "")
                If oUsers.Count > 0 Then
                    sWhere &= "OR AktivitaetenId IN ("
                    For bzw As Integer = 0 To oUsers.Count - 1
                        If bzw = 0 Then
                            sWhere &= oUsers(0).AktivitätenId
                        Else
                            sWhere &= "," & oUsers(bzw).AktivitätenId
                        End If
                    Next
                    sWhere &= ") "
                End If
                sWhere &= ") "
                sSQL &= sWhere
            End If

            ' The rows come back without ORDER BY, unlike the parameterless overload, which sorts
            ' by DatumErfasst.
            rsAktivitäten.SQL(sSQL, "GetAktivitätenZuIds", nStatus, 1)
            If nStatus <> 0 Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen " & sMessage & "!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            ' sMessage is still empty if the failure happens before the id clause is built, for
            ' example on a Nothing array, so the logged text then names no ids.
            ErrorLog(ex, "Fehler beim Abfragen " & sMessage & "!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function


    '************************************************************************
    ' Funktion:  Abfrage der Aktivitäten zu den übergebenen Where-Kriterien
    '
    ' Parameter:
    '   [in]      sWhere: Where-Bedingung
    '   [in]      nRecordCount: Anzahl der Datensätze in der Antwortgruppe
    '
    ' Returns:  False bei einem Fehler, sonst True
    '             
    '************************************************************************
    Friend Function QueryAktivitätenWhere(ByVal sWhere As String, ByVal nRecordCount As Integer) As Boolean

        Dim nStatus As Short
        Dim sSQL As String

        Try

            If rsAktivitäten Is Nothing Then rsAktivitäten = New clsConnRS
            rsAktivitäten.Database = dbWorkFlow

            ' A positive nRecordCount limits the result with TOP, for example 50 gives "SELECT TOP
            ' 50 * ". A value of 0 or below returns every matching row.
            If nRecordCount > 0 Then
                sSQL = "SELECT TOP " & nRecordCount.ToString & " * "
            Else
                sSQL = "SELECT *  "
            End If
            ' sWhere is inserted verbatim and immediately followed by ORDER BY, so it must be
            ' empty or a full "WHERE … " clause ending in a space. Sorting newest DatumErfasst
            ' first, with AktivitaetenId descending for ties, puts the latest entries into the TOP
            ' n set. The own-activities filter is not applied here.
            sSQL &= "FROM wflowAktivitaeten " & sWhere & "ORDER BY DatumErfasst desc, AktivitaetenId desc"

            rsAktivitäten.SQL(sSQL, "GetAktivitätenWhere", nStatus, 1)
            If nStatus <> 0 Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Aktivitäten zu den Kriterien!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der Aktivitäten zu den Kriterien!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

    '************************************************************************
    ' Funktion:  Abfrage Projekt-Ampel-Aktivitäten 
    '
    ' Parameter:
    '   [in]      sWhere: Where-Bedingung
    '
    ' Returns:  Fehler, Erfolg
    '
    '************************************************************************
    Friend Function QueryProjektAmpelAktivitäten(ByVal sWhere As String) As Boolean

        Dim nStatus As Short

        ' This method uses its own recordset field, so it does not replace the rows held in
        ' rsAktivitäten.
        If rsProjektAmpelAktivitäten Is Nothing Then rsProjektAmpelAktivitäten = New clsConnRS
        rsProjektAmpelAktivitäten.Database = dbWorkFlow

        ' sWhere must start with WHERE and end with a space, and it must hold a condition,
        ' because "AND prj.AuftragStatus" follows it directly. The own-activities filter is
        ' not applied here. Exceptions from the query reach the caller.
        Dim sSQL As String = "SELECT AM.* FROM wflowAktivitaeten AS AM INNER JOIN Projekt AS prj ON AM.VorgangsNr = prj.ProjNr " & sWhere & "AND prj.AuftragStatus = 8 ORDER BY AM.VorgangsNr desc, AM.ProjektAmpelKennzeichen asc, AM.ProjektAmpelSortierung asc"
        ' The INNER JOIN drops every activity whose VorgangsNr has no matching Projekt.ProjNr. The
        ' ordering groups rows by project number, highest first, and within a project orders them
        ' by ProjektAmpelKennzeichen and then ProjektAmpelSortierung.
        rsProjektAmpelAktivitäten.SQL(sSQL, "GetProjektAmpelAktivitäten", nStatus, 1)
        If nStatus <> 0 Then
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Projekt-Ampel-Aktivitäten!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End If

        Return True

    End Function

    '************************************************************************
    ' Funktion:  Abfrage der Aktivität
    '
    ' Parameter:
    '    [in]    nAktivitätenId: Id zur Aktivität
    '
    ' Returns:  Fehler, Erfolg
    '             
    '************************************************************************
    Friend Function QueryAktivität(ByVal nAktivitätenId As Integer) As Boolean

        Dim nStatus As Short

        Try

            Dim sSQL As String

            If rsAktivität Is Nothing Then rsAktivität = New clsConnRS
            rsAktivität.Database = dbWorkFlow

            ' An id that matches no row, or a row the own-activities filter excludes, gives an
            ' empty recordset and not an error from this method.
            sSQL = "SELECT * FROM wflowAktivitaeten WHERE AktivitaetenId = " & nAktivitätenId.ToString

            If oWorkFlowSrv.bNurEigeneAktivitäten Then
                Dim sWhere As String = ""
                ' Here the base SQL ends without a space, so the fragment starts with " AND". The
                ' same owner-or-listed-id condition is used as in the QueryAktivitäten overloads.
                sWhere &= " AND (Eigentuemer = '" & Replace(oWorkFlowSrv.oDefDim.BenutzerID, "'", "''") & "' "
                Dim sUsers(0) As String
                sUsers(0) = oWorkFlowSrv.oDefDim.BenutzerID

                Dim oUsers As New Users(oWorkFlowSrv)
                oUsers.Find(sUsers, Users.enuUserOK.NotOK, "")
                If oUsers.Count > 0 Then
                    sWhere &= "OR AktivitaetenId IN ("
                    For bzw As Integer = 0 To oUsers.Count - 1
                        If bzw = 0 Then
                            sWhere &= oUsers(0).AktivitätenId
                        Else
                            sWhere &= "," & oUsers(bzw).AktivitätenId
                        End If
                    Next
                    sWhere &= ") "
                End If
                sWhere &= ") "
                sSQL &= sWhere
            End If

            ' rsAktivität is the recordset that InsertAktivität later writes through, so this
            ' query also sets up the object that method needs.
            rsAktivität.SQL(sSQL, "GetAktivität", nStatus, 1)
            If nStatus <> 0 Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Aktivität zur Id '" & nAktivitätenId.ToString & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
                Return False
            End If

            Return True

        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der Aktivität zur Id '" & nAktivitätenId.ToString & "'!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

    '***************************************************************************************
    ' Funktion:  Eine neue Aktivität (wflowAktivitaeten) speichern
    '
    ' Parameter:
    '    [in]    oNewAktivität: Neuen DatenSet
    '
    ' Returns: true, false
    '
    '***************************************************************************************
    Friend Function InsertAktivität(ByRef oNewAktivität As Aktivitaet) As Boolean

        Dim sLocation As String = ""

        Try
            ' The insert goes through the shared rsAktivität, which must already have been created
            ' and bound to dbWorkFlow, for example by QueryAktivität. If it is still Nothing, the
            ' first member call throws, the exception is logged, and the method returns False.
            With rsAktivität
                'Neue Aktivität anhängen
                sLocation = "Neuen Datensatz erzeugen"
                ' AddNew starts a new record, the assignments fill it, and nothing reaches the
                ' table until Update runs at the end. sLocation is set before each step so the
                ' error message can say which step failed.
                .AddNew()
                sLocation = "AdrNrGes füllen"
                .Field("AdrNrGes") = oNewAktivität.AdrNrGes
                sLocation = "Vorgang füllen"
                .Field("Vorgang") = oNewAktivität.Vorgang
                sLocation = "VorgangsNr füllen"
                .Field("VorgangsNr") = oNewAktivität.VorgangsNr
                sLocation = "VorgangsNr2 füllen"
                .Field("VorgangsNr2") = oNewAktivität.VorgangsNr2
                sLocation = "Art füllen"
                ' Art, Priorität and Selekt are collections, and only the id of their first
                ' element is stored. An empty collection throws at this point and is reported
                ' under the matching sLocation label.
                .Field("Art") = oNewAktivität.Art(0).ArtId
                sLocation = "Status füllen"
                .Field("Status") = oNewAktivität.Status
                sLocation = "Betreff füllen"
                .Field("Betreff") = oNewAktivität.Betreff
                sLocation = "Priorität füllen"
                .Field("Prioritaet") = oNewAktivität.Priorität(0).PrioritaetenId
                sLocation = "BenutzerFeld1 füllen"
                .Field("BenutzerFeld1") = oNewAktivität.BenutzerFeld1
                sLocation = "BenutzerFeld2 füllen"
                .Field("BenutzerFeld2") = oNewAktivität.BenutzerFeld2
                sLocation = "BenutzerFeld3 füllen"
                .Field("BenutzerFeld3") = oNewAktivität.BenutzerFeld3
                sLocation = "BenutzerFeld4 füllen"
                .Field("BenutzerFeld4") = oNewAktivität.BenutzerFeld4
                sLocation = "BenutzerFeld5 füllen"
                .Field("BenutzerFeld5") = oNewAktivität.BenutzerFeld5
                sLocation = "BenutzerFeld6 füllen"
                .Field("BenutzerFeld6") = oNewAktivität.BenutzerFeld6
                sLocation = "BenutzerFeld7 füllen"
                .Field("BenutzerFeld7") = oNewAktivität.BenutzerFeld7
                sLocation = "BenutzerFeld8 füllen"
                .Field("BenutzerFeld8") = oNewAktivität.BenutzerFeld8
                sLocation = "BenutzerFeld9 füllen"
                .Field("BenutzerFeld9") = oNewAktivität.BenutzerFeld9
                sLocation = "BenutzerFeld10 füllen"
                .Field("BenutzerFeld10") = oNewAktivität.BenutzerFeld10
                sLocation = "BenutzerFeld11 füllen"
                .Field("BenutzerFeld11") = oNewAktivität.BenutzerFeld11
                sLocation = "BenutzerFeld12 füllen"
                .Field("BenutzerFeld12") = oNewAktivität.BenutzerFeld12
                sLocation = "BenutzerFeld13 füllen"
                .Field("BenutzerFeld13") = oNewAktivität.BenutzerFeld13
                sLocation = "BenutzerFeld14 füllen"
                .Field("BenutzerFeld14") = oNewAktivität.BenutzerFeld14
                sLocation = "BenutzerFeld15 füllen"
                .Field("BenutzerFeld15") = oNewAktivität.BenutzerFeld15
                sLocation = "BenutzerFeld16 füllen"
                .Field("BenutzerFeld16") = oNewAktivität.BenutzerFeld16
                sLocation = "BenutzerFeld17 füllen"
                .Field("BenutzerFeld17") = oNewAktivität.BenutzerFeld17
                sLocation = "BenutzerFeld18 füllen"
                .Field("BenutzerFeld18") = oNewAktivität.BenutzerFeld18
                sLocation = "BenutzerFeld19 füllen"
                .Field("BenutzerFeld19") = oNewAktivität.BenutzerFeld19
                sLocation = "BenutzerFeld20 füllen"
                .Field("BenutzerFeld20") = oNewAktivität.BenutzerFeld20
                sLocation = "AbteilungsNr füllen"
                .Field("AbteilungsNr") = oNewAktivität.AbteilungsNr
                sLocation = "Selekt füllen"
                .Field("Selekt") = oNewAktivität.Selekt(0).SelektId
                sLocation = "DatumErfasst füllen"
                .Field("DatumErfasst") = oNewAktivität.DatumErfasst
                sLocation = "UserErfasst füllen"
                .Field("UserErfasst") = oNewAktivität.UserErfasst
                sLocation = "DatumErledigt füllen"
                .Field("DatumErledigt") = oNewAktivität.DatumErledigt
                sLocation = "UserErledigt füllen"
                .Field("UserErledigt") = oNewAktivität.UserErledigt
                sLocation = "DatumWiedervorlage füllen"
                .Field("DatumWiedervorlage") = oNewAktivität.DatumWiederVorlage
                sLocation = "Eigentümer füllen"
                .Field("Eigentuemer") = oNewAktivität.Eigentümer
                ' sLocation is not changed before this assignment, so a failure here is reported
                ' under "Eigentümer füllen".
                .Field("VorherigerEigentuemer") = oNewAktivität.VorherigerEigentümer
                sLocation = "TerminId füllen"
                .Field("TerminId") = oNewAktivität.TerminId
                sLocation = "Checkliste füllen"
                .Field("CheckListe") = oNewAktivität.CheckListe
                sLocation = "AktiveRueckmeldungArt füllen"
                .Field("AktiveRueckmeldungArt") = oNewAktivität.AktiveRueckmeldungArt
                sLocation = "AktiveRueckmeldungUser füllen"
                .Field("AktiveRueckmeldungUser") = oNewAktivität.AktiveRueckmeldungUser
                ' These two assignments also leave sLocation unchanged, so a failure in either one
                ' is reported as "AktiveRueckmeldungUser füllen".
                .Field("DatumZuErledigenBis") = oNewAktivität.DatumZuErledigenBis
                .Field("UserZuErledigenBis") = oNewAktivität.UserZuErledigenBis
                sLocation = "ArchivId füllen"
                .Field("ArchivId") = oNewAktivität.ArchivId
                ' WorkItemId is set only when bAlvedorIntern is True. Otherwise the field is
                ' not touched.
                If oWorkFlowSrv.bAlvedorIntern Then
                    sLocation = "WorkItemId füllen"
                    .Field("WorkItemId") = oNewAktivität.WorkItemId
                End If
                sLocation = "ProjektAmpelKennzeichen füllen"
                .Field("ProjektAmpelKennzeichen") = oNewAktivität.ProjektAmpelKennzeichen
                sLocation = "ProjektAmpelSortierung füllen"
                .Field("ProjektAmpelSortierung") = oNewAktivität.ProjektAmpelSortierung
                sLocation = "ProjektAmpelAnzahlTage füllen"
                .Field("ProjektAmpelAnzahlTage") = oNewAktivität.ProjektAmpelAnzahlTage
                sLocation = "Privat füllen"
                .Field("Privat") = oNewAktivität.Privat
                sLocation = "ErfassungsArt füllen"
                .Field("ErfassungsArt") = oNewAktivität.ErfassungsArt
                'Datensatz speichern
                sLocation = "Datensatz speichern"
                ' Update writes the record. If it throws, the step is reported as "Datensatz
                ' speichern", and the method returns False.
                .Update()
            End With

            Return True

        Catch ex As Exception
            ' The message contains the AktivitaetenId of the passed object together with the last
            ' sLocation label reached.
            ErrorLog(ex, "Die Daten zur Aktivität mit der Id '" & oNewAktivität.AktivitaetenId & "' konnten nicht gespeichert werden!" & vbNewLine & "Bei: '" & sLocation & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, oWorkFlowSrv.oDefDim.LoginInfo, oWorkFlowSrv.APP_NAME, oWorkFlowSrv.sLogFile)
            Return False
        End Try

    End Function

End Class
