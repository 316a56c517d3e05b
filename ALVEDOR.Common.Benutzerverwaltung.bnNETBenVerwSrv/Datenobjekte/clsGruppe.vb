' Represents one user group of the user administration and keeps its name, description, rights and
' restricted-access strings in sync with the Benutzerdaten database. Rights and the three
' restriction strings are loaded lazily on first read and cached in fields. RechtSetzten changes
' only the cached rights list, and Speichern later writes it back through RechteSpeichern. Group
' membership is not cached: each read of Benutzer queries the database again, and BenutzerHinzu
' and BenuzterEntfernen write to it directly. An ID of -1 marks a group that does not yet exist in
' the database, and Speichern and löschen branch on it.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.BenVerwExceptions
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Servers

Namespace Datenobjekte
''' <summary>
''' Group object that can receive rights through IRechteEmpfänger; its rights rows and restriction
''' rows are stored under the group ID and marked with a group flag (Gruppenrecht or Gruppenzugang).
''' </summary>
Public Class clsGruppe
  Implements IRechteEmpfänger

#Region " +++++++++++++++   Member   ++++++++++++++++ "
  ''' <summary>
  ''' Database key of the group; -1 until anlegen reads back the generated ID.
  ''' </summary>
  Private myID As Integer
  Private myName As String
  Private myBeschreibung As String

#End Region

#Region " +++++++++++++++   New   ++++++++++++++++ "
  ''' <summary>
  ''' New
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    ' The -1 sentinel makes Speichern insert a new row and makes löschen do nothing.
    myID = -1  'ungueltige ID
  End Sub

  ''' <summary>
  ''' Used for groups that already exist in the database; an ID other than -1 means Speichern will
  ''' update instead of insert.
  ''' </summary>
  Public Sub New(ByVal ID As Integer, ByVal Name As String, ByVal Beschreibung As String)
    Me.New()
    myID = ID
    myName = Name
    myBeschreibung = Beschreibung
    myBeschränkungGeladen = False
  End Sub

#End Region

#Region " +++++++++++++++   Eigenschaften   ++++++++++++++++ "
  ''' <summary>
  ''' Cached rights, keyed by right ID; Nothing until the first read of Rechte, and changed in
  ''' memory only by RechtSetzten.
  ''' </summary>
  Private myRechte As SortedList(Of Integer, enumRechte)

  Private myGeändert As Boolean

  ''' <summary>
  ''' Only the update branch of Speichern resets this flag to False; nothing in this class sets it
  ''' to True.
  ''' </summary>
  Public Property Geändert As Boolean
    Get
      Return myGeändert
    End Get
    Set(ByVal value As Boolean)
      myGeändert = value
    End Set
  End Property

  Public Property ID As Integer
    Get
      Return myID
    End Get
    Set(ByVal value As Integer)
      myID = value
    End Set
  End Property

  Public Property Name As String
    Get
      Return myName
    End Get
    Set(ByVal value As String)
      myName = value
    End Set
  End Property


  Public Property Beschreibung As String
    Get
      Return myBeschreibung
    End Get
    Set(ByVal value As String)
      myBeschreibung = value
    End Set
  End Property

  ''' <summary>
  ''' Rechteliste der Gruppe
  ''' </summary>
  ''' <value>SortedList(Of int, enumRechte)</value>
  ''' <returns>SortedList(Of int, enumRechte)</returns>
  ''' <remarks></remarks>
  Public ReadOnly Property Rechte(bNeuladen As Boolean) As SortedList(Of Integer, enumRechte)
    Get
      ' Reloads when nothing is cached yet or when the caller forces it; a forced reload discards
      ' any unsaved changes made through RechtSetzten.
      If myRechte Is Nothing Or bNeuladen Then
        myRechte = clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getGruppenRechte(Me.ID)
      End If
      Return myRechte
    End Get
  End Property

  ''' <summary>
  ''' Parameterless form that every internal caller uses, so the server is contacted only on first
  ''' access.
  ''' </summary>
  Public ReadOnly Property Rechte As SortedList(Of Integer, enumRechte)
    Get
      ' Rechte dynamisch laden
      Return Me.Rechte(False)
    End Get
  End Property

#End Region

#Region " +++++++++++++++   Methoden   ++++++++++++++++ "

  ''' <summary>
  ''' Not cached: every read opens the database, runs a join query and builds a new list, so loops
  ''' over it should read it once.
  ''' </summary>
  Public ReadOnly Property Benutzer As List(Of clsUser)
    Get
      Dim rs As New clsConnRS
      Dim list As New List(Of clsUser)

      Dim db As clsConnDB = Nothing
      Try

        db = New clsConnDB
        db.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

        rs.Database = db
        ' The group ID is concatenated into the SQL; the query returns the login short names of
        ' all users linked to this group in logGruppenZugang.
        rs.SQL("SELECT logBenutzer.Anmeldekuerzel" & _
                     " FROM logGruppenZugang LEFT JOIN logBenutzer ON logGruppenZugang.BenutzerID = logBenutzer.id" & _
                     " WHERE logGruppenZugang.GruppenID = " & Me.ID & ";", "ladeGruppenZug")
        rs.MoveFirst()
        Do Until rs.EOF
          ' Each short name is resolved to a full user object through the user server, which makes
          ' one lookup per member.
          list.Add(clsSrvGrunddaten.SrvGrdDaten.clsSrvUser.Benutzer(CStr(rs.Field(0))))
          rs.MoveNext()
        Loop

        Return list

      Catch ex As Exception
        ' On any failure the error is logged and Nothing is returned, so callers must handle a
        ' Nothing list as well as an empty one.
        Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Call clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
        Call clsBnNETErrorLog.Dispose()
        Return Nothing
      Finally
        ' Runs on success, on failure and after the Return, so the recordset and connection are
        ' always released.
        rs.Dispose()
        rs = Nothing
        If Not db Is Nothing Then
          db.CloseDatabase()
          db.Dispose()
          db = Nothing
        End If
      End Try
    End Get
  End Property

#Region "  Restricted Zugriff"
  ''' <summary>
  ''' False until BeschränkungenLaden succeeds; the three string fields below are only valid after
  ''' that.
  ''' </summary>
  Private myBeschränkungGeladen As Boolean
  Private myBeschAdressen As String
  Private myBeschProjekte As String
  Private myBeschAufmass As String

  ''' <summary>
  ''' The getters load all three restriction strings together on first access. The setters leave the
  ''' loaded flag untouched, so a later first read still loads from the database and replaces the
  ''' assigned values.
  ''' </summary>
  Public Property BeschränkterZurgriffAdressen As String
    Get
      If Not myBeschränkungGeladen Then
        BeschränkungenLaden()
      End If
      Return myBeschAdressen
    End Get
    Set(value As String)
      myBeschAdressen = value
    End Set
  End Property

  Public Property BeschränkterZurgriffAufmass As String
    Get
      If Not myBeschränkungGeladen Then
        BeschränkungenLaden()
      End If
      Return myBeschAufmass
    End Get
    Set(value As String)
      myBeschAufmass = value
    End Set
  End Property

  Public Property BeschränkterZurgriffProjekte As String
    Get
      If Not myBeschränkungGeladen Then
        BeschränkungenLaden()
      End If
      Return myBeschProjekte
    End Get
    Set(value As String)
      myBeschProjekte = value
    End Set
  End Property

  ''' <summary>
  ''' Required by IRechteEmpfänger; the getter always returns an empty string, and the setter
  ''' ignores what it is given.
  ''' </summary>
  Public Property BeschränkterZugriffOnline As String Implements IRechteEmpfänger.BeschränkterZugriffOnline
    Get
      Return String.Empty
    End Get
    Set(value As String)
    End Set
  End Property

#End Region

#Region " Speichern "

  ''' <summary>
  ''' legt die Benutzergruppe im Benutzerverwaltungs-server an
  ''' </summary>
  ''' <remarks>zusätzlich ist die ID der aktuellen Datenbank zuzueisen
  ''' myID = ID der Gruppe</remarks>
  Private Sub anlegen()

    ' Single quotes are doubled so they stay inside the SQL string literals, e.g. a name with one
    ' apostrophe is written with two.
    Dim strSQL As String = String.Format("INSERT INTO logGruppen (Gruppenname, Beschreibung) VALUES ( '{0}','{1}')", Replace(Me.myName, "'", "''"), Replace(Me.myBeschreibung, "'", "''"))
    Dim rs As New clsConnRS

    Dim db As clsConnDB = Nothing
    Try
      db = New clsConnDB
      db.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))
      rs.Database = db
      rs.SQL(strSQL, "AnlegenGruppe")

      ' The new ID is taken as the highest ID in logGruppen after the insert, and it is stored
      ' through the ID property.
      strSQL = "SELECT MAX(logGruppen.ID) AS MaxID FROM logGruppen"
      rs.SQL(strSQL, "MaxIdGruppe")
      rs.MoveFirst()
      Me.ID = CInt(rs.Field(0))

    Catch exArith As ArithmeticException
      Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
      Call clsBnNETErrorLog.ErrorLog(exArith, clsSrvGrunddaten.Programmname, "Datenbank-Fehler" & vbNewLine & strSQL, MessageBoxIcon.Error)
      Call clsBnNETErrorLog.Dispose()
    Catch ex As Exception
      Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
      Call clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
      Call clsBnNETErrorLog.Dispose()
    Finally
      rs.Dispose()
      rs = Nothing

      If Not db Is Nothing Then
        db.CloseDatabase()
        db.Dispose()
        db = Nothing
      End If
    End Try

  End Sub

  Public Sub Speichern()
    ' New groups get only their logGruppen row here; rights and restrictions are written only in
    ' the update branch, which a later call takes once anlegen has set the ID.
    If Me.myID = -1 Then
      'Gruppe neu anlegen
      Call anlegen()
    Else
      'Gruppe editieren
      Dim db As clsConnDB = Nothing
      Dim rs As New clsConnRS
      ' Opens the existing group row through a recordset so that name and description can be set
      ' field by field.
      Dim strSQL As String = String.Format("SELECT logGruppen.Gruppenname, logGruppen.Beschreibung FROM logGruppen WHERE logGruppen.ID = {0};", Me.ID)

      Try
        db = New clsConnDB
        db.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))


        rs.Database = db
        rs.SQL(strSQL, "GruppeSpeichern")
        rs.MoveFirst()

        ' Edit, field assignments and Update must run in this order for the recordset to write the
        ' change back.
        rs.Edit()
        rs.Field("Gruppenname") = Me.myName
        rs.Field("Beschreibung") = Me.myBeschreibung
        rs.Update()
        Me.Geändert = False

      Catch exArith As ArithmeticException
        Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Call clsBnNETErrorLog.ErrorLog(exArith, clsSrvGrunddaten.Programmname, "Datenbank-Fehler" & vbNewLine & strSQL, MessageBoxIcon.Error)
        Call clsBnNETErrorLog.Dispose()
      Catch ex As Exception
        Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Call clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
        Call clsBnNETErrorLog.Dispose()
      Finally
        rs.Dispose()
        rs = Nothing

        If Not db Is Nothing Then
          db.CloseDatabase()
          db.Dispose()
          db = Nothing
        End If
      End Try

      ' Runs after the try block even if the name update failed; exceptions from RechteSpeichern
      ' are not caught here and reach the caller of Speichern.
      Call RechteSpeichern()

    End If
  End Sub

#End Region

#Region " löschen "

  ''' <summary>
  ''' löscht die Gruppe
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub löschen()

    ' A group that was never saved has nothing to delete, so ID -1 makes this method do nothing.
    If Me.myID = -1 Then
    Else
      'Gruppe löschen
      Dim db As clsConnDB
      Dim rs As New clsConnRS
      Dim strSQL As String = String.Format("SELECT logGruppen.Gruppenname, logGruppen.Beschreibung FROM logGruppen WHERE logGruppen.ID = {0};", Me.ID)

      db = Nothing
      Try
        db = New clsConnDB
        db.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

        rs.Database = db
        rs.SQL(strSQL, "GruppeSpeichern")
        rs.MoveFirst()

        ' Deletes the group row on which the recordset is positioned; errors are logged and not
        ' passed on.
        rs.Delete()

      Catch exArith As ArithmeticException
        Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Call clsBnNETErrorLog.ErrorLog(exArith, clsSrvGrunddaten.Programmname, "Datenbank-Fehler" & vbNewLine & strSQL, MessageBoxIcon.Error)
        Call clsBnNETErrorLog.Dispose()
      Catch ex As Exception
        Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        Call clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
        Call clsBnNETErrorLog.Dispose()
      Finally
        rs.Dispose()
        rs = Nothing

        If Not db Is Nothing Then
          db.CloseDatabase()
          db.Dispose()
          db = Nothing
        End If
      End Try
    End If
  End Sub

#End Region

#Region "Benutzer einer Gruppe zuordnen"
  ''' <summary>
  ''' Fügt Benutzer der Gruppe hinzu
  ''' </summary>
  ''' <param name="objBenutzer"></param>
  ''' <remarks></remarks>
  Public Sub BenutzerHinzu(ByVal objBenutzer As clsUser)

    'Vorab Prüfen ob der Benutzer in der Liste schon enthalten ist 
    Dim bCheck As Boolean = False
    Dim objUser As clsUser

    ' Membership is checked by comparing user IDs against a fresh database read, so adding the
    ' same user twice inserts only one link row.
    For Each objGruppenUser As clsUser In Me.Benutzer
      If objGruppenUser.ID = objBenutzer.ID Then
        objUser = objGruppenUser
        bCheck = True
        Exit For
      End If
    Next

    If bCheck Then
      Exit Sub
    End If

    '-------- Zugriff speichern --------
    Dim db As clsConnDB = Nothing
    Dim rs As New clsConnRS
    Try
      db = New clsConnDB
      db.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))
      rs.Database = db
      ' Inserts one link row between user and group; the method relies on the duplicate check
      ' above and does not check again itself.
      rs.SQL(String.Format("INSERT INTO logGruppenZugang (BenutzerID, GruppenID) VALUES ({0},{1});", _
                           objBenutzer.ID, Me.ID), _
             "BenutzerHinzu")
      rs.MoveFirst()

    Catch ex As Exception
      Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
      Call clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
      Call clsBnNETErrorLog.Dispose()
    Finally
      rs.Dispose()
      rs = Nothing

      If Not db Is Nothing Then
        db.CloseDatabase()
        db.Dispose()
        db = Nothing
      End If
    End Try
  End Sub

  Public Sub BenuzterEntfernen(ByVal objBenutzer As clsUser)
    Dim db As clsConnDB = Nothing
    Dim rs As New clsConnRS
    Try
      db = New clsConnDB
      db.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))
      rs.Database = db
      ' Removes only the link for this user and group; if there is no such link, no row is
      ' affected.
      rs.SQL(String.Format("DELETE FROM logGruppenZugang WHERE BenutzerID = {0} AND GruppenID = {1};", _
                           objBenutzer.ID, Me.ID), _
             "BenutzerEntfernen")
      rs.MoveFirst()
    Catch ex As Exception
      Call clsBnNETErrorLog.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
      Call clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Error)
      Call clsBnNETErrorLog.Dispose()
    Finally
      rs.Dispose()
      rs = Nothing

      If Not db Is Nothing Then
        db.CloseDatabase()
        db.Dispose()
        db = Nothing
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Lädt Beschränkung aus der DB in den Member
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub BeschränkungenLaden()
    ' Kept outside the try block so the catch can put the last executed SQL into the exception.
    Dim strSQL As String = String.Empty

    Dim rs As New clsConnRS
    Dim db As New clsConnDB
    Try
      db.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

      'Access Adressen
      strSQL = String.Format("SELECT Zugriff FROM logZugriffe " & _
                            "WHERE BenutzerID = {0} AND Typ = 2 AND Gruppenzugang <> 0 ;", Me.myID)
      ' Each query looks for a row in logZugriffe with the group ID in BenutzerID and a non-zero
      ' Gruppenzugang; Typ 2 holds addresses, 1 holds Aufmaß and 0 holds projects.
      rs.Database = db
      rs.SQL(strSQL, "UserSpeichern")
      ' An empty result gives an empty string, not Nothing, and that decides what RechteSpeichern
      ' later does with the type.
      If rs.RecordCount = 0 Then
        Me.myBeschAdressen = String.Empty
      Else
        rs.MoveFirst()
        Me.myBeschAdressen = CStr(rs.Field(0))
      End If

      'Access Aufmaß
      strSQL = String.Format("SELECT Zugriff FROM logZugriffe " & _
                            "WHERE BenutzerID = {0} AND Typ = 1 AND Gruppenzugang <> 0;", Me.myID)
      rs.SQL(strSQL, "UserSpeichern")
      If rs.RecordCount = 0 Then
        Me.myBeschAufmass = String.Empty
      Else
        rs.MoveFirst()
        Me.myBeschAufmass = CStr(rs.Field(0))
      End If

      'Access Projekte
      strSQL = String.Format("SELECT Zugriff FROM logZugriffe " & _
                             "WHERE BenutzerID = {0} AND Typ = 0 AND Gruppenzugang <> 0 ;", Me.myID)
      rs.SQL(strSQL, "UserSpeichern")
      If rs.RecordCount = 0 Then
        Me.myBeschProjekte = String.Empty
      Else
        rs.MoveFirst()
        Me.myBeschProjekte = CStr(rs.Field(0))
      End If

      ' Set only after all three queries succeed, so a failed load is tried again on the next
      ' getter call.
      Me.myBeschränkungGeladen = True

    Catch UserException As Exception
      ' Errors are rethrown, not logged, wrapped with the SQL statement that failed.
      Throw New clsUserSaveException(strSQL, UserException)
    Finally
      If Not db Is Nothing Then
        db.CloseDatabase()
        db.Dispose()
        db = Nothing
      End If
      rs.Dispose()
      rs = Nothing
    End Try
  End Sub

#End Region

#Region "Rechteverwaltung"
  ''' <summary>
  ''' Changes only the cached list; nothing reaches the database until Speichern. Setting Keine
  ''' removes an existing right, any other level is passed through checkMaxRecht before it is
  ''' stored, and Keine for a right not yet present is ignored.
  ''' </summary>
  Public Sub RechtSetzten(objRecht As clsRecht, Rechtstatus As enumRechte) Implements IRechteEmpfänger.RechtSetzten

    If Rechte.ContainsKey(objRecht.ID) Then
      If Rechtstatus = enumRechte.Keine Then
        'Recht löschen
        Rechte.Remove(objRecht.ID)
      Else
        'Recht aktuallisieren
        Rechte()(objRecht.ID) = clsSrvRechte.checkMaxRecht(objRecht, Rechtstatus)
      End If
    Else
      ' Adds only levels above Keine, so the cache never holds Keine entries.
      If Rechtstatus > enumRechte.Keine Then
        'recht hinzufügen
        Rechte.Add(objRecht.ID, clsSrvRechte.checkMaxRecht(objRecht, Rechtstatus))
      End If
    End If
  End Sub

  ''' <summary>
  ''' Compares the cached rights with a fresh copy from the server and writes only the differences,
  ''' then saves the three restriction strings. Example: database {5: A, 7: B} and cache {7: C, 9:
  ''' A} give delete 5, update 7 to C and insert 9.
  ''' </summary>
  Private Function RechteSpeichern() As Boolean
    Dim löschliste As New List(Of Integer)
    Dim neuliste As New SortedList(Of Integer, enumRechte)
    Dim editliste As New SortedList(Of Integer, enumRechte)
    Dim BenRechte As SortedList(Of Integer, enumRechte)

    ' Read fresh from the server, not from the cache, because it is the baseline for the
    ' comparison.
    BenRechte = clsSrvGrunddaten.SrvGrdDaten.clsSrvRechte.getGruppenRechte(Me.ID)

    'Rechteliste durchlaufen und löschliste , Neuliste und Editliste aufbauen
    For Each iRecht As Integer In BenRechte.Keys
      ' Rights held in the database but absent from the cache were removed through RechtSetzten.
      If Not Rechte.ContainsKey(iRecht) Then löschliste.Add(iRecht)
    Next

    ' Keys present in both lists with the same value produce no SQL at all.
    For Each iRecht As Integer In Rechte.Keys
      If BenRechte.ContainsKey(iRecht) Then
        'prüfen ob der Rechtstatus geändert wurde
        If Not BenRechte(iRecht) = Rechte()(iRecht) Then editliste.Add(iRecht, Rechte()(iRecht))
      Else
        'Recht ist komplett neu
        neuliste.Add(iRecht, Rechte()(iRecht))
      End If
    Next

    'Änderungen Speichern
    Dim strSQL As String = String.Empty

    Dim rs As New clsConnRS
    Dim db As clsConnDB = Nothing
    Try
      db = New clsConnDB
      db.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

      rs.Database = db

      'Löschliste abarbeiten
      If löschliste.Count > 0 Then
        ' Builds the IN list from the right IDs; e.g. 5 and 8 give "5, 8, ", and the trims below
        ' reduce it to "5, 8".
        Dim sb As New System.Text.StringBuilder
        For Each iRecht As Integer In löschliste
          sb.Append(CStr(iRecht) & ", ")
        Next
        ' A single DELETE for all removed rights, limited to group rights under this ID.
        strSQL = String.Format("DELETE FROM logRechte WHERE BenutzerID = {0} AND RechteID IN ({1})  AND (Gruppenrecht <> 0);", _
                               Me.ID, sb.ToString.Trim(CChar(" ")).Trim(CChar(",")))
        rs.SQL(strSQL, "Rechtelöschen")
      End If

      'Neuliste abarbeiten
      For Each iRid As Integer In neuliste.Keys
        ' New rights are inserted with the group flag set to 1 and the level as its integer value.
        strSQL = String.Format("INSERT INTO logRechte (RechteID, BenutzerId, Gruppenrecht, Recht) VALUES ({0}, {1}, 1, {2});", _
                                 iRid, Me.ID, CInt(Rechte()(iRid)))
        rs.SQL(strSQL, "RechteHinzu")
      Next iRid

      'Editliste abbarbeiten
      For Each iRid As Integer In editliste.Keys
        ' Updates only rows flagged as group rights, matching the flag the inserts set.
        strSQL = String.Format("UPDATE logRechte SET Recht = {0} WHERE BenutzerID = {1} AND (Gruppenrecht <> 0) AND RechteID = {2};", _
                                 CInt(editliste(iRid)), Me.ID, iRid)
        rs.SQL(strSQL, "RechteEdit")
      Next iRid

      'Beschränkungen Speichern Adressen
      If Not Me.myBeschAdressen Is Nothing AndAlso Not String.IsNullOrEmpty(myBeschAdressen) Then
        'geändertes Update
        strSQL = String.Format("SELECT logZugriffe.BenutzerID, logZugriffe.Typ, logZugriffe.Zugriff, logZugriffe.Gruppenzugang FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 2 AND Gruppenzugang <> 0;", Me.myID)
        ' A non-empty address string is written to the existing type 2 row if there is one;
        ' otherwise a new row with group ID, type and group flag is created first.
        rs.SQL(strSQL, "RechteSetzten")
        rs.MoveFirst()
        ' AddNew and Edit both end at the shared Zugriff assignment and Update that follow.
        If rs.RecordCount = 0 Then
          'neu anlegen
          rs.AddNew()
          rs.Field("BenutzerID") = Me.ID
          rs.Field("Typ") = 2
          rs.Field("Gruppenzugang") = 1
        Else
          'update
          rs.Edit()
        End If
        rs.Field("Zugriff") = Me.myBeschAdressen
        rs.Update()
      ElseIf Me.myBeschAdressen IsNot Nothing Then
        'löschen wenn vorhanden
        strSQL = String.Format("DELETE FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 2 AND Gruppenzugang <> 0;", Me.myID)
        ' An empty string deletes the stored restriction; Nothing, meaning never loaded or set,
        ' leaves the database unchanged.
        rs.SQL(strSQL, "RechteSetzten")
      End If

      'Beschränkungen Speichern PROJEKTE
      If Not Me.myBeschProjekte Is Nothing AndAlso Not String.IsNullOrEmpty(myBeschProjekte) Then
        'geändertes Update
        strSQL = String.Format("SELECT logZugriffe.BenutzerID, logZugriffe.Typ, logZugriffe.Zugriff, logZugriffe.Gruppenzugang FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 0 AND Gruppenzugang <> 0;", Me.myID)
        ' Same pattern for projects, stored as type 0.
        rs.SQL(strSQL, "RechteSetzten")
        rs.MoveFirst()
        If rs.RecordCount = 0 Then
          'neu anlegen
          rs.AddNew()
          rs.Field("BenutzerID") = Me.ID
          rs.Field("Typ") = 0
          rs.Field("Gruppenzugang") = 1
        Else
          'update
          rs.Edit()
        End If
        rs.Field("Zugriff") = Me.myBeschProjekte
        rs.Update()
      ElseIf Me.myBeschProjekte IsNot Nothing Then
        'löschen wenn vorhanden
        strSQL = String.Format("DELETE FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 0 AND Gruppenzugang <> 0;", Me.myID)
        rs.SQL(strSQL, "RechteSetzten")
      End If

      'Beschränkungen Speichern Aufmaß
      If Not Me.myBeschAufmass Is Nothing AndAlso Not String.IsNullOrEmpty(myBeschAufmass) Then
        'geändertes Update
        strSQL = String.Format("SELECT logZugriffe.BenutzerID, logZugriffe.Typ, logZugriffe.Zugriff, logZugriffe.Gruppenzugang FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 1 AND Gruppenzugang <> 0;", Me.myID)
        ' Same pattern for Aufmaß, stored as type 1.
        rs.SQL(strSQL, "RechteSetzten")
        rs.MoveFirst()
        If rs.RecordCount = 0 Then
          'neu anlegen
          rs.AddNew()
          rs.Field("BenutzerID") = Me.ID
          rs.Field("Typ") = 1
          rs.Field("Gruppenzugang") = 1
        Else
          'update
          rs.Edit()
        End If
        rs.Field("Zugriff") = Me.myBeschAufmass
        rs.Update()
      ElseIf Me.myBeschAufmass IsNot Nothing Then

        strSQL = String.Format("DELETE FROM logZugriffe WHERE BenutzerID = {0} AND Typ = 1 AND Gruppenzugang <> 0;", Me.myID)
        rs.SQL(strSQL, "RechteSetzten")
      End If

    Catch ex As Exception
      ' strSQL holds the last statement built, so the exception points to the step that failed;
      ' earlier statements are not rolled back.
      Throw New clsUserSaveException(strSQL, ex)
    Finally
      If Not rs Is Nothing Then
        rs.Dispose()
        rs = Nothing
      End If

      If Not db Is Nothing Then
        db.CloseDatabase()
        db.Dispose()
        db = Nothing
      End If
    End Try
  End Function


#End Region


  ''' <summary>
  ''' Text für ToString - also auch die Combobox
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function ToString() As String
    ' Example: ID 12 with the name "Bau" gives "(ID: 12) Bau".
    Return String.Format("(ID: {0}) {1}", Me.ID, Me.Name)
  End Function
#End Region

End Class
End Namespace
