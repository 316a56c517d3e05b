Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis

Namespace Datenobjekte

    ''' <summary>
    ''' Holds one user account and reads and writes its row in logBenutzer and the related tables
    ''' logRechte, logZugriffe, logGruppenZugang and logFirmenZugang of the user-data database.
    ''' Several values are loaded lazily and cached in private fields: the picture, company access,
    ''' the four access restrictions and the rights are fetched on first access. Groups, logon times
    ''' and the wildcard lists are queried again on every access. Rights are kept in memory as one
    ''' list that merges personal and group values. speichern writes the base row, first inserting
    ''' it through anlegen while the ID is still -1, and RechteSpeichern and OnlineRechteSpeichern
    ''' then reduce the merged list back to personal rows. The wildcard properties turn group and
    ''' personal restrictions into SQL LIKE patterns or conditions for filtering addresses,
    ''' measurements and projects.
    ''' </summary>
    <System.Reflection.DefaultMember("Rechte")>
    Public Class clsUser
        Implements IRechteEmpfänger

        ''' <summary>
        ''' Address-synchronisation mode. AdressSyncEinstellungenSpreichern writes its byte value,
        ''' widened to Integer, into logBenutzer.syncAdresse, so the numeric values of the members
        ''' must stay as they are.
        ''' </summary>
        Public Enum enumAdressenSync As Byte
            Keine = 0
            Export = 1
            Synchronisation = 2
        End Enum

        ''' <summary>
        ''' Database key of the user. The value -1 marks an object that has not been stored yet;
        ''' speichern checks for it, calls anlegen to insert the row and takes the generated key
        ''' from there.
        ''' </summary>
        Private myID As Integer
        Private myKürzel, myVorname, myNachname As String
        Private myAdrNrGes As String
        Private myEigeneGrunddaten As Boolean
        ''' <summary>
        ''' Picture cache. It is Nothing both before loading and when the column is NULL, so the
        ''' Bild getter cannot tell these two cases apart.
        ''' </summary>
        Private myBild() As Byte
        Private myPasswort As String
        Private myLastLogOn As DateTime
        Private myLastLogOff As DateTime
        Private myWinLogon As String
        ''' <summary>
        ''' Company access cache, keyed by company ID and Nothing until Firmen is first read.
        ''' FirmenZugangLaden rebuilds it, and firmenSpeichern calls it again after writing.
        ''' </summary>
        Private myFirmen As SortedList(Of Integer, clsFirma)
        ''' <summary>
        ''' Merged cache of personal and group rights, keyed by right ID. Rechte fills it,
        ''' RechtSetzten edits it in place, and RechteSpeichern later writes only the personal part
        ''' back to the database.
        ''' </summary>
        Private myRechte As SortedList(Of Integer, enumRechte)
        ''' <summary>
        ''' Online rights cache. It is filled from getOnlineRechte without any group merging and is
        ''' saved by OnlineRechteSpeichern.
        ''' </summary>
        Private myOnlineRechte As SortedList(Of Integer, enumRechte)
        ''' <summary>
        ''' For all four restriction strings, Nothing means not loaded. BeschränkungenLaden turns a
        ''' missing row into String.Empty. RechteSpeichern deletes a personal row only for
        ''' String.Empty and leaves the database untouched while the field is still Nothing.
        ''' </summary>
        Private myBeschAufmass As String
        Private myBeschAdressen As String
        Private myBeschProjekte As String
        Private myBeschOnline As String
        ''' <summary>
        ''' Set at the very end of a successful BeschränkungenLaden. Each restriction getter checks
        ''' it, so the first read of any one restriction loads all four at once.
        ''' </summary>
        Private myZugängeGeladen As Boolean
        ''' <summary>
        ''' Cache for the LoginInfo column. The getter only goes to the database while this field is
        ''' Nothing.
        ''' </summary>
        Private myLoginInfo As String
        ''' <summary>
        ''' When False, Rechte discards the personal rights it has loaded and keeps only the values
        ''' granted by groups. The flag is also persisted by speichern.
        ''' </summary>
        Private myEigeneRechte As Boolean

        ''' <summary>
        ''' Dirty flag that callers set themselves. Only speichern resets it, and only after its row
        ''' update has succeeded.
        ''' </summary>
        Private myGeändert As Boolean

        ''' <summary>
        ''' Creates an unsaved user. The ID -1 is the value speichern checks to decide whether it
        ''' must insert a new row first.
        ''' </summary>
        Public Sub New()
            Me.New(-1)
        End Sub
        Public Sub New(ID As Integer)
            myID = ID
        End Sub

        ''' <summary>
        ''' Gibt an, ob der benutzer für Anmeldung zugelassen ist.
        ''' </summary>
        ''' <remarks>bei Aktiv = False wird die Automatische Anmeldung und der Zugang für diesen Benutzer verweigert. 
        ''' Benutzerverwaltungstools müssen sich unabhängig davon anmelden.</remarks>
        Public Property Aktiv As Boolean = True

        ''' <summary>
        ''' Gibt an, ob am Datensatz Änderungen vorliegen, speziell bei Kopieren/Einfügen.
        ''' </summary>
        Public Property Geändert As Boolean
            Get
                Return Me.myGeändert
            End Get
            Set(value As Boolean)
                Me.myGeändert = value
            End Set
        End Property
        Public Property AdrNrGes As String
            Get
                Return myAdrNrGes
            End Get
            Set(ByVal value As String)
                myAdrNrGes = value
            End Set
        End Property
        ''' <summary>
        ''' Loads the picture on first read. BildLaden leaves the field Nothing for a NULL column or
        ''' after a logged error, so a user without a picture is queried again on every access.
        ''' </summary>
        Public ReadOnly Property Bild() As Byte()
            Get
                If myBild Is Nothing Then Me.BildLaden()
                Return myBild
            End Get
        End Property
        Public Property EigeneGrunddaten As Boolean
            Get
                Return Me.myEigeneGrunddaten
            End Get
            Set(value As Boolean)
                Me.myEigeneGrunddaten = value
            End Set
        End Property

        Public ReadOnly Property ID As Integer
            Get
                Return myID
            End Get
        End Property
        Public Property Anmeldekürzel As String
            Get
                Return myKürzel
            End Get
            Set(ByVal value As String)
                myKürzel = value
            End Set
        End Property

        ''' <summary>
        ''' Not cached: each read runs AnmeldedatenLesen, which reloads both the logon and the
        ''' logoff timestamp from the database.
        ''' </summary>
        Public ReadOnly Property LastLogOn As DateTime
            Get
                Me.AnmeldedatenLesen()
                Return myLastLogOn
            End Get
        End Property

        Public ReadOnly Property LastLogOff As DateTime
            Get
                Me.AnmeldedatenLesen()
                Return myLastLogOff
            End Get
        End Property

        Public Property Nachname As String
            Get
                Return myNachname
            End Get
            Set(ByVal value As String)
                myNachname = value
            End Set
        End Property


        ''' <summary>
        ''' Held only in memory. speichern never writes this value; PwdSpeichern has to be called to
        ''' store it.
        ''' </summary>
        Public Property Passwort As String
            Get
                Return myPasswort
            End Get
            Set(ByVal value As String)
                myPasswort = value
            End Set
        End Property

        Public Property Vorname As String
            Get
                Return myVorname
            End Get
            Set(ByVal value As String)
                myVorname = value
            End Set
        End Property

        Public Property WinLogon As String
            Get
                Return myWinLogon
            End Get
            Set(ByVal value As String)
                myWinLogon = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the effective rights when nothing is cached or bNeuLaden is True. Personal rights
        ''' are kept only if EigeneRechte is set; otherwise the list starts empty. GruppenRechte
        ''' then raises or adds every key a group grants. strError records the current step, so a
        ''' failure is rethrown with that step in the message and the original exception as inner
        ''' exception. The returned list is the cache itself, so callers that change it change
        ''' myRechte directly.
        ''' </summary>
        Public ReadOnly Property Rechte(ByVal bNeuLaden As Boolean) As SortedList(Of Integer, enumRechte)
            Get
                Dim strError As String = String.Empty
                Try
                    If myRechte Is Nothing OrElse bNeuLaden Then

                        strError = "Benutzerrechte Laden"
                        Me.myRechte = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getRechte(Me.ID)

                        If Not Me.myEigeneRechte Then
                            strError = "nur Gruppenrechte"
                            Me.myRechte = New SortedList(Of Integer, enumRechte)
                        Else
                            strError = "Benutzereigene Rechte"
                            Me.myRechte = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getRechte(Me.ID)
                        End If


                        strError = "Gruppenrechte dazuladen"
                        ' This call must come after myRechte has been assigned, because
                        ' GruppenRechte writes into that list. Example: personal {5: 10} and one
                        ' group with {5: 20, 7: 10} give {5: 20, 7: 10}.
                        Me.GruppenRechte()

                    End If
                Catch ex As Exception
                    Throw New Exception("Fehler beim Laden" & vbCrLf &
                                         "Bei: " & strError, ex)
                End Try
                Return Me.myRechte
            End Get
        End Property
        Public ReadOnly Property Rechte As SortedList(Of Integer, enumRechte)
            Get
                ' Uses the cache whenever one exists. RechtSetzten, RechteSpeichern and the
                ' wildcard code go through this form, so their first call triggers the full load
                ' including groups.
                Return Me.Rechte(False)
            End Get
        End Property
        ''' <summary>
        ''' Enthält die NetZen-Online Rechte, die getrennt von allen anderen Rechten zugewiesen werden.
        ''' </summary>
        Public ReadOnly Property OnlineRechte(ByVal bNeuLaden As Boolean) As SortedList(Of Integer, enumRechte)
            Get
                ' Loads only on first use or when bNeuLaden is True. Unlike Rechte, no group
                ' values are merged in and EigeneRechte is not consulted.
                If Me.myOnlineRechte Is Nothing Or bNeuLaden Then
                    Me.myOnlineRechte = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getOnlineRechte(Me.ID)
                End If
                Return Me.myOnlineRechte
            End Get
        End Property
        ''' <summary>
        ''' Enthält die NetZen-Online Rechte, die getrennt von allen anderen Rechten zugewiesen werden.
        ''' </summary>
        Public ReadOnly Property OnlineRechte As SortedList(Of Integer, enumRechte)
            Get
                Return Me.OnlineRechte(False)
            End Get
        End Property
        ''' <summary>
        ''' The getter returns the cached text or else reads the LoginInfo column for this ID. If no
        ''' row matches, the cache stays Nothing and the next access queries again. The setter
        ''' changes only the cache; the value reaches the database through speichern or
        ''' SpeichernLoginInfo.
        ''' </summary>
        Public Property LoginInfo As String
            Get
                If myLoginInfo IsNot Nothing Then Return myLoginInfo
                Dim strSQL As String = String.Format("SELECT logBenutzer.id, logBenutzer.LoginInfo FROM logBenutzer WHERE logBenutzer.id = {0}", ID)
                Dim rs As New clsConnRS
                Dim myDB As New clsConnDB(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                Try
                    myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                    rs.Database = myDB
                    rs.SQL(strSQL, "LadeLoginInfo")
                    rs.MoveFirst()
                    Do While Not rs.EOF
                        myLoginInfo = CStr(rs.Field(1))
                        rs.MoveNext()
                    Loop
                Catch ex As Exception
                    Throw
                Finally
                    ' Finally releases the recordset and the connection before the rethrown
                    ' exception from the Catch block travels on to the caller.
                    rs.Dispose()
                    rs = Nothing
                    myDB.CloseDatabase()
                    myDB.Dispose()
                End Try

                Return myLoginInfo
            End Get
            Set(ByVal value As String)
                myLoginInfo = value
            End Set
        End Property
        Public ReadOnly Property Firmen() As SortedList(Of Integer, clsFirma)
            Get
                ' Loads on first access only. After firmenSpeichern the list is refreshed, because
                ' that method calls FirmenZugangLaden again.
                If myFirmen Is Nothing Then Me.FirmenZugangLaden()
                Return myFirmen
            End Get
        End Property

        ''' <summary>
        ''' Reads the groups the user belongs to by joining logGruppen with logGruppenZugang on
        ''' every access, without caching, and each call opens its own connection. The wildcard
        ''' properties, GruppenRechte and GruppenRechte(ID) all iterate this list. On failure the
        ''' error is logged and an empty list is returned, so callers see a user without groups
        ''' instead of an exception.
        ''' </summary>
        Public ReadOnly Property Gruppen As List(Of clsGruppe)
            Get
                Dim rs As New clsConnRS
                Dim lstGruppen As New List(Of clsGruppe)
                Dim myDB As clsConnDB = Nothing
                Try
                    myDB = New clsConnDB
                    myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                    rs.Database = myDB


                    rs.SQL("SELECT logGruppen.ID, logGruppen.Gruppenname, logGruppen.Beschreibung " &
                           "FROM logGruppen INNER JOIN logGruppenZugang ON logGruppen.ID = logGruppenZugang.GruppenID " &
                           "WHERE logGruppenZugang.BenutzerId = " & Me.ID & ";", "ladeGruppenZug")
                    rs.MoveFirst()


                    Do While Not rs.EOF
                        lstGruppen.Add(New clsGruppe(CInt(rs.Field(0)), CStr(rs.Field(1)), CStr(rs.Field(2))))
                        rs.MoveNext()
                    Loop
                    ' Returning inside Try still runs Finally, so the connection is closed before
                    ' the list reaches the caller.
                    Return lstGruppen

                Catch ex As Exception
                    clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                    clsBnNETErrorLog.ErrorLog(ex, Servers.clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
                    clsBnNETErrorLog.Dispose()
                    Return New List(Of clsGruppe)
                Finally
                    rs.Dispose()
                    rs = Nothing
                    If Not myDB Is Nothing Then
                        myDB.CloseDatabase()
                        myDB.Dispose()
                        myDB = Nothing
                    End If
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Liest die Wildcards aller Gruppen, deren Benutzer, dessen Rechte und persönliche Beschränkung.
        ''' </summary>
        Public ReadOnly Property getWildCards_Adressen As List(Of String)
            Get
                Dim lstWildCards As New List(Of String)
                ' The login short name ADMIN, compared without regard to letter case, always
                ' receives an empty list.
                If String.Equals(Me.Anmeldekürzel, "ADMIN", StringComparison.CurrentCultureIgnoreCase) Then Return lstWildCards

                For Each objGruppe As clsGruppe In Gruppen
                    ' A group counts only if it holds right key 160 with a numeric value above 10
                    ' and has a non-empty address restriction. Its pattern is added trimmed, but
                    ' without converting * or ?.
                    If objGruppe.Rechte(True).ContainsKey(160) AndAlso CInt(objGruppe.Rechte(False)(160)) > 10 Then

                        If Not String.IsNullOrEmpty(objGruppe.BeschränkterZurgriffAdressen) Then
                            lstWildCards.Add(objGruppe.BeschränkterZurgriffAdressen.Trim)

                        End If

                    End If
                Next

                ' The personal pattern is considered only for users with EigeneRechte. The
                ' restriction is checked before the rights query, so an empty restriction returns
                ' the group patterns without reading the stored rights.
                If Me.EigeneRechte Then
                    If String.IsNullOrEmpty(BeschränkterZurgriffAdressen) Then Return lstWildCards

                    ' Reads the stored personal rights from the server rather than the merged
                    ' Rechte cache, so a value inherited from a group does not qualify the
                    ' personal pattern.
                    Dim myRechte As SortedList(Of Integer, enumRechte) = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getRechte(Me.ID)
                    ' Here a value of exactly 10 already passes, whereas a group needs more than
                    ' 10. Example: a personal value of 10 with pattern 'A*' adds 'A%'.
                    If Not myRechte.ContainsKey(160) OrElse CInt(myRechte(160)) < 10 Then
                        Return lstWildCards
                    End If
                    ' Converts user wildcards to SQL LIKE syntax: * becomes % and ? becomes _. For
                    ' example, 'K?L*' becomes 'K_L%'.
                    lstWildCards.Add(BeschränkterZurgriffAdressen.Replace("*"c, "%"c).Replace("?"c, "_"c))
                End If

                Return lstWildCards
            End Get
        End Property
        ''' <summary>
        ''' Persönliche beschränkung des Benutzerzugriffs für die Adressen
        ''' </summary>
        Public Property BeschränkterZurgriffAdressen As String
            Get
                If Not Me.myZugängeGeladen Then Me.BeschränkungenLaden()
                Return Me.myBeschAdressen
            End Get
            Set(value As String)
                ' Needs a value that is not Nothing because of Trim. Assigning String.Empty clears
                ' the restriction, and RechteSpeichern turns that into deleting the personal
                ' logZugriffe row with Typ 2.
                Me.myBeschAdressen = value.Trim
            End Set
        End Property
        ''' <summary>
        ''' Ermittelt eigene und Gruppe Rechte und stellt sie als Wildcards zur Verfügung
        ''' </summary>
        Public ReadOnly Property getWildCards_Aufmass As List(Of String)
            Get
                Dim lstWildCards As New List(Of String)
                If String.Equals(Me.Anmeldekürzel, "ADMIN", StringComparison.CurrentCultureIgnoreCase) Then Return lstWildCards

                For Each objGruppe As clsGruppe In Gruppen
                    ' Same scheme as for addresses, but on right key 1. A group again needs a
                    ' value above 10 and a non-empty measurement restriction, and its pattern is
                    ' added without wildcard conversion.
                    If objGruppe.Rechte(True).ContainsKey(1) AndAlso CInt(objGruppe.Rechte(False)(1)) > 10 Then

                        If Not String.IsNullOrEmpty(objGruppe.BeschränkterZurgriffAufmass) Then
                            lstWildCards.Add(objGruppe.BeschränkterZurgriffAufmass.Trim)
                        End If

                    End If
                Next

                If Me.EigeneRechte Then
                    Dim myRechte As SortedList(Of Integer, enumRechte) = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getRechte(Me.ID)
                    ' The personal measurement restriction applies only if the stored personal
                    ' right 1 is at least 10. Below that, or if the key is absent, only the group
                    ' patterns are returned.
                    If Not myRechte.ContainsKey(1) OrElse CInt(myRechte(1)) < 10 Then
                        Return lstWildCards
                    Else
                        '
                        ' Wenn Rechte, dann auch abspecken.
                        '
                        If String.IsNullOrEmpty(BeschränkterZurgriffAufmass) Then Return lstWildCards
                        lstWildCards.Add(BeschränkterZurgriffAufmass.Replace("*"c, "%"c).Replace("?"c, "_"c))
                    End If
                End If

                Return lstWildCards

            End Get
        End Property
        ''' <summary>
        ''' Persönliche beschränkung des Benutzerzugriffs für das Aufmaß.
        ''' </summary>
        Public Property BeschränkterZurgriffAufmass As String
            Get
                If Not Me.myZugängeGeladen Then Me.BeschränkungenLaden()
                Return Me.myBeschAufmass
            End Get
            Set(value As String)
                ' Trims on assignment. An empty string is later stored as deletion of the personal
                ' row with Typ 1.
                Me.myBeschAufmass = value.Trim
            End Set
        End Property

        ''' <summary>
        ''' Sammelt die Wildcards des Benutzers vor der Syncronisation
        ''' </summary>
        <Obsolete("Neue Schnittstelle verwenden: Property GetWildCardsProjektText As String()", False)>
        Public ReadOnly Property getWildCards_Projekt As List(Of String)
            Get
                ' Marked obsolete in favour of GetWildCardsProjektText. It returns the same list
                ' of ready-made SQL fragments as the internal builder, not plain patterns.
                Return Me.GetWildCardsProjektInternal
            End Get
        End Property
        ''' <summary>
        ''' Interne Funktion zum anlegen der wildcards
        ''' </summary>
        Private ReadOnly Property GetWildCardsProjektInternal As List(Of String)
            Get
                Dim lstWildCards As New List(Of String)
                If String.Equals(Me.Anmeldekürzel, "ADMIN", StringComparison.CurrentCultureIgnoreCase) Then Return lstWildCards

                For Each objGruppe As clsGruppe In Gruppen
                    ' A group qualifies with right key 0 at 10 or more and a non-empty project
                    ' restriction. Unlike addresses and measurements, the test is inclusive here,
                    ' and the group pattern is converted to SQL as well.
                    If objGruppe.Rechte(True).ContainsKey(0) AndAlso CInt(objGruppe.Rechte(False)(0)) >= 10 AndAlso
                     Not String.IsNullOrEmpty(objGruppe.BeschränkterZurgriffProjekte) Then
                        ' Wildcard conversion happens before the prefix test, so * and ? inside a
                        ' raw SQL text are replaced too.
                        Dim wc As String = objGruppe.BeschränkterZurgriffProjekte.Trim.Replace("*"c, "%"c).Replace("?"c, "_"c)
                        ' A text starting with SQL:=, in any letter case, is used as a raw
                        ' condition after its five prefix characters; anything else becomes a LIKE
                        ' test on Projekt.ProjNr. Example: '20*' yields " Projekt.ProjNr LIKE
                        ' '20%' ", and 'sql:=Projekt.X = 1' yields 'Projekt.X = 1'.
                        If wc.ToUpper.StartsWith("SQL:=") Then
                            lstWildCards.Add(wc.Substring(5))
                        Else
                            lstWildCards.Add(String.Format(" Projekt.ProjNr LIKE '{0}' ", wc))
                        End If


                    End If
                Next

                If Me.EigeneRechte Then
                    Dim myRechte As SortedList(Of Integer, enumRechte) = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getRechte(Me.ID)
                    ' The personal project restriction requires a stored personal right 0 of at
                    ' least 10. It is not trimmed here, because the setter and BeschränkungenLaden
                    ' already trim it.
                    If myRechte.ContainsKey(0) AndAlso CInt(myRechte(0)) >= 10 Then
                        '
                        ' Wenn Rechte, dann auch abspecken.
                        '
                        If String.IsNullOrEmpty(BeschränkterZurgriffProjekte) Then Return lstWildCards
                        Dim wc As String = BeschränkterZurgriffProjekte.Replace("*"c, "%"c).Replace("?"c, "_"c)
                        If wc.ToUpper.StartsWith("SQL:=") Then
                            lstWildCards.Add(wc.Substring(5))
                        Else
                            lstWildCards.Add(String.Format(" Projekt.ProjNr LIKE '{0}' ", wc))
                        End If
                    Else
                        ' Without a sufficient personal right 0, only the group fragments
                        ' collected above are returned.
                        Return lstWildCards
                    End If
                End If

                Return lstWildCards
            End Get
        End Property
        ''' <summary>
        ''' Liest die Rechte und verbindet sie mit ODER zu einem SQL-Abfragetext.
        ''' </summary>
        Public ReadOnly Property GetWildCardsProjektText As String
            Get
                ' Joins the fragments with OR inside one pair of parentheses and skips empty
                ' entries. For example, ['A', '', 'B'] gives '(A OR B)'.
                Dim arWildCards As List(Of String) = Me.GetWildCardsProjektInternal
                Dim strWildCards As String = String.Empty
                If arWildCards.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To arWildCards.Count - 1

                        If arWildCards(i) <> "" Then

                            If String.IsNullOrEmpty(strWildCards) Then
                                strWildCards = strWildCards & "(" & arWildCards(i)
                            Else
                                strWildCards = strWildCards & " OR " & arWildCards(i)
                            End If

                        End If

                    Next i
                    ' The closing parenthesis is appended only if an opening one was written. A
                    ' list that holds only empty strings therefore returns String.Empty.
                    If Not String.IsNullOrEmpty(strWildCards) Then strWildCards = strWildCards & ")"
                    Return strWildCards
                Else
                    ' No fragments at all, including the ADMIN case, yields ' 1=1 ', a condition
                    ' that is true for every row.
                    Return " 1=1 "
                End If

            End Get
        End Property

        Public Property BeschränkterZurgriffProjekte As String
            Get
                ' Raw personal project restriction, which may start with SQL:=. It is stored in
                ' logZugriffe with Typ 0.
                If Not Me.myZugängeGeladen Then Me.BeschränkungenLaden()
                Return Me.myBeschProjekte
            End Get
            Set(value As String)
                Me.myBeschProjekte = value.Trim
            End Set
        End Property
        ''' <summary>
        ''' Persönliche beschränkung des Benutzerzugriffs für Netzen-Online.
        ''' </summary>
        Public Property BeschränkterZugriffOnline As String Implements IRechteEmpfänger.BeschränkterZugriffOnline
            Get
                ' Stored in logZugriffe with Typ 9. Like the other restrictions, the first read
                ' loads all four of them together.
                If Not Me.myZugängeGeladen Then Me.BeschränkungenLaden()
                Return Me.myBeschOnline
            End Get
            Set(value As String)
                Me.myBeschOnline = value.Trim
            End Set
        End Property
        ''' <summary>
        ''' Gibt an, ob der Benutzer eigene Rechte besitzt.
        ''' </summary>
        ''' <remarks>Falls wahr, so können Rechte dem Benutzer selbst zugewiesen werden.
        ''' Ansonsten gelten nur die Gruppenrechte.
        ''' </remarks>
        Public Property EigeneRechte As Boolean
            Get
                Return Me.myEigeneRechte
            End Get
            Set(value As Boolean)
                ' Changing this flag does not rebuild the cached rights. Rechte(True) is needed
                ' before the new setting affects the merged list.
                Me.myEigeneRechte = value
            End Set
        End Property
#Region "Syncronisation Einstellungen"
        ''' <summary>
        ''' The six sync fields in this region are written by speichern. SyncAdressen,
        ''' SyncAdressenExpertenModus and SyncAdressenSQL are written only by
        ''' AdressSyncEinstellungenSpreichern.
        ''' </summary>
        Public Property SyncBenutzen As Integer
            Get
                Return _syncBenutzen
            End Get
            Set(value As Integer)
                _syncBenutzen = value
            End Set
        End Property

        Private _syncBenutzen As Integer

        Public Property SyncMail As String
            Get
                Return _syncMail
            End Get
            Set(value As String)
                _syncMail = value
            End Set
        End Property

        Private _syncMail As String

        Public Property SyncPasswort As String
            Get
                Return _syncPasswort
            End Get
            Set(value As String)
                _syncPasswort = value
            End Set
        End Property

        Private _syncPasswort As String

        Public Property SyncDomain As String
            Get
                Return _syncDomain
            End Get
            Set(value As String)
                _syncDomain = value
            End Set
        End Property

        Private _syncDomain As String

        Public Property SyncURL As String
            Get
                Return _syncURL
            End Get
            Set(value As String)
                _syncURL = value
            End Set
        End Property

        Private _syncURL As String

        Public Property SyncUser As String
            Get
                Return _syncUser
            End Get
            Set(value As String)
                _syncUser = value
            End Set
        End Property

        Private _syncUser As String

        ''' <summary>
        ''' Gibt an ob und welche Adressen der Benutzer zur Syncronisation zur Verfügung hat.
        ''' </summary>
        Public Property SyncAdressen As enumAdressenSync

        ''' <summary>
        ''' Wenn Wahr, dann wird für die Adressen die Exportadresse ausgewertet.
        ''' </summary>
        Public Property SyncAdressenExpertenModus As Boolean

        ''' <summary>
        ''' Rohe SQL-Zeichenfolge gemäss Property SyncAdressenExpertenModus
        ''' </summary>
        Public Property SyncAdressenSQL As String
#End Region


        ''' <summary>
        ''' Looks the picture up by login short name, not by ID, with single quotes doubled for the
        ''' SQL literal. If several rows match, the last one wins. Errors are logged instead of
        ''' thrown, which leaves myBild unchanged.
        ''' </summary>
        Private Sub BildLaden()
            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS

            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                rs.SQL("SELECT logBenutzer.Bild FROM logBenutzer WHERE Anmeldekuerzel = '" & Replace(Me.myKürzel, "'", "''") & "';", "BildLaden")
                rs.MoveFirst()
                Do While Not rs.EOF
                    ' A NULL column is kept as Nothing rather than an empty array, so Bild will
                    ' query the database again on the next read.
                    If Not IsDBNull(rs.Field(0)) Then
                        Me.myBild = CType(rs.Field(0), Byte())
                    Else
                        Me.myBild = Nothing
                    End If
                    rs.MoveNext()
                Loop

            Catch ex As Exception
                clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                clsBnNETErrorLog.ErrorLog(ex, Servers.clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
                clsBnNETErrorLog.Dispose()

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Writes the bytes into the Bild column of this user's row through an editable recordset
        ''' selected by ID. The cache is updated only after Update has run. Errors are logged, not
        ''' thrown, so the caller cannot tell whether the picture was stored.
        ''' </summary>
        Public Sub BildSpeichern(ByVal objLead() As Byte)
            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS

            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                rs.SQL("SELECT logBenutzer.id, logBenutzer.Bild FROM logBenutzer WHERE logBenutzer.id = " & ID & ";", "BildLaden")
                rs.MoveFirst()
                rs.Edit()
                rs.Field("Bild") = objLead
                rs.Update()
                myBild = objLead

            Catch ex As Exception
                clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                clsBnNETErrorLog.ErrorLog(ex, Servers.clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
                clsBnNETErrorLog.Dispose()

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try
        End Sub

        Public Sub BildLöschen()
            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS

            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                ' Sets the column to NULL by ID. Clearing the cache afterwards makes the next Bild
                ' read query the database again.
                rs.SQL("UPDATE logBenutzer SET logBenutzer.Bild = NULL WHERE logBenutzer.id = " & ID & ";", "BildLaden")

                rs.MoveFirst()
                myBild = Nothing

            Catch ex As Exception
                clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                clsBnNETErrorLog.ErrorLog(ex, Servers.clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
                clsBnNETErrorLog.Dispose()

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Speichert eigentlich nur die Einstellungen zur Adressensyncronisation.
        ''' </summary>
        Public Sub AdressSyncEinstellungenSpreichern()

            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS
            Dim strSQL As String

            ' Selects the whole set of user columns but edits only the three address-sync fields.
            ' The enum byte is widened to Integer for the column.
            strSQL =
                "SELECT logBenutzer.id , logBenutzer.Vorname, logBenutzer.Nachname, logBenutzer.AdrNrGes, " &
                "logBenutzer.Grunddaten, logBenutzer.winLogin, logBenutzer.LoginInfo, logBenutzer.EigeneRechte, " &
                "logBenutzer.useSync, logBenutzer.syncURL, logBenutzer.syncDomain, logBenutzer.syncPasswort, " &
                "logBenutzer.syncBenutzername, logBenutzer.syncEmailAdresse, logBenutzer.syncAdresse, " &
                "logBenutzer.syncAdresseSQL, logBenutzer.syncAdresseSQLExpert " &
                "FROM logBenutzer " &
                "WHERE logBenutzer.id = " & Me.ID & ";"
            Try


                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                rs.SQL(strSQL, "UserSpeichern")
                rs.MoveFirst()
                rs.Edit()

                rs.Field("syncAdresse") = CInt(CByte(Me.SyncAdressen))
                rs.Field("syncAdresseSQLExpert") = Me.SyncAdressenExpertenModus
                rs.Field("syncAdresseSQL") = Me.SyncAdressenSQL

                rs.Update()

            Catch ex As Exception

                ' Wraps any failure together with the SQL text, so the caller can see which
                ' statement was involved.
                Throw New BenVerwExceptions.clsUserSaveException(strSQL, ex)

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Speichert den Benutzer in die Datenbank.
        ''' </summary>
        ''' <remarks>falls Rechte False, dann werden die Rechte in der Klasse Modifiziert und später gespeichert.</remarks>
        Public Sub speichern(Optional ByVal RechteSpeichern As Boolean = True)
            Dim myDB As clsConnDB = Nothing
            Dim rs As clsConnRS
            Dim strSQL As String

            ' A new user is inserted first, so that the following SELECT by ID finds a row to
            ' edit. anlegen replaces myID with the generated key.
            If Me.ID = -1 Then
                Me.anlegen()
            End If


            rs = New clsConnRS
            ' Password, picture and the address-sync fields are not written here; each has its own
            ' method. Aktiv is included in this column list but not in the one used by
            ' AdressSyncEinstellungenSpreichern.
            strSQL = "SELECT logBenutzer.id , logBenutzer.Vorname, logBenutzer.Nachname, logBenutzer.AdrNrGes, " &
                         "logBenutzer.Grunddaten, logBenutzer.winLogin, logBenutzer.LoginInfo, logBenutzer.EigeneRechte, " &
                         "logBenutzer.useSync, logBenutzer.syncURL, logBenutzer.syncDomain, logBenutzer.syncPasswort, " &
                         "logBenutzer.syncBenutzername, logBenutzer.syncEmailAdresse, logBenutzer.syncAdresse, " &
                         "logBenutzer.syncAdresseSQL, logBenutzer.syncAdresseSQLExpert, logBenutzer.Aktiv " &
                     "FROM logBenutzer " &
                     "WHERE logBenutzer.id = " & Me.ID & ";"
            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                rs.SQL(strSQL, "UserSpeichern")
                rs.MoveFirst()
                rs.Edit()

                rs.Field("Vorname") = Me.Vorname
                rs.Field("Nachname") = Me.Nachname
                rs.Field("AdrNrGes") = Me.AdrNrGes
                ' Reading LoginInfo may query the database first if it has not been loaded yet, in
                ' which case the stored value is written back unchanged.
                rs.Field("LoginInfo") = Me.LoginInfo
                rs.Field("Aktiv") = Me.Aktiv

                ' Compares the stored Grunddaten flag with the new value before it is overwritten.
                ' Switching on copies the per-user data through KopiereDats, and switching off
                ' removes it through LöscheDatsFürBenutzer. An unchanged flag leaves the files
                ' alone.
                If Not CBool(rs.Field("Grunddaten")) AndAlso Me.EigeneGrunddaten Then
                    Servers.clsSrvGrunddaten.KopiereDats(Me.Anmeldekürzel, False)
                ElseIf CBool(rs.Field("Grunddaten")) AndAlso Not Me.EigeneGrunddaten Then
                    Servers.clsSrvGrunddaten.LöscheDatsFürBenutzer(Me.Anmeldekürzel)
                End If
                rs.Field("Grunddaten") = Me.EigeneGrunddaten
                rs.Field("winLogin") = Me.WinLogon

                rs.Field("EigeneRechte") = Me.myEigeneRechte

                rs.Field("useSync") = Me._syncBenutzen
                rs.Field("syncDomain") = Me._syncDomain
                rs.Field("syncEmailAdresse") = Me._syncMail
                rs.Field("syncPasswort") = Me._syncPasswort
                rs.Field("syncURL") = Me._syncURL
                rs.Field("syncBenutzername") = Me._syncUser

                rs.Update()

                ' Reset only after Update has succeeded. On failure the flag stays set, and
                ' clsUserSaveException carries the SQL text.
                Me.Geändert = False

            Catch ex As Exception

                Throw New BenVerwExceptions.clsUserSaveException(strSQL, ex)

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try

            '
            ' Jetzt die Rechte
            '
            Try
                ' Rights are saved only after the base row is written and closed, and each save
                ' sits in its own Try block. A failure there is logged, does not undo the user
                ' data, and does not stop the online rights from being saved.
                If RechteSpeichern Then Me.RechteSpeichern()
            Catch ex As Exception
                clsBnNETErrorLog.Init(clsBnNETInit.AppPath,
                                      clsBnNETInit.LoginInfo,
                                      clsBnNETInit.EigeneGrundDaten,
                                      clsBnNETInit.Param)

                clsBnNETErrorLog.ErrorLog(ex, My.Resources.txtNachrichten.AppName_bnWin, "Fehler beim Speichern der Rechte", MessageBoxIcon.Error)
                clsBnNETErrorLog.Dispose()
            End Try
            Try
                If RechteSpeichern Then Me.OnlineRechteSpeichern()
            Catch ex As Exception
                clsBnNETErrorLog.Init(clsBnNETInit.AppPath,
                                      clsBnNETInit.LoginInfo,
                                      clsBnNETInit.EigeneGrundDaten,
                                      clsBnNETInit.Param)

                clsBnNETErrorLog.ErrorLog(ex, My.Resources.txtNachrichten.AppName_bnWin, "Fehler beim Speichern der Online-Rechte", MessageBoxIcon.Error)
                clsBnNETErrorLog.Dispose()
            End Try
        End Sub

        Public Sub PwdSpeichern()
            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS
            Dim strSQL As String

            ' Writes Passwort in a single UPDATE by ID, with single quotes doubled. With ID -1 no
            ' row matches. Failures are rethrown wrapped together with the statement.
            strSQL = "UPDATE logBenutzer SET Passwort = '" & Replace(Me.myPasswort, "'", "''") & "' " &
                     "WHERE ID = " & Me.myID & ";"
            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                rs.SQL(strSQL, "PwdSpeichern")


            Catch ex As Exception

                Throw New BenVerwExceptions.clsUserSaveException(strSQL, ex)
            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Writes the given text directly to the LoginInfo column and only then into the cache, so
        ''' both agree without a full speichern.
        ''' </summary>
        Public Sub SpeichernLoginInfo(ByVal sLoginInfo As String)
            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS
            Dim strSQL As String

            strSQL = "SELECT logBenutzer.id, logBenutzer.LoginInfo " &
                     "FROM logBenutzer " &
                     "WHERE logBenutzer.id = " & Me.ID & ";"
            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                rs.SQL(strSQL, "UserSpeichern")
                rs.MoveFirst()
                rs.Edit()

                rs.Field("LoginInfo") = sLoginInfo

                rs.Update()
                Me.LoginInfo = sLoginInfo

            Catch ex As Exception

                Throw New BenVerwExceptions.clsUserSaveException(strSQL, ex)
            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try
        End Sub

        Private Sub anlegen()
            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS
            ' Inserts a minimal row that contains only the login short name and Grunddaten 0.
            ' speichern fills in the remaining columns right afterwards.
            Dim strSQL As String = "INSERT INTO logBenutzer (Anmeldekuerzel, Grunddaten) VALUES ('" & Replace(Me.Anmeldekürzel, "'", "''") & "',0);"

            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                rs.SQL(strSQL, "Anlegen")
                ' Reads back the highest ID stored under this short name as the new key. If the
                ' short name already existed, the highest matching ID is taken.
                rs.SQL("SELECT MAX(logBenutzer.ID) FROM logBenutzer WHERE Anmeldekuerzel = '" & Replace(Me.Anmeldekürzel, "'", "''") & "';", "Anlegen")
                rs.MoveFirst()
                myID = CInt(rs.Field(0))


            Catch ex As Exception

                Throw New BenVerwExceptions.clsUserSaveException(strSQL, ex)

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try

            '
            ' Voreinstellungen Menüband
            '
            Using objGds As New ALVEDOR.Basics.bnNETGrdSrv.clsBnNETGrdSrv
                ' After the row exists, default ribbon settings are stored under the keys MENUE01
                ' and MENUE02 with the short name appended. This code runs outside the Try, so an
                ' error here reaches the caller unwrapped.
                Call objGds.init(New bnNETBasis.clsBnNETInit(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten))

                objGds.Schreiben("MENUE01" & Me.Anmeldekürzel, enumFeldtyp.Alpha, "1")
                objGds.Schreiben("MENUE02" & Me.Anmeldekürzel, enumFeldtyp.Alpha, "-1")

            End Using

        End Sub

        ''' <summary>
        ''' Deletes the user's personal data in one transaction, then the five data files, and
        ''' finally removes the object from the server's user list, whose Remove result is returned.
        ''' Group-owned entries (Gruppenrecht set, or Gruppenzugang not 0) stay in the database.
        ''' </summary>
        Public Function Löschen() As Boolean
            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS

            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                ' Runs in a transaction so that rights, memberships, company access, restrictions
                ' and the user row are deleted together or not at all.
                myDB.Begintrans()

                rs.SQL("DELETE FROM logRechte WHERE BenutzerID = " & Me.ID & " AND (Gruppenrecht = 0 OR Gruppenrecht IS NULL);", "delUser")
                rs.SQL("DELETE FROM logGruppenZugang WHERE BenutzerID = " & Me.ID & ";", "delUser")
                rs.SQL("DELETE FROM logFirmenZugang WHERE BenutzerID = " & Me.ID & ";", "delUser")
                rs.SQL("DELETE FROM logZugriffe WHERE BenutzerID = " & Me.ID & " AND Gruppenzugang = 0;", "delUser")
                rs.SQL("DELETE FROM logBenutzer WHERE logBenutzer.ID = " & Me.ID & ";", "delUser")

                myDB.CommitTrans()

                '
                ' Daten löschen:
                '
                Try
                    ' File deletion happens after the commit. A failure only shows a message box,
                    ' so the user stays deleted even if some files remain.
                    System.IO.File.Delete(clsBnNETInit.AppPath & Me.Anmeldekürzel & "~0.dat")
                    System.IO.File.Delete(clsBnNETInit.AppPath & Me.Anmeldekürzel & "~1.dat")
                    System.IO.File.Delete(clsBnNETInit.AppPath & Me.Anmeldekürzel & "~2.dat")
                    System.IO.File.Delete(clsBnNETInit.AppPath & Me.Anmeldekürzel & "~3.dat")
                    System.IO.File.Delete(clsBnNETInit.AppPath & Me.Anmeldekürzel & "~4.dat")

                Catch ex As Exception
                    MessageBox.Show("Die Datendateien konnten nicht gelöscht werden." & vbCrLf &
                                    "Holen Sie dies manuell im Dateisystem nach." & vbCrLf & vbCrLf &
                                    ex.Message,
                                    "Fehler beim Löschen des Benutzers '" & Me.Anmeldekürzel & "'",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End Try

                Return Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvUser.Benutzer.Remove(Me)


            Catch ex As Exception
                ' Rolls back an open transaction before wrapping the error with the localized
                ' delete message.
                If Not myDB Is Nothing Then myDB.RollBack()
                Throw New BenVerwExceptions.clsUserSaveException(My.Resources.txtNachrichten.Fehler_BenutzerLöschen, ex)

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try

        End Function

        ''' <summary>
        ''' Always starts from a fresh list, so after an error the user keeps the companies read up
        ''' to that point. Each ID is resolved through the server's company list. SortedList.Add
        ''' throws on a duplicate FirmenID, which is caught and logged and leaves the list partial.
        ''' </summary>
        Private Sub FirmenZugangLaden()
            Dim myDB As clsConnDB = Nothing
            Dim rs As New clsConnRS

            Me.myFirmen = New SortedList(Of Integer, clsFirma)

            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                rs.SQL("SELECT FirmenID FROM logFirmenZugang WHERE BenutzerID = " & Me.ID, "FirmenZugang")
                rs.MoveFirst()
                While Not rs.EOF
                    Me.myFirmen.Add(CInt(rs.Field("FirmenID")), Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvFirmen.Firmen(CInt(rs.Field("FirmenID"))))
                    rs.MoveNext()
                End While
            Catch ex As Exception
                clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                clsBnNETErrorLog.ErrorLog(ex, Servers.clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
                clsBnNETErrorLog.Dispose()

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Turns the desired company list into inserts and deletes against the current access.
        ''' Entries missing from arFirmen, checked with List.Contains, are removed; entries whose ID
        ''' is not yet a key in Firmen are added. Example: current {1, 2} and desired {2, 3} insert
        ''' 3 and delete 1. Errors are logged, not thrown.
        ''' </summary>
        Public Sub firmenSpeichern(ByVal arFirmen As List(Of clsFirma))
            Dim objFirma As clsFirma

            Dim lstEntfernt As New List(Of clsFirma)
            Dim lstAufgenommen As New List(Of clsFirma)

            For Each objFirma In Me.Firmen.Values
                If Not arFirmen.Contains(objFirma) Then lstEntfernt.Add(objFirma)
            Next
            For Each objFirma In arFirmen
                If Not Me.Firmen.ContainsKey(objFirma.ID) Then lstAufgenommen.Add(objFirma)
            Next

            Dim rs As New clsConnRS, strSQL As String = String.Empty
            Dim myDB As clsConnDB = Nothing
            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
                rs.Database = myDB
                '
                ' Jetzt die neuen hinzufügen:
                '
                For Each objFirma In lstAufgenommen
                    strSQL = String.Format("INSERT INTO logFirmenZugang (BenutzerID, FirmenID) VALUES ({0},{1});", Me.ID, objFirma.ID)
                    rs.SQL(strSQL, "FirmenHinzu")
                Next
                '
                ' Und nun beseitigen:
                '
                For Each objFirma In lstEntfernt
                    strSQL = String.Format("DELETE FROM logFirmenZugang WHERE BenutzerID = {0} AND FirmenID = {1};", Me.ID, objFirma.ID)
                    rs.SQL(strSQL, "FirmenWeg")
                Next

            Catch ex As Exception
                clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                ' The failing statement is appended to the logged message, because strSQL holds
                ' the last insert or delete that was tried.
                clsBnNETErrorLog.ErrorLog(ex, Servers.clsSrvGrunddaten.Programmname, ex.Message & strSQL, MessageBoxIcon.Error)
                clsBnNETErrorLog.Dispose()

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try

            ' Reloads even after an error, so Firmen reflects what actually got written.
            Me.FirmenZugangLaden()

        End Sub

        ''' <summary>
        ''' Edits the merged rights cache only; nothing reaches the database until speichern runs
        ''' with RechteSpeichern. Keine removes the entry, other values pass through checkMaxRecht
        ''' together with the right, and a missing key is added only for a positive value.
        ''' </summary>
        Public Sub RechtSetzten(ByVal objRecht As clsRecht, ByVal Rechtstatus As enumRechte) Implements IRechteEmpfänger.RechtSetzten
            If Me.Rechte.ContainsKey(objRecht.ID) Then
                If Rechtstatus = enumRechte.Keine Then
                    Me.Rechte.Remove(objRecht.ID)
                Else
                    Me.Rechte()(objRecht.ID) = Servers.clsSrvRechte.checkMaxRecht(objRecht, Rechtstatus)
                End If
            Else
                If CInt(Rechtstatus) > 0 Then Me.Rechte.Add(objRecht.ID, Servers.clsSrvRechte.checkMaxRecht(objRecht, Rechtstatus))
            End If
        End Sub

        ''' <summary>
        ''' Same rules as RechtSetzten, applied to the online rights cache and saved by
        ''' OnlineRechteSpeichern.
        ''' </summary>
        Public Sub OnlineRechtSetzten(ByVal objRecht As clsRecht, ByVal Rechtstatus As enumRechte)
            If Me.OnlineRechte.ContainsKey(objRecht.ID) Then
                If Rechtstatus = enumRechte.Keine Then
                    Me.OnlineRechte.Remove(objRecht.ID)
                Else
                    Me.OnlineRechte()(objRecht.ID) = Servers.clsSrvRechte.checkMaxRecht(objRecht, Rechtstatus)
                End If
            Else
                If CInt(Rechtstatus) > 0 Then Me.OnlineRechte.Add(objRecht.ID, Servers.clsSrvRechte.checkMaxRecht(objRecht, Rechtstatus))
            End If
        End Sub

        Private Function RechteSpeichern() As Boolean
            ' The baseline is the set of personal rights as currently stored, fetched fresh from
            ' the server. It is compared against the merged cache, so values granted by groups
            ' have to be filtered out below.
            Dim ersterRechtSpeichern As SortedList(Of Integer, enumRechte) = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getRechte(Me.ID)

            '
            ' Prüfen, welche Rechte zu speichern sind:
            '
            '   - Delete, wenn ersterRechtSpeichern nicht in myRechte ist.
            '   - Insert, wenn neu (nicht in ersterRechtSpeichern) oder geändert.
            '   - Update wenn in ersterrechteSpeichern und in myRechte geändert.
            '   - ansonsten kein Handlungsbedarf.
            '
            Dim DeleteRechte As New List(Of Integer)
            Dim InsertRechte As New SortedList(Of Integer, enumRechte)
            Dim EditRechte As New SortedList(Of Integer, enumRechte)

            '
            ' erstmal alles löschen, was nicht in Rechte ist.
            '
            For Each i As Integer In ersterRechtSpeichern.Keys
                ' A key that is stored personally but missing from the cache is deleted.
                ' RechtSetzten with Keine produces exactly this case.
                If Not Me.Rechte.ContainsKey(i) Then
                    DeleteRechte.Add(i)
                End If
            Next

            '
            ' jetzt Hinzufügen und ändern
            '
            For Each i As Integer In Me.Rechte.Keys
                If ersterRechtSpeichern.ContainsKey(i) Then
                    ' A changed value is updated only if it falls below the stored personal value
                    ' or exceeds the best group value. Example: stored 20, cache 30, group best 30
                    ' gives no update, since the group already yields 30 and the stored 20 stays.
                    If ersterRechtSpeichern(i) <> Me.Rechte()(i) AndAlso (CInt(Me.Rechte()(i)) < CInt(ersterRechtSpeichern(i)) OrElse CInt(Me.Rechte()(i)) > CInt(Me.GruppenRechte(i))) Then
                        EditRechte.Add(i, Me.Rechte()(i))
                    Else
                        ' Nix machen, ordnungsgemäß in der DB untergebracht.
                    End If
                ElseIf CInt(Me.Rechte()(i)) > CInt(Me.GruppenRechte(i)) Then
                    ' A new key is inserted only if it exceeds what the groups give. Example: a
                    ' cache value of 20 with group best 20 inserts nothing, while 30 inserts a
                    ' personal row with 30.
                    InsertRechte.Add(i, Me.Rechte()(i))
                End If
            Next

            Dim strSQL As String = String.Empty
            Dim rs As New clsConnRS
            Dim myDB As clsConnDB = Nothing

            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))

                rs.Database = myDB
                If DeleteRechte.Count > 0 Then
                    Dim wc As New System.Text.StringBuilder
                    For Each i As Integer In DeleteRechte
                        wc.Append(CStr(i) & ", ")
                    Next
                    ' Builds one IN list. The text '3, 5, ' is trimmed of its trailing blank and
                    ' comma to '3, 5'. Only rows with Gruppenrecht 0 or NULL are affected, so
                    ' group-owned rows stay.
                    strSQL = String.Format("DELETE FROM logRechte WHERE BenutzerID = {0} AND RechteID IN ({1}) " &
                        " AND (Gruppenrecht = 0 OR GruppenRecht IS NULL);", Me.ID, wc.ToString.Trim(" "c).Trim(","c))
                    rs.SQL(strSQL, "Rechtelöschen")
                End If
                '
                ' Jetzt die neuen hinzufügen.
                '
                For Each i As Integer In InsertRechte.Keys
                    ' Inserts are marked Gruppenrecht 0, which is what the delete and update
                    ' filters match on.
                    strSQL = String.Format("INSERT INTO logRechte (RechteID, BenutzerId, Gruppenrecht, Recht) VALUES ({0}, {1}, 0, {2});", i, ID, CInt(Me.Rechte()(i)))
                    rs.SQL(strSQL, "RechteHinzu")
                Next
                '
                ' und zu guter letzt noch die Geänderten
                '
                For Each i As Integer In EditRechte.Keys
                    strSQL = String.Format("UPDATE logRechte SET Recht = {0} WHERE BenutzerID = {1} AND (Gruppenrecht = 0 OR Gruppenrecht IS NULL) AND RechteID = {2};", CInt(EditRechte(i)), ID, i)
                    rs.SQL(strSQL, "RechteEdit")
                Next

                '
                ' Beschränkungen:
                '
                If Not String.IsNullOrEmpty(Me.myBeschAdressen) Then
                    ' Each non-empty restriction is written as an upsert on logZugriffe with
                    ' Gruppenzugang 0. An empty recordset gets a new row with user, Typ and flag;
                    ' otherwise the existing row is edited. Typ 2 is addresses, 0 projects, 1
                    ' measurements and 9 online.
                    strSQL = String.Format("SELECT logZugriffe.BenutzerID, logZugriffe.Typ, logZugriffe.Zugriff, logZugriffe.Gruppenzugang FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 2 AND Gruppenzugang = 0;", Me.myID)
                    rs.SQL(strSQL, "RechteSetzten")
                    rs.MoveFirst()
                    If rs.RecordCount = 0 Then
                        rs.AddNew()
                        rs.Field("BenutzerID") = Me.ID
                        rs.Field("Typ") = 2
                        rs.Field("Gruppenzugang") = 0
                    Else
                        rs.Edit()
                    End If
                    rs.Field("Zugriff") = Me.myBeschAdressen
                    rs.Update()
                ElseIf Me.myBeschAdressen IsNot Nothing Then
                    ' Reached only for String.Empty, and removes the personal row. A field that is
                    ' still Nothing, because the restrictions were never loaded, skips both
                    ' branches and keeps whatever the database holds.
                    strSQL = String.Format("DELETE FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 2 AND Gruppenzugang = 0;", Me.myID)
                    myDB.ExecuteSQL(strSQL)
                End If

                If Not String.IsNullOrEmpty(Me.myBeschProjekte) Then
                    strSQL = String.Format("SELECT logZugriffe.BenutzerID, logZugriffe.Typ, logZugriffe.Zugriff, logZugriffe.Gruppenzugang FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 0 AND Gruppenzugang = 0;", Me.myID)
                    rs.SQL(strSQL, "RechteSetzten")
                    rs.MoveFirst()
                    If rs.RecordCount = 0 Then
                        rs.AddNew()
                        rs.Field("BenutzerID") = Me.ID
                        rs.Field("Typ") = 0
                        rs.Field("Gruppenzugang") = 0
                    Else
                        rs.Edit()
                    End If
                    rs.Field("Zugriff") = Me.myBeschProjekte
                    rs.Update()
                ElseIf Me.myBeschProjekte IsNot Nothing Then
                    strSQL = String.Format("DELETE FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 0 AND Gruppenzugang = 0;", Me.myID)
                    myDB.ExecuteSQL(strSQL)
                End If

                If Not String.IsNullOrEmpty(Me.myBeschAufmass) Then
                    strSQL = String.Format("SELECT logZugriffe.BenutzerID, logZugriffe.Typ, logZugriffe.Zugriff, logZugriffe.Gruppenzugang FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 1 AND Gruppenzugang = 0;", Me.myID)
                    rs.SQL(strSQL, "RechteSetzten")
                    rs.MoveFirst()
                    If rs.RecordCount = 0 Then
                        rs.AddNew()
                        rs.Field("BenutzerID") = Me.ID
                        rs.Field("Typ") = 1
                        rs.Field("Gruppenzugang") = 0
                    Else
                        rs.Edit()
                    End If
                    rs.Field("Zugriff") = Me.myBeschAufmass
                    rs.Update()
                ElseIf Me.myBeschAufmass IsNot Nothing Then
                    strSQL = String.Format("DELETE FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 1 AND Gruppenzugang = 0;", Me.myID)
                    myDB.ExecuteSQL(strSQL)
                End If
                '
                ' Online-Zugriff
                '
                If Not String.IsNullOrEmpty(Me.myBeschOnline) Then
                    strSQL = String.Format("SELECT logZugriffe.BenutzerID, logZugriffe.Typ, logZugriffe.Zugriff, logZugriffe.Gruppenzugang FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 9 AND Gruppenzugang = 0;", Me.myID)
                    rs.SQL(strSQL, "RechteSetzten")
                    rs.MoveFirst()
                    If rs.RecordCount = 0 Then
                        rs.AddNew()
                        rs.Field("BenutzerID") = Me.ID
                        rs.Field("Typ") = 9
                        rs.Field("Gruppenzugang") = 0
                    Else
                        rs.Edit()
                    End If
                    rs.Field("Zugriff") = Me.myBeschOnline
                    rs.Update()
                ElseIf Me.myBeschOnline IsNot Nothing Then
                    strSQL = String.Format("DELETE FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 9 AND Gruppenzugang = 0;", Me.myID)
                    myDB.ExecuteSQL(strSQL)
                End If

            Catch ex As Exception

                ' strSQL holds the last statement that was tried, so the exception shows the step
                ' that failed.
                Throw New BenVerwExceptions.clsUserSaveException(strSQL, ex)

            Finally
                rs.Dispose()
                If myDB IsNot Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try
        End Function

        ''' <summary>
        ''' A plain comparison against the stored online rights: missing keys are deleted, differing
        ''' values are updated and new keys are inserted. No group values are involved. The
        ''' statements have the same form as those in RechteSpeichern.
        ''' </summary>
        Private Function OnlineRechteSpeichern() As Boolean
            Dim ersterRechtSpeichern As SortedList(Of Integer, enumRechte) = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getOnlineRechte(Me.ID)

            '
            ' Prüfen, welche Rechte zu speichern sind:
            '
            '   - Delete, wenn ersterRechtSpeichern nicht in myRechte ist.
            '   - Insert, wenn neu (nicht in ersterRechtSpeichern) oder geändert.
            '   - Update wenn in ersterrechteSpeichern und in myRechte geändert.
            '   - ansonsten kein Handlungsbedarf.
            '
            Dim DeleteRechte As New List(Of Integer)
            Dim InsertRechte As New SortedList(Of Integer, enumRechte)
            Dim EditRechte As New SortedList(Of Integer, enumRechte)

            '
            ' erstmal alles löschen, was nicht in Rechte ist.
            '
            For Each i As Integer In ersterRechtSpeichern.Keys
                If Not Me.OnlineRechte.ContainsKey(i) Then
                    DeleteRechte.Add(i)
                End If
            Next

            '
            ' jetzt Hinzufügen und ändern
            '
            For Each i As Integer In Me.OnlineRechte.Keys
                If ersterRechtSpeichern.ContainsKey(i) Then
                    ' Example: stored {1: 10, 2: 20} and cache {2: 30, 4: 10} delete 1, update 2
                    ' to 30 and insert 4.
                    If ersterRechtSpeichern(i) <> Me.OnlineRechte()(i) Then
                        EditRechte.Add(i, Me.OnlineRechte()(i))
                    Else
                        ' Nix machen, ordnungsgemäß in der DB untergebracht.
                    End If
                Else
                    InsertRechte.Add(i, Me.OnlineRechte()(i))
                End If
            Next

            Dim strSQL As String = String.Empty
            Dim rs As New clsConnRS
            Dim myDB As clsConnDB = Nothing

            Try
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))

                rs.Database = myDB
                If DeleteRechte.Count > 0 Then
                    Dim wc As New System.Text.StringBuilder
                    For Each i As Integer In DeleteRechte
                        wc.Append(CStr(i) & ", ")
                    Next
                    strSQL = String.Format("DELETE FROM logRechte WHERE BenutzerID = {0} AND RechteID IN ({1}) " &
                        " AND (Gruppenrecht = 0 OR GruppenRecht IS NULL);", Me.ID, wc.ToString.Trim(" "c).Trim(","c))
                    rs.SQL(strSQL, "Rechtelöschen")
                End If
                '
                ' Jetzt die neuen hinzufügen.
                '
                For Each i As Integer In InsertRechte.Keys
                    strSQL = String.Format("INSERT INTO logRechte (RechteID, BenutzerId, Gruppenrecht, Recht) VALUES ({0}, {1}, 0, {2});", i, ID, CInt(Me.OnlineRechte()(i)))
                    rs.SQL(strSQL, "RechteHinzu")
                Next
                '
                ' und zu guter letzt noch die Geänderten
                '
                For Each i As Integer In EditRechte.Keys
                    strSQL = String.Format("UPDATE logRechte SET Recht = {0} WHERE BenutzerID = {1} AND (Gruppenrecht = 0 OR Gruppenrecht IS NULL) AND RechteID = {2};", CInt(EditRechte(i)), ID, i)
                    rs.SQL(strSQL, "RechteEdit")
                Next


            Catch ex As Exception

                Throw New BenVerwExceptions.clsUserSaveException(strSQL, ex)

            Finally
                rs.Dispose()
                If myDB IsNot Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try
        End Function

        ''' <summary>
        ''' Ermittelt eigene und Gruppe Rechte und kombiniert die Eigenen mit denen der Gruppenrechte, verwendet die größeren Rechte.
        ''' </summary>
        Private Sub GruppenRechte()
            For Each gr As clsGruppe In Me.Gruppen

                For Each i As Integer In gr.Rechte(True).Keys
                    If Me.myRechte.ContainsKey(i) Then
                        ' Keeps the higher of the personal and the group value for each key, so a
                        ' group can never lower a right, and the order of the groups does not
                        ' change the result.
                        If CInt(Me.myRechte(i)) < CInt(gr.Rechte()(i)) Then Me.myRechte(i) = gr.Rechte()(i)
                    Else
                        Me.myRechte.Add(i, gr.Rechte()(i))
                    End If
                Next

            Next

        End Sub

        ''' <summary>
        ''' Returns the highest value any group holds for ID, or Keine if no group has it.
        ''' RechteSpeichern uses it to decide whether a personal value is already covered. Each call
        ''' reads Gruppen from the database again.
        ''' </summary>
        Public Function GruppenRechte(ID As Integer) As enumRechte
            Dim Recht As enumRechte = enumRechte.Keine, i As Integer
            For Each gr As clsGruppe In Me.Gruppen

                For Each i In gr.Rechte.Keys
                    If gr.Rechte.ContainsKey(ID) Then

                        If CInt(gr.Rechte()(ID)) > CInt(Recht) Then Recht = gr.Rechte()(ID)

                    End If

                Next i

            Next

            Return Recht
        End Function

        ''' <summary>
        ''' Reads the four personal restriction rows (Typ 2, 1, 0 and 9, all with Gruppenzugang 0)
        ''' over one connection. A missing row or a Nothing value becomes String.Empty, and anything
        ''' else is trimmed. myZugängeGeladen is set only at the end, so after a failure it stays
        ''' False and the next getter retries.
        ''' </summary>
        Private Sub BeschränkungenLaden()
            Dim myDB As clsConnDB = Nothing, rs As New clsConnRS
            Dim strSQL As String = String.Empty
            Try
                strSQL = "SELECT Zugriff FROM logZugriffe WHERE BenutzerID = " & Me.myID & " AND Typ = 2 AND Gruppenzugang = 0;"
                myDB = New clsConnDB
                myDB.OpenDatabase(Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten), 0S, True)
                rs.Database = myDB
                rs.SQL(strSQL, "UserSpeichern")
                If rs.RecordCount = 0 Then
                    rs.MoveFirst()
                    Me.myBeschAdressen = String.Empty
                Else
                    rs.MoveFirst()
                    Me.myBeschAdressen = CStr(rs.Field(0))
                End If
                If Me.myBeschAdressen Is Nothing Then
                    Me.myBeschAdressen = String.Empty
                Else
                    Me.myBeschAdressen = Me.myBeschAdressen.Trim
                End If


                strSQL = "SELECT Zugriff FROM logZugriffe WHERE BenutzerID = " & Me.myID & " AND Typ = 1 AND Gruppenzugang = 0;"
                rs.SQL(strSQL, "UserSpeichern")
                If rs.RecordCount = 0 Then
                    Me.myBeschAufmass = String.Empty
                Else
                    rs.MoveFirst()
                    Me.myBeschAufmass = CStr(rs.Field(0))
                End If
                If Me.myBeschAufmass Is Nothing Then
                    Me.myBeschAufmass = String.Empty
                Else
                    Me.myBeschAufmass = Me.myBeschAufmass.Trim
                End If

                strSQL = "SELECT Zugriff FROM logZugriffe WHERE BenutzerID = " & Me.myID & " AND Typ = 0 AND Gruppenzugang = 0;"
                rs.SQL(strSQL, "UserSpeichern")
                If rs.RecordCount = 0 Then
                    Me.myBeschProjekte = String.Empty
                Else
                    rs.MoveFirst()
                    Me.myBeschProjekte = CStr(rs.Field(0))
                End If
                If Me.myBeschProjekte Is Nothing Then
                    Me.myBeschProjekte = String.Empty
                Else
                    Me.myBeschProjekte = Me.myBeschProjekte.Trim
                End If

                strSQL = "SELECT Zugriff FROM logZugriffe WHERE BenutzerID = " & Me.myID & " AND Typ = 9 AND Gruppenzugang = 0;"
                rs.SQL(strSQL, "UserSpeichern")
                If rs.RecordCount = 0 Then
                    Me.myBeschOnline = String.Empty
                Else
                    rs.MoveFirst()
                    Me.myBeschOnline = CStr(rs.Field(0))
                End If

                If Me.myBeschOnline Is Nothing Then
                    Me.myBeschOnline = String.Empty
                Else
                    Me.myBeschOnline = Me.myBeschOnline.Trim
                End If

                Me.myZugängeGeladen = True

            Catch ex As Exception
                Throw New BenVerwExceptions.clsUserSaveException(strSQL, ex)

            Finally
                rs.Dispose()
                rs = Nothing
                If Not myDB Is Nothing Then
                    myDB.CloseDatabase()
                    myDB.Dispose()
                    myDB = Nothing
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Shows the short name in parentheses followed by the names. Examples: '(XY) Nachname,
        ''' Vorname' with both names set, '(XY) Nachname' without a first name, and '(XY) Vorname'
        ''' without a surname.
        ''' </summary>
        Public Overrides Function ToString() As String
            If String.IsNullOrEmpty(Me.myVorname) Then
                Return "(" & Me.myKürzel & ") " & Me.myNachname
            ElseIf String.IsNullOrEmpty(Me.myNachname) Then
                Return "(" & Me.myKürzel & ") " & Me.myVorname
            Else
                Return "(" & Me.myKürzel & ") " & Me.myNachname & ", " & Me.myVorname

            End If
        End Function
        ''' <summary>
        ''' Listet alle Adressen, die zur Synchronisation anstehen.
        ''' </summary>
        Public Function ListeAdresseZurSynchronisation() As List(Of String)
            ' Uses the address database configured on the server instead of a separate path.
            Return ListeAdresseZurSynchronisation(String.Empty)
        End Function

        ''' <summary>
        ''' Listet alle Adressnummern, die zur Syncronisation anstehen.
        ''' </summary>
        ''' <param name="abweichenderPfadZurDatenbank">Falls abweichung, dann diese benutzen.</param>
        Public Function ListeAdresseZurSynchronisation(ByVal abweichenderPfadZurDatenbank As String) As List(Of String)
            ' Runs SyncAdressenSQL as stored against the address database, or against the given
            ' path, and returns the first column of every row as text. A fresh GUID is used as the
            ' query name, so repeated calls never share one. Errors are not caught and reach the
            ' caller, while Using still closes the connection and the recordset.
            Dim lstResult As New List(Of String)

            Dim strSQL As String = Me.SyncAdressenSQL

            Using objDBConn As New clsConnDB
                Dim DBPfad As String
                If String.IsNullOrEmpty(abweichenderPfadZurDatenbank) Then
                    DBPfad = Servers.clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Adressen)
                Else
                    DBPfad = abweichenderPfadZurDatenbank
                End If
                objDBConn.OpenDatabase(DBPfad, 0S, True)
                Using rs As New clsConnRS
                    rs.Database = objDBConn
                    rs.SQL(strSQL, Guid.NewGuid.ToString)

                    rs.MoveFirst()
                    Do While Not rs.EOF
                        lstResult.Add(CStr(rs.Field(0)))
                        rs.MoveNext()
                    Loop

                End Using

            End Using


            Return lstResult
        End Function

        ''' <summary>
        ''' Resolves the user-data database path through DBConnect instead of the server object used
        ''' elsewhere, and reads the row by login short name. The nested Using blocks dispose of the
        ''' path helper, the connection and the recordset even when an error occurs.
        ''' </summary>
        Private Sub AnmeldedatenLesen()
            Using objDBPfad As New DBConnect

                objDBPfad.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                Dim DBPfad As String = objDBPfad.GetDBPfad(DBArten.Benutzerdaten)

                Using objDBConn As New clsConnDB(DBPfad)
                    Using rs As New clsConnRS
                        rs.Database = objDBConn
                        rs.SQL("SELECT * FROM logBenutzer WHERE Anmeldekuerzel='" & Replace(myKürzel, "'", "''") & "';", Guid.NewGuid.ToString)

                        rs.MoveFirst()
                        ' Parses the text form of the column. If parsing fails, the field is set
                        ' to Nothing, which for DateTime is its default value DateTime.MinValue.
                        If Not DateTime.TryParse(CStr(rs.Field("LetzterLogOn")), myLastLogOn) Then myLastLogOn = Nothing
                        If Not DateTime.TryParse(CStr(rs.Field("LetzterLogOff")), myLastLogOff) Then myLastLogOff = Nothing

                    End Using

                    objDBConn.CloseDatabase()

                End Using

            End Using

        End Sub

    End Class

End Namespace
