' Stand-in for the search-proxy web service: the program that runs SearchProxyServer.
' Aufruf: SearchProxy <Adresse> <Indexordner>; läuft, bis Eingabe beendet oder der Prozess beendet wird.
Module modSearchProxy
    Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("Aufruf: SearchProxy <Adresse> <Indexordner>")
            Return 2
        End If
        Using oServer As New SearchProxyServer(args(0), args(1))
            oServer.Start()
            Console.WriteLine("Suchproxy-Ersatz auf " & args(0) & ", Index " & args(1))
            If Console.In.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
        Return 0
    End Function
End Module
