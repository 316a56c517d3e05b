' Decides once per process between two licensing paths and serves license data, module rights and
' logon/logoff bookkeeping from whichever one is active. In Legacy mode (read from bnContrl.ini)
' it drives an elbeLia clsCC object. Otherwise InitLizenzParams.Lizenzschutz picks a Mirage,
' Safenet (HASP) or ALVEDOR dongle connector, or a welcome dialog that can switch to demo mode.
' InitialisiereLizenz must run first: it stores _licParms and sets _lizenzConnector, _lizenz or
' _demoModus, which the other methods read. Connector dialog requests are answered through the
' single _lizenzDialoge instance, and the host sees foreground changes as DialogAnzeigen events,
' usually MIRAGE_ABFRAGEN before a dialog and DEFAULT after it. elbeLia events are turned into
' this class's own events.
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETHasp
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETMirage
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.torraLia
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Common.Kopierschutz.Mirage.bnNETMCustom.V7
Imports ALVEDOR.Basics.bnNETBasis

Partial Public NotInheritable Class Lizenzierung
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

#Region "Events"

    ''' <summary>
    ''' Raised with DongleNichtGefundenEventArgs(True) on the first elbeLia DongleNotFound and with
    ''' False after that. When the dongle connector reports a lost connection, it is raised with
    ''' Nothing as e and the connector as sender, so handlers must accept a null argument.
    ''' </summary>
    Public Event DongleNichtGefunden As DongleNichtGefundenEventHandler
    Public Delegate Sub DongleNichtGefundenEventHandler(sender As Object, e As IDongleNichtGefundenEventArgs)

    ''' <summary>
    ''' Raised only from the elbeLia address event, with the address packed into a
    ''' MirageLizenznehmer.
    ''' </summary>
    Public Event LizenzAdresseGeändert As LizenzAdresseGeändertEventHandler
    Public Delegate Sub LizenzAdresseGeändertEventHandler(sender As Object, e As ILizenzEingabeEventArgs)

    ''' <summary>
    ''' Lets the host move its own windows out of the way. Raised around modal license dialogs,
    ''' forwarded from Freischaltung, and raised by elbeLia's showDialog request.
    ''' </summary>
    Public Event DialogAnzeigen As DialogAnzeigenEventHandler
    Public Delegate Sub DialogAnzeigenEventHandler(sender As Object, e As IDialogAnzeigenEventArgs)

#End Region

#Region "Deklarationen"

    ''' <summary>
    ''' Each Init overload replaces this with a new clsBnNETInit built from its arguments.
    ''' </summary>
    Private _init As ALVEDOR.Common.bnNETBasis.clsBnNETInit
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.
    ''' <summary>
    ''' Set by the three Initialisiere methods. It stays Nothing in Legacy mode and on the Keiner
    ''' path, so any method that uses it outside demo mode depends on one of those methods having
    ''' run.
    ''' </summary>
    Private _lizenzConnector As ILizenzConnector
    ''' <summary>
    ''' Read once from the connector after it is created. LizenzNeuStarten clears it before
    ''' initializing again.
    ''' </summary>
    Private _lizenz As ILizenz
    ''' <summary>
    ''' Stored by InitialisiereLizenz. Every elbeLia CopyControl call reads its version numbers and
    ''' SetupModus, so the legacy paths also need InitialisiereLizenz to have run first.
    ''' </summary>
    Private _licParms As InitLizenzParams
    ''' <summary>
    ''' One dialog object for the whole lifetime. Its LizenzConnector is reassigned whenever a new
    ''' connector is created, so it always talks to the current connector.
    ''' </summary>
    Private _lizenzDialoge As IDialog = New ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.Dialog()
    ''' <summary>
    ''' Shares _logAdapter through the constructor. LogOnLizenz and LogOffLizenz create their own
    ''' ProzessManager instances instead of using this one.
    ''' </summary>
    Private _prozessManager As ProzessManager
    Private _logAdapter As ProtokollAdapter = New ProtokollAdapter
    ''' <summary>
    ''' Set to True only in DemoAnzeige, when the user picks MirageAktivieren, and never set back to
    ''' False in this class.
    ''' </summary>
    Private _demoModus As Boolean
    Private _alvedorDongle As ALVEDOR.Common.Softwareschutz.bnNETLizenz.torraLia.ALVEDORDongle
    Private _threadid As Integer
    ''' <summary>
    ''' Shared cache filled by PrüfeElbeLiaLegacy. All instances in the process see the same mode.
    ''' </summary>
    Private Shared _elbeLiaLegacy As EnumLegacyModus
    ''' <summary>
    ''' Needed because Legacy is the enum's first member and so its default value: without this flag
    ''' an unread cache could not be told apart from a real Legacy result.
    ''' </summary>
    Private Shared _elbeLiaLegacyGeprüft As Boolean

#End Region

    ''' <summary>
    ''' Only Legacy gets its own branches in this class. LizenzierungNeu and ALVEDORDongle both
    ''' take the connector path, where the concrete protection comes from
    ''' InitLizenzParams.Lizenzschutz.
    ''' </summary>
    Public Enum EnumLegacyModus
        Legacy
        LizenzierungNeu
        ALVEDORDongle
    End Enum

#Region "Dispose"

    ''' <summary>
    ''' Creates the process manager with the same protocol adapter the field initializer created.
    ''' </summary>
    Public Sub New()
        _prozessManager = New ProzessManager(_logAdapter)
    End Sub

    ''' <summary>
    ''' Standard dispose pattern: resources are released through Dispose(True), then finalization is
    ''' suppressed through clsGarbageCollection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        clsGarbageCollection.GCSuppressFinalize(Me)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' True only after the user chose demo mode in the welcome dialog during initialization.
    ''' </summary>
    Public ReadOnly Property Demomodus() As Boolean
        Get
            Return _demoModus
        End Get
    End Property

#End Region

#Region "Public Methoden"

    ''' <summary>
    ''' All four Init overloads end in the (clsBnNETInit, ByRef String) overload and always return
    ''' True.
    ''' </summary>
    Public Overloads Function Init(oInit As clsBnNETInit) As Boolean Implements IBnInit.Init
        Return Init(oInit, String.Empty)
    End Function

    Public Overloads Function Init(oInit As clsBnNETInit, ByRef sParam As String) As Boolean Implements IBnInit.Init
        ' Wraps the given init object together with sParam in a new clsBnNETInit instead of
        ' keeping the caller's instance.
        _init = New ALVEDOR.Common.bnNETBasis.clsBnNETInit(oInit, sParam)
        Return True
    End Function

    Public Overloads Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean Implements IBnInit.Init
        ' Builds a clsBnNETInit with an empty parameter, then passes it to the single-argument
        ' overload, which wraps it a second time.
        Return Init(New ALVEDOR.Common.bnNETBasis.clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, String.Empty))
    End Function

    Public Overloads Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean Implements IBnInit.Init
        Return Init(New ALVEDOR.Common.bnNETBasis.clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam))
    End Function

    ''' <summary>
    ''' Legacy is checked before demo mode here, which is the reverse of ModulInfo. So under elbeLia
    ''' the real address is read even in demo mode, while outside Legacy demo mode returns a fixed
    ''' placeholder address. Without demo mode, a missing license or a missing licensee raises
    ''' InvalidOperationException.
    ''' </summary>
    Public Function LiefereLizenznehmer() As ILizenznehmer
        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then Return _objCC_GiveLizenzNehmer()

        If _demoModus Then Return New MirageLizenznehmer() With {.Firmenname = "Muster Software GmbH", .Ort = "DEMO-VERSION"}

        If _lizenz Is Nothing Then Throw New InvalidOperationException("Die Lizenz wurde nicht ermittelt. Auslesen der Adresse fehlgeschlagen.")

        If _lizenz.Lizenznehmer Is Nothing Then Throw New InvalidOperationException("Die Lizenzadresse wurde nicht gefunden.")

        Return _lizenz.Lizenznehmer
    End Function

    ''' <summary>
    ''' Looks the module up in the current license. A module that cannot be found becomes a
    ''' placeholder with zero licenses and an expiry date of yesterday, so callers treat it as
    ''' unlicensed and expired rather than receiving Nothing.
    ''' </summary>
    Public Function ModulInfo(modulID As EnumModulliste) As IModul
        ' The demo check comes before the legacy check, so demo mode reports every module as
        ' unlicensed even under elbeLia.
        If Demomodus Then Return New MirageLizenzmodul With {.ID = modulID, .GesamtzahlLizenzen = 0, .Ablaufdatum = Today.AddDays(-1)}

        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
            ' Creates the elbeLia object on first use. CopyControl reads _licParms, so
            ' InitialisiereLizenz must already have stored it.
            If _objCC Is Nothing Then
                CopyControl()
            End If
            Return _objCC_ModulInfo(modulID)
        End If

        If _lizenz Is Nothing Then Throw New InvalidOperationException("Die Lizenz wurde nicht ermittelt.")

        Dim modul As IModul

        Try

            ' Linear search in which the first matching ID wins. For a list with Fibu and SQL,
            ' asking for SQL returns the second entry, and asking for OCR falls through to the
            ' placeholder.
            For Each modul In _lizenz.ProgramModule
                If (modul.ID = modulID) Then Return modul
            Next

            Return New MirageLizenzmodul With {.ID = modulID, .GesamtzahlLizenzen = 0, .Ablaufdatum = Today.AddDays(-1)}
        Catch argEx As ArgumentException

            Return New MirageLizenzmodul With {.ID = modulID, .GesamtzahlLizenzen = 0, .Ablaufdatum = Today.AddDays(-1)}
        End Try

    End Function
#End Region

#Region "Private Methoden"

    ''' <summary>
    ''' Entry point for the whole license setup, and it is re-entered from DemoAnzeige and
    ''' LizenzNeuStarten. In Legacy mode it only creates the elbeLia object. Otherwise it picks the
    ''' protection type, and any enum value not listed leaves everything untouched. Without demo
    ''' mode it then checks whether an update unlock is needed.
    ''' </summary>
    Public Sub InitialisiereLizenz(lizenzParameter As InitLizenzParams)
        Dim lizenzschutz As enumLizenzschutz
        Try

            If lizenzParameter Is Nothing Then
                Throw New ArgumentNullException("lizenzParameter", "Die Lizenzparameter dürfen nicht leer sein!")
            End If
            ' Stored before the Legacy branch, because CopyControl and every later
            ' re-initialization read _licParms.
            _licParms = lizenzParameter

            If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
                CopyControl()
                Exit Sub
            End If

            ' Read from the InitLizenzParams type, not from the lizenzParameter instance. It
            ' therefore reflects shared state, which ResetLizenzart in DemoAnzeige can change
            ' before the re-entry.
            lizenzschutz = InitLizenzParams.Lizenzschutz

            Select Case lizenzschutz
                Case Is = enumLizenzschutz.Mirage
                    InitialisiereMirageLizenz()

                Case Is = enumLizenzschutz.Safenet
                    InitialisiereSafenet()

                Case Is = enumLizenzschutz.ALVEDORDongle
                    InitialisiereDongle()

                Case Is = enumLizenzschutz.Keiner
                    DemoAnzeige()
            End Select

            'wenn demo, wird die ganze Geschichte hier nicht notwendig, da der Kunde es dann nicht erworben hat.
            If Not _demoModus Then
                PrüfeUpdateFreischaltung()
            End If

        Catch ex As Exception
            ' Unwraps one level, so callers see the underlying exception. Throw ex.InnerException
            ' restarts that exception's stack trace here, while the plain Throw keeps the original
            ' trace, for example for the ArgumentNullException above.
            If ex.InnerException Is Nothing Then
                Throw
            Else
                Throw ex.InnerException
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each connector follows the same order: create it, subscribe to its dialog requests, hand it
    ''' to the shared dialog object, then read Lizenz. Any dialog request raised while Lizenz is
    ''' read is therefore already routed.
    ''' </summary>
    Private Sub InitialisiereMirageLizenz()
        _lizenzConnector = New MirageConnect
        AddHandler _lizenzConnector.ZeigeDialoge, AddressOf anzeigeDialoge
        _lizenzDialoge.LizenzConnector = _lizenzConnector
        _lizenz = _lizenzConnector.Lizenz
    End Sub

    Private Sub InitialisiereSafenet()
        _lizenzConnector = New HaspConnect()
        AddHandler _lizenzConnector.ZeigeDialoge, AddressOf anzeigeDialoge
        _lizenzDialoge.LizenzConnector = _lizenzConnector
        _lizenz = _lizenzConnector.Lizenz
    End Sub

    ''' <summary>
    ''' Also subscribes to connection loss, which LizenzverbindungVerloren turns into
    ''' DongleNichtGefunden. The other two connectors do not get this handler.
    ''' </summary>
    Private Sub InitialisiereDongle()
        _lizenzConnector = New ALVEDORDongleConnect
        AddHandler _lizenzConnector.ZeigeDialoge, AddressOf anzeigeDialoge
        AddHandler _lizenzConnector.LizenzverbindungUnterbrochenEvent, AddressOf LizenzverbindungVerloren

        _lizenzDialoge.LizenzConnector = _lizenzConnector
        _lizenz = _lizenzConnector.Lizenz

    End Sub

    ''' <summary>
    ''' In Legacy mode the logon is a repeated CopyControl call with False as its final argument,
    ''' and a False result becomes HaspLizenzException code 38. On the connector path demo mode
    ''' skips everything. Otherwise a license that expires within 40 days triggers the runtime
    ''' warning before the user is registered and the registry and login info are written.
    ''' </summary>
    Public Sub LogOnLizenz(benutzer As String)

        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
            If _objCC Is Nothing Then
                CopyControl()
            End If

            With _objCC
                If Not .CopyControl(AppPath, "Lizenzierung", CShort(_licParms.Hauptversion), CShort(_licParms.Nebenversion), _demoModus, CStr(IIf(_licParms.SetupModus, "SETUP", String.Empty)), False) Then
                    Throw New bnNETHasp.HaspLizenzException("Anmeldung Benutzer fehlgeschlagen", 38)
                End If
            End With

        Else
            If Demomodus Then Exit Sub

            Dim weiteresVorgehen As EnumEndeStatus

            ' Example: with a runtime ending in 30 days, 30 < 40 enters the branch and the warning
            ' dialog is shown. With a runtime that ended 5 days ago, -5 also triggers the extra
            ' foreground toggle below before the warning.
            If _lizenz.Laufzeit.HasValue AndAlso (_lizenz.Laufzeit.Value - Date.Today).TotalDays < 40 Then

                If _lizenz.Laufzeit.Value < Date.Today Then
                    ' Raises MIRAGE_ABFRAGEN and then DEFAULT straight away, with no dialog in
                    ' between.
                    RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.MIRAGE_ABFRAGEN))
                    RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.DEFAULT))
                End If

                If (_lizenz.Laufzeit.Value - Date.Today).TotalDays <= 40 Then

                    RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.MIRAGE_ABFRAGEN))
                    ' Abbrechen throws UserAbortException, which skips the DEFAULT event below.
                    ' NeustartLizenzieren disposes the connector and initializes again.
                    ' WeiterMitAltemDatum continues with the current license.
                    weiteresVorgehen = _lizenzDialoge.anzeigeDialoge(EnumAnzeigeStatus.LaufzeitWarnung)

                    Select Case weiteresVorgehen
                        Case EnumEndeStatus.Abbrechen
                            Throw New UserAbortException("Anwender hat den Vorgang abgebrochen.", False)

                        Case EnumEndeStatus.NeustartLizenzieren
                            LizenzNeuStarten()

                        Case EnumEndeStatus.WeiterMitAltemDatum

                    End Select
                    RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.DEFAULT))
                End If
            End If

            'Laufzeit prüfen
            Dim prozessManager As New ProzessManager(New ProtokollAdapter)
            ' The double negation means LogOnUser runs when the connector is the ALVEDOR dongle,
            ' or when ProzessManager counts no logins for this user. Example: a Mirage connector
            ' with a count of 2 skips the call, and a dongle connector with a count of 2 makes it.
            ' The key has the form BenutzerID+++computer name.
            If Not (Not Equals(_lizenzConnector.GetType, GetType(ALVEDORDongleConnect)) AndAlso prozessManager.LiefereAnzahlEingetrageLogInsProUser <> 0) Then
                _lizenzConnector.LogOnUser(clsBnNETInit.BenutzerID & "+++" & My.Computer.Name)
            End If

            ' Runs on every connector logon, whether or not LogOnUser was called above.
            Registry.RegistryInfoSchreiben(_lizenz)
            prozessManager.SchreibeLoginInfo()
        End If

    End Sub

    ''' <summary>
    ''' Legacy logout never throws. On the connector path the logout info is written first, and
    ''' LogOffUser is then called for any connector type, but only when ProzessManager reports a
    ''' count of zero. This differs from LogOnLizenz, where the dongle connector is always called.
    ''' </summary>
    Public Sub LogOffLizenz(benutzer As String)
        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
            If _objCC IsNot Nothing Then
                ' Errors while logging out of elbeLia are swallowed so that logoff never throws
                ' in legacy mode.
                Try
                    _objCC.logOut(String.Empty, String.Empty)
                Catch ex As Exception

                End Try
            End If
        Else
            If Demomodus Then Exit Sub

            Dim prozessManager As New ProzessManager(New ProtokollAdapter)
            prozessManager.SchreibeLogoutInfo()

            If Not prozessManager.LiefereAnzahlEingetrageLogInsProUser <> 0 Then
                _lizenzConnector.LogOffUser(clsBnNETInit.BenutzerID & "+++" & My.Computer.Name)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the welcome dialog when no protection type is configured. MirageAktivieren turns on
    ''' demo mode. NeustartLizenzieren resets the license type and runs InitialisiereLizenz again,
    ''' which can come back here if the type is still Keiner. Any other result leaves demo mode off
    ''' and no connector set.
    ''' </summary>
    Private Sub DemoAnzeige()
        Dim rückgabe As EnumEndeStatus

        RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.MIRAGE_ABFRAGEN))
        rückgabe = _lizenzDialoge.anzeigeDialoge(EnumAnzeigeStatus.WillkommensMeldung)

        If rückgabe = EnumEndeStatus.MirageAktivieren Then
            _demoModus = True
        ElseIf rückgabe = EnumEndeStatus.NeustartLizenzieren Then
            InitLizenzParams.ResetLizenzart()
            InitialisiereLizenz(_licParms)
        End If

        RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.DEFAULT))
    End Sub


    Private Sub PrüfeUpdateFreischaltung()
        ' Built from the stored parameters and the current connector, so it must run after one of
        ' the Initialisiere methods.
        Dim freischaltung As Freischaltung = New Freischaltung(_licParms, _lizenzConnector)

        AddHandler freischaltung.DialogAnzeigen, AddressOf DialogAnzeigenHandler
        Try
            If freischaltung.PrüfeUpgradeNötig Then
                freischaltung.FordereUpgradeCode()
            End If
        Catch ex As Exception
            Throw
        Finally
            ' Detached in Finally, so the Freischaltung object stops delivering dialog events
            ' whether or not the upgrade check throws.
            RemoveHandler freischaltung.DialogAnzeigen, AddressOf DialogAnzeigenHandler
        End Try
    End Sub

    ''' <summary>
    ''' Passes the original sender through, so the host sees Freischaltung, not this class, as the
    ''' source.
    ''' </summary>
    Private Sub DialogAnzeigenHandler(sender As Object, e As DialogAnzeigenEventArgs)
        RaiseEvent DialogAnzeigen(sender, e)
    End Sub

    ''' <summary>
    ''' The dialog handler is detached before Dispose, so the old connector can no longer route
    ''' dialog requests into _lizenzDialoge. The license is then rebuilt from the same stored
    ''' parameters.
    ''' </summary>
    Private Sub LizenzNeuStarten()

        RemoveHandler _lizenzConnector.ZeigeDialoge, AddressOf anzeigeDialoge
        _lizenz = Nothing
        _lizenzConnector.Dispose()

        InitialisiereLizenz(_licParms)

    End Sub

    Public Sub ZeigeLizenzSpezifischenDialog()
        ' Needs a connector, so it is only usable after a connector path has been initialized.
        _lizenzConnector.ZeigeLizenzDialoge()
    End Sub

    Private Sub LizenzverbindungVerloren(sender As Object, e As Exception)
        ' The exception from the connector is not passed on. Handlers receive the connector as
        ' sender and Nothing as the event argument.
        RaiseEvent DongleNichtGefunden(sender, Nothing)
    End Sub

    Private Sub anzeigeDialoge(sender As Object, e As AnzeigeLizenzDialogeEventArgs)

        ' Runs synchronously inside the connector's event. The connector reads the user's choice
        ' from e.WeiteresVorgehen after raising ZeigeDialoge.
        e.WeiteresVorgehen = _lizenzDialoge.anzeigeDialoge(e.ZuZeigenderDialog)

    End Sub

#End Region

#Region "äußere Dialoge"

    ''' <summary>
    ''' Legacy wins over demo mode. Outside Legacy, demo mode shows the welcome dialog again and
    ''' licensed mode shows the upgrades dialog. The result is discarded in both cases.
    ''' </summary>
    Public Sub AnzeigeDialog()
        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
            _objCC_AnzeigeDialoge()
            Exit Sub
        End If
        If Demomodus Then
            _lizenzDialoge.anzeigeDialoge(EnumAnzeigeStatus.WillkommensMeldung)
        Else
            _lizenzDialoge.anzeigeDialoge(EnumAnzeigeStatus.UpGrades)
        End If
    End Sub

#End Region

#Region "Lizenzinformationen"

    Public Function LiefereGesamtzahlBenutzer() As Integer
        ' Demo mode always reports a single user, checked before Legacy mode.
        If Demomodus Then Return 1

        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
            If _objCC Is Nothing Then
                CopyControl()
            End If
            Return _objCC.MaxNetUsers
        End If

        Return _lizenz.GesamtzahlBenutzer
    End Function

    Public Function LiefereSeriennummer() As Long
        ' Demo mode reports serial number 0 in either mode.
        If Demomodus Then Return 0

        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
            If _objCC Is Nothing Then
                CopyControl()
            End If

            Return _objCC.ProgSerienNo
        End If

        Return _lizenz.Seriennummer
    End Function

    Public Function LiefereGesamtLaufzeit() As Date?
        ' Demo mode reports no runtime, and Legacy mode reports none when elbeLia's expiry text is
        ' empty or cannot be parsed. Date.TryParse uses the current culture, so the text has to
        ' match it.
        If Demomodus Then Return Nothing

        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
            Dim laufzeit As String = _objCC.Ablaufdatum
            If String.IsNullOrEmpty(laufzeit) Then
                Return Nothing
            Else
                Dim testLaufzeit As Date
                If Date.TryParse(laufzeit, testLaufzeit) Then Return testLaufzeit
                Return Nothing
            End If
        End If

        Return _lizenz.Laufzeit
    End Function

    ''' <summary>
    ''' Liefert die User zurück, welche momentan eingeloggt sind.
    ''' </summary>
    Public Function LiefereAngemeldeteBenutzer() As List(Of String)
        ' Only the ALVEDOR dongle connector can list logged-in users. Every other connector
        ' returns an empty list.
        Dim angemeldeteBenutzer As New List(Of String)

        If Not TypeOf _lizenzConnector Is ALVEDORDongleConnect Then Return angemeldeteBenutzer

        Dim connector As ALVEDORDongleConnect = CType(_lizenzConnector, ALVEDORDongleConnect)
        Dim connectorBenutzer As List(Of String) = connector.LiefereAngemeldeteBenutzer

        For Each strInfo As String In connectorBenutzer
            ' For an entry written in LogOnLizenz's format, such as "7+++PC1", Split on '+' gives
            ' 7, "", "" and PC1, so the result is 7@PC1.
            angemeldeteBenutzer.Add(strInfo.Split("+"c)(0) & "@" & strInfo.Split("+"c)(3))
        Next

        Return angemeldeteBenutzer
    End Function

#End Region

#Region "Interne Dongle-Funktionen"

    ''' <summary>
    ''' The result is cached in shared fields for the rest of the process, so later changes to
    ''' bnContrl.ini take effect only after a restart. An empty value, a missing file or
    ''' "Enabled" selects LizenzierungNeu, "ALVEDORDongle" selects the dongle mode, and any
    ''' other text selects Legacy. Matching ignores case.
    ''' </summary>
    Public Shared Function PrüfeElbeLiaLegacy() As EnumLegacyModus

        ' After the first call the cached mode is returned without reading the file again.
        If _elbeLiaLegacyGeprüft Then Return _elbeLiaLegacy

        Dim sBuf As New System.Text.StringBuilder(255)
        Dim key As String = "ALVEDOR"
        Dim sektion As String = "elbeLiaNeu"
        Dim defaultWert As String = String.Empty
        Dim strLegacyV3 As String

        ' Reads the value elbeLiaNeu in section ALVEDOR from bnContrl.ini under AppPath, with an
        ' empty default. Values longer than the 255-character buffer are cut off and then fall
        ' into the Legacy branch.
        NativeMethods.GetPrivateProfileString(key, sektion, defaultWert, sBuf, sBuf.Capacity, clsBnNETInit.AppPath & "bnContrl.ini")
        strLegacyV3 = sBuf.ToString

        ' Checked before "Enabled", and uses the current culture while ignoring case. Example:
        ' "alvedordongle" selects the dongle mode, "enabled" selects LizenzierungNeu, and "yes"
        ' selects Legacy.
        If String.Equals(strLegacyV3, "ALVEDORDongle", StringComparison.CurrentCultureIgnoreCase) Then
            _elbeLiaLegacy = EnumLegacyModus.ALVEDORDongle

        ElseIf String.Equals(strLegacyV3, "Enabled", StringComparison.CurrentCultureIgnoreCase) Or String.IsNullOrEmpty(strLegacyV3) Then
            _elbeLiaLegacy = EnumLegacyModus.LizenzierungNeu

        Else
            _elbeLiaLegacy = EnumLegacyModus.Legacy

        End If

        _elbeLiaLegacyGeprüft = True

        Return _elbeLiaLegacy
    End Function

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below follow whichever instance CopyControl
    ''' last assigned.
    ''' </summary>
    Private WithEvents _objCC As elbeLia.clsCC


    ''' <summary>
    ''' Replaces any existing elbeLia object. It passes True as the final argument here, whereas the
    ''' logon call in LogOnLizenz passes False.
    ''' </summary>
    Private Sub CopyControl()
        _objCC = New elbeLia.clsCC
        _objCC.CopyControl(AppPath, "Lizenzierung", CShort(_licParms.Hauptversion), CShort(_licParms.Nebenversion), _demoModus, CStr(IIf(_licParms.SetupModus, "SETUP", String.Empty)), True)
    End Sub

#Region "Events, welche von elbeLia ausgelöst werden"

    Private Sub _objCC_AdresseFromLizenzEingabe(Anrede As String, Name As String, Zusatz As String, Strasse As String, Plz As String, Ort As String) Handles _objCC.AdresseFromLizenzEingabe
        Dim lizenzNehmer As New MirageLizenznehmer
        lizenzNehmer.Name = Name
        lizenzNehmer.Firmenname = Zusatz
        lizenzNehmer.Strasse = Strasse
        lizenzNehmer.PLZ = Plz
        lizenzNehmer.Ort = Ort

        Dim ereignis As New LizenzEingabeEventArgs(lizenzNehmer)
        RaiseEvent LizenzAdresseGeändert(Me, ereignis)

    End Sub

    ''' <summary>
    ''' False until the first DongleNotFound. Only that first event reports True to the host.
    ''' </summary>
    Private _ersterDurchlauf As Boolean

    Private Sub _objCC_DongleNotFound() Handles _objCC.DongleNotFound
        If _ersterDurchlauf = False Then
            RaiseEvent DongleNichtGefunden(Me, New DongleNichtGefundenEventArgs(True))
            _ersterDurchlauf = True
        Else
            RaiseEvent DongleNichtGefunden(Me, New DongleNichtGefundenEventArgs(False))
        End If

    End Sub

    ''' <summary>
    ''' elbeLia's dialog request only restores the default foreground state. sParam is not used.
    ''' </summary>
    Private Sub _objCC_showDialog(ByRef sParam As String) Handles _objCC.showDialog
        RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.DEFAULT))
    End Sub

    ''' <summary>
    ''' Runs with demo mode False and an empty setup string, whatever the current state is. Unlike
    ''' the other legacy helpers, it uses a separate elbeLia object, not _objCC.
    ''' </summary>
    Private Function _objCC_GiveLizenzNehmer() As ILizenznehmer
        Dim adresse As New MirageLizenznehmer
        Dim copyControlObjekt As New elbeLia.clsCC

        Try

            ' Uses a separate elbeLia object, not _objCC. It is released in Finally whether or
            ' not reading the address fails.
            copyControlObjekt.CopyControl(AppPath, "Lizenzierung", CShort(_licParms.Hauptversion), CShort(_licParms.Nebenversion), False, String.Empty, True)
            copyControlObjekt.GiveLizenzNehmer(String.Empty, adresse.Name, adresse.Firmenname, adresse.Strasse, adresse.PLZ, adresse.Ort, 0, String.Empty)
        Catch ex As Exception
            Throw
        Finally
            If Runtime.InteropServices.Marshal.IsComObject(copyControlObjekt) Then Runtime.InteropServices.Marshal.ReleaseComObject(copyControlObjekt)
            copyControlObjekt = Nothing
        End Try
        Return adresse
    End Function

#End Region

    ''' <summary>
    ''' Picks the dialog by elbeLia's secure type. For any type other than Mirage it starts the
    ''' external SecureKeyCheck program through bnBasisSatellites, and for Mirage it shows the
    ''' MirageLizenz upgrades dialog. The helper object is released in Finally in both cases.
    ''' </summary>
    Private Sub _objCC_AnzeigeDialoge()

        If _objCC Is Nothing Then
            CopyControl()
        End If

        If Not _objCC.secureType = elbeLia.enuSecureType.secureMirage Then

            Dim clsDialog As bnBasisSatellites.clsDialogs = Nothing

            Try
                clsDialog = New bnBasisSatellites.clsDialogs()
                clsDialog.Init(AppPath, LoginInfo, EigeneGrundDaten, String.Empty)
                clsDialog.callProgramm(bnBasisSatellites.enuProgramm.SecureKeyCheck, bnBasisSatellites.enuVorgangsArten.Call_FromClient, "", "")
            Catch ex As Exception
                Throw

            Finally
                If clsDialog IsNot Nothing Then
                    If Runtime.InteropServices.Marshal.IsComObject(clsDialog) Then Runtime.InteropServices.Marshal.ReleaseComObject(clsDialog)
                    clsDialog = Nothing
                End If
            End Try

            clsDialog = Nothing

        Else

            Dim osecurityObj As MirageLizenz = New MirageLizenz()

            Try

                osecurityObj.Initialize(AppPath, LoginInfo, EigeneGrundDaten)
                osecurityObj.AnzeigeDialog(MirageLizenz.AnzeigeStatus.UpGrades)
            Finally
                If osecurityObj IsNot Nothing Then
                    CType(osecurityObj, IDisposable).Dispose()
                End If

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Turns elbeLia's per-module flags and user counts into a module with either 0 or 1 license.
    ''' Ablaufdatum is Nothing here, unlike the expired placeholder in ModulInfo. Modules not listed
    ''' below keep the default count of MirageLizenzmodul.
    ''' </summary>
    Private Function _objCC_ModulInfo(modulID As EnumModulliste) As Contracts.IModul
        Dim modul As MirageLizenzmodul = New MirageLizenzmodul()

        modul.ID = modulID
        modul.Name = modulID.ToString
        modul.Ablaufdatum = Nothing

        Select Case modulID
            Case EnumModulliste.AdressKonvert
                If _objCC.AdrKonvert Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.ArbeitsvorbereitungCheckListe
                ' User counts above zero are reported as a single license. The real count from
                ' elbeLia is not passed on.
                If _objCC.UserWorkFlow > 0 Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Aufmass
                If _objCC.UserAufmass > 0 Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.bnBasisLight
                ' Inverted on purpose relative to PlattformBasis further down, which tests the
                ' same flag: when BasisLight is False, bnBasisLight reports 1 and PlattformBasis
                ' reports 0.
                If _objCC.BasisLight = False Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Bautagebuch
                If _objCC.UseBautagebuch Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Bestellwesen
                If _objCC.UserBestellWesen > 0 Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.DA11
                If _objCC.UseDA11 Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Energieberatung
                If _objCC.UseWinsoftEnergieberatung Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.ERBuch
                If _objCC.UseERBuch Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Fibu
                If _objCC.UseFibu Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.GaebErzeugen
                If _objCC.UseGaebErzeugen Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.GaebExport
                If _objCC.UseGaebExport Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.GaebImport
                If _objCC.UseGaebImport Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Kalkulation
                If _objCC.UserKalkulation > 0 Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Lohnschnittstelle
                If _objCC.LohnSchnittstelle Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Mareon
                If _objCC.UseMareon Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Materialwesen
                If _objCC.UserMaterialwesen > 0 Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.MehrbenutzerVerwaltung
                If _objCC.MehrbenutzerVerwaltung Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.MobService
                If _objCC.MobService Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.MobileAufmaß
                If _objCC.UseMobAufmass Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.MonteurSteuerung
                If _objCC.UserMonteurSteuerung > 0 Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.OCR
                If _objCC.UseOCR Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Öno
                If _objCC.UseOenorm Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.PlattformBasis
                If _objCC.BasisLight Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.RevisionssicheArchivierung
                If _objCC.UseArchivRevSicher Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Rohrnetz
                If _objCC.UseWinsoftRohrnetz Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Sanitär
                If _objCC.UseWinsoftSanitaer Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.Wärmebedarf
                ' Licensed when any of the three elbeLia heating flags is set. Or does not
                ' short-circuit, so all three properties are read.
                If _objCC.UseWinsoftWaermebedarf Or _objCC.UseWinsoftHeizkoerper Or _objCC.UseWinsoftKWert Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.SQL
                If _objCC.UseSQL Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.SyncService
                If _objCC.UseSyncService Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.SWH
                ' Always reported as unlicensed under elbeLia, like bnSurvey below.
                modul.GesamtzahlLizenzen = 0

            Case EnumModulliste.Archivierung
                If _objCC.UseArchiv Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

            Case EnumModulliste.bnSurvey
                modul.GesamtzahlLizenzen = 0

            Case EnumModulliste.Wartungswesen
                If _objCC.UserWartungswesen > 0 Then
                    modul.GesamtzahlLizenzen = 1
                Else
                    modul.GesamtzahlLizenzen = 0
                End If

        End Select

        Return modul
    End Function

#End Region

End Class
