' Connects the license contract to the vendor dongle object. Each operation starts an asynchronous
' dongle call and waits for it on the calling thread by polling, calling Application.DoEvents and
' sleeping 10 ms between checks. Lizenz runs the setup sequence: it reads the license server from
' bnContrl.ini, initialises the dongle, queries the version, reads the license info and then
' caches the resulting license. LogOnUser, LogOffUser, SchreibeUpdateNummer, RehashLizenz and
' LiefereAngemeldeteBenutzer work on the dongle object or the cached license that this sequence
' leaves behind. Faulted tasks are turned into LizenzAllgemeinException by one repeated pattern,
' and dongle connection errors are forwarded as LizenzverbindungUnterbrochenEvent.
Imports System.Windows.Forms

''' <summary>
''' Connector for the vendor's own dongle. _alvedorDongle and _lizenz are assigned only in the
''' Lizenz getter, so Lizenz must be read before any other member that uses them. Otherwise those
''' members fail with NullReferenceException.
''' </summary>
Public Class ALVEDORDongleConnect
    Implements Contracts.ILizenzConnector
    ''' <summary>
    ''' Cached license. It stays Nothing until a full read in Lizenz succeeds, and while it is
    ''' Nothing every read of Lizenz runs the whole dongle sequence again with a new dongle object.
    ''' </summary>
    Private _lizenz As Contracts.ILizenz
    Private WithEvents _alvedorDongle As bnNETLizenz.torraLia.ALVEDORDongle

    ''' <summary>
    ''' Always throws NotImplementedException, as do ResetModul, ResetModule, SetzeLizenznehmer and
    ''' ZeigeLizenzDialoge, so callers must not route those operations through this connector.
    ''' </summary>
    Public Sub AktiviereLizenzschlüssel(ByVal Aktivierungsschlüssel As String) Implements Contracts.ILizenzConnector.AktiviereLizenzschlüssel
        Throw New NotImplementedException("Diese Funktion steht bei ALVEDOR eigenen Donglen nicht zur Verfügung.")
    End Sub

    Public ReadOnly Property Lizenz As Contracts.ILizenz Implements Contracts.ILizenzConnector.Lizenz
        Get
            ' Once a license is cached, it is returned without contacting the dongle again, so
            ' later changes on the dongle are not seen through this property.
            If _lizenz Is Nothing = False Then Return _lizenz

            ' The dongle object is created before any check can fail, so after a failed read the
            ' field holds a dongle while _lizenz is still Nothing. Replacing it through WithEvents
            ' moves the connection-error handler to the new object.
            _alvedorDongle = New bnNETLizenz.torraLia.ALVEDORDongle
            Dim aufgabe As Task(Of Boolean)
            Dim sb As New System.Text.StringBuilder
            ' Reads key LicServer in section Allgemein of bnContrl.ini, with an empty default when
            ' the key or file is missing. The 255-character buffer truncates longer values, and
            ' AppPath is joined without a separator, so it must already end with one.
            NativeMethods.GetPrivateProfileString("Allgemein", "LicServer", String.Empty, sb, 255, bnNETBasis.clsBnNETInit.AppPath + "bnContrl.ini")
            Dim licserver As String = sb.ToString
            ' An empty server name selects the parameterless Initalize; any other value is passed
            ' on to Initalize as the server.
            If String.IsNullOrEmpty(licserver) Then
                aufgabe = _alvedorDongle.Initalize()
            Else
                aufgabe = _alvedorDongle.Initalize(licserver)
            End If
            Dim fertig As Boolean
            ' Waits without blocking the message loop: Application.DoEvents keeps the window
            ' responsive and runs queued messages, and the 10 ms sleep limits busy polling. The
            ' task's result is read only after IsCompleted is True.
            Do Until fertig = True
                If aufgabe.IsCompleted = True Then fertig = True
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            fertig = False
            ' This error translation is repeated for every dongle call. A fault whose inner
            ' message contains License request denied becomes a LizenzAllgemeinException with the
            ' first 23 characters of that message removed. Any other inner message is wrapped as
            ' is, and a fault without an inner exception rethrows the AggregateException itself.
            If aufgabe.Exception Is Nothing = False Then
                If aufgabe.Exception.InnerException Is Nothing = False Then
                    If aufgabe.Exception.InnerException.Message.Contains("License request denied") Then
                        Throw New Contracts.LizenzAllgemeinException(aufgabe.Exception.InnerException.Message.Substring(23))
                    Else
                        Throw New Contracts.LizenzAllgemeinException(aufgabe.Exception.InnerException.Message)
                    End If
                Else
                    Throw aufgabe.Exception
                End If
            End If
            ' A completed task returning False means initialisation found no dongle or service,
            ' and the caller gets the same message as for a missing license object.
            If aufgabe.Result = False Then
                Throw New Contracts.LizenzAllgemeinException("Dongle oder Dienst nicht gefunden.")
            End If
            fertig = False
            ' The version number is not used here; this call only has to complete without a fault
            ' before the license info is requested. Half-second pauses follow this wait and the
            ' license-info wait, adding a second to every uncached read.
            Dim test As Task(Of Integer) = _alvedorDongle.GetVersionInfo()
            Do Until fertig = True
                fertig = test.IsCompleted
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            If test.Exception Is Nothing = False Then
                If test.Exception.InnerException Is Nothing = False Then
                    If test.Exception.InnerException.Message.Contains("License request denied") Then
                        Throw New Contracts.LizenzAllgemeinException(test.Exception.InnerException.Message.Substring(23))
                    Else
                        Throw New Contracts.LizenzAllgemeinException(test.Exception.InnerException.Message)
                    End If
                Else
                    Throw test.Exception
                End If
            End If
            Threading.Thread.Sleep(500)
            fertig = False
            Dim infoAufgabe As Task(Of Boolean) = _alvedorDongle.GetLicenseInfo()
            Do Until fertig = True
                fertig = infoAufgabe.IsCompleted
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            Threading.Thread.Sleep(500)
            If infoAufgabe.Exception Is Nothing = False Then
                If infoAufgabe.Exception.InnerException Is Nothing = False Then
                    If infoAufgabe.Exception.InnerException.Message.Contains("License request denied") Then
                        Throw New Contracts.LizenzAllgemeinException(infoAufgabe.Exception.InnerException.Message.Substring(23))
                    Else
                        Throw New Contracts.LizenzAllgemeinException(infoAufgabe.Exception.InnerException.Message)
                    End If
                Else
                    Throw infoAufgabe.Exception
                End If
            End If
            ' Raised as a plain Exception rather than LizenzAllgemeinException, so handlers that
            ' catch only the latter will not see it.
            If infoAufgabe.Result = False Then Throw New Exception("Lizenzinfos wurden NICHT gelesen!")

            ' Throw without an argument rethrows the original exception with its stack trace, so
            ' this block passes every failure of LizenzInformationen through unchanged.
            Try
                _lizenz = _alvedorDongle.LizenzInformationen
            Catch ex As Exception
                Throw
            End Try

            ' A Nothing result leaves the cache empty, so the next read of Lizenz repeats the
            ' whole sequence.
            If _lizenz Is Nothing Then
                Throw New Contracts.LizenzAllgemeinException("Dongle oder Dienst nicht gefunden.")
            End If
            Return _lizenz
        End Get
    End Property

    ''' <summary>
    ''' Requires Lizenz to have been read first, since _alvedorDongle is created there.
    ''' </summary>
    Public Sub LogOffUser(ByVal Benutzername As String) Implements Contracts.ILizenzConnector.LogOffUser
        _alvedorDongle.LogOut(Benutzername)
    End Sub

    ''' <summary>
    ''' Requires Lizenz to have been read first. The dongle's version selects the login call, and
    ''' only a faulted task raises an error; the Boolean result of the login is never read.
    ''' </summary>
    Public Sub LogOnUser(ByVal benutzername As String) Implements Contracts.ILizenzConnector.LogOnUser
        Dim test As Task(Of Integer) = _alvedorDongle.GetVersionInfo()
        Dim fertig As Boolean
        Do Until fertig = True
            If test.IsCompleted = True Then fertig = True
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        If test.Exception Is Nothing = False Then
            If test.Exception.InnerException Is Nothing = False Then
                If test.Exception.InnerException.Message.Contains("License request denied") Then
                    Throw New Contracts.LizenzAllgemeinException(test.Exception.InnerException.Message.Substring(23))
                Else
                    Throw New Contracts.LizenzAllgemeinException(test.Exception.InnerException.Message)
                End If
            Else
                Throw test.Exception
            End If
        End If
        ' Example: version 0 logs in with the plain user name through LogIn. Any other value, such
        ' as 10, wraps the name in a Contracts.Logon and calls LogIn10.
        Dim version As Integer = test.Result
        Threading.Thread.Sleep(500)
        fertig = False
        If version = 0 Then
            Dim anmeldung As Task(Of Boolean) = _alvedorDongle.LogIn(benutzername)
            Do Until fertig = True
                ' Each pass registers another callback that sets the shared local fertig. When the
                ' method is called on the UI thread, the awaiter posts this callback to the
                ' captured synchronization context, so it runs during Application.DoEvents and the
                ' loop ends only after such a pump has run it.
                anmeldung.GetAwaiter.OnCompleted(Sub()
                                                     fertig = True
                                                 End Sub)
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            If anmeldung.Exception Is Nothing = False Then
                If anmeldung.Exception.InnerException Is Nothing = False Then
                    If anmeldung.Exception.InnerException.Message.Contains("License request denied") Then
                        Throw New Contracts.LizenzAllgemeinException(anmeldung.Exception.InnerException.Message.Substring(23))
                    Else
                        Throw New Contracts.LizenzAllgemeinException(anmeldung.Exception.InnerException.Message)
                    End If
                Else
                    Throw anmeldung.Exception
                End If
            End If
        Else
            Dim logon As New Contracts.Logon(benutzername)
            Dim anmeldung As Task(Of Boolean) = _alvedorDongle.LogIn10(logon)
            Do Until fertig = True
                anmeldung.GetAwaiter.OnCompleted(Sub()
                                                     fertig = True
                                                 End Sub)
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            If anmeldung.Exception Is Nothing = False Then
                If anmeldung.Exception.InnerException Is Nothing = False Then
                    If anmeldung.Exception.InnerException.Message.Contains("License request denied") Then
                        Throw New Contracts.LizenzAllgemeinException(anmeldung.Exception.InnerException.Message.Substring(23))
                    Else
                        Throw New Contracts.LizenzAllgemeinException(anmeldung.Exception.InnerException.Message)
                    End If
                Else
                    Throw anmeldung.Exception
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always reports that another login is possible, without querying the dongle.
    ''' </summary>
    Public Function PrüfeWeitereAnmeldungMöglich() As Boolean Implements Contracts.ILizenzConnector.PrüfeWeitereAnmeldungMöglich
        Return True
    End Function

    Public Sub ResetModul(ByVal modul As Contracts.EnumModulliste) Implements Contracts.ILizenzConnector.ResetModul
        Throw New NotImplementedException("Diese Funktion steht bei ALVEDOR eigenen Donglen nicht zur Verfügung.")
    End Sub

    Public Sub ResetModule() Implements Contracts.ILizenzConnector.ResetModule
        Throw New NotImplementedException("Diese Funktion steht bei ALVEDOR eigenen Donglen nicht zur Verfügung.")
    End Sub

    Public Sub SchreibeUpdateNummer() Implements Contracts.ILizenzConnector.SchreibeUpdateNummer
        ' Requires Lizenz to have been read first. Sends the serial hash and the update number
        ' joined by a semicolon: for example, a 40-character hash and Updatenummer 12 give
        ' hash;12, and an empty serial gives ;12. The task's Boolean result is not checked.
        Dim updateAufgabe As Task(Of Boolean) = _alvedorDongle.SetzeUpdate(RehashLizenz() & ";" & _lizenz.Updatenummer.ToString)
        Dim fertig As Boolean
        Do Until fertig = True
            updateAufgabe.GetAwaiter.OnCompleted(Sub()
                                                     fertig = True
                                                 End Sub)
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        If updateAufgabe.Exception Is Nothing = False Then
            If updateAufgabe.Exception.InnerException Is Nothing = False Then
                If updateAufgabe.Exception.InnerException.Message.Contains("License request denied") Then
                    Throw New Contracts.LizenzAllgemeinException(updateAufgabe.Exception.InnerException.Message.Substring(23))
                Else
                    Throw New Contracts.LizenzAllgemeinException(updateAufgabe.Exception.InnerException.Message)
                End If
            Else
                Throw updateAufgabe.Exception
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires a cached license. Computes SHA-1 over the ASCII bytes of SeriennummerSerialisiert,
    ''' with characters outside ASCII encoded as question marks, and returns the hash as 40
    ''' upper-case hex digits. A Nothing or empty serial returns an empty string.
    ''' </summary>
    Public Function RehashLizenz() As String Implements Contracts.ILizenzConnector.RehashLizenz
        Dim array1 As Byte() = New Byte((1) - 1) {}
        Dim bytHashValue As Byte() = New Byte((1) - 1) {}
        Dim SHA1 As New Security.Cryptography.SHA1Managed

        If String.IsNullOrEmpty(_lizenz.SeriennummerSerialisiert) Then Return String.Empty

        array1 = System.Text.Encoding.ASCII.GetBytes(_lizenz.SeriennummerSerialisiert)
        bytHashValue = SHA1.ComputeHash(array1)
        Dim rehash As String = String.Empty
        Dim temp As String

        For i As Integer = 0 To bytHashValue.Length - 1
            ' Hex omits leading zeros, so byte 0x0A gives A and is padded to 0A, while 0xFF stays
            ' FF; each byte therefore adds exactly two characters.
            temp = Hex(bytHashValue(i))
            If Len(temp) = 1 Then temp = "0" & temp
            rehash &= temp
        Next

        Return rehash

    End Function

    Public Sub SetzeLizenznehmer(Lizenznehmer As Contracts.ILizenznehmer, codeAdressÄnderung As String) Implements Contracts.ILizenzConnector.SetzeLizenznehmer
        Throw New NotImplementedException("Diese Funktion steht bei ALVEDOR eigenen Donglen nicht zur Verfügung.")
    End Sub

    Public Event ZeigeDialoge As Contracts.ILizenzConnector.ZeigeDialogeEventHandler Implements Contracts.ILizenzConnector.ZeigeDialoge

    Public Sub ZeigeLizenzDialoge() Implements Contracts.ILizenzConnector.ZeigeLizenzDialoge
        Throw New NotImplementedException("Diese Funktion steht bei ALVEDOR eigenen Donglen nicht zur Verfügung.")
    End Sub


    Private disposedValue As Boolean 'To detect redundant calls
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The dongle's connection error is passed on unchanged, with the same sender and exception. It
    ''' only fires once Lizenz has assigned _alvedorDongle, because WithEvents attaches the handler
    ''' on assignment.
    ''' </summary>
    Private Sub _alvedorDongle_Verbindungsfehler(sender As Object, e As Exception) Handles _alvedorDongle.Verbindungsfehler
        RaiseEvent LizenzverbindungUnterbrochenEvent(sender, e)
    End Sub

    Public Event LizenzverbindungUnterbrochenEvent(sender As Object, e As Exception) Implements Contracts.ILizenzConnector.LizenzverbindungUnterbrochenEvent

    Public Function LiefereAngemeldeteBenutzer() As List(Of String) Implements Contracts.ILizenzConnector.LiefereAngemeldeteBenutzer
        ' Requires Lizenz to have been read first. Waits in the same callback-and-pump loop as
        ' LogOnUser, then returns the dongle's list of logged-on user names once the task has
        ' completed without a fault.
        Dim benutzerAufgabe As Task(Of List(Of String)) = _alvedorDongle.LiefereAngemeldeteBenutzer()
        Dim fertig As Boolean
        Do Until fertig = True
            benutzerAufgabe.GetAwaiter.OnCompleted(Sub()
                                                       fertig = True
                                                   End Sub)
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        If benutzerAufgabe.Exception Is Nothing = False Then
            If benutzerAufgabe.Exception.InnerException Is Nothing = False Then
                If benutzerAufgabe.Exception.InnerException.Message.Contains("License request denied") Then
                    Throw New Contracts.LizenzAllgemeinException(benutzerAufgabe.Exception.InnerException.Message.Substring(23))
                Else
                    Throw New Contracts.LizenzAllgemeinException(benutzerAufgabe.Exception.InnerException.Message)
                End If
            Else
                Throw benutzerAufgabe.Exception
            End If
        End If
        Return benutzerAufgabe.Result
    End Function
End Class
