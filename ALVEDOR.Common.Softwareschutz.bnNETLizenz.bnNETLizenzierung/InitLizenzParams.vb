Imports System.Runtime.InteropServices
Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Holds the version and setup-mode settings read by the unlock logic, and decides which
''' copy-protection kind applies. The result is cached in a shared field and probed in fixed
''' priority: a dongle entry in bnContrl.ini, then a bnNETMCust.lic file, then a valid HASP entry,
''' else none. ResetLizenzart clears the cache so the next call probes again.
''' </summary>
Public Class InitLizenzParams
	Public Property Hauptversion As Integer

	Public Property Nebenversion As Integer

	Public Property SetupModus As Boolean

	''' <summary>
	''' Nothing means not yet determined; being shared, one value serves all instances.
	''' </summary>
	Private Shared _lizenzschutz As enumLizenzschutz?

	Friend Shared Function Lizenzschutz() As enumLizenzschutz
		If _lizenzschutz IsNot Nothing Then Return _lizenzschutz

		If ALVEDORDongleVerwenden() Then
			_lizenzschutz = enumLizenzschutz.ALVEDORDongle
		ElseIf MirageVerwenden() Then
			_lizenzschutz = enumLizenzschutz.Mirage
		ElseIf SafenetVerwenden() Then
			_lizenzschutz = enumLizenzschutz.Safenet
		Else
			_lizenzschutz = enumLizenzschutz.Keiner
		End If

		Return _lizenzschutz
	End Function

	Private Shared Function MirageVerwenden() As Boolean
		Dim path As String = clsBnNETInit.AppPath
		If Not path.EndsWith("\") Then path &= "\"
		path &= "bnNETMCust.lic"
		Return IO.File.Exists(path)
	End Function

	Private Shared Function ALVEDORDongleVerwenden() As Boolean
		Dim val As String
		Dim sbKey As New Text.StringBuilder(255)
		' A missing file or key leaves the empty default, which never equals the expected value,
		' so the result is False.
		NativeMethods.GetPrivateProfileString("ALVEDOR", "elbeLiaNeu", String.Empty, sbKey, sbKey.Capacity, clsBnNETInit.AppPath & "bnContrl.ini")
		val = sbKey.ToString

		Return String.Equals(val, "ALVEDORDongle", StringComparison.CurrentCultureIgnoreCase)
	End Function

		Private Shared Function SafenetVerwenden() As Boolean
			Dim path As String = clsBnNETInit.AppPath
			If Not path.EndsWith("\") Then path &= "\"
			path &= "bnContrl.ini"

			If Not IO.File.Exists(path) Then
				Return False
			End If

			Dim val As String
			Dim sbKey As New Text.StringBuilder()
			' The return value is the number of characters copied; if it differs from the length
			' of the text read, Safenet is not used. Only the values 0, 1, 2 and 4 select it.
			Dim returnValue As Integer = GetPrivateProfileString("HASP", "NetHASP", String.Empty, sbKey, 20, path)
			val = sbKey.ToString

			If returnValue <> val.Length Then
				Return False
			End If

			If String.IsNullOrEmpty(val) Then
				Return False
			Else
				Return String.Equals(val, "0") Or String.Equals(val, "1") Or String.Equals(val, "2") Or String.Equals(val, "4")
			End If
		End Function

		''' <summary>
		''' Needed after the ini or license file changes, since Lizenzschutz otherwise keeps its
		''' first result.
		''' </summary>
		Public Shared Sub ResetLizenzart()
			_lizenzschutz = Nothing
		End Sub

		Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" _
		Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String,
																			ByVal lpKeyName As String,
																			ByVal lpDefault As String,
																			ByVal lpReturnedString As System.Text.StringBuilder,
																			ByVal nSize As Integer,
																			ByVal lpFileName As String) As Integer

	End Class
