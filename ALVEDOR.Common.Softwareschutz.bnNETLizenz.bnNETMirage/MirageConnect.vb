Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Common.bnNETBasis
Imports LicProtector

''' <summary>
''' Connector für den Softwareschutz Mirage: die Lizenzdatei bnNETMCust.lic im Programmverzeichnis,
''' geprüft und geschrieben über LicProtector. Jede Abweisung wird zur MirageLizenzException.
''' </summary>
Public Class MirageConnect
    Implements ILizenzConnector

    ''' <summary>
    ''' Cached license. It is Nothing until the Lizenz getter first loads it, and again after
    ''' Dispose. Every write method reaches it through Protector, which fills it on demand.
    ''' </summary>
    Private _lizenz As MirageLizenz
    ''' <summary>
    ''' Full path of the license file. The constructor builds it from the program folder, and only
    ''' NeueLizenzdatei replaces it, so later reloads follow the file after a move.
    ''' </summary>
    Private _lizenzdatei As String

    Public Event ZeigeDialoge As ILizenzConnector.ZeigeDialogeEventHandler Implements ILizenzConnector.ZeigeDialoge
    Public Event LizenzverbindungUnterbrochenEvent(sender As Object, e As Exception) Implements ILizenzConnector.LizenzverbindungUnterbrochenEvent

    Public Sub New()
        ' A trailing backslash is added only when missing, so "C:\Prog" and "C:\Prog\" both give
        ' "C:\Prog\bnNETMCust.lic".
        _lizenzdatei = clsBnNETInit.AppPath
        If Not _lizenzdatei.EndsWith("\") Then _lizenzdatei &= "\"
        _lizenzdatei &= "bnNETMCust.lic"
    End Sub

    Friend Sub New(lizenz As MirageLizenz)
        ' Me.New() runs first, so the default file path is set before the given license is cached.
        ' The Lizenz getter then returns that instance instead of loading a second one.
        Me.New()
        _lizenz = lizenz
    End Sub

    ''' <summary>
    ''' Liest die Lizenzdatei beim ersten Zugriff. Fehlt sie (ausgelagert), ist es eine Lizenz ohne
    ''' Kopierschutz; jede andere Abweisung wirft MirageLizenzException.
    ''' </summary>
    Public ReadOnly Property Lizenz As ILizenz Implements ILizenzConnector.Lizenz
        Get
            If _lizenz IsNot Nothing Then Return _lizenz
            Dim neueLizenz As New MirageLizenz(Me)
            Dim status As LPStatusEXE310 = neueLizenz.Laden(_lizenzdatei)
            ' An unregistered file is accepted. Laden has then returned early, so the cached
            ' license has no modules, KopierschutzGesetzt is False and LizenzStatus is Fehlerhaft.
            ' Any other refusal disposes the new object's protector and throws, which leaves
            ' _lizenz Nothing so the next access tries again.
            If status <> LPStatusEXE310.lpLicencePassed AndAlso status <> LPStatusEXE310.lpLicFileNotRegistered Then
                neueLizenz.Dispose()
                Throw New MirageLizenzException("Lizenz prüfen", status)
            End If
            _lizenz = neueLizenz
            Return _lizenz
        End Get
    End Property

    ''' <summary>
    ''' Every status other than lpLicencePassed becomes a MirageLizenzException carrying the step
    ''' name, so callers see one exception type for all LicProtector refusals.
    ''' </summary>
    Private Sub Prüfe(vorgang As String, status As LPStatusEXE310)
        If status <> LPStatusEXE310.lpLicencePassed Then Throw New MirageLizenzException(vorgang, status)
    End Sub

    Private Function Protector() As LicProtectorEXE310
        ' Going through the Lizenz property loads the file on first use, so _lizenz is set once
        ' this returns. A refused file throws here, before any write.
        Return CType(Lizenz, MirageLizenz).Protector
    End Function

    Public Sub AktiviereLizenzschlüssel(Aktivierungsschlüssel As String) Implements ILizenzConnector.AktiviereLizenzschlüssel
        Prüfe("Lizenzschlüssel aktivieren", Protector.ActivateKey(Aktivierungsschlüssel))
        ' The reload makes the cached values and modules reflect the activated key. _lizenz is
        ' non-null here because Protector above went through the Lizenz getter.
        _lizenz.Laden(_lizenzdatei)
    End Sub

    Public Sub ZeigeLizenzDialoge() Implements ILizenzConnector.ZeigeLizenzDialoge
        RaiseEvent ZeigeDialoge(Me, New AnzeigeLizenzDialogeEventArgs With {.ZuZeigenderDialog = EnumAnzeigeStatus.UpGrades})
    End Sub

    Public Sub ResetModul(modul As EnumModulliste) Implements ILizenzConnector.ResetModul
        ' The key is "Modul" followed by the enum's numeric value, so a module whose value is 5
        ' sets "Modul5" to "0".
        Prüfe("Modul zurücksetzen", Protector.SetValue("Modul" & CLng(modul).ToString, "0"))
    End Sub

    Public Sub ResetModule() Implements ILizenzConnector.ResetModule
        ' This empties the whole module string, so after the next Laden the parser finds no
        ' entries and ProgramModule is empty.
        Prüfe("Module zurücksetzen", Protector.SetValue("Module", String.Empty))
    End Sub

    Public Sub LogOnUser(Benutzername As String) Implements ILizenzConnector.LogOnUser
        ' The logon is always booked on the Basis module, whatever the caller is working in.
        Prüfe("Benutzer anmelden", Protector.ModuleUserLogOn(EnumModulliste.Basis.ToString, Benutzername))
    End Sub

    ''' <summary>
    ''' LicProtector gibt die Benutzer eines Moduls mit dem Ende des Prozesses frei.
    ''' </summary>
    Public Sub LogOffUser(Benutzername As String) Implements ILizenzConnector.LogOffUser
    End Sub

    Public Sub SetzeLizenznehmer(Lizenznehmer As ILizenznehmer, codeAdressÄnderung As String) Implements ILizenzConnector.SetzeLizenznehmer
        ' The holder is written as one "|"-joined value under "Lizenznehmer", and a Nothing field
        ' becomes an empty part. The in-memory holder is replaced only after the write passed.
        Prüfe("Lizenznehmer ändern", Protector.SetValue("Lizenznehmer", String.Join("|", Lizenznehmer.Name, Lizenznehmer.Firmenname, Lizenznehmer.Strasse, Lizenznehmer.PLZ, Lizenznehmer.Ort, Lizenznehmer.VaillantLizenzNummer)))
        _lizenz.Lizenznehmer = Lizenznehmer
    End Sub

    Public Function PrüfeWeitereAnmeldungMöglich() As Boolean Implements ILizenzConnector.PrüfeWeitereAnmeldungMöglich
        ' Reading Lizenz may load the file and throw. With an unregistered file this returns
        ' False.
        Return CType(Lizenz, MirageLizenz).KopierschutzGesetzt
    End Function

    Public Sub SchreibeUpdateNummer() Implements ILizenzConnector.SchreibeUpdateNummer
        ' Writes the in-memory Updatenummer, which Laden last read from the file or a caller set.
        Prüfe("Updatenummer schreiben", Protector.SetValue("Updatenummer", Lizenz.Updatenummer.ToString))
    End Sub

    Public Function RehashLizenz() As String Implements ILizenzConnector.RehashLizenz
        Throw New NotImplementedException("Diese Funktion steht bei Mirage-Lizenzen nicht zur Verfügung.")
    End Function

    ''' <summary>
    ''' Ohne Lizenzserver gibt es keine Liste der angemeldeten Benutzer.
    ''' </summary>
    Public Function LiefereAngemeldeteBenutzer() As List(Of String) Implements ILizenzConnector.LiefereAngemeldeteBenutzer
        ' Each call returns a new empty list, so callers can change it without affecting anything
        ' else.
        Return New List(Of String)
    End Function

#Region "Umzug"

    ''' <summary>
    ''' Schreibt die vom Webdienst abgerufene Lizenz in die (aus der Vorlage kopierte) Lizenzdatei.
    ''' </summary>
    Public Sub OnlineLizenzWiederherstellen(seriennummer As String, lizEigenschaften As String, updNum As Integer, gesUserAnz As Integer, modul As String)
        ' The property loads the license first if needed. The explicit Laden below must then pass,
        ' so the target file has to be one LicProtector accepts before any value is written.
        Dim lizenz As MirageLizenz = CType(Lizenz, MirageLizenz)
        Prüfe("Lizenz wiederherstellen", lizenz.Laden(_lizenzdatei))
        Prüfe("Lizenz wiederherstellen", lizenz.Protector.SetValue("Seriennummer", seriennummer))
        Prüfe("Lizenz wiederherstellen", lizenz.Protector.SetValue("Lizenznehmer", lizEigenschaften))
        Prüfe("Lizenz wiederherstellen", lizenz.Protector.SetValue("Updatenummer", updNum.ToString))
        Prüfe("Lizenz wiederherstellen", lizenz.Protector.SetValue("Benutzer", gesUserAnz.ToString))
        ' Laden's parser reads this string back, so it has to use the ";"-separated
        ' "ID|Lizenzen|Ablaufdatum" form.
        Prüfe("Lizenz wiederherstellen", lizenz.Protector.SetValue("Module", modul))
        ' The final reload makes the cached properties match the values just written.
        lizenz.Laden(_lizenzdatei)
    End Sub

    ''' <summary>
    ''' True, wenn LicProtector die ausgelagerte Datei als Lizenz annimmt.
    ''' </summary>
    Public Function PrüfeAusgelagerteDatei(pfad As String) As Boolean
        ' A separate, short-lived protector checks the file, so the cached license and its open
        ' file stay untouched.
        Using protector As New LicProtectorEXE310
            Return protector.Prepare(pfad, MirageLizenz.PROJEKTSCHLÜSSEL) = LPStatusEXE310.lpLicencePassed
        End Using
    End Function

    ''' <summary>
    ''' Die Lizenz liegt jetzt ausgelagert unter pfad; das Lizenzobjekt folgt der Datei.
    ''' </summary>
    Public Sub setNeuenKopierschutzAusgelagert(pfad As String)
        NeueLizenzdatei(pfad)
    End Sub

    ''' <summary>
    ''' Die Lizenz liegt wieder im Programmverzeichnis unter pfad.
    ''' </summary>
    Public Sub setNeuenKopierschutzApplikationsverzeichnis(pfad As String)
        NeueLizenzdatei(pfad)
    End Sub

    Private Sub NeueLizenzdatei(pfad As String)
        ' The path is stored before loading. A first Lizenz access inside this call therefore
        ' already reads the new file, and later reloads use it too.
        _lizenzdatei = pfad
        CType(Lizenz, MirageLizenz).Laden(pfad)
    End Sub

#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the license releases its LicProtector. Setting _lizenz to Nothing makes the
        ' next Lizenz access load a fresh instance from the current path.
        If _lizenz IsNot Nothing Then _lizenz.Dispose()
        _lizenz = Nothing
    End Sub

End Class
