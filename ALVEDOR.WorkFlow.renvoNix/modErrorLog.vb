' Shows an error to the user and appends it to a log file in a "log" folder under the local base
' path. ErrorLog first chooses the message box text from the message type, then makes sure the log
' folder exists. Unless logging is off, it then appends a separated, time-stamped entry that names
' the caller's login text. The log type decides whether the entry holds only the message and
' exception text, or also the source, target method and stack trace.
Imports ALVEDOR.Basics.bnNETBasis.clsBnNETRessources

Friend Module modErrorLog

    Const LOGS = "log"

    Friend Enum enuLogType
        None
        ErrorOnly
        Full
    End Enum

    Friend Enum enuMessageType
        None
        MessageOnly
        ErrorOnly
        MessageAndError
    End Enum

    Public Sub ErrorLog(ByVal oError As System.Exception, _
                    ByVal sMessage As String, _
                    ByVal nLogType As enuLogType, _
                    ByVal nMessageType As enuMessageType, _
                    ByVal nMessageIcon As System.Windows.Forms.MessageBoxIcon, _
                    ByVal sLoginInfo As String, _
                    ByVal sAppName As String, _
                    ByVal sLogFileName As String)


        Dim oFileStream As System.IO.StreamWriter
        Dim sLogFilePfad As String
        Dim sLogString As String

        ' A missing exception is replaced by one built from the message, so the display and log
        ' steps below can read .Message and .ToString. It was never thrown, so it has no target
        ' method, which is why TargetSite is read with ?. further down.
        If oError Is Nothing Then oError = New Exception(sMessage)

        With oError
            Select Case nMessageType
                Case enuMessageType.None
                    'Nichts zu tun...
                Case enuMessageType.MessageOnly
                    Call MessageBox.Show(sMessage, sAppName, Windows.Forms.MessageBoxButtons.OK, nMessageIcon)
                Case enuMessageType.ErrorOnly
                    Call MessageBox.Show(.Message, sAppName, Windows.Forms.MessageBoxButtons.OK, nMessageIcon)
                Case enuMessageType.MessageAndError
                    Call MessageBox.Show(sMessage & vbNewLine & .Message, sAppName, Windows.Forms.MessageBoxButtons.OK, nMessageIcon)
            End Select

            'LogFileString erzeugen
            sLogFilePfad = ""
            sLogFilePfad = sLogFilePfad & BNWINLOCAL_PATH & LOGS & "\"

            ' This runs before the None check, so the folder is created even when nothing is
            ' logged.
            If Not System.IO.Directory.Exists(sLogFilePfad) Then System.IO.Directory.CreateDirectory(sLogFilePfad)

            'LogFile schreiben
            If nLogType = enuLogType.None Then Exit Sub

            'Open StreamWriter
            oFileStream = New System.IO.StreamWriter(sLogFilePfad & sLogFileName, True)

            'Build LogString
            sLogString = ""
            ' The True passed to the StreamWriter appends to the file, creating it if absent. Each
            ' entry opens with a rule line, then the current time and the login text in
            ' parentheses.
            sLogString = vbNewLine & "___________________________________________________________________________" & vbNewLine & vbNewLine
            sLogString = sLogString & Now & " (" & sLoginInfo & ")" & vbNewLine & vbNewLine
            Select Case nLogType
                Case enuLogType.ErrorOnly
                    sLogString = sLogString & sMessage & vbNewLine & oError.ToString

                Case enuLogType.Full
                    sLogString = sLogString & sMessage & vbNewLine _
                            & .ToString & vbNewLine _
                            & vbNewLine & "Komponente:" & vbNewLine & .Source _
                            & vbNewLine & vbNewLine & "Prozedur:" & vbNewLine & .TargetSite?.ToString() _
                            & vbNewLine & vbNewLine & "Aufrufliste:" & vbNewLine & .StackTrace
            End Select

            'Write logstring to stream and close
            oFileStream.WriteLine(sLogString)
            ' Closing flushes the entry and releases the file for the next call.
            oFileStream.Close()
        End With
    End Sub

End Module
