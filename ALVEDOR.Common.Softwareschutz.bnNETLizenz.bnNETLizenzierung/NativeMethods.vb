Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Declares ANSI kernel32 entry points for reading and writing values in ini-style profile files.
''' The read fills the passed StringBuilder up to the given size and returns the number of
''' characters copied.
''' </summary>
Friend Class NativeMethods
	Friend Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

	Friend Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long
End Class
