' Represents a licence read through a HaspConnect connector as an ILizenz. The serial number and
' connector are fixed at construction, while the module list, user count and remaining properties
' are filled in afterwards by code in the same assembly. GültigeModule and LiefereModulInfo both
' read the one module list that ProgramModule hands out, so the modules added through that list
' are what the licence reports. When ReduzierungAktiv is set, reading GültigeModule also rewrites
' the expiry and licence count of most modules before filtering them. The two shared converters
' translate between single-bit numeric module IDs and EnumModulliste values.
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETHasp.HaspConnect
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

Public Class HaspLizenz : Implements ILizenz

    Private _seriennummer As Long
    Private _connector As HaspConnect
    ''' <summary>
    ''' Module list held by this instance and exposed directly by ProgramModule, so callers fill it
    ''' there and later reads of GültigeModule and LiefereModulInfo see those changes.
    ''' </summary>
    Private _programmModule As New List(Of IModul)
    ''' <summary>
    ''' Stays 0 until SetzeGesamtZahlBenutzer is called, which is its only writer.
    ''' </summary>
    Private _gesamtzahlBenutzer As Integer = 0

    Sub New(seriennummer As Long, connector As HaspConnect)
        _seriennummer = seriennummer
        _connector = connector
    End Sub

    ''' <summary>
    ''' False by default. Once true, every later read of GültigeModule reduces the modules, and
    ''' those changes stay in the stored module objects.
    ''' </summary>
    Friend Property ReduzierungAktiv As Boolean

    ''' <summary>
    ''' Returns the HaspConnect passed to the constructor, exposed through the ILizenzConnector
    ''' interface.
    ''' </summary>
    Public ReadOnly Property Connector As ILizenzConnector Implements ILizenz.Connector
        Get
            Return _connector
        End Get
    End Property
    Public ReadOnly Property GesamtzahlBenutzer As Integer Implements ILizenz.GesamtzahlBenutzer
        Get
            Return _gesamtzahlBenutzer
        End Get
    End Property
    ''' <summary>
    ''' Builds a new list on each read, so adding to or removing from the result leaves
    ''' _programmModule untouched, although the module objects themselves are shared with it.
    ''' </summary>
    Public ReadOnly Property GültigeModule As System.Collections.Generic.List(Of IModul) Implements ILizenz.GültigeModule
        Get
            Dim gültigeModuleListe As New List(Of IModul)
            For Each mod1 In _programmModule
                ' With reduction on, each module except ModulLizenzierung, KeineModule and
                ' ModulKonfigurieren gets yesterday's date as expiry and zero licences. Because
                ' these values are written into the stored modules, the reduction also shows
                ' through ProgramModule and LiefereModulInfo.
                If ReduzierungAktiv Then
                    If mod1.ID <> EnumModulliste.ModulLizenzierung And mod1.ID <> EnumModulliste.KeineModule And mod1.ID <> EnumModulliste.ModulKonfigurieren Then
                        mod1.Ablaufdatum = Date.Today.AddDays(-1)
                        mod1.GesamtzahlLizenzen = 0
                    End If
                End If
                ' Validity is decided by each module's own Gültig, evaluated after any reduction
                ' above.
                If mod1.Gültig Then
                    gültigeModuleListe.Add(mod1)
                End If
            Next
            Return gültigeModuleListe
        End Get
    End Property

    ''' <summary>
    ''' Constant value that does not query the connector.
    ''' </summary>
    Public ReadOnly Property KopierschutzStatus As EnumKopierschutzStatus Implements ILizenz.KopierschutzStatus
        Get
            Return EnumKopierschutzStatus.nichtZurücksetzbarerSoftwareSchlosseltreiber
        End Get
    End Property

    Public Property Laufzeit As Date? Implements ILizenz.Laufzeit
    Public Property LegacyInfo As String Implements ILizenz.LegacyInfo

    ''' <summary>
    ''' Linear search that returns the first module whose ID matches, so with duplicate IDs the
    ''' later entries are never returned. An ID absent from the list throws
    ''' ArgumentOutOfRangeException carrying the requested ID instead of returning Nothing.
    ''' </summary>
    Public Function LiefereModulInfo(modID As EnumModulliste) As IModul Implements ILizenz.LiefereModulInfo
        For Each modul1 In _programmModule
            If modul1.ID = modID Then
                Return modul1
            End If
        Next
        Throw New ArgumentOutOfRangeException("modID", modID, "Das gesuchte Modul ist nicht in der Lizenz enthalten")
    End Function
    Public Property Lizenznehmer As ILizenznehmer Implements ILizenz.Lizenznehmer

    ''' <summary>
    ''' Always reports Aktiv, independent of Laufzeit, the connector or module state.
    ''' </summary>
    Public ReadOnly Property LizenzStatus As EnumLizenzStatus Implements ILizenz.LizenzStatus
        Get
            Return EnumLizenzStatus.Aktiv
        End Get
    End Property

    Public ReadOnly Property ProgramModule As List(Of IModul) Implements ILizenz.ProgramModule
        Get
            Return _programmModule
        End Get
    End Property
    Public ReadOnly Property Seriennummer As Long Implements ILizenz.Seriennummer
        Get
            Return _seriennummer
        End Get
    End Property
    ''' <summary>
    ''' Hex formats the serial number in uppercase hexadecimal without a prefix; for example 255
    ''' gives "FF" and 4660 gives "1234".
    ''' </summary>
    Public ReadOnly Property SeriennummerSerialisiert As String Implements ILizenz.SeriennummerSerialisiert
        Get
            Return Hex(Seriennummer)
        End Get
    End Property
    Public ReadOnly Property SoftwareschutzArtSerialisiert As String Implements ILizenz.SoftwareschutzArtSerialisiert
        Get
            ' Fixed label that does not depend on the connector or the serial number.
            Return "Safenet Softwareschutz"
        End Get
    End Property
    Public Property Updatenummer As Integer Implements ILizenz.Updatenummer

#Region "Modul-Konverter"

    ''' <summary>
    ''' Each case matches a value with exactly one bit set. A value with several bits set, such as
    ''' &amp;H6 (the Konfigurieren bit plus the LesenSchreiben bit), or zero falls through to
    ''' LegacyModulinformation.
    ''' </summary>
    Friend Shared Function KonvertiereModulIDinEnum(modulID As Long) As EnumModulliste
        Select Case modulID
            Case &H1
                Return EnumModulliste.KeineModule
            Case &H1
                Return EnumModulliste.ModulLizenzierung
            Case &H2
                Return EnumModulliste.ModulKonfigurieren
            Case &H4
                Return EnumModulliste.ModulLesenSchreiben
            Case &H8
                Return EnumModulliste.ModulBatchtestErstellen
            Case &H10
                Return EnumModulliste.ModulBatchtestAbarbeiten
            Case &H20
                Return EnumModulliste.ModulBatchtestauswerten
            Case &H40
                Return EnumModulliste.ModulOnlineAnbindung
            Case &H80
                Return EnumModulliste.ModulDatenbankEE
            Case &H100
                Return EnumModulliste.ModulDatenbankGM
            Case &H200
                Return EnumModulliste.ModulDatenbankLD
            Case &H400
                Return EnumModulliste.ModulGrafischeAnzeige
            Case &H800
                Return EnumModulliste.ModulDatenbankCH
            Case &H1000
                Return EnumModulliste.ModulVersionDemo
            Case &H2000
                Return EnumModulliste.ModulDatenbankFO
            Case &H4000
                Return EnumModulliste.ModulBatchtestxml
            Case &H8000
                Return EnumModulliste.ModulVersionSilentMode
            Case &H10000
                Return EnumModulliste.ModulDatenbankDM
            Case &H20000
                Return EnumModulliste.ModulDatenbankEregGM
            Case &H40000
                Return EnumModulliste.ModulDatenbankEregWP
            Case &H80000
                Return EnumModulliste.ModulDatenbankDrucker
            Case &H100000
                Return EnumModulliste.ModulDatenbankLogger
            Case &H200000
                Return EnumModulliste.ModulTextverarbeitung
            Case &H400000
                Return EnumModulliste.ModulPublikation
            Case &H800000
                Return EnumModulliste.ModulDatenbankPublikation
            Case &H1000000
                Return EnumModulliste.ModulStandardschnittstelle
            Case &H2000000
                Return EnumModulliste.ModulTranslator
            Case &H4000000
                Return EnumModulliste.ModulOnlineRecord
            Case &H8000000
                Return EnumModulliste.ModulArchiv
            Case &H10000000
                Return EnumModulliste.ModulMerkfunktion
            Case &H20000000
                Return EnumModulliste.ModulKommentar
            Case &H40000000
                Return EnumModulliste.ModulStartanlasserprüfung
            ' The L suffix keeps this the positive Long 2147483648. Without it the literal would
            ' be the Integer -2147483648 and would not match a bit-31 ID passed as a Long.
            Case &H80000000L
                Return EnumModulliste.ModulRestart
            ' Bit 32 lies beyond the Int32 range, which is why the parameter is a Long.
            Case &H100000000
                Return EnumModulliste.ModulDatenblockFragenKatalog
            Case Else
                Return EnumModulliste.LegacyModulinformation
        End Select
    End Function
    ''' <summary>
    ''' Reverse mapping from an enum value to its numeric bit value. Any enum value without a case,
    ''' LegacyModulinformation included, yields 0, which no single-bit ID uses.
    ''' </summary>
    Friend Shared Function KonvertiereModulIDinEnum(ModulID As EnumModulliste) As Long
        Select Case ModulID
            Case EnumModulliste.KeineModule
                Return &H1
            Case EnumModulliste.ModulLizenzierung
                Return &H1
            Case EnumModulliste.ModulKonfigurieren
                Return &H2
            Case EnumModulliste.ModulLesenSchreiben
                Return &H4
            Case EnumModulliste.ModulBatchtestErstellen
                Return &H8
            Case EnumModulliste.ModulBatchtestAbarbeiten
                Return &H10
            Case EnumModulliste.ModulBatchtestauswerten
                Return &H20
            Case EnumModulliste.ModulOnlineAnbindung
                Return &H40
            Case EnumModulliste.ModulDatenbankEE
                Return &H80
            Case EnumModulliste.ModulDatenbankGM
                Return &H100
            Case EnumModulliste.ModulDatenbankLD
                Return &H200
            Case EnumModulliste.ModulGrafischeAnzeige
                Return &H400
            Case EnumModulliste.ModulDatenbankCH
                Return &H800
            Case EnumModulliste.ModulVersionDemo
                Return &H1000
            Case EnumModulliste.ModulDatenbankFO
                Return &H2000
            Case EnumModulliste.ModulBatchtestxml
                Return &H4000
            Case EnumModulliste.ModulVersionSilentMode
                Return &H8000
            Case EnumModulliste.ModulDatenbankDM
                Return &H10000
            Case EnumModulliste.ModulDatenbankEregGM
                Return &H20000
            Case EnumModulliste.ModulDatenbankEregWP
                Return &H40000
            Case EnumModulliste.ModulDatenbankDrucker
                Return &H80000
            Case EnumModulliste.ModulDatenbankLogger
                Return &H100000
            Case EnumModulliste.ModulTextverarbeitung
                Return &H200000
            Case EnumModulliste.ModulPublikation
                Return &H400000
            Case EnumModulliste.ModulDatenbankPublikation
                Return &H800000
            Case EnumModulliste.ModulStandardschnittstelle
                Return &H1000000
            Case EnumModulliste.ModulTranslator
                Return &H2000000
            Case EnumModulliste.ModulOnlineRecord
                Return &H4000000
            Case EnumModulliste.ModulArchiv
                Return &H8000000
            Case EnumModulliste.ModulMerkfunktion
                Return &H10000000
            Case EnumModulliste.ModulKommentar
                Return &H20000000
            Case EnumModulliste.ModulStartanlasserprüfung
                Return &H40000000
            Case EnumModulliste.ModulDatenblockFragenKatalog
                ' This value, 4294967296, needs the Long return type.
                Return &H100000000
            Case Else
                Return 0
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Only writer of the count returned by GesamtzahlBenutzer. The value is stored without a
    ''' check, so zero or negative numbers pass through as given.
    ''' </summary>
    Friend Sub SetzeGesamtZahlBenutzer(val As Integer)
        _gesamtzahlBenutzer = val
    End Sub
End Class
