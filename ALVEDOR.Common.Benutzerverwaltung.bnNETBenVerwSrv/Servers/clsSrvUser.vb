Option Explicit On
Option Infer Off

Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte

Namespace Servers

''' <summary>
''' Klasse für die Serververwaltung von Benutzerobjekten
''' </summary>
''' <remarks></remarks>
Public Class clsSrvUser
    Implements IDisposable

    ''' <summary>
    ''' Set once Dispose(Boolean) has run, so that later calls skip the cleanup.
    ''' </summary>
    Private myDisposedValue As Boolean ' Dient zur Erkennung mehrfacher Aufrufe von Dispose.

    'Liste der Benutzer
    Private myBenutzer As List(Of clsUser)

    ''' <summary>
    ''' Liefert benutzerdefinierte Liste der Benutzer zurück
    ''' </summary>
    ''' <value></value>
    Default ReadOnly Property BenutzerListeAbweichend(ByVal abweichenderUserPfad As String) As List(Of clsUser)
        Get
            ' Each access reloads from the given database path and replaces the shared list, so
            ' the Benutzer properties return these users afterwards until the list is empty or
            ' reloaded.
            Call LadeBenutzer(abweichenderUserPfad)

            Return myBenutzer
        End Get
    End Property

    ''' <summary>
    ''' Liefert die Liste der Benutzer zurück
    ''' </summary>
    ''' <value></value>
    Public ReadOnly Property Benutzer() As List(Of clsUser)
        Get
            ' Loads lazily, and an empty list counts as not loaded, so if the table has no rows,
            ' every access queries the database again.
            If myBenutzer Is Nothing OrElse myBenutzer.Count = 0 Then Call LadeBenutzer()

            Return myBenutzer
        End Get
    End Property

    ''' <summary>
    ''' Liefert einen bestimmten Benutzer aus der Liste
    ''' </summary>
    ''' <value></value>
    Public ReadOnly Property Benutzer(ByVal Anmeldekürzel As String) As clsUser
        Get
            'Vorhandene Einträge prüfen, wenn bereits geladen
            For Each myUser As clsUser In Me.Benutzer
                ' The match ignores case under invariant culture, so "mmu" finds a user stored as
                ' "MMU"; the first pass uses the cached list without touching the database.
                If String.Equals(myUser.Anmeldekürzel, Anmeldekürzel, StringComparison.InvariantCultureIgnoreCase) Then Return myUser
            Next myUser

            'Benutzer nachladen und prüfen
            LadeBenutzer()
            ' LadeBenutzer has just replaced the list, so this second pass sees users added since
            ' the first load; if neither pass matches, an ArgumentException is thrown.
            For Each myUser As clsUser In Me.Benutzer
                If String.Equals(myUser.Anmeldekürzel, Anmeldekürzel, StringComparison.InvariantCultureIgnoreCase) Then Return myUser
            Next myUser

            'Fehler auslösen
            Throw New ArgumentException(String.Format(My.Resources.txtNachrichten.BenutzerNichtVorhandenErweitert, Anmeldekürzel), "Anmeldekürzel:" & Anmeldekürzel)
        End Get

    End Property

    ''' <summary>
    ''' Lädt die Daten aus der Datenbank
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LadeBenutzer(Optional ByVal abweichenderUserPfad As String = "")
        Dim Status As String = "Objekte instanzieren"

        Dim SRVDB As New clsConnDB
        Dim mySQL As String

        ' The list is replaced before the database is opened, so a failed load leaves it empty, or
        ' holding only the rows read before the failure.
        Me.myBenutzer = New List(Of clsUser)

        'Benutzerobjekte erzeugen
        Dim SRVRS As New clsConnRS
        ' Rows come back ordered by ID, so the list keeps that order.
        mySQL = "SELECT logBenutzer.id, logBenutzer.Anmeldekuerzel, logBenutzer.Vorname, logBenutzer.Nachname, " &
                "logBenutzer.AdrNrGes, logBenutzer.EigeneRechte, logBenutzer.Grunddaten, logBenutzer.Passwort, " &
                "logBenutzer.LetzterLogOn, logBenutzer.LetzterLogOff, logBenutzer.winLogin, logBenutzer.LoginInfo, " &
                "logBenutzer.useSync, logBenutzer.syncURL, logBenutzer.syncDomain, logBenutzer.syncPasswort, logBenutzer.syncBenutzerName, " &
                "logBenutzer.syncEmailAdresse, logBenutzer.syncAdresse, logBenutzer.syncAdresseSQL, logBenutzer.syncAdresseSQLExpert, logBenutzer.Aktiv " &
                "FROM logBenutzer ORDER BY logBenutzer.ID;"

        ' This local variable hides the field of the same name, so the field is reached only
        ' through Me.myBenutzer.
        Dim myBenutzer As clsUser

        Try
            Status = "Öffnen der Datenbank"

            'obenutzerdefinierte Datenbank-Adresse nutzen?
            If Not String.IsNullOrEmpty(abweichenderUserPfad) Then
                Status = "Öffnen der Datenbank: abweichend"

                ' A non-empty path overrides the standard user database from the base data; null
                ' or an empty string selects the standard one.
                SRVDB.OpenDatabase(abweichenderUserPfad)

            Else
                Status = "Öffnen der Datenbank: standard"

                SRVDB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

            End If

            SRVRS.Database = SRVDB

            Status = "Ausführen sql"

            ' The second argument is passed along with the SQL text, and MoveFirst positions the
            ' cursor before the read loop.
            SRVRS.SQL(mySQL, "LadeBenutzer")
            SRVRS.MoveFirst()

            ' Each pass reads one row into a new clsUser and then advances, until EOF ends the
            ' loop.
            While Not SRVRS.EOF

                Status = "Anlegen Benutzer"

                'User anlegen
                myBenutzer = New clsUser(SRVRS.Field("ID"))

                myBenutzer.Anmeldekürzel = SRVRS.Field("Anmeldekuerzel")
                myBenutzer.Vorname = SRVRS.Field("Vorname")
                myBenutzer.Nachname = SRVRS.Field("Nachname")
                myBenutzer.AdrNrGes = SRVRS.Field("AdrNrGes")
                myBenutzer.EigeneGrunddaten = SRVRS.Field("Grunddaten")
                myBenutzer.EigeneRechte = SRVRS.Field("EigeneRechte")
                myBenutzer.Passwort = SRVRS.Field("Passwort")
                myBenutzer.WinLogon = SRVRS.Field("winLogin")
                myBenutzer.LoginInfo = SRVRS.Field("LoginInfo")

                myBenutzer.SyncBenutzen = SRVRS.Field("useSync")
                myBenutzer.SyncDomain = SRVRS.Field("syncDomain")
                myBenutzer.SyncMail = SRVRS.Field("syncEmailAdresse")
                myBenutzer.SyncPasswort = SRVRS.Field("syncPasswort")
                myBenutzer.SyncURL = SRVRS.Field("syncURL")
                myBenutzer.SyncUser = SRVRS.Field("syncBenutzerName")
                ' The stored number is converted with CInt and cast to enumAdressenSync, so a
                ' number with no enum member is still accepted as a value.
                myBenutzer.SyncAdressen = CType(CInt(SRVRS.Field("syncAdresse")), clsUser.enumAdressenSync)
                myBenutzer.SyncAdressenExpertenModus = SRVRS.Field("syncAdresseSQLExpert")
                myBenutzer.SyncAdressenSQL = SRVRS.Field("syncAdresseSQL")

                myBenutzer.Aktiv = SRVRS.Field("Aktiv")

                ' Each user is added to the field list, not to the local variable.
                Status = "Benutzer in Auflistung überführen"

                'Benutzer in Liste aufnehmen
                Me.myBenutzer.Add(myBenutzer)

                SRVRS.MoveNext()

            End While

        Catch ex As System.Threading.ThreadAbortException

            'nix

        Catch ex As Exception

            ' Rethrows with the original stack trace, and the Finally block still releases the
            ' connection; a ThreadAbortException is caught above without a rethrow here, so the
            ' list keeps the rows loaded so far.
            Throw

        Finally

            Try
                ' The recordset is disposed before the database is closed and disposed, and a
                ' NullReferenceException during this cleanup is swallowed.
                If Not SRVRS Is Nothing Then SRVRS.Dispose()

                If Not SRVDB Is Nothing Then
                    SRVDB.CloseDatabase()
                    SRVDB.Dispose()
                End If

            Catch ex As NullReferenceException

                'nix

            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Konvertiert das übergebene Passwort in den Code
    ''' </summary>
    ''' <param name="PlainPasswort"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertPasswort(ByVal PlainPasswort As String) As String
        Dim PlainBytes(0) As Byte
        Dim SHA1Bytes(0) As Byte
        Dim ConvPwd As String
        Dim mySha1 As New System.Security.Cryptography.SHA1Managed

        'Leeres Passwort? Dann wird auch keins generiert.
        If String.IsNullOrEmpty(PlainPasswort) Then Return String.Empty

        ' Upper-casing first makes the result ignore case, so "abc" and "ABC" give the same code;
        ' ASCII encoding turns non-ASCII characters into "?".
        PlainBytes = System.Text.Encoding.ASCII.GetBytes(PlainPasswort.ToUpper)
        SHA1Bytes = mySha1.ComputeHash(PlainBytes)

        ConvPwd = String.Empty
        ' SHA-1 yields 20 bytes, and each byte becomes two hex digits, giving 40 characters.
        For i As Integer = 0 To SHA1Bytes.Length - 1
            Dim myHex As String = Hex(SHA1Bytes(i))
            ' Hex drops the leading zero, so byte 10 gives "A"; padding turns it into "0A" and
            ' keeps every byte two characters wide.
            If Len(myHex) = 1 Then myHex = "0" & myHex
            ConvPwd &= myHex
        Next i
        ' Only the first 19 of the 40 hex characters are returned, so the code covers the first
        ' nine bytes and the high digit of the tenth.
        Return ConvPwd.Substring(0, 19)
    End Function

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.myDisposedValue Then
            If disposing Then
                ' The list is cleared only on an explicit Dispose, while the reference is dropped
                ' in both cases.
                If Not myBenutzer Is Nothing Then myBenutzer.Clear()

            End If
            Me.myBenutzer = Nothing

        End If
        Me.myDisposedValue = True
    End Sub


#Region " IDisposable Support "
    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(ByVal disposing As Boolean) weiter oben hinzu.
        Dispose(True)
        ALVEDOR.Basics.bnNETBasis.clsGarbageCollection.GCSuppressFinalize(Me)
    End Sub


#End Region

End Class

End Namespace
