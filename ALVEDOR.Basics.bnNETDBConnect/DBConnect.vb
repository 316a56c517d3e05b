Imports System.IO
Imports System.Text

''' <summary>
''' Nennt die Datenbank jeder DBArt und die allgemeinen Einstellungen, beides aus bnContrl.ini im
''' AppPath: [Datenbanken] Art=Pfad (relativ zum AppPath, absolut, oder "SQL..." für SQL Server)
''' und beliebige weitere Abschnitte für GetEinstellungen.
''' </summary>
Public Class DBConnect
    Implements IDisposable

    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Private Const INI_DATEI As String = "bnContrl.ini"
    Private Const ABSCHNITT_DATENBANKEN As String = "Datenbanken"

    ''' <summary>Die Art, wie 003 sie als DBConnect.DBArten.Standard nennt.</summary>
    Public Enum DBArten
        Standard = bnNETDBConnect.DBArten.Standard
    End Enum

    Private m_sAppPath As String = ""

    ''' <summary>Merkt das Datenverzeichnis (die Anmeldung wählt keine eigenen Dateien). False, wenn dort keine bnContrl.ini liegt.</summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        m_sAppPath = If(sAppPath, "")
        If m_sAppPath <> "" AndAlso Not m_sAppPath.EndsWith("\") AndAlso Not m_sAppPath.EndsWith("/") Then m_sAppPath &= Path.DirectorySeparatorChar
        Return File.Exists(IniDatei) OrElse File.Exists(m_sAppPath & INI_DATEI.ToLower)
    End Function

    ''' <summary>Pfad der Datenbank einer Art; "" wenn bnContrl.ini sie nicht nennt.</summary>
    Public Function GetDBPfad(ByVal nDBArt As bnNETDBConnect.DBArten) As String
        Dim sPfad As String = GetEinstellungen(ABSCHNITT_DATENBANKEN, nDBArt.ToString, "")
        If sPfad = "" OrElse sPfad.ToUpper.StartsWith("SQL") OrElse Path.IsPathRooted(sPfad) Then Return sPfad
        Return m_sAppPath & sPfad
    End Function

    ''' <summary>Pfad der Datenbank einer Art (Form DBConnect.DBArten).</summary>
    Public Function GetDBPfad(ByVal nDBArt As DBArten) As String
        Return GetDBPfad(CType(nDBArt, bnNETDBConnect.DBArten))
    End Function

    ''' <summary>Wert eines Schlüssels aus bnContrl.ini, sonst die Vorgabe.</summary>
    Public Function GetEinstellungen(ByVal sAbschnitt As String, ByVal sSchluessel As String, ByVal sVorgabe As String) As String
        Dim sb As New StringBuilder(2048)
        Dim nLaenge As Integer = GetPrivateProfileString(sAbschnitt, sSchluessel, sVorgabe, sb, sb.Capacity, IniDatei)
        Return sb.ToString(0, Math.Min(nLaenge, sb.Length)).Trim
    End Function

    Private ReadOnly Property IniDatei As String
        Get
            Return m_sAppPath & INI_DATEI
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
