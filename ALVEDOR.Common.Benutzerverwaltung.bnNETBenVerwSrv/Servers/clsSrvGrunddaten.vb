' Holds one shared instance that hands out lazily created server helper objects and reads and
' writes the user-management settings stored as key/content rows in the logGrunddaten table. Each
' settings property opens its own connection to the user-data database through
' SrvGrdDaten.clsSrvDB. It reads or writes the single row keyed by GrdFeld, then closes the
' connection before returning, so no connection is kept between calls. The getters store the
' parsed value in a backing field and return it. The setters first store the value, then insert a
' row if none exists for the key or update it otherwise. The shared helpers copy five template
' .dat files in the program path to per-user names and delete those copies again.
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis

Namespace Servers
''' <summary>Allgemeine Grunddaten für die Benutzerverwaltung</summary>
Public Class clsSrvGrunddaten
  Implements IDisposable

  ''' <summary>
  ''' The single instance, created on the first access to SrvGrdDaten; the private constructor means
  ''' it cannot be created any other way from outside the class.
  ''' </summary>
  Private Shared mySrvGrunddaten As clsSrvGrunddaten
  ''' <summary>
  ''' Set at the end of every Dispose(Boolean) call, so the child helpers are released at most once.
  ''' </summary>
  Private disposedValue As Boolean
  ''' <summary>
  ''' Backing fields for the four settings properties: each getter overwrites its field with the
  ''' value read from the database, and each setter overwrites it before writing.
  ''' </summary>
  Private myAnmeldungEinmalig As Boolean
  Private myAnmeldungWin As Boolean
  Private _BenutzerEigeneAbmeldung As Boolean
  Private myBenutzerVerwenden As Boolean
  ''' <summary>
  ''' Child helpers created on first use by the matching properties below; Dispose(Boolean) releases
  ''' the DB, Rechte, User and Firmen helpers and clears their fields.
  ''' </summary>
  Private mySrvUser As clsSrvUser
  Private mySrvDB As clsSrvDB
  Private mySrvRechte As clsSrvRechte
  Private mySrvFirmen As clsSrvFirmen
  Private mySrvGruppen As clsSrvGruppen

  ''' <summary>Property für den Zugriff und zur "Neuerzeugung" des Objekts</summary>
  Public Shared ReadOnly Property SrvGrdDaten() As clsSrvGrunddaten
    Get
      ' Lazy creation: the first caller creates the instance, and every later caller gets the same
      ' object.
      If mySrvGrunddaten Is Nothing Then mySrvGrunddaten = New clsSrvGrunddaten
      Return mySrvGrunddaten
    End Get
  End Property

  ''' <summary>Standardnamen der Programme</summary>
  Public Shared ReadOnly Property Programmname() As String
    Get
      ' Returns one of two application-name resources depending on a flag of clsBnNETRessources;
      ' the second resource is used whenever the flag is False.
      If ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.IS_SOLTERIA Then Return My.Resources.txtNachrichten.AppName_winSOFT
      Return My.Resources.txtNachrichten.AppName_bnWin
    End Get
  End Property

#Region "Constructor, Destructor"
  ''' <summary>Constructor</summary>
  ''' <remarks></remarks>
  Private Sub New()
  End Sub

  ''' <summary>Vererbt</summary>
  ''' <param name="disposing">im C++ Style hier Freischaltung der Resourcen wenn TRUE</param>
  Public Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    ' Repeated calls do nothing. disposedValue is set even when disposing is False, and in that
    ' case the child helpers are left untouched.
    If Not Me.disposedValue Then
      If disposing Then
        ' Each child is disposed and its field set to Nothing, so a later access to the matching
        ' property would create a new helper.
        If Not Me.mySrvDB Is Nothing Then
          Me.mySrvDB.Dispose()
          Me.mySrvDB = Nothing
        End If
        If Not Me.mySrvRechte Is Nothing Then
          Me.mySrvRechte.Dispose()
          Me.mySrvRechte = Nothing
        End If
        If Not Me.mySrvUser Is Nothing Then
          Me.mySrvUser.Dispose()
          Me.mySrvUser = Nothing
        End If
        If Not Me.mySrvFirmen Is Nothing Then
          Me.mySrvFirmen.Dispose()
          Me.mySrvFirmen = Nothing
        End If
      End If
    End If

    ' Marks the instance as disposed whether or not anything was released above.
    Me.disposedValue = True
  End Sub

  ''' <summary>Sub Dispose wird von Ihrem Code aufgerufen. Dim disposing As Boolean = True kann nicht geändert werden.
  ''' mach nix ändern!</summary>
  Public Overloads Sub Dispose() Implements IDisposable.Dispose
    ' Releases the managed children first, then asks the shared helper to suppress finalization
    ' for this instance.
    Me.Dispose(True)
    ALVEDOR.Basics.bnNETBasis.clsGarbageCollection.GCSuppressFinalize(Me)
  End Sub

#End Region

#Region "Properties"
  ''' <summary>Object mit den Server- und Pfaddaten der Datenbank</summary>
  Public ReadOnly Property clsSrvDB() As clsSrvDB
    Get
      ' Created on first access and reused afterwards; the settings properties below call this
      ' through SrvGrdDaten for every database access.
      If Me.mySrvDB Is Nothing Then Me.mySrvDB = New clsSrvDB
      Return Me.mySrvDB
    End Get
  End Property

  Public ReadOnly Property clsSrvRechte() As clsSrvRechte
    Get
      If Me.mySrvRechte Is Nothing Then Me.mySrvRechte = New clsSrvRechte
      Return Me.mySrvRechte
    End Get
  End Property

  Public ReadOnly Property clsSrvGruppen() As clsSrvGruppen
    Get
      If mySrvGruppen Is Nothing Then mySrvGruppen = New clsSrvGruppen
      Return mySrvGruppen
    End Get
  End Property

  Public ReadOnly Property clsSrvUser() As clsSrvUser
    Get
      If Me.mySrvUser Is Nothing Then Me.mySrvUser = New clsSrvUser
      Return Me.mySrvUser
    End Get
  End Property

  Public ReadOnly Property clsSrvFirmen() As clsSrvFirmen
    Get
      If Me.mySrvFirmen Is Nothing Then Me.mySrvFirmen = New clsSrvFirmen
      Return Me.mySrvFirmen
    End Get
  End Property

#End Region

#Region "Spezielle Grunddaten Properties"
  ''' <summary>Einmalige Anmeldung wählen</summary>
  Public Property AnmeldungEinmalig() As Boolean
    Get
      ' Each read opens a new connection and looks up the row whose GrdFeld equals the
      ' GrdFeld_EinmalAnmeld resource.
      Dim DB As bnNETDbConn.clsConnDB = Nothing
      Dim RS As New bnNETDbConn.clsConnRS
      Dim SQL As String = String.Format("SELECT logGrunddaten.GrdInhalt FROM logGrunddaten WHERE logGrunddaten.GrdFeld = '{0}';", My.Resources.konstanten.GrdFeld_EinmalAnmeld)
      Dim bOK As Boolean
      Try
        DB = New bnNETDbConn.clsConnDB
        DB.OpenDatabase(SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
        RS.Database = DB
        RS.SQL(SQL, "logGrunddaten:GrdFeld")
        RS.MoveFirst()
        'Daten wurden geliefert ? => Ja
        While Not RS.EOF
          ' Boolean.TryParse accepts only "True" or "False", ignoring case and surrounding blanks.
          ' For example, "true" gives True, while "1" fails and gives False.
          bOK = Boolean.TryParse(RS.Field(0), myAnmeldungEinmalig)
          If Not bOK Then myAnmeldungEinmalig = False
          RS.MoveNext(1)
        End While
      Catch ex As Exception
        ' On any failure the setting reads as False and an error dialog is shown; the exception is
        ' not passed on to the caller.
        myAnmeldungEinmalig = False
        MessageBox.Show(My.Resources.txtNachrichten.FehlerEinmaligeAnmeldungLesen, My.Resources.txtNachrichten.FehlerZugriffGrdDaten, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
        ' Runs on both paths: the recordset is disposed first, then the connection is closed and
        ' disposed if it was created.
        RS.Dispose()
        RS = Nothing
        If Not DB Is Nothing Then
          DB.CloseDatabase()
          DB.Dispose()
          DB = Nothing
        End If
      End Try
      Return Me.myAnmeldungEinmalig
    End Get
    Set(ByVal value As Boolean)
      Dim DB As bnNETDbConn.clsConnDB = Nothing
      ' The field takes the new value before any database access, so later reads of the field see
      ' it unless the catch below resets it.
      Me.myAnmeldungEinmalig = value
      Dim RS As New bnNETDbConn.clsConnRS
      Dim SQL As String = String.Format("SELECT logGrunddaten.GrdInhalt FROM logGrunddaten WHERE logGrunddaten.GrdFeld = '{0}';", My.Resources.konstanten.GrdFeld_EinmalAnmeld)
      Try
        DB = New bnNETDbConn.clsConnDB
        DB.OpenDatabase(SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
        RS.Database = DB
        RS.SQL(SQL, "logGrunddaten:GrdFeld")
        RS.MoveFirst()
        ' An existing row is updated, otherwise one is inserted. ToString writes "True" or
        ' "False", which the getter's TryParse reads back unchanged.
        If RS.RecordCount = 0 Then
          SQL = String.Format("INSERT INTO logGrunddaten (GrdFeld, GrdInhalt) VALUES ('{0}','{1}');", My.Resources.konstanten.GrdFeld_EinmalAnmeld, Me.myAnmeldungEinmalig.ToString())
        Else
          SQL = String.Format("UPDATE logGrunddaten SET GrdInhalt = '{0}' WHERE logGrunddaten.GrdFeld = '{1}'", Me.myAnmeldungEinmalig.ToString(), My.Resources.konstanten.GrdFeld_EinmalAnmeld)
        End If
        RS.SQL(SQL, "logGrunddaten:GrdFeld:Update")
        RS.MoveFirst()
      Catch ex As Exception
        ' After a failed write the field is False, not the value passed in.
        myAnmeldungEinmalig = False
        MessageBox.Show(My.Resources.txtNachrichten.FehlerEinmaligeAnmeldungSchreiben, My.Resources.txtNachrichten.FehlerZugriffGrdDaten, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
        RS.Dispose()
        RS = Nothing
        If Not DB Is Nothing Then
          DB.CloseDatabase()
          DB.Dispose()
          DB = Nothing
        End If
      End Try
    End Set
  End Property

  ''' <summary>Windows Anmeldung</summary>
  Public Property AnmeldungWin() As Boolean
    Get
      ' Same read pattern as AnmeldungEinmalig, keyed by the GrdFeld_WinAnmeld resource. A missing
      ' or unparsable value reads as False.
      Dim DB As bnNETDbConn.clsConnDB = Nothing
      Dim RS As New bnNETDbConn.clsConnRS
      Dim SQL As String = String.Format("SELECT logGrunddaten.GrdInhalt FROM logGrunddaten WHERE logGrunddaten.GrdFeld = '{0}';", My.Resources.konstanten.GrdFeld_WinAnmeld)
      Dim bOK As Boolean
      Try
        DB = New bnNETDbConn.clsConnDB
        DB.OpenDatabase(SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
        RS.Database = DB
        RS.SQL(SQL, "logGrunddaten:GrdFeld")
        RS.MoveFirst()
        'Daten wurden geliefert ? => Ja
        While Not RS.EOF
          bOK = Boolean.TryParse(RS.Field(0), myAnmeldungWin)
          If Not bOK Then myAnmeldungWin = False
          RS.MoveNext(1)
        End While
      Catch ex As Exception
        ' Any failure makes the setting read as False after the error dialog.
        myAnmeldungWin = False
        MessageBox.Show(My.Resources.txtNachrichten.FehlerWinLogonLesen, My.Resources.txtNachrichten.FehlerZugriffGrdDaten, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
        RS.Dispose()
        RS = Nothing
        If Not DB Is Nothing Then
          DB.CloseDatabase()
          DB.Dispose()
          DB = Nothing
        End If
      End Try
      Return Me.myAnmeldungWin
    End Get
    Set(ByVal value As Boolean)
      Dim DB As bnNETDbConn.clsConnDB = Nothing
      ' Stored first, then written with the same insert-or-update choice as AnmeldungEinmalig.
      Me.myAnmeldungWin = value
      Dim RS As New bnNETDbConn.clsConnRS
      Dim SQL As String = String.Format("SELECT logGrunddaten.GrdInhalt FROM logGrunddaten WHERE logGrunddaten.GrdFeld = '{0}';", My.Resources.konstanten.GrdFeld_WinAnmeld)
      Try
        DB = New bnNETDbConn.clsConnDB
        DB.OpenDatabase(SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
        RS.Database = DB
        RS.SQL(SQL, "logGrunddaten:GrdFeld")
        RS.MoveFirst()
        If RS.RecordCount = 0 Then
          SQL = String.Format("INSERT INTO logGrunddaten (GrdFeld, GrdInhalt) VALUES ('{0}','{1}');", My.Resources.konstanten.GrdFeld_WinAnmeld, Me.myAnmeldungWin.ToString())
        Else
          SQL = String.Format("UPDATE logGrunddaten SET GrdInhalt = '{0}' WHERE logGrunddaten.GrdFeld = '{1}'", Me.myAnmeldungWin.ToString(), My.Resources.konstanten.GrdFeld_WinAnmeld)
        End If
        RS.SQL(SQL, "logGrunddaten:GrdFeld:Update")
        RS.MoveFirst()
      Catch ex As Exception
        ' After a failed write the field is False.
        myAnmeldungWin = False
        MessageBox.Show(My.Resources.txtNachrichten.FehlerWinLogonSchreiben, My.Resources.txtNachrichten.FehlerZugriffGrdDaten, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
        RS.Dispose()
        RS = Nothing
        If Not DB Is Nothing Then
          DB.CloseDatabase()
          DB.Dispose()
          DB = Nothing
        End If
      End Try
    End Set
  End Property


  ''' <summary>soll der Benutzer sich auch Abmelden (Einmalige Anmeldung) darf er oder muß er das der SS machen</summary>
  Public Property AbmeldungBenutzerEigen() As Boolean
    Get
      ' Same read pattern as AnmeldungEinmalig, keyed by the GrdFeld_BenutzerAbmeldung resource.
      Dim DB As bnNETDbConn.clsConnDB = Nothing
      Dim RS As New bnNETDbConn.clsConnRS
      Dim SQL As String = String.Format("SELECT logGrunddaten.GrdInhalt FROM logGrunddaten WHERE logGrunddaten.GrdFeld = '{0}';", My.Resources.konstanten.GrdFeld_BenutzerAbmeldung)
      Dim bOK As Boolean
      Try
        DB = New bnNETDbConn.clsConnDB
        DB.OpenDatabase(SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
        RS.Database = DB
        RS.SQL(SQL, "logGrunddaten:GrdFeld")
        RS.MoveFirst()
        'Daten wurden geliefert ? => Ja
        While Not RS.EOF
          bOK = Boolean.TryParse(RS.Field(0), _BenutzerEigeneAbmeldung)
          If Not bOK Then _BenutzerEigeneAbmeldung = False
          RS.MoveNext(1)
        End While
      Catch ex As Exception
        ' Any failure makes the setting read as False.
        _BenutzerEigeneAbmeldung = False
        MessageBox.Show(My.Resources.txtNachrichten.FehlerWinLogonLesen, My.Resources.txtNachrichten.FehlerZugriffGrdDaten, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
        RS.Dispose()
        RS = Nothing
        If Not DB Is Nothing Then
          DB.CloseDatabase()
          DB.Dispose()
          DB = Nothing
        End If
      End Try
      Return Me._BenutzerEigeneAbmeldung
    End Get
    Set(ByVal value As Boolean)
      Dim DB As bnNETDbConn.clsConnDB = Nothing
      ' Stored first, then written with the same insert-or-update choice, keyed by
      ' GrdFeld_BenutzerAbmeldung.
      Me._BenutzerEigeneAbmeldung = value
      Dim RS As New bnNETDbConn.clsConnRS
      Dim SQL As String = String.Format("SELECT logGrunddaten.GrdInhalt FROM logGrunddaten WHERE logGrunddaten.GrdFeld = '{0}';", My.Resources.konstanten.GrdFeld_BenutzerAbmeldung)
      Try
        DB = New bnNETDbConn.clsConnDB
        DB.OpenDatabase(SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
        RS.Database = DB
        RS.SQL(SQL, "logGrunddaten:GrdFeld")
        RS.MoveFirst()
        If RS.RecordCount = 0 Then
          SQL = String.Format("INSERT INTO logGrunddaten (GrdFeld, GrdInhalt) VALUES ('{0}','{1}');", My.Resources.konstanten.GrdFeld_BenutzerAbmeldung, Me._BenutzerEigeneAbmeldung.ToString())
        Else
          SQL = String.Format("UPDATE logGrunddaten SET GrdInhalt = '{0}' WHERE logGrunddaten.GrdFeld = '{1}'", Me._BenutzerEigeneAbmeldung.ToString(), My.Resources.konstanten.GrdFeld_BenutzerAbmeldung)
        End If
        RS.SQL(SQL, "logGrunddaten:GrdFeld:Update")
        RS.MoveFirst()
      Catch ex As Exception
        ' After a failed write the field is False.
        _BenutzerEigeneAbmeldung = False
        MessageBox.Show(My.Resources.txtNachrichten.FehlerWinLogonSchreiben, My.Resources.txtNachrichten.FehlerZugriffGrdDaten, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
        RS.Dispose()
        RS = Nothing
        If Not DB Is Nothing Then
          DB.CloseDatabase()
          DB.Dispose()
          DB = Nothing
        End If
      End Try
    End Set
  End Property


  ''' <summary>soll die Benutzernutzung aktiv geschaltet sein</summary>
  Public Property BenutzerVerwenden() As Boolean
    Get
      ' Unlike the other getters, this one defaults to True. An unparsable value or a failure
      ' reads as active, and errors go through clsBnNETErrorLog instead of a plain message box.
      Dim SQL As String = String.Format("SELECT logGrunddaten.GrdInhalt FROM logGrunddaten WHERE logGrunddaten.GrdFeld = '{0}';", My.Resources.konstanten.GrdFeld_Benutzerverwaltung)
      ' Using disposes the connection and the recordset when the block ends, even after an
      ' exception. CloseDatabase runs after the Try on both paths.
      Using DB As New bnNETDbConn.clsConnDB
        Try
          Using RS As New bnNETDbConn.clsConnRS
            DB.OpenDatabase(SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
            RS.Database = DB
            RS.SQL(SQL, "logGrunddaten:GrdFeld")
            RS.MoveFirst()
            'Daten wurden geliefert ? => Ja
            While Not RS.EOF
              ' For example, a stored "false" gives False, while a stored "yes" fails to parse and
              ' gives True.
              If Not Boolean.TryParse(RS.Field(0), myBenutzerVerwenden) Then myBenutzerVerwenden = True
              RS.MoveNext(1)
            End While
          End Using
        Catch ex As Exception
          myBenutzerVerwenden = True
          ' The error log is initialised with the start-up data from clsBnNETInit, written with
          ' the exception and message, and disposed again within this handler.
          clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
          clsBnNETErrorLog.ErrorLog(ex, My.Resources.txtNachrichten.FehlerZugriffGrdDaten, String.Concat(My.Resources.txtNachrichten.FehlerBenutzerverwaltungAktivLesen, ex.Message), MessageBoxIcon.Error)
          clsBnNETErrorLog.Dispose()
        End Try
        DB.CloseDatabase()
      End Using
      Return Me.myBenutzerVerwenden
    End Get
    Set(ByVal value As Boolean)
      Dim DB As bnNETDbConn.clsConnDB = Nothing
      ' Stored before the database write; the key is the GrdFeld_Benutzerverwaltung resource.
      Me.myBenutzerVerwenden = value
      Dim RS As New bnNETDbConn.clsConnRS
      Dim SQL As String = String.Format("SELECT logGrunddaten.GrdInhalt FROM logGrunddaten WHERE logGrunddaten.GrdFeld = '{0}';", My.Resources.konstanten.GrdFeld_Benutzerverwaltung)
      Try
        DB = New bnNETDbConn.clsConnDB
        DB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(Servers.clsSrvDB.enumDBType.Benutzerdaten))
        RS.Database = DB
        RS.SQL(SQL, "logGrunddaten:GrdFeld")
        RS.MoveFirst()
        ' Same insert-or-update choice as the other setters: no matching row gives an INSERT,
        ' otherwise an UPDATE.
        If RS.RecordCount = 0 Then
          SQL = String.Format("INSERT INTO logGrunddaten (GrdFeld, GrdInhalt) VALUES ('{0}','{1}');", My.Resources.konstanten.GrdFeld_Benutzerverwaltung, Me.myBenutzerVerwenden.ToString())
        Else
          SQL = String.Format("UPDATE logGrunddaten SET GrdInhalt = '{0}' WHERE logGrunddaten.GrdFeld = '{1}'", Me.myBenutzerVerwenden.ToString(), My.Resources.konstanten.GrdFeld_Benutzerverwaltung)
        End If
        RS.SQL(SQL, "logGrunddaten:GrdFeld:Update")
      Catch ex As Exception
        ' After a failed write the field is True, matching the getter's default, and the error is
        ' logged instead of shown in a plain dialog.
        myBenutzerVerwenden = True
        clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
        clsBnNETErrorLog.ErrorLog(ex, My.Resources.txtNachrichten.FehlerZugriffGrdDaten, String.Concat(My.Resources.txtNachrichten.FehlerBenutzerverwaltungAktivSchreiben, ex.Message), MessageBoxIcon.Error)
        clsBnNETErrorLog.Dispose()
      Finally
        RS.Dispose()
        RS = Nothing
        If Not DB Is Nothing Then
          DB.CloseDatabase()
          DB.Dispose()
          DB = Nothing
        End If
      End Try
    End Set
  End Property

#End Region

#Region "*** Hilfsfunktionen ***"

  ''' <summary>für Sub Kopiere</summary>
  ''' <param name="sKuerzel">für Admin wird der Kürzel nicht umbenannt</param>
  ''' <param name="bFirma">bei Firma reden wir von financeNET, sonst von KOSTENNET</param>
  ''' <remarks></remarks>
  Friend Shared Sub KopiereDats(ByVal sKuerzel As String, ByVal bFirma As Boolean)
    ' All five templates are checked before any copy, so a missing one stops the method before any
    ' per-user file is written.
    Try
      If Not IO.File.Exists(bnNETBasis.clsBnNETInit.AppPath & "kwpvb001.dat") Then
        Throw New System.IO.FileNotFoundException("Die Datei ""KWPVB001.dat"" wurde nicht gefunden.")
      End If
      If Not IO.File.Exists(bnNETBasis.clsBnNETInit.AppPath & "kwpvb002.dat") Then
        Throw New System.IO.FileNotFoundException("Die Datei ""KWPVB002.dat"" wurde nicht gefunden.")
      End If
      If Not IO.File.Exists(bnNETBasis.clsBnNETInit.AppPath & "kwpvb003.dat") Then
        Throw New System.IO.FileNotFoundException("Die Datei ""KWPVB003.dat"" wurde nicht gefunden.")
      End If
      If Not IO.File.Exists(bnNETBasis.clsBnNETInit.AppPath & "kwpvb004.dat") Then
        Throw New System.IO.FileNotFoundException("Die Datei ""KWPVB004.dat"" wurde nicht gefunden.")
      End If
      If Not IO.File.Exists(bnNETBasis.clsBnNETInit.AppPath & "DATACC07.dat") Then
        Throw New System.IO.FileNotFoundException("Die Datei ""DATACC07.dat"" wurde nicht gefunden.")
      End If
    Catch ex As Exception
      ' Every failure, including the FileNotFoundException above, reaches the caller as an
      ' IOException that carries the original message and inner exception.
      Throw New System.IO.IOException(ex.Message, ex)
    End Try
    Try
      ' With bFirma the target names get an extra leading "~". For example, sKuerzel "ABC" gives
      ' "~ABC~1.dat" instead of "ABC~1.dat". Suffix 0 goes with DATACC07.dat, and 1 to 4 go with
      ' the kwpvb files in order.
      If bFirma Then
        ' The third argument True overwrites an existing target, so repeating the copy for the
        ' same sKuerzel replaces the earlier files.
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "kwpvb001.dat", bnNETBasis.clsBnNETInit.AppPath & "~" & sKuerzel & "~1.dat", True)
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "kwpvb002.dat", bnNETBasis.clsBnNETInit.AppPath & "~" & sKuerzel & "~2.dat", True)
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "kwpvb003.dat", bnNETBasis.clsBnNETInit.AppPath & "~" & sKuerzel & "~3.dat", True)
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "kwpvb004.dat", bnNETBasis.clsBnNETInit.AppPath & "~" & sKuerzel & "~4.dat", True)
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "DATACC07.dat", bnNETBasis.clsBnNETInit.AppPath & "~" & sKuerzel & "~0.dat", True)
      Else
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "kwpvb001.dat", bnNETBasis.clsBnNETInit.AppPath & sKuerzel & "~1.dat", True)
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "kwpvb002.dat", bnNETBasis.clsBnNETInit.AppPath & sKuerzel & "~2.dat", True)
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "kwpvb003.dat", bnNETBasis.clsBnNETInit.AppPath & sKuerzel & "~3.dat", True)
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "kwpvb004.dat", bnNETBasis.clsBnNETInit.AppPath & sKuerzel & "~4.dat", True)
        IO.File.Copy(bnNETBasis.clsBnNETInit.AppPath & "DATACC07.dat", bnNETBasis.clsBnNETInit.AppPath & sKuerzel & "~0.dat", True)
      End If
    Catch ex As Exception
      ' A failure part way through leaves the files already copied in place; the caller receives
      ' an IOException wrapping the original.
      Throw New System.IO.IOException(ex.Message, ex)
    End Try
  End Sub

  ''' <summary>Sollen alle alten Dateien gelöscht werden</summary>
  ''' <param name="kürzel">Kürzel des Benutzers</param>
  ''' <remarks></remarks>
  Friend Shared Sub LöscheDatsFürBenutzer(ByVal kürzel As String)
    ' Deletes the five names that KopiereDats writes in its non-bFirma branch. For example, kürzel
    ' "ABC" removes ABC~1.dat to ABC~4.dat and ABC~0.dat. A kürzel starting with "~" matches the
    ' names of the bFirma branch. Each file is handled separately, so a failure on one still lets
    ' the others be tried.
    LöscheDatei(kürzel & "~1.dat")
    LöscheDatei(kürzel & "~2.dat")
    LöscheDatei(kürzel & "~3.dat")
    LöscheDatei(kürzel & "~4.dat")
    LöscheDatei(kürzel & "~0.dat")
  End Sub

  ''' <summary>Lösche eine Datei</summary>
  ''' <param name="datei">Name der Datei im Programmpfad</param>
  Private Shared Sub LöscheDatei(ByVal datei As String)
    Try
      ' A missing file is skipped without notice. A failed deletion, for example of a file still
      ' in use, is logged and not passed on to the caller.
      If IO.File.Exists(bnNETBasis.clsBnNETInit.AppPath & datei) Then
        IO.File.Delete(bnNETBasis.clsBnNETInit.AppPath & datei)
      End If
    Catch ex As Exception
      clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, clsBnNETInit.Param)
      clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Löschen der Datei", ex.Message & vbNewLine & "Beachten Sie, dass Dateien nicht geändert werden können, wenn der betreffende Benutzer am System angemeldet ist!", MessageBoxIcon.Error)
      clsBnNETErrorLog.Dispose()
    End Try
  End Sub
#End Region

End Class
End Namespace
