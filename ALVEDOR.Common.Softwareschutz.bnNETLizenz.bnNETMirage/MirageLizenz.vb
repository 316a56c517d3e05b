Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports LicProtector

''' <summary>
''' Die Lizenz aus der Lizenzdatei bnNETMCust.lic, gelesen über LicProtector. Solange keine Datei
''' geöffnet ist, ist kein Kopierschutz gesetzt und die Lizenz fehlerhaft (ohne Module).
''' </summary>
Public Class MirageLizenz
    Implements ILizenz, IDisposable

    Public Enum AnzeigeStatus
        UpGrades
    End Enum

    ''' <summary>
    ''' Prepare receives this key both in Laden and in the connector's file check, so any file
    ''' accepted here must match this project key.
    ''' </summary>
    Public Const PROJEKTSCHLÜSSEL As String = "bnNETMCust"

    ''' <summary>
    ''' Set by the Friend constructor or by Initialize. Connector returns it and AnzeigeDialog calls
    ''' it.
    ''' </summary>
    Private _connector As MirageConnect
    ''' <summary>
    ''' Each license object has its own protector. Laden opens it, the connector writes through it
    ''' via Protector, and it is disposed with the license.
    ''' </summary>
    Private _protector As New LicProtectorEXE310
    Private _programmModule As New List(Of IModul)
    Private _seriennummer As Long
    Private _gesamtzahlBenutzer As Integer
    ''' <summary>
    ''' True only after a Laden whose Prepare passed and whose values were all read. Every Laden
    ''' clears it at the start.
    ''' </summary>
    Private _kopierschutzGesetzt As Boolean
    ''' <summary>
    ''' Nothing until Initialize runs. InstallationsCodeTeilA then falls back to the shared program
    ''' path.
    ''' </summary>
    Private _appPath As String

    Public Sub New()
    End Sub

    Friend Sub New(connector As MirageConnect)
        _connector = connector
    End Sub

    ''' <summary>
    ''' Liest die Lizenz aus dem Programmverzeichnis. Eine abgewiesene Lizenzdatei wirft MirageLizenzException.
    ''' </summary>
    Public Sub Initialize(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean)
        _appPath = sAppPath
        ' Wrapping Me in the connector means its Lizenz getter returns this object instead of
        ' loading a second copy.
        If _connector Is Nothing Then _connector = New MirageConnect(Me)
        ' sAppPath is concatenated directly, so it must end with a path separator. Unlike the
        ' connector's getter, any status other than passed, including an unregistered file, throws
        ' here.
        Dim status As LPStatusEXE310 = Laden(sAppPath & "bnNETMCust.lic")
        If status <> LPStatusEXE310.lpLicencePassed Then Throw New MirageLizenzException("Lizenz prüfen", status)
    End Sub

    ''' <summary>
    ''' Öffnet die Lizenzdatei und übernimmt ihre Werte, wenn LicProtector sie annimmt.
    ''' </summary>
    Friend Function Laden(lizenzdatei As String) As LPStatusEXE310
        ' The flag and module list are reset before Prepare. A refused file therefore leaves no
        ' modules and KopierschutzGesetzt False, while serial number, user count, Updatenummer and
        ' Lizenznehmer keep their earlier values.
        _kopierschutzGesetzt = False
        _programmModule.Clear()
        Dim status As LPStatusEXE310 = _protector.Prepare(lizenzdatei, PROJEKTSCHLÜSSEL)
        If status <> LPStatusEXE310.lpLicencePassed Then Return status

        Dim wert As String = String.Empty
        ' Val reads the leading number and yields 0 for empty or non-numeric text, so "12" gives
        ' 12 and "" gives 0 instead of throwing.
        _protector.GetValue("Seriennummer", wert) : _seriennummer = CLng(Val(wert))
        _protector.GetValue("Benutzer", wert) : _gesamtzahlBenutzer = CInt(Val(wert))
        _protector.GetValue("Updatenummer", wert) : Updatenummer = CInt(Val(wert))
        _protector.GetValue("Laufzeit", wert)
        ' Laufzeit is set only when the key has text. An unparsable date makes CDate throw.
        If Not String.IsNullOrEmpty(wert) Then Laufzeit = CDate(wert)
        _protector.GetValue("Module", wert)
        ' Module als "ID|Lizenzen|Ablaufdatum", durch ";" getrennt
        For Each eintrag As String In wert.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            ' An entry "3|5" gives a module with ID value 3, 5 licenses and no expiry, and a third
            ' non-empty part becomes Ablaufdatum. An entry without "|" or with non-numeric parts
            ' throws.
            Dim teile() As String = eintrag.Split("|"c)
            Dim modul As New MirageLizenzmodul With {.ID = CType(CLng(teile(0)), EnumModulliste), .GesamtzahlLizenzen = CInt(teile(1))}
            modul.Name = modul.ID.ToString
            If teile.Length > 2 AndAlso teile(2) <> String.Empty Then modul.Ablaufdatum = CDate(teile(2))
            _programmModule.Add(modul)
        Next
        ' Only these five fields are read, so the holder's sixth field stays Nothing after
        ' loading.
        Dim nehmer As New MirageLizenznehmer
        _protector.GetValue("Name", wert) : nehmer.Name = wert
        _protector.GetValue("Firma", wert) : nehmer.Firmenname = wert
        _protector.GetValue("Strasse", wert) : nehmer.Strasse = wert
        _protector.GetValue("PLZ", wert) : nehmer.PLZ = wert
        _protector.GetValue("Ort", wert) : nehmer.Ort = wert
        Lizenznehmer = nehmer
        ' Set last, so an exception from any parse step above leaves the flag False.
        _kopierschutzGesetzt = True
        Return status
    End Function

    ''' <summary>
    ''' Der geöffnete LicProtector, über den der Connector schreibt.
    ''' </summary>
    Friend ReadOnly Property Protector As LicProtectorEXE310
        Get
            Return _protector
        End Get
    End Property

    ''' <summary>
    ''' Der erste Block des Installationscodes. Liegt das Programmverzeichnis auf einem Netzlaufwerk,
    ''' zählt der Server dahinter, sonst dieser Rechner.
    ''' </summary>
    Public ReadOnly Property InstallationsCodeTeilA As String
        Get
            Dim rechner As String = My.Computer.Name
            Dim pfad As String = If(_appPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath)
            ' 4 is the Win32 GetDriveType code for a network drive.
            Const DRIVE_REMOTE As Integer = 4
            ' On a network drive the installation code uses the UNC name of the program path
            ' instead of this computer's name. Clients of one shared installation therefore get
            ' the same code.
            If NativeMethods.GetDriveType(IO.Path.GetPathRoot(pfad)) = DRIVE_REMOTE Then rechner = UncConverter.GetUNCName(pfad)
            ' Only the text before the first "-" is returned, for example "AB12" from "AB12-CD34".
            ' A code without "-" is returned whole.
            Return _protector.GetInstCode(rechner).Split("-"c)(0)
        End Get
    End Property

    ''' <summary>
    ''' True, wenn eine Lizenzdatei geöffnet und angenommen ist.
    ''' </summary>
    Public ReadOnly Property KopierschutzGesetzt As Boolean
        Get
            Return _kopierschutzGesetzt
        End Get
    End Property

    ''' <summary>
    ''' Fordert beim Connector den Lizenzdialog an (Upgrades: die Standardanzeige).
    ''' </summary>
    Public Sub AnzeigeDialog(status As AnzeigeStatus)
        _connector.ZeigeLizenzDialoge()
    End Sub

    Public ReadOnly Property Connector As ILizenzConnector Implements ILizenz.Connector
        Get
            Return _connector
        End Get
    End Property

    Public Property Lizenznehmer As ILizenznehmer Implements ILizenz.Lizenznehmer

    Public ReadOnly Property Seriennummer As Long Implements ILizenz.Seriennummer
        Get
            Return _seriennummer
        End Get
    End Property

    Public ReadOnly Property SeriennummerSerialisiert As String Implements ILizenz.SeriennummerSerialisiert
        Get
            Return _seriennummer.ToString
        End Get
    End Property

    Public ReadOnly Property SoftwareschutzArtSerialisiert As String Implements ILizenz.SoftwareschutzArtSerialisiert
        Get
            Return "Mirage Softwareschutz"
        End Get
    End Property

    Public ReadOnly Property LizenzStatus As EnumLizenzStatus Implements ILizenz.LizenzStatus
        Get
            ' There are only two outcomes: Fehlerhaft without an accepted file, otherwise
            ' MitAktivierung.
            If Not _kopierschutzGesetzt Then Return EnumLizenzStatus.Fehlerhaft
            Return EnumLizenzStatus.MitAktivierung
        End Get
    End Property

    Public ReadOnly Property GesamtzahlBenutzer As Integer Implements ILizenz.GesamtzahlBenutzer
        Get
            Return _gesamtzahlBenutzer
        End Get
    End Property

    Public ReadOnly Property GültigeModule As List(Of IModul) Implements ILizenz.GültigeModule
        Get
            ' FindAll builds a new list of the modules that have at least one license and no past
            ' expiry. ProgramModule below hands out the internal list itself, which the next Laden
            ' clears.
            Return _programmModule.FindAll(Function(m) m.Gültig())
        End Get
    End Property

    Public ReadOnly Property ProgramModule As List(Of IModul) Implements ILizenz.ProgramModule
        Get
            Return _programmModule
        End Get
    End Property

    Public Property Updatenummer As Integer Implements ILizenz.Updatenummer
    Public Property Laufzeit As Date? Implements ILizenz.Laufzeit
    Public Property LegacyInfo As String Implements ILizenz.LegacyInfo

    Public ReadOnly Property KopierschutzStatus As EnumKopierschutzStatus Implements ILizenz.KopierschutzStatus
        Get
            ' An expired Laufzeit is checked first, so it wins over missing copy protection. Only
            ' the date part is compared, so the last day still counts as valid.
            If Laufzeit.HasValue AndAlso Laufzeit.Value.Date < Date.Today Then Return EnumKopierschutzStatus.Verletzung_Datum
            If Not _kopierschutzGesetzt Then Return EnumKopierschutzStatus.Verletzung_Sonstiges
            Return EnumKopierschutzStatus.gültig
        End Get
    End Property

    Public Function LiefereModulInfo(modID As EnumModulliste) As IModul Implements ILizenz.LiefereModulInfo
        Dim modul As IModul = _programmModule.Find(Function(m) m.ID = modID)
        ' This never returns Nothing. An unlisted module gets a new entry with 0 licenses and
        ' yesterday as expiry, so Gültig is False on both counts, and the entry is not added to
        ' the list.
        If modul Is Nothing Then modul = New MirageLizenzmodul With {.ID = modID, .Name = modID.ToString, .GesamtzahlLizenzen = 0, .Ablaufdatum = Date.Today.AddDays(-1)}
        Return modul
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Releases the LicProtector. The connector's Dispose calls this and then drops its
        ' reference.
        _protector.Dispose()
    End Sub

End Class
