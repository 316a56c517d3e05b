''' <summary>
''' Die Satellitenprogramme der Suite.
''' </summary>
Public Enum enuProgramm
    ''' <summary> Prüfung und Anzeige des Kopierschutzes (SecureKeyCheck.exe)
    ''' </summary>
    SecureKeyCheck
End Enum

''' <summary>
''' Woher ein Satellit aufgerufen wird.
''' </summary>
Public Enum enuVorgangsArten
    Call_FromClient
End Enum

''' <summary>
''' Ruft ein Satellitenprogramm auf: &lt;Programm&gt;.exe im bin-Ordner der lokalen Installation,
''' mit Datenpfad, Anmeldung, Vorgangsart und den beiden Parametern als Argumente.
''' </summary>
Public Class clsDialogs

    Private _appPath As String
    Private _loginInfo As String
    Private _eigeneGrundDaten As Boolean

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        _appPath = sAppPath
        _loginInfo = sLoginInfo
        _eigeneGrundDaten = bEigeneGrundDaten
        Return True
    End Function

    ''' <summary>
    ''' Startet das Programm und wartet, bis es beendet ist. Fehlt es, wirft das FileNotFoundException.
    ''' </summary>
    Public Sub callProgramm(ByVal programm As enuProgramm, ByVal vorgangsart As enuVorgangsArten, ByVal sParam1 As String, ByVal sParam2 As String)
        Dim datei As String = ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.BNWINLOCAL_PATH & "bin\" & programm.ToString & ".exe"
        If Not IO.File.Exists(datei) Then Throw New IO.FileNotFoundException("Das Programm wurde nicht gefunden.", datei)
        Dim argumente As String = String.Format("""{0}"" ""{1}"" {2} {3} ""{4}"" ""{5}""", _appPath, _loginInfo.Replace(vbTab, "|"), _eigeneGrundDaten, vorgangsart, sParam1, sParam2)
        Using prozess As Process = Process.Start(datei, argumente)
            prozess.WaitForExit()
        End Using
    End Sub

End Class
