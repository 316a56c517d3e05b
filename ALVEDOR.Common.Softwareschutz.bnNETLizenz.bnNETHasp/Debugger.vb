''' <summary>
''' Appends timestamped lines to a log file named by the HASP/Debug entry of bnContrl.ini in the
''' application folder. The constructor reads that entry once: an empty value leaves logging off,
''' while an exception during reading turns logging on with C:\hasp.log. LogEvent writes one
''' tab-separated line per call and turns logging off for good after any write failure.
''' </summary>
Friend Class Debugger
    Private _aktiv As Boolean
    Private _pfad As String
    Public Sub New()

        '//obtain path to logfile from bnContrl.ini
        Try
            Dim strINI As String = ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath
            ' Adds the separator only when it is missing, so the file name follows exactly one
            ' backslash.
            If Not strINI.EndsWith("\") Then strINI += "\"
            strINI += "bnContrl.ini"
            Dim objSBReturn As New System.Text.StringBuilder(255)
            Call NativeMethods.GetPrivateProfileString("HASP", "Debug", String.Empty, objSBReturn, 255, strINI)
            If String.IsNullOrEmpty(objSBReturn.ToString) Then
                _aktiv = False
            Else
                _pfad = objSBReturn.ToString
                _aktiv = True
            End If
        Catch ex As Exception
            _pfad = "C:\hasp.log"
            _aktiv = True
        End Try

    End Sub
    <DebuggerStepThrough()> _
    Friend Sub LogEvent(ByVal meldung As String)

        If Not _aktiv Then Exit Sub
        Try
            Using writer As New System.IO.StreamWriter(_pfad, True)
                writer.Write(DateTime.Now + vbTab)
                writer.WriteLine(meldung)
            End Using
        Catch ex As Exception
            _aktiv = False
        End Try

    End Sub
End Class
