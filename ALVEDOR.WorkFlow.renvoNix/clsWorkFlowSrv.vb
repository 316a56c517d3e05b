' Central server object shared by collections such as Adressen: it builds the settings, the file
' path and base data services, and the clsSQL object through which all database access runs, and
' exposes them to the assembly through Friend members. Init must succeed before SQL is used. The
' parameterized constructor calls Init and throws if it returns False, while the parameterless one
' leaves everything unset until Init is called. Dispose releases the connection and recordsets
' held by the SQL object.
Option Explicit On 

Imports System.Text
Imports System.Windows.Forms
Imports ALVEDOR.WorkFlow
Imports ALVEDOR.Basics.bnNETDBConnect

'***************************************************************************************************************
' Komponente :  clsWorkFlowSrv
' Funktion   : Liefert und Speichert die Workflow-Daten in der bnWorkflow-Datenbank
'***************************************************************************************************************
<ComClass(clsWorkFlowSrv.ClassId, clsWorkFlowSrv.InterfaceId, clsWorkFlowSrv.EventsId)> _
Public Class clsWorkFlowSrv
    Implements IDisposable

    ''' <summary>
    ''' These GUIDs fix the COM identity of the class, its interface and its events; changing them
    ''' breaks existing COM registrations.
    ''' </summary>
    Public Const ClassId As String = "EAE6EABA-B13D-40E4-93BD-CA0DA482CC0D"
    Public Const InterfaceId As String = "51B066E5-09FA-425A-A824-A1599A051654"
    Public Const EventsId As String = "C70AB2BD-0804-4443-BAC4-3D06FA107FE7"

    Enum enuVorgang
        None = -1
        Projekt = 0
        Regie = 1
        Wartung = 2
        Adresse = 3
        Bestellung = 4
        Eingangsrechnung = 5
        Sonstiges = 99
    End Enum

    Enum enuStatus
        None = -1
        Offen = 100
        InArbeit = 200
        ZurueckGestellt = 210
        Erledigt = 300
    End Enum

    Enum enuCheckListe
        None = -1
        NichtAngelegt = 0
        AngelegtBeiErstellen = 1
        AngelegtBeiErledigt = 2
    End Enum

    'Lok. Variablen für Pfad
    '=======================================================================================
    Friend oFilePath As DBConnect
    Friend oGrdSrv As ALVEDOR.Basics.bnNETGrdSrv.clsBnNETGrdSrv

    Friend APP_NAME As String = ""

    Friend sLogFile As String
    Friend sZuProjNrBenutzerFeld As String

    ''' <summary>
    ''' Set to True when user right 351 reads 0.
    ''' </summary>
    Friend bNurEigeneAktivitäten As Boolean
    ''' <summary>
    ''' True only when the base data key KWPINTERN reads "1" or "2".
    ''' </summary>
    Friend bAlvedorIntern As Boolean

    Friend oDefDim As clsDefaultDim

    'SQL-Objekt -> Alle SQL-Methoden sind im diesem Objekt zusammengefasst
    '=======================================================================================
    Private m_oSQL As clsSQL

    ''' <summary>
    ''' Win32 ANSI call that reads a key from an INI file into the buffer and returns the number of
    ''' characters copied, without the terminating null.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    '***********************************************************************************************************************
    ' Name : Initialisierung 
    '
    Public Sub New()
    End Sub

    ''' <summary>
    ''' If Init returns False, the constructor throws an InvalidOperationException.
    ''' </summary>
    Public Sub New(ByVal AppPath As String, _
                   ByVal sLoginInfo As String, _
                   ByVal bBenutztEigeneGrdDaten As Boolean, _
                   ByVal bDemoVersion As Boolean)

        If Not Init(AppPath, sLoginInfo, bBenutztEigeneGrdDaten, bDemoVersion) Then
            Throw New InvalidOperationException("Fehler beim Initialisieren des Workflow-Servers!")
        End If

    End Sub

    Public Function Init(ByVal AppPath As String, _
                         ByVal sLoginInfo As String, _
                         ByVal bBenutztEigeneGrdDaten As Boolean, _
                         ByVal bDemoVersion As Boolean) As Boolean
        Try

            oDefDim = New clsDefaultDim
            ' oDefDim is created and sLogFile assigned before anything that can fail, because the
            ' Catch handler reads oDefDim.LoginInfo and sLogFile.
            With oDefDim
                .AppPath = AppPath
                sLogFile = "bnWorkFlowSrv.log"
                .BenutzerID = sLoginInfo
                .BenutztEigeneGrdDaten = bBenutztEigeneGrdDaten
                .DemoVersion = bDemoVersion
            End With

            APP_NAME = ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.GetAppName("Aktivitäten-Management - Server")

            Common.bnNETBasis.clsBnNETInit.AppPath = AppPath
            Common.bnNETBasis.clsBnNETInit.LoginInfo = sLoginInfo
            Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten = bBenutztEigeneGrdDaten

            oFilePath = New DBConnect
            ' A False from a sub-service ends Init with False without logging; only exceptions
            ' reach the Catch.
            If Not oFilePath.Init(oDefDim.AppPath, sLoginInfo, bBenutztEigeneGrdDaten) Then Return False

            oGrdSrv = New ALVEDOR.Basics.bnNETGrdSrv.clsBnNETGrdSrv
            If Not oGrdSrv.init(AppPath, sLoginInfo, bBenutztEigeneGrdDaten, "") Then Return False

            m_oSQL = New clsSQL
            ' Back-reference so clsSQL can reach the server's settings.
            m_oSQL.oWorkFlowSrv = Me

            Dim sb As New StringBuilder(256)

            'Name des Feldes aus bnContrl.ini
            '-----------------------------------------------------------------------------------
            sb = New StringBuilder(256)
            ' Reads key ZuProjNr in section Aktivitätenmanagement of bnContrl.ini, whose path is
            ' AppPath joined directly to the file name, so AppPath needs a trailing separator.
            Dim nBytesUsed As Integer = GetPrivateProfileString("Aktivitätenmanagement", "ZuProjNr", "", sb, sb.Capacity, AppPath & "bnContrl.ini")

            ' Keeps only the characters actually copied, e.g. a value "  Feld1 " yields 8
            ' characters and is trimmed to "Feld1"; a missing key yields 0 characters.
            sZuProjNrBenutzerFeld = sb.ToString.Substring(0, nBytesUsed).Trim

            Dim nAritikelpreisLesen As Integer = ALVEDOR.Basics.bnNETBasis.clsBnNETUserRights.GetUserRights(351)
            ' Only ever set to True, so calling Init again on the same instance never resets it.
            If nAritikelpreisLesen = 0 Then bNurEigeneAktivitäten = True 'kein urecht, Aktivitäten anzusehen => es dürfen nur die eigenen kontrolliert werden

            Dim sAlvedorIntern As String = oGrdSrv.Lesen("KWPINTERN", 0)
            If sAlvedorIntern = "1" Or sAlvedorIntern = "2" Then
                bAlvedorIntern = True
            Else
                bAlvedorIntern = False
            End If

            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Initialisieren der Adressverwaltung!", enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Error, oDefDim.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

    Friend ReadOnly Property SQL() As clsSQL
        Get
            Return m_oSQL
        End Get
    End Property

    ''' <summary>
    ''' Returns early when Init never created the SQL object, e.g. after the parameterless
    ''' constructor; otherwise disposes the connection and each listed recordset that exists.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        oFilePath = Nothing

        If m_oSQL Is Nothing Then Exit Sub

        If Not m_oSQL.dbWorkFlow Is Nothing Then m_oSQL.dbWorkFlow.Dispose()
        If Not m_oSQL.rsAktivitäten Is Nothing Then m_oSQL.rsAktivitäten.Dispose()
        If Not m_oSQL.rsArt Is Nothing Then m_oSQL.rsArt.Dispose()
        If Not m_oSQL.rsArten Is Nothing Then m_oSQL.rsArten.Dispose()
        If Not m_oSQL.rsPriorität Is Nothing Then m_oSQL.rsPriorität.Dispose()
        If Not m_oSQL.rsPrioritäten Is Nothing Then m_oSQL.rsPrioritäten.Dispose()

    End Sub

End Class
