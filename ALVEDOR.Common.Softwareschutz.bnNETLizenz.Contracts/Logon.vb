''' <summary>
''' Record of a user login. The username constructor fills the machine name, the current process's
''' Windows session and Version 1; ProzessId and ClientId stay unset.
''' </summary>
Public Class Logon

    Property WindowsSessionId As Integer
    Property WindowsPcName As String
    Property UserName As String
    Property ProzessId As Long
    Property ClientId As String
    Property Version As Integer

    Sub New()

    End Sub

    Sub New(benutzername As String)
        Me.UserName = benutzername
        Me.WindowsPcName = My.Computer.Name
        Me.WindowsSessionId = Process.GetCurrentProcess.SessionId
        Me.Version = 1
    End Sub

End Class
