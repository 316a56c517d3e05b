Imports System.IO

''' <summary>Ereignisprotokoll: eine Zeile je Ereignis in log\&lt;Quelle&gt;.log unter bnwinlocal.</summary>
Public Class clsEventLogger

    Private Shared ReadOnly m_oSperre As New Object

    ''' <summary>Schreibt ein Ereignis mit Zeitstempel und Anmeldung in das Protokoll der Quelle.</summary>
    Public Shared Sub logEvent(ByVal sText As String, ByVal sQuelle As String)
        Try
            Dim sPfad As String = Path.Combine(clsBnNETRessources.BNWINLOCAL_PATH.Replace("\"c, Path.DirectorySeparatorChar), "log")
            Directory.CreateDirectory(sPfad)
            SyncLock m_oSperre
                File.AppendAllText(Path.Combine(sPfad, sQuelle & ".log"), _
                                   Now.ToString("yyyy-MM-dd HH:mm:ss") & " (" & clsBnNETInit.LoginInfo & ")" & vbTab & sText & vbCrLf)
            End SyncLock
        Catch
            ' Das Ereignisprotokoll darf den Ablauf nie unterbrechen.
        End Try
    End Sub

End Class
