''' <summary>
''' Resolves the drive of a path to the network name behind it and returns only the server part of
''' that name. GetUNCName reduces the path to a drive, asks WNetGetConnection through NativeMethods
''' for the remote name, and turns any nonzero result into an exception carrying the code and a
''' short German label.
''' </summary>
Friend Class UncConverter

    Friend Shared Function GetUNCName(ByRef sAppPath As String) As String

        Dim sDrive As String
        Dim lReturn As Int32
        Dim sRemoteName As String
        Dim iLength As Integer

        Dim sErr As String
        Dim lErr As Integer

        sDrive = System.IO.Directory.GetDirectoryRoot(sAppPath)
        ' GetDirectoryRoot gives e.g. "C:\", which is trimmed to "C:", the drive form passed to
        ' WNetGetConnection; a root without a trailing backslash is passed unchanged.
        If sDrive.EndsWith("\") Then sDrive = sDrive.Substring(0, 2)

        ' initialize variables!
        sRemoteName = Space(255)
        ' The 255-space string is the buffer that receives the remote name, and its length is
        ' passed ByRef as the buffer size.
        iLength = Len(sRemoteName)
        ' On success a remote name such as "\\server\share" is cut to iLength, its leading "\\" is
        ' removed, and everything from the next backslash on is dropped, so the function returns
        ' "server".
        lReturn = NativeMethods.WNetGetConnection(sDrive, _
        sRemoteName, iLength)


        ' A nonzero return is a Windows error code; the listed codes get a German label, any other
        ' code a generic one, giving e.g. "(1200) Kein Netzlaufwerk".
        If lReturn <> 0 Then

            lErr = lReturn
            Select Case lErr
                Case 50
                    sErr = "Nicht unterstützt"
                Case 234
                    sErr = "Mehr Daten"
                Case 1200
                    sErr = "Kein Netzlaufwerk"
                Case 1201
                    sErr = "Verb. nicht mögl."
                Case 1203
                    sErr = "Pfad nicht vorhanden"
                Case 1208
                    sErr = "Schwerer Fehler"
                Case 1222
                    sErr = "Netzw. n. verfügbar"
                Case 2250
                    sErr = "Nicht verbunden"
                Case Else
                    sErr = "Nicht definierter Fehler"
            End Select

            sErr = String.Format("({0}) {1}", lReturn.ToString(), sErr)

            Throw New Exception(sErr)
        Else
            ' get the correct data
            sDrive = Left(sRemoteName, iLength)
            'drop the \\ 
            sDrive = sDrive.Remove(0, 2)
            'rip off the drive name and send back
            Return sDrive.Substring(0, sDrive.IndexOf("\"))
        End If

    End Function

End Class
