Imports ALVEDOR.Basics.bnNETBasis

Imports System.Diagnostics
Imports System.Windows

Friend Class ProzessManager

	Private _logAdapter As ProtokollAdapter

	Private ReadOnly _aktuellerProzess As ProzessInfo

	Public Sub New(ByVal logAdapter As ProtokollAdapter)
		_logAdapter = logAdapter
		_aktuellerProzess = New ProzessInfo With {.ID = Process.GetCurrentProcess.Id,
			.Name = Process.GetCurrentProcess.ProcessName,
			.Laufend = True,
			.SessionId = System.Diagnostics.Process.GetCurrentProcess.SessionId}
	End Sub

	'   Im alten Dongle werden alle Lizenzen mit dem Wert "U" kodiert, sollten zwei Anwendungen gleichzeitig gestartet worden sein (z.B. bnWin und NEC),
	'   so haben beide auf die Kodierung Zugriff gehabt. Bisher konnten beide Anwendungen starten, was zu erheblichen Problemen führte, da gleichzeitiges
	'   Lesen "OK" ist, schreiben führt zu problemen (Pakettype sind unbekannt)

	' Die beiden Datenbanken sind unterschiedlich kodiert, sie können nur ganz oder gar nicht gelesen werden, und umgekehrt

	''' <summary>
	''' Jeder Prozess, dessen Sessionid abweicht der aktuellen, kann bnWin starten, da tasks nur eingeschränkte rechte haben
	''' sind alle anderen prozesse bnWin, dann muss der aufruf unterbunden werden
	''' - beide sind nicht Session 0
	''' - Programmname ist derselbe
	''' - Prozess ist nicht der gleiche
	''' - sessionid ist die selbe
	''' </summary>
	''' <remarks></remarks>
	Public Sub SchreibeLoginInfo()
		Dim plListe As List(Of ProzessInfo)
		Dim laufendeProzesse() As Process
		Dim aktuelleProzessIsteingetragen As Boolean

		plListe = ErmittleEingetrageProzesse()
		laufendeProzesse = Process.GetProcesses

		For Each ProzessInfo As ProzessInfo In plListe
			ProzessInfo.Laufend = PrüfeLaufendenProzess(ProzessInfo, laufendeProzesse)
		Next

		For Each eintrag As ProzessInfo In plListe
			If eintrag.ID = _aktuellerProzess.ID Then
				eintrag.Laufend = True
				aktuelleProzessIsteingetragen = True
			End If
		Next

		If Not aktuelleProzessIsteingetragen Then
			_aktuellerProzess.Laufend = True
			plListe.Add(_aktuellerProzess)
		End If

		ErzeugeLogFile(plListe)
	End Sub

	Public Sub SchreibeLogoutInfo()
		Dim plListe As List(Of ProzessInfo)
		Dim laufendeProzesse() As Process

		plListe = ErmittleEingetrageProzesse()
		laufendeProzesse = Process.GetProcesses

		For Each ProzessInfo As ProzessInfo In plListe
			ProzessInfo.Laufend = PrüfeLaufendenProzess(ProzessInfo, laufendeProzesse)
		Next

		For Each eintrag As ProzessInfo In plListe
			If eintrag.ID = _aktuellerProzess.ID Then
				eintrag.Laufend = False
			End If
		Next

		ErzeugeLogFile(plListe)
	End Sub

	Private Function ErmittleEingetrageProzesse() As List(Of ProzessInfo)
		Dim pAdapter As ProtokollAdapter
		Dim gesamtProtokoll As String
		Dim eintragsListe As List(Of ProzessInfo)
		Dim logeinträge As List(Of String)

		pAdapter = New ProtokollAdapter
		gesamtProtokoll = pAdapter.GesamtesProtokollLesen

		eintragsListe = New List(Of ProzessInfo)

		logeinträge = New List(Of String)
		logeinträge.AddRange(gesamtProtokoll.Split(ControlChars.Cr))
		For Each logeinträg As String In logeinträge
			If Not String.IsNullOrEmpty(logeinträg.Trim) Then
				eintragsListe.Add(DeserialisereLogEintrag(logeinträg.Trim))
			End If
		Next

		Return eintragsListe
	End Function

	Private Function DeserialisereLogEintrag(ByVal logeintrag As String) As ProzessInfo
		Dim p As New ProzessInfo
		Dim eintragsteile() As String

		With p
			eintragsteile = logeintrag.Split(ControlChars.Tab)

			'   ID ist wunschgemäß Pflichtfeld
			.ID = eintragsteile(0)
			.Name = eintragsteile(1)

			Try
				If eintragsteile.Length > 2 Then .SessionId = eintragsteile(2) ' folgt zwar einer vorangegangenen Version, ist in vergangenheit aber nicht gespeichert worden
			Catch ex As IndexOutOfRangeException
				.SessionId = _aktuellerProzess.SessionId
			End Try
		End With
		Return p
	End Function

	Private Function PrüfeLaufendenProzess(ByVal p As ProzessInfo, ByVal lokaleProzesse() As Process) As Boolean
		For Each laufenderProzess As Process In lokaleProzesse
			If p.ID = laufenderProzess.Id AndAlso String.Equals(p.Name, laufenderProzess.ProcessName, StringComparison.CurrentCultureIgnoreCase) Then
				Return True
			End If
		Next
		Return False
	End Function

	Private Sub ErzeugeLogFile(ByVal listeProzessInfos As List(Of ProzessInfo))
		Dim sb As New System.Text.StringBuilder

		For Each ProzessInfo As ProzessInfo In listeProzessInfos
			If ProzessInfo.Laufend Then sb.AppendLine(ProzessInfo.ToString)
		Next

		_logAdapter.GesamtesProtokollSchreiben(sb.ToString)
	End Sub

	''' <summary>
	''' Hier wird ermittelt, wie viele Programminstanzen für diesen Anwender laufen.
	''' </summary>
	Public Function LiefereAnzahlEingetrageLogInsProUser() As Integer
		Dim plListe As List(Of ProzessInfo)
		Dim laufendeProzesse() As Process
		Dim zähler As Integer = 0

		plListe = ErmittleEingetrageProzesse()
		laufendeProzesse = Process.GetProcesses

		For Each ProzessInfo As ProzessInfo In plListe
			ProzessInfo.Laufend = PrüfeLaufendenProzess(ProzessInfo, laufendeProzesse)
		Next

		For Each prozess As ProzessInfo In plListe
			If prozess.Laufend And prozess.SessionId = _aktuellerProzess.SessionId Then zähler += 1
		Next

		Return zähler
	End Function

End Class
