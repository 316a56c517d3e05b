' Stand-in for LicProtector (licence-file protection, interface "EXE 3.10"), which can't be had here.
' Only the members bnNETMirage calls. It knows no licence format: Prepare refuses every licence file,
' and every other call needs a prepared file, so no licence is ever granted.
Imports System.IO

''' <summary>
''' Statuscodes der Lizenzprüfung. lpLicencePassed (0) ist der einzige Erfolg.
''' </summary>
Public Enum LPStatusEXE310
    lpLicencePassed = 0
    lpLicFileNotRegistered = 1
    lpInvalidInstCode = 2
    lpKeyAlreadyUsed = 3
    lpKeyNotReadable = 4
    lpInvalidLicFile = 5
    lpLicTampered = 6
    lpNoLicFileAccess = 7
    lpLicenceExpired = 8
    lpTooManyModuleUser = 9
End Enum

''' <summary>
''' Eine geöffnete Lizenzdatei. Die Platzhalterfassung liest keine Lizenz: jede Datei wird abgewiesen.
''' </summary>
Public Class LicProtectorEXE310
    Implements IDisposable

    Private _lizenzdatei As String
    Private _vorbereitet As Boolean

    ''' <summary>
    ''' Öffnet die Lizenzdatei. Fehlt sie: lpLicFileNotRegistered; ist sie nicht lesbar: lpNoLicFileAccess;
    ''' sonst lpInvalidLicFile, denn die Platzhalterfassung kennt kein Lizenzformat.
    ''' </summary>
    Public Function Prepare(lizenzdatei As String, projektschlüssel As String) As LPStatusEXE310
        _lizenzdatei = lizenzdatei
        _vorbereitet = False
        If Not File.Exists(lizenzdatei) Then Return LPStatusEXE310.lpLicFileNotRegistered
        Try
            File.ReadAllBytes(lizenzdatei)
        Catch ex As IOException
            Return LPStatusEXE310.lpNoLicFileAccess
        Catch ex As UnauthorizedAccessException
            Return LPStatusEXE310.lpNoLicFileAccess
        End Try
        Return LPStatusEXE310.lpInvalidLicFile
    End Function

    ''' <summary>
    ''' Der Installationscode dieses Rechners: 4 Blöcke zu 4 Hex-Ziffern aus dem Rechnernamen.
    ''' </summary>
    Public Function GetInstCode(rechnername As String) As String
        Dim hash As Byte() = Security.Cryptography.SHA1.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(rechnername.ToUpperInvariant()))
        Dim hex As String = BitConverter.ToString(hash, 0, 8).Replace("-", String.Empty)
        Return String.Join("-", hex.Substring(0, 4), hex.Substring(4, 4), hex.Substring(8, 4), hex.Substring(12, 4))
    End Function

    ''' <summary>
    ''' Trägt einen Freischaltschlüssel in die geöffnete Lizenz ein.
    ''' </summary>
    Public Function ActivateKey(schlüssel As String) As LPStatusEXE310
        If Not _vorbereitet Then Return LPStatusEXE310.lpLicFileNotRegistered
        Return LPStatusEXE310.lpKeyNotReadable
    End Function

    ''' <summary>
    ''' Liest einen Wert der geöffneten Lizenz.
    ''' </summary>
    Public Function GetValue(name As String, ByRef wert As String) As LPStatusEXE310
        wert = String.Empty
        If Not _vorbereitet Then Return LPStatusEXE310.lpLicFileNotRegistered
        Return LPStatusEXE310.lpInvalidLicFile
    End Function

    ''' <summary>
    ''' Schreibt einen Wert in die geöffnete Lizenz.
    ''' </summary>
    Public Function SetValue(name As String, wert As String) As LPStatusEXE310
        If Not _vorbereitet Then Return LPStatusEXE310.lpLicFileNotRegistered
        Return LPStatusEXE310.lpNoLicFileAccess
    End Function

    ''' <summary>
    ''' Meldet einen Benutzer an einem Modul an (Anzahl der Benutzer je Modul).
    ''' </summary>
    Public Function ModuleUserLogOn(modul As String, benutzer As String) As LPStatusEXE310
        If Not _vorbereitet Then Return LPStatusEXE310.lpLicFileNotRegistered
        Return LPStatusEXE310.lpTooManyModuleUser
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _vorbereitet = False
        _lizenzdatei = Nothing
    End Sub
End Class
