' Runs as a pluggable service that turns XML files dropped into the configured output folder into
' workflow event reports. startService first processes files already in the folder; after that, a
' FileSystemWatcher hands each newly created *.xml file to EreignisAktivitätenAusXmlErzeugen. That
' method reads the file into the shared Ereignisse list via ReadXML, reports each entry through
' clsBnNETWFlowEreignis and deletes the file, or renames it to .err when it cannot be read. Every
' file is processed while holding _SyncLock, which also guards creating and discarding the watcher
' and the _Stopped flag. Settings come from an INI file read in init and can be replaced through
' the configuration form in setupService.
Imports System.ComponentModel
Imports System.Xml
Imports ALVEDOR.Common.bnNETServerDienst.bnNETServiceBasis
Imports ALVEDOR.WorkFlow.bnNETWFlowEreignis
Imports ALVEDOR.Basics.bnNETBasis

Imports System.IO
Imports System.Text

Public Class clsBnNETWFlowService
	Implements IServiceDll
	Implements IDisposable

	''' <summary>
	''' The log file lives in the application base directory. Every caught failure in this class is
	''' appended there, while most progress details are written only when LogFull is set.
	''' </summary>
	Const LOGFILE_NAME As String = "bnNETWFlowService.log"

	''' <summary>
	''' The settings are a structure held by value, so every read and write goes through this field
	''' directly.
	''' </summary>
	Private _MeineEinstellungen As New Einstellungen

	Private ConfigFileFullPath As String

	Private e As Object

	Private _ConfigForm As frmConfig

	''' <summary>
	''' This is Nothing whenever no watcher is running. StartFileSystemWatcher and
	''' StopFileSystemWatcher use that as the on/off state, and the reconnect loop polls it.
	''' </summary>
	Private MyFileSystemWatcher As FileSystemWatcher = Nothing

	''' <summary>
	''' Serializes file processing and watcher creation and teardown across the service thread,
	''' watcher event threads and a reconnect loop.
	''' </summary>
	Private ReadOnly _SyncLock As New Object

	''' <summary>
	''' Set by stopService under the lock. FileSystemWatcherXML_Reconnect reads it under the same
	''' lock, so a stopped service is never restarted by a pending reconnect.
	''' </summary>
	Private _Stopped As Boolean = False

	Private disposedValue As Boolean	' Dient zur Erkennung redundanter Aufrufe.

	Function getDescription() As String Implements IServiceDll.getDescription
		Return "Stellt Funktionalitäten zum Aktivitäten-Management als Service zur Verfügung"
	End Function

	Function getName() As String Implements IServiceDll.getName
		Return "WorkFlow-Service"
	End Function

	Sub init(sConfigFile As String) Implements IServiceDll.init
		' The path always points to EDIServerConfig.ini beside the application; the argument does
		' not affect it.
		ConfigFileFullPath = AppDomain.CurrentDomain.BaseDirectory & "EDIServerConfig.ini"

		Try
			' If reading fails midway, keys read earlier keep their values and string keys not yet
			' reached stay Nothing. testConfig may then throw, which
			' EreignisAktivitätenAusXmlErzeugen catches and logs.
			IniValuesRead()

		Catch ex As Exception
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Laden der Einstellungen!" & vbCrLf & vbCrLf & ex.ToString())

		End Try
	End Sub

	Sub setupService() Implements IServiceDll.setupService
		Try
			Using oConfig = New frmConfig
				' The handler copies edited values straight into _MeineEinstellungen. It is
				' removed before the form is disposed, so the form keeps no reference to this
				' instance. A changed DbOutputPath does not move a running watcher, because its
				' Path is set only when a watcher is created.
				AddHandler oConfig.ValuesChanged, AddressOf _ConfigForm_ValuesChanged
				oConfig.ShowEinstellungen(_MeineEinstellungen.AppPath,
										  _MeineEinstellungen.DbOutputPath,
										  _MeineEinstellungen.LoginFirma,
										  _MeineEinstellungen.LoginBenutzer,
										  _MeineEinstellungen.Intervall,
										  _MeineEinstellungen.Log,
										  _MeineEinstellungen.LogFull)
				RemoveHandler oConfig.ValuesChanged, AddressOf _ConfigForm_ValuesChanged
			End Using

		Catch ex As Exception
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Anzeigen der Einstellungen!" & vbCrLf & vbCrLf & ex.ToString())

		End Try
	End Sub

	Sub startService() Implements IServiceDll.startService

		Try
			_Stopped = False
			' Files already waiting are processed first, and only then does the watcher start
			' reporting new ones.
			ReadExistingXMLFiles()
			SyncLock _SyncLock
				' Taken under the lock so it cannot race with stopService or with a reconnect that
				' creates or discards the watcher.
				StartFileSystemWatcher()
			End SyncLock

		Catch ex As Exception
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Starten des Service!" & vbCrLf & vbCrLf & ex.ToString())

		End Try
	End Sub

	Private Sub StartFileSystemWatcher()
		' Does nothing when a watcher already exists, so repeated starts or a reconnect never
		' create a second one.
		If MyFileSystemWatcher Is Nothing Then
			MyFileSystemWatcher = New FileSystemWatcher()

			' Without a synchronizing object, FileSystemWatcher raises these events on thread-pool
			' threads, which is why the handlers lock.
			AddHandler MyFileSystemWatcher.Created, AddressOf FileSystemWatcherXML_Created
			AddHandler MyFileSystemWatcher.Error, AddressOf FileSystemWatcherXML_Error

			With MyFileSystemWatcher
				' Without the appended "\" the folder is the same on every system; Mono's watcher takes none.
				.Path = _MeineEinstellungen.DbOutputPath.TrimEnd("\"c)
				.Filter = "*.xml"
				.EnableRaisingEvents = True
			End With
		End If
	End Sub

	Private Sub StopFileSystemWatcher()
		' Events are disabled before unhooking and disposing, so no further callbacks reach this
		' instance. Setting the field to Nothing is what lets StartFileSystemWatcher and the
		' reconnect loop see that no watcher runs.
		If MyFileSystemWatcher IsNot Nothing Then
			MyFileSystemWatcher.EnableRaisingEvents = False
			RemoveHandler MyFileSystemWatcher.Created, AddressOf FileSystemWatcherXML_Created
			RemoveHandler MyFileSystemWatcher.Error, AddressOf FileSystemWatcherXML_Error
			MyFileSystemWatcher.Dispose()
			MyFileSystemWatcher = Nothing
		End If
	End Sub

	Private Sub ReadExistingXMLFiles()
		' Matches any name whose last three letters are xml in any case, e.g. "A.XML". The lock is
		' taken per file, so watcher events can be handled between two files.
		For Each strFilePath As String In Directory.GetFiles(_MeineEinstellungen.DbOutputPath)
			If strFilePath.ToLower().EndsWith("xml") Then
				SyncLock _SyncLock
					' The watcher handler may already have processed and deleted the file, so its
					' existence is rechecked inside the lock.
					If File.Exists(strFilePath) Then
						EreignisAktivitätenAusXmlErzeugen(strFilePath)
					End If
				End SyncLock
			End If
		Next
	End Sub

	Private Sub FileSystemWatcherXML_Created(sender As Object, e As FileSystemEventArgs)
		If _MeineEinstellungen.LogFull Then
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME,
			"------------------------------------------------------------" & vbCrLf &
			"FileSystemWatcher_Created" & vbCrLf)
		End If

		Try
			If _MeineEinstellungen.LogFull Then
				File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "FilePath = '" & e.FullPath & "'" & vbCrLf)
			End If

		Catch ex As Exception
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Ermitteln des Dateipfades!" & vbCrLf & vbCrLf & ex.ToString())
			Return
		End Try

		' Same recheck as in ReadExistingXMLFiles: the startup scan or a rescan after reconnect
		' may already have processed the file.
		SyncLock _SyncLock
			If File.Exists(e.FullPath) Then
				EreignisAktivitätenAusXmlErzeugen(e.FullPath)
			End If
		End SyncLock
	End Sub

	Private Sub FileSystemWatcherXML_Error(sender As Object, e As ErrorEventArgs)
		File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "FileSystemWatcherError: " & e.GetException().ToString() & vbCrLf)

		' Only a Win32Exception triggers a reconnect; any other watcher error is just logged and
		' the watcher is left as it is.
		If TypeOf e.GetException() Is Win32Exception Then
			FileSystemWatcherXML_Reconnect()
		End If
	End Sub

	Private Sub FileSystemWatcherXML_Reconnect()
		SyncLock _SyncLock
			' Discarding the broken watcher sets the field to Nothing, which the loop's exit
			' condition below relies on.
			StopFileSystemWatcher()
		End SyncLock

		' This blocks the calling thread and returns once a watcher exists or the service has been
		' stopped. A new watcher is created only when the folder is found twice, 60 s apart.
		Do
			' For example, if the folder is back at t=0, the loop sleeps until t=60 s, rechecks
			' under the lock, creates the watcher and exits. If the folder is missing, it sleeps
			' 60 s and tests again.
			If Directory.Exists(_MeineEinstellungen.DbOutputPath) Then
				Threading.Thread.Sleep(60000)

				SyncLock _SyncLock
					' _Stopped is read inside the lock, so once stopService has run no new watcher
					' can be created here.
					If Not _Stopped AndAlso Directory.Exists(_MeineEinstellungen.DbOutputPath) Then
						StartFileSystemWatcher()
					End If
				End SyncLock

			Else
				Threading.Thread.Sleep(60000)
			End If
		Loop Until MyFileSystemWatcher IsNot Nothing OrElse _Stopped

		If _Stopped Then
			Return
		End If

		File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "FileSystemWatcher: Verbindung wiederhergestellt." & vbCrLf)

		' Picks up files that arrived while no watcher was running.
		ReadExistingXMLFiles()
	End Sub

	Sub stopService(sender As Object, timeToLive As Integer) Implements IServiceDll.stopService
		Try
			SyncLock _SyncLock
				' Setting the flag and discarding the watcher in one locked step ends a running
				' reconnect loop at its next check.
				_Stopped = True
				StopFileSystemWatcher()
			End SyncLock

		Catch ex As Exception
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Beenden des Service!" & vbCrLf & vbCrLf & ex.ToString())

		End Try
	End Sub

	Function testConfig() As Boolean Implements IServiceDll.testConfig
		' Runs before every file, so if a folder disappears, files are left in place until it
		' returns. Only AppPath, DbOutputPath and LoginBenutzer are required; the firm name may be
		' blank. A field that is Nothing makes Trim throw here.
		If _MeineEinstellungen.AppPath.Trim() = "" Then
			Return False
		End If

		If Not Directory.Exists(_MeineEinstellungen.AppPath.Trim()) Then
			Return False
		End If

		If _MeineEinstellungen.DbOutputPath.Trim() = "" Then
			Return False
		End If

		If Not Directory.Exists(_MeineEinstellungen.DbOutputPath.Trim()) Then
			Return False
		End If

		If _MeineEinstellungen.LoginBenutzer.Trim() = "" Then
			Return False
		End If

		Return True
	End Function

	Protected Overridable Sub Dispose(disposing As Boolean)
		' Only records that disposal happened; repeated calls do nothing further.
		If Not Me.disposedValue Then
			If disposing Then
				' HIER den verwalteten Zustand (verwaltete Objekte) freigeben.
			End If

			' HIER den nicht verwalteten Zustand (nicht verwaltete Objekte) freigeben.
		End If
		Me.disposedValue = True
	End Sub

#Region "IDisposable Support"
	' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)

		clsGarbageCollection.GCSuppressFinalize(Me)
	End Sub
#End Region

	''' <summary>
	''' Called only while _SyncLock is held, because ReadXML refills the shared Ereignisse list. The
	''' file is left untouched when the configuration check fails or reporting setup throws, and
	''' renamed to .err when it cannot be read. Otherwise it is deleted, even if some single events
	''' failed to report.
	''' </summary>
	Private Sub EreignisAktivitätenAusXmlErzeugen(XmlFilePath As String)
		If _MeineEinstellungen.LogFull Then
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME,
			vbCrLf & vbCrLf &
			"Datei '" & XmlFilePath & "' wird eingelesen ..." & vbCrLf & vbCrLf)
		End If

		Try
			' A failing check returns silently; only the LogFull header has been written.
			If Not testConfig() Then
				Return
			End If

		Catch ex As Exception
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Prüfen der Einstellungen!" & vbCrLf & vbCrLf & ex.ToString())

			Return

		End Try

		Try
			ReadXML(XmlFilePath)

		Catch ex As Exception
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Laden der XML-Datei '" & XmlFilePath & "'!" & vbCrLf & vbCrLf & ex.ToString())

			Try
				' An older .err file of the same name is removed first, because Rename fails if
				' the target exists.
				If File.Exists(XmlFilePath & ".err") Then
					File.Delete(XmlFilePath & ".err")
				End If

				Rename(XmlFilePath, XmlFilePath & ".err")

			Catch exRename As Exception
				File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Umbenennen der XML-Datei '" & XmlFilePath & "'!" & vbCrLf & vbCrLf & exRename.ToString())

			End Try

			Return

		End Try

		Dim sLogInfo As String = ""

		Try
			Dim clsEreignis As New clsBnNETWFlowEreignis
			' Set up once per file and reused for all of that file's events.
			With clsEreignis
				.Init(_MeineEinstellungen.AppPath, _MeineEinstellungen.LoginInfo, False)

				.SilentMode = True

			End With

			For Each tEreignis In Ereignisse
				Dim tPe As New clsBnNETWFlowEreignisParams

				With tPe
					' Matched case-insensitively, so "Regie" and "REGIE" both map to Regie. Any
					' other text leaves Vorgang at its default value.
					Select Case tEreignis.Vorgang.ToLower()
						Case "projekt"
							.Vorgang = clsBnNETWFlowEreignisParams.enuVorgang.Projekt

						Case "regie"
							.Vorgang = clsBnNETWFlowEreignisParams.enuVorgang.Regie

						Case "wartung"
							.Vorgang = clsBnNETWFlowEreignisParams.enuVorgang.Wartung

						Case "adresse"
							.Vorgang = clsBnNETWFlowEreignisParams.enuVorgang.Adresse

						Case "bestellung"
							.Vorgang = clsBnNETWFlowEreignisParams.enuVorgang.Bestellung

						Case "eingangsrechnung"
							.Vorgang = clsBnNETWFlowEreignisParams.enuVorgang.Eingangsrechnung

						Case "sonstiges"
							.Vorgang = clsBnNETWFlowEreignisParams.enuVorgang.SonstigeVorgaenge

					End Select

					.VorgangsNr = tEreignis.VorgagsNummer

					.Ereignis = tEreignis.Id
					.Adresse = tEreignis.Adresse
					.BenutzerId = tEreignis.BenutzerId

					sLogInfo &= "Vorgang = " & .Vorgang.ToString & vbCrLf
					sLogInfo &= "VorgangsNr = " & .VorgangsNr & vbCrLf
					sLogInfo &= "Ereignis = " & .Ereignis & vbCrLf
					sLogInfo &= "Adresse = " & .Adresse & vbCrLf
				End With

				Dim sPlatzhalter As String = ""

				With tEreignis
					' Joined as Kürzel=Wert pairs separated by "|". For example, placeholders A=1
					' and B=2 give "A=1|B=2", and an event without placeholders gives "".
					For Each tPlatzhalter In .Platzhalter
						If sPlatzhalter <> "" Then
							sPlatzhalter &= "|"
						End If

						sPlatzhalter &= tPlatzhalter.Kürzel & "=" & tPlatzhalter.Wert
					Next
				End With

				sLogInfo &= "Platzhalter = " & sPlatzhalter & vbCrLf

				Try
					' A failing event is logged and the loop moves on, so the file is still
					' deleted afterwards.
					clsEreignis.EreignisMelden(tPe, sPlatzhalter)

				Catch ex As Exception
					File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Melden des Ereignises!" & vbCrLf & vbCrLf & ex.ToString())

				End Try
			Next

		Catch ex As Exception
			' Return skips the delete below, leaving the file for a later scan, while Finally
			' still writes the collected log info.
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Erzeugen der Ereignisaktiviät!" & vbCrLf & vbCrLf & ex.ToString())

			Return

		Finally
			If _MeineEinstellungen.LogFull Then
				File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, vbCrLf & vbCrLf & "LogInfo:" & vbCrLf & sLogInfo & vbCrLf & vbCrLf)
			End If
		End Try

		Try
			File.Delete(XmlFilePath)

		Catch ex As Exception
			File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & LOGFILE_NAME, "Fehler beim Löschen der XML-Datei '" & XmlFilePath & "'!" & vbCrLf & vbCrLf & ex.ToString())

		End Try

	End Sub

	''' <summary>
	''' Holds one entry per child of the XML root. Each field holds the inner text of the like-named
	''' child element; VorgagsNummer holds that of Vorgangsnummer.
	''' </summary>
	Private Structure T_Ereignis
		Friend Id As String
		Friend Mandant As String
		Friend BenutzerId As String
		Friend Vorgang As String
		Friend VorgagsNummer As String
		Friend Adresse As String
		Friend Platzhalter() As T_Platzhalter
	End Structure

	Private Structure T_Platzhalter
		Friend Id As String
		Friend Kürzel As String
		Friend Wert As String
	End Structure

	''' <summary>
	''' Shared between ReadXML and the reporting loop. It is refilled for every file, so it only
	''' ever holds the current file's events.
	''' </summary>
	Private Ereignisse As New List(Of T_Ereignis)

	Private Sub ReadXML(XMLFile As String)

		Ereignisse.Clear()

		Dim XmlDoc As New XmlDocument
		' Nothing disables resolving external resources such as DTDs while the document loads.
		XmlDoc.XmlResolver = Nothing
		Dim blnIsLoadSucceeded As Boolean = False

		Dim iRep As Integer = 0
		' Retries only on IOException, such as a file still being written. Attempts 1 to 4 each
		' wait 500 ms and the fifth failure rethrows, about 2 s of waiting in total. Parse errors
		' throw at once.
		Do While Not blnIsLoadSucceeded
			Try
				XmlDoc.Load(XMLFile)

				blnIsLoadSucceeded = True

			Catch ex As IOException
				blnIsLoadSucceeded = False
				iRep += 1
				If iRep >= 5 Then
					Throw ex
				End If
				Threading.Thread.Sleep(500)

			End Try
		Loop

		Dim oNode As XmlElement

		Dim oXmlRoot As XmlElement = XmlDoc.DocumentElement()
		' Each root child must be an element containing ID, Mandant, Vorgang, Vorgangsnummer,
		' Adresse, Benutzerid and Platzhalter. A missing one yields Nothing and a
		' NullReferenceException, which makes the caller rename the file to .err.
		For Each oNode In oXmlRoot.ChildNodes

			Dim tEreignis As New T_Ereignis

			tEreignis.Id = oNode.Item("ID").InnerText()
			tEreignis.Mandant = oNode.Item("Mandant").InnerText()

			tEreignis.Vorgang = oNode.Item("Vorgang").InnerText()
			tEreignis.VorgagsNummer = oNode.Item("Vorgangsnummer").InnerText()

			tEreignis.Adresse = oNode.Item("Adresse").InnerText()

			tEreignis.BenutzerId = oNode.Item("Benutzerid").InnerText()

			Dim iP As Integer = 0
			' An event without placeholder children has an empty Platzhalter list.
			tEreignis.Platzhalter = New T_Platzhalter() {}
			For Each oPlaceholder As XmlElement In oNode.Item("Platzhalter").ChildNodes
				' The array grows by one per placeholder: three placeholders give lengths 1, 2 and
				' 3.
				ReDim Preserve tEreignis.Platzhalter(iP)

				tEreignis.Platzhalter(iP) = New T_Platzhalter

				With tEreignis.Platzhalter(iP)
					.Id = oPlaceholder("PlatzhalterID").InnerText()
					.Kürzel = oPlaceholder("Kuerzel").InnerText()
					.Wert = oPlaceholder("Wert").InnerText()
				End With

				iP += 1
			Next

			Ereignisse.Add(tEreignis)
		Next
	End Sub

	Private Structure Einstellungen
		Friend AppPath As String
		Friend DbOutputPath As String
		Friend LoginFirma As String
		Friend LoginBenutzer As String
		Friend Intervall As Integer
		Friend Log As Boolean
		Friend LogFull As Boolean

		Friend ReadOnly Property LoginInfo() As String
			Get
				' For example, firm "A" and user "B" give "A", a tab, then "B"; a blank firm gives
				' just "B".
				If LoginFirma.Trim() = "" Then
					Return LoginBenutzer.Trim()
				Else
					Return LoginFirma.Trim() & vbTab & LoginBenutzer.Trim()
				End If
			End Get
		End Property

	End Structure

	Private Sub IniValuesRead()
		_MeineEinstellungen.AppPath = ""

		Dim sBuffer = New StringBuilder(256)
		Dim nSize As Integer

		' GetPrivateProfileString returns the number of characters copied, so Substring cuts the
		' value out of the buffer. An absent key yields 0 and keeps "", and values longer than the
		' buffer are cut off.
		nSize = GetPrivateProfileString("EDIServer", "AppPath", "", sBuffer, sBuffer.Capacity, ConfigFileFullPath)
		If nSize <> 0 Then
			_MeineEinstellungen.AppPath = sBuffer.ToString.Substring(0, nSize)
		End If

		If _MeineEinstellungen.AppPath.Trim() <> "" Then
			' A trailing backslash is added, so "C:\App" becomes "C:\App\"; the watcher trims it
			' off again for its Path.
			If Not _MeineEinstellungen.AppPath.Trim().EndsWith("\") Then
				_MeineEinstellungen.AppPath = _MeineEinstellungen.AppPath.Trim() & "\"
			End If
		End If

		_MeineEinstellungen.DbOutputPath = ""

		sBuffer = New StringBuilder(256)
		nSize = GetPrivateProfileString("EDIServer", "DbOutputPath", "", sBuffer, sBuffer.Capacity, ConfigFileFullPath)
		If nSize > 0 Then
			_MeineEinstellungen.DbOutputPath = sBuffer.ToString.Substring(0, nSize)
		End If

		If _MeineEinstellungen.DbOutputPath.Trim() <> "" Then
			If Not _MeineEinstellungen.DbOutputPath.Trim().EndsWith("\") Then
				_MeineEinstellungen.DbOutputPath = _MeineEinstellungen.DbOutputPath.Trim() & "\"
			End If
		End If

		_MeineEinstellungen.LoginFirma = ""

		sBuffer = New StringBuilder(256)
		nSize = GetPrivateProfileString("EDIServer", "LoginFirma", "", sBuffer, sBuffer.Capacity, ConfigFileFullPath)
		If nSize > 0 Then
			_MeineEinstellungen.LoginFirma = sBuffer.ToString.Substring(0, nSize)
		End If


		_MeineEinstellungen.LoginBenutzer = ""

		sBuffer = New StringBuilder(256)
		nSize = GetPrivateProfileString("EDIServer", "LoginBenutzer", "", sBuffer, sBuffer.Capacity, ConfigFileFullPath)
		If nSize > 0 Then
			_MeineEinstellungen.LoginBenutzer = sBuffer.ToString.Substring(0, nSize)
		End If

		sBuffer = New StringBuilder()
		nSize = GetPrivateProfileString("EDIServer", "Intervall", "", sBuffer, sBuffer.Capacity, ConfigFileFullPath)
		If nSize > 0 Then
			_MeineEinstellungen.Intervall = CInt(sBuffer.ToString.Substring(0, nSize))
			' Values below 5 are raised to 5, and a missing key also gives 5. A non-numeric value
			' makes CInt throw and ends the read, leaving Log and LogFull False.
			If _MeineEinstellungen.Intervall < 5 Then
				_MeineEinstellungen.Intervall = 5
			End If

		Else
			_MeineEinstellungen.Intervall = 5
		End If

		sBuffer = New StringBuilder()
		nSize = GetPrivateProfileString("EDIServer", "Log", "", sBuffer, sBuffer.Capacity, ConfigFileFullPath)
		If nSize > 0 Then
			' CBool accepts "True" and "False" as well as numbers, e.g. "1" gives True and "0"
			' gives False.
			_MeineEinstellungen.Log = CBool(sBuffer.ToString.Substring(0, nSize))
		End If

		sBuffer = New StringBuilder()
		nSize = GetPrivateProfileString("EDIServer", "LogFull", "", sBuffer, sBuffer.Capacity, ConfigFileFullPath)
		If nSize > 0 Then
			_MeineEinstellungen.LogFull = CBool(sBuffer.ToString.Substring(0, nSize))
		End If
	End Sub

	Private Sub _ConfigForm_ValuesChanged(AppPaht As String, DbOutputPath As String, LoginFirma As String, LoginBenutzer As String, Intervall As Integer, Log As Boolean, LogFull As Boolean)
		_MeineEinstellungen.AppPath = AppPaht
		_MeineEinstellungen.DbOutputPath = DbOutputPath

		_MeineEinstellungen.LoginFirma = LoginFirma

		_MeineEinstellungen.LoginBenutzer = LoginBenutzer
		_MeineEinstellungen.Intervall = Intervall

		_MeineEinstellungen.Log = Log
		_MeineEinstellungen.LogFull = LogFull
	End Sub

	#Region "Declarations for Ini"
	''' <summary>
	''' Binds the ANSI entry point in kernel32, so reading settings works only on Windows.
	''' </summary>
	Friend Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

#End Region

End Class
