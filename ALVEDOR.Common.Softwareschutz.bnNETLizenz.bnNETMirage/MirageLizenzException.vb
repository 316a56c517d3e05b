' Builds a license exception whose message combines three things: a description of the failed
' operation, the numeric LicProtector status with a German explanation for known statuses, and
' optional extra information. The constructors only store these values. LizenzFehlercode exposes
' the status as an integer, and Message assembles the text anew on each read.
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports System
Public Class MirageLizenzException
    Inherits LizenzException

    Private _Vorgangsbeschreibung As String

    Private _LizenzFehlerCode As LicProtector.LPStatusEXE310

    Private _ZusatzInfo As String

    ''' <summary>
    ''' Delegates with an empty extra info, so Message appends no trailing line.
    ''' </summary>
    Public Sub New(ByVal Vorgangsbeschreibung As String, ByVal LizenzFehlerCode As LicProtector.LPStatusEXE310)
        Me.New(Vorgangsbeschreibung, LizenzFehlerCode, String.Empty)
    End Sub

    Public Sub New(ByVal Vorgangsbeschreibung As String, ByVal LizenzFehlerCode As LicProtector.LPStatusEXE310, ByVal ZusatzInfo As String)
        _Vorgangsbeschreibung = Vorgangsbeschreibung
        _ZusatzInfo = ZusatzInfo
        _LizenzFehlerCode = LizenzFehlerCode
    End Sub

    ''' <summary>
    ''' Returns the enum's underlying integer, the same number Message shows after "Nr.:".
    ''' </summary>
    Public ReadOnly Property LizenzFehlercode As Integer
        Get
            Return CInt(_LizenzFehlerCode)
        End Get
    End Property

    Public Overrides ReadOnly Property Message As String
        Get
            Dim sFehlergrund As String
            Dim s As String

            ' Maps each listed status to a German text, and any other status falls back to its
            ' enum member name, so the reason is empty only for lpLicencePassed.
            Select Case _LizenzFehlerCode
                Case LicProtector.LPStatusEXE310.lpLicencePassed
                    sFehlergrund = String.Empty
                Case LicProtector.LPStatusEXE310.lpLicFileNotRegistered
                    sFehlergrund = "Die angegebene Lizenzdatei konnte nicht gefunden werden."
                Case LicProtector.LPStatusEXE310.lpInvalidInstCode
                    sFehlergrund = "Der Kopierschutz wurde verletzt."
                Case LicProtector.LPStatusEXE310.lpKeyAlreadyUsed
                    sFehlergrund = "Der eingegebene Schlüssel wurde bereits benutzt."
                Case LicProtector.LPStatusEXE310.lpKeyNotReadable
                    sFehlergrund = "Schlüssel nicht lesbar."
                Case LicProtector.LPStatusEXE310.lpInvalidLicFile
                    sFehlergrund = "Die angegebene Lizenzdatei ist nicht gültig oder sie ist defekt."
                Case LicProtector.LPStatusEXE310.lpLicTampered
                    sFehlergrund = "Die Lizenzdatei wurde durch eine andere Datei ersetzt."
                Case LicProtector.LPStatusEXE310.lpNoLicFileAccess
                    sFehlergrund = "Die Lizenz kann nicht geöffnet werden. Prüfen Sie die Zugriffsberechtigungen (und ggf. den Schreibschutz der Datei)."
                Case LicProtector.LPStatusEXE310.lpLicenceExpired
                    sFehlergrund = "Die Lizenz ist abgelaufen."
                Case LicProtector.LPStatusEXE310.lpTooManyModuleUser
                    sFehlergrund = "Die maximale Anzahl an Benutzer wurde überschritten."
                Case Else
                    sFehlergrund = _LizenzFehlerCode.ToString()
            End Select

            ' With no reason the message is the description plus a line break; otherwise a status
            ' with value n gives the description, a line break, "(Nr.: n) " and the reason.
            If String.IsNullOrEmpty(sFehlergrund) Then
                s = String.Format("{1}{0}", vbNewLine, _Vorgangsbeschreibung)
            Else
                s = String.Format("{1}{0}(Nr.: {2}) {3}", vbNewLine, _Vorgangsbeschreibung, CInt(_LizenzFehlerCode).ToString(), sFehlergrund)
            End If

            ' A null or empty extra info is left out; otherwise it goes on its own line after the
            ' assembled text.
            If String.IsNullOrEmpty(_ZusatzInfo) Then
                Return s
            Else
                Return s & vbNewLine & _ZusatzInfo
            End If
        End Get
    End Property
End Class
