Imports System.IO
Imports Mono.Data.Sqlite

''' <summary>
''' Eine geöffnete Datenbank: die Datei, die DBConnect.GetDBPfad nennt, als SQLite-Datenbank.
''' Die Anweisungen der Teile (Access/Jet- und T-SQL-Formen) passt clsSQLDialekt an.
''' </summary>
Public Class clsConnDB
    Implements IDisposable

    ''' <summary>Wie die Datenbank geöffnet ist. Dateidatenbanken gelten als Access (dbOpenTypeAccess).</summary>
    Public Enum enumOpenType
        dbOpenTypeAccess = 0
        Record_only = 1
        Datei_komunizierend = 2
    End Enum

    Private m_oConnection As SqliteConnection
    Private m_oTransaction As SqliteTransaction
    Private m_sPfad As String = ""
    Private m_sFehler As String = "Es ist keine Datenbank geöffnet."
    Private m_nOpenType As enumOpenType = enumOpenType.dbOpenTypeAccess
    Private ReadOnly m_oAngehaengt As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
    End Sub

    ''' <summary>Öffnet die Datenbank sofort.</summary>
    Public Sub New(ByVal sPfad As String)
        OpenDatabase(sPfad)
    End Sub

    ''' <summary>
    ''' Öffnet die Datenbankdatei. nStatus ist 0 bei Erfolg, sonst -1; die Ursache nennt der Fehler
    ''' der nächsten Anweisung. Benutzer und Passwort gelten nur für Server-Datenbanken.
    ''' </summary>
    Public Function OpenDatabase(ByVal sPfad As String, Optional ByRef nStatus As Short = 0, Optional ByVal bReadOnly As Boolean = False, _
                                 Optional ByRef sBenutzer As String = "", Optional ByRef sPasswort As String = "") As Boolean
        CloseDatabase()
        m_sPfad = If(sPfad, "")
        Try
            If m_sPfad.ToUpper.StartsWith("SQL") Then
                Throw New NotSupportedException("SQL-Server-Datenbanken sind hier nicht erreichbar: " & m_sPfad)
            End If
            Dim sDatei As String = DateiPfad(m_sPfad)
            If Not File.Exists(sDatei) Then Throw New FileNotFoundException("Die Datenbank wurde nicht gefunden: " & sDatei, sDatei)
            Dim oVerbindung As New SqliteConnection("Data Source=" & sDatei & ";Version=3;FailIfMissing=True;Default Timeout=30" & If(bReadOnly, ";Read Only=True", ""))
            oVerbindung.Open()
            ' SQLite prüft die Beziehungen (REFERENCES) des Schemas nur, wenn sie je Verbindung eingeschaltet sind.
            Using oBefehl As SqliteCommand = oVerbindung.CreateCommand()
                oBefehl.CommandText = "PRAGMA foreign_keys = ON"
                oBefehl.ExecuteNonQuery()
            End Using
            m_oConnection = oVerbindung
            m_nOpenType = enumOpenType.dbOpenTypeAccess
            nStatus = 0
            Return True
        Catch ex As Exception
            m_sFehler = ex.Message
            nStatus = -1
            Return False
        End Try
    End Function

    ''' <summary>Ein Windows-Pfad ("\") als Pfad dieses Systems.</summary>
    Friend Shared Function DateiPfad(ByVal sPfad As String) As String
        Return sPfad.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    Public Sub CloseDatabase()
        If m_oTransaction IsNot Nothing Then
            m_oTransaction.Dispose()
            m_oTransaction = Nothing
        End If
        If m_oConnection IsNot Nothing Then
            m_oConnection.Dispose()
            m_oConnection = Nothing
        End If
        m_oAngehaengt.Clear()
        m_sFehler = "Es ist keine Datenbank geöffnet."
    End Sub

    ''' <summary>True, solange die Datenbank geöffnet ist.</summary>
    Public ReadOnly Property SQLOpend() As Boolean
        Get
            Return m_oConnection IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property OpenType() As enumOpenType
        Get
            Return m_nOpenType
        End Get
    End Property

    Public Sub Begintrans()
        m_oTransaction = Verbindung.BeginTransaction()
    End Sub

    Public Sub CommitTrans()
        If m_oTransaction Is Nothing Then Return
        m_oTransaction.Commit()
        m_oTransaction.Dispose()
        m_oTransaction = Nothing
    End Sub

    Public Sub RollBack()
        If m_oTransaction Is Nothing Then Return
        m_oTransaction.Rollback()
        m_oTransaction.Dispose()
        m_oTransaction = Nothing
    End Sub

    ''' <summary>Führt eine Anweisung ohne Ergebnismenge aus; liefert die Zahl der betroffenen Zeilen.</summary>
    Public Function ExecuteSQL(ByVal sSQL As String, Optional ByVal oParameter As Object = Nothing) As Integer
        Using oBefehl As SqliteCommand = Befehl(sSQL)
            Return Ausfuehren(oBefehl)
        End Using
    End Function

    ''' <summary>Der OLE-DB-Fehler einer verletzten Regel der Datenbank (0x80040E2F), den die Teile abfragen.</summary>
    Private Const DB_E_INTEGRITYVIOLATION As Integer = -2147217873

    ''' <summary>
    ''' Führt eine Anweisung ohne Ergebnismenge aus (für ExecuteSQL und clsConnRS). Verletzt sie eine Regel der
    ''' Datenbank (Beziehung, eindeutiger Wert), kommt wie aus OLE DB eine COMException mit DB_E_INTEGRITYVIOLATION.
    ''' </summary>
    Friend Shared Function Ausfuehren(ByVal oBefehl As SqliteCommand) As Integer
        Try
            Return oBefehl.ExecuteNonQuery()
        Catch ex As SqliteException When ex.ErrorCode = SQLiteErrorCode.Constraint
            Throw New System.Runtime.InteropServices.COMException("Regel der Datenbank verletzt: " & ex.Message.Split(ChrW(10)).Last(), DB_E_INTEGRITYVIOLATION)
        End Try
    End Function

    ''' <summary>Die offene Verbindung; wirft mit der Ursache, wenn das Öffnen fehlschlug.</summary>
    Friend ReadOnly Property Verbindung() As SqliteConnection
        Get
            If m_oConnection Is Nothing Then Throw New InvalidOperationException(m_sFehler)
            Return m_oConnection
        End Get
    End Property

    ''' <summary>Ein Befehl in der laufenden Transaktion, mit angepasstem SQL.</summary>
    Friend Function Befehl(ByVal sSQL As String) As SqliteCommand
        Dim oBefehl As SqliteCommand = Verbindung.CreateCommand()
        oBefehl.CommandText = clsSQLDialekt.Anpassen(sSQL, AddressOf Anhaengen)
        oBefehl.Transaction = m_oTransaction
        Return oBefehl
    End Function

    ''' <summary>Hängt eine weitere Datenbankdatei an (für [Datei].Tabelle) und liefert ihren Namen.</summary>
    Private Function Anhaengen(ByVal sDatei As String) As String
        Dim sName As String = Nothing
        If Not m_oAngehaengt.TryGetValue(sDatei, sName) Then
            sName = "db" & (m_oAngehaengt.Count + 1)
            Using oBefehl As SqliteCommand = Verbindung.CreateCommand()
                oBefehl.CommandText = "ATTACH DATABASE @datei AS " & sName
                oBefehl.Parameters.Add(New SqliteParameter("@datei", DateiPfad(sDatei)))
                oBefehl.ExecuteNonQuery()
            End Using
            m_oAngehaengt.Add(sDatei, sName)
        End If
        Return sName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        GC.SuppressFinalize(Me)
    End Sub

End Class
