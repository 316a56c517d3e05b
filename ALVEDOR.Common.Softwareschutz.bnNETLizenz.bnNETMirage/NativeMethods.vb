''' <summary>
''' Declares the ANSI Win32 entry points for looking up a drive's type and for mapping a local drive
''' to its network name.
''' </summary>
Friend NotInheritable Class NativeMethods

    Friend Declare Ansi Function GetDriveType Lib "kernel32" Alias "GetDriveTypeA" (ByVal nDrive As String) As Integer

    Friend Declare Ansi Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, ByRef cbRemoteName As Integer) As Integer

End Class
