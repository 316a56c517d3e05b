Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Net

Imports Aladdin.HASP
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis


''' <summary>
''' Connects the licensing contract to a HASP key in two modes. The current mode finds a key by
''' serial number and reads the update number, the reduction flag and the module features. Legacy
''' mode reads comparable data from fixed offsets in the main file of classic program number 1 or 0.
''' The mode is decided while Lizenz loads for the first time, and later calls branch on
''' _legacyMode.
''' </summary>
Public Class HaspConnect
    Implements ILizenzConnector

    ''' <summary>
    ''' Passed to every Login and GetInfo call in this class.
    ''' </summary>
    Private ReadOnly _vendorCode As String
    ''' <summary>
    ''' User session: feature 101, feature 1000 when the probe creates it first, or a classic
    ''' program number in legacy mode. LogOffUser logs it out but keeps the object for the next
    ''' login.
    ''' </summary>
    Private _haspConnector As Hasp
    ''' <summary>
    ''' Session used for reading and writing key memory; in legacy mode it holds the classic
    ''' program-number session. Several writers replace it with a fresh object before writing.
    ''' </summary>
    Private _haspFeature0Session As Hasp
    ''' <summary>
    ''' Set while loading when a LegacyMode entry or a legacy key is found; LogOnUser, ResetModule,
    ''' SchreibeUpdateNummer and ZeigeLizenzDialoge branch on it.
    ''' </summary>
    Private _legacyMode As Boolean
    ''' <summary>
    ''' Filled lazily by the Lizenz property. LogOnUser, the probe, the writers and
    ''' SetzeLizenznehmer read it, so Lizenz must have been read before any of them is called.
    ''' </summary>
    Private _lizenz As HaspLizenz
    ''' <summary>
    ''' Receives progress text while loading, including the raw XML the key returns.
    ''' </summary>
    Private _logger As New Debugger


    Public Sub New()
        _vendorCode = "<VENDOR_CODE>"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        clsGarbageCollection.GCSuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Logs out and disposes both sessions only on the explicit Dispose path. disposedValue makes
    ''' any repeated call do nothing further.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not _haspFeature0Session Is Nothing Then
                    _haspFeature0Session.Logout()
                    _haspFeature0Session.Dispose()
                End If
                If Not _haspConnector Is Nothing Then
                    _haspConnector.Logout()
                    _haspConnector.Dispose()
                End If
            End If

        End If
        ' Set even on the finalizer path, so a later Dispose() does not release the sessions.
        Me.disposedValue = True
    End Sub

    Public ReadOnly Property LegacyMode As Boolean
        Get
            Return _legacyMode
        End Get
    End Property

#Region " Lizenz laden "

    ''' <summary>
    ''' Decision order: a HASP ID in bnContrl.ini goes straight to the current reader. Otherwise a
    ''' LegacyMode entry forces legacy, and without one DongleBestimmen searches the attached keys.
    ''' Example: on a first start with no entries and a key carrying feature 101, DongleBestimmen
    ''' stores that key's id, then HaspLizenzAuslesen runs; the next start takes the ID path.
    ''' </summary>
    Private Sub lizenzLaden()
        _logger.LogEvent("Lade Lizenz")
        Dim config As Boolean = KonfigurationseinstellungVorhanden()
        _logger.LogEvent("Config vorhanden: " & config.ToString)
        If Not config Then
            Try
                If Not KonfigurationseinstellungLegacyVorhanden() Then
                    ' DongleBestimmen may switch to legacy mode itself, and the check below picks
                    ' that up.
                    DongleBestimmen()
                Else
                    _legacyMode = True
                End If
                If _legacyMode Then
                    LegacyDongleBestimmen()
                    LegacyHaspLizenzAuslesen()
                    ' Legacy reading is complete here, so the classic session is logged out at
                    ' once.
                    _haspFeature0Session.Logout()
                Else
                    HaspLizenzAuslesen()
                End If
            Catch ex As HaspLizenzException
                _logger.LogEvent("Fehlercode ausgelöst: " & ex.LizenzFehlercode)
                'Sollte ein alter Hasp-Dongle angeschlossen sein, der aber nicht als lokal freigegeben ist, wird dieser Fehler ausgelöst.
                If (ex.LizenzFehlercode = HaspStatus.KeyIdNotFound OrElse ex.LizenzFehlercode = HaspStatus.EmptyScopeResults) Then
                    ' LegacyDongleBestimmen sets _legacyMode, so every later call takes the legacy
                    ' branches.
                    LegacyDongleBestimmen()
                    LegacyHaspLizenzAuslesen()
                    _haspFeature0Session.Logout()
                Else
                    Throw
                End If

            End Try
        Else
            ' With a configured ID no search and no legacy check take place; a key that cannot be
            ' reached then fails in HaspLizenzAuslesen, outside the Try, with no fallback.
            HaspLizenzAuslesen()
        End If

        ' The licensee is loaded last in every mode because it writes into _lizenz, which the
        ' steps above may have replaced.
        LizenznehmerLaden()
    End Sub

    ''' <summary>
    ''' Reads key ID in section HASP of bnContrl.ini in the application folder; an empty value
    ''' counts as no configuration. A non-empty value goes through CLng, so non-numeric text throws,
    ''' and the exception is logged and rethrown.
    ''' </summary>
    Private Function KonfigurationseinstellungVorhanden() As Boolean
        _logger.LogEvent("Ermittle bnContrl.ini")
        Try
            Dim iniDatei As String
            Dim wert As StringBuilder
            iniDatei = clsBnNETInit.AppPath
            ' AppPath may or may not end with a backslash; this keeps the file name from being
            ' glued to the folder name.
            If Not iniDatei.EndsWith("\") Then iniDatei &= "\"
            iniDatei &= "bnContrl.ini"
            wert = New StringBuilder(255)
            ' The default passed is empty, so a missing file or key leaves the buffer empty; the
            ' buffer takes at most 255 characters.
            NativeMethods.GetPrivateProfileString("HASP", "ID", String.Empty, wert, 255, iniDatei)
            If String.IsNullOrEmpty(wert.ToString) Then
                _logger.LogEvent("keine Config vorhanden")
                Return False
            End If
            _logger.LogEvent("Config: " & wert.ToString)
            ' This HaspLizenz carries the serial number that HaspLizenzAuslesen logs in with.
            _lizenz = New HaspLizenz(CLng(wert.ToString), Me)
            Return True
        Catch ex As Exception
            _logger.LogEvent(ex.Message)
            Throw
        Finally
            _logger.LogEvent("Config gelesen")
        End Try
    End Function

    ''' <summary>
    ''' Only presence matters: any non-empty LegacyMode value turns legacy mode on, not just "1".
    ''' </summary>
    Private Function KonfigurationseinstellungLegacyVorhanden() As Boolean
        _logger.LogEvent("Ermittle bnContrl.ini: LegacyMode")
        Try
            Dim iniDatei As String
            Dim wert As StringBuilder
            iniDatei = clsBnNETInit.AppPath
            If Not iniDatei.EndsWith("\") Then iniDatei &= "\"
            iniDatei &= "bnContrl.ini"
            wert = New StringBuilder(255)
            NativeMethods.GetPrivateProfileString("HASP", "LegacyMode", String.Empty, wert, 255, iniDatei)
            If String.IsNullOrEmpty(wert.ToString) Then
                _logger.LogEvent("keine LegacyMode-Config vorhanden")
                Return False
            End If
            _logger.LogEvent("LegacyMode-Config: " & wert.ToString)
            Return True
        Catch ex As Exception
            _logger.LogEvent(ex.Message)
            Throw
        Finally
            _logger.LogEvent("LegacyMode-Config gelesen")
        End Try
    End Function

    ''' <summary>
    ''' Scans every key the library can see (empty scope) and keeps the first one that carries
    ''' feature 101. Its id is written to bnContrl.ini so later starts skip the scan. Without such a
    ''' key, keys whose only feature is 0 are collected instead, and legacy mode is switched on and
    ''' stored.
    ''' </summary>
    Private Sub DongleBestimmen()
        _logger.LogEvent("DongleBestimmen")
        Dim status As HaspStatus
        Dim info As String

        'Aufbau mit hasp_info
        Dim scopeXmlString As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?><haspscope/>"
        Dim formatXmlString As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
            "<haspformat root=""hasp_info"">" & _
            "    <hasp>" & _
            "        <attribute name=""id"" />" & _
            "        <attribute name=""type"" />" & _
            "        <feature>" & _
            "            <attribute name=""id"" />" & _
            "        </feature>" & _
            "    </hasp>" & _
            "</haspformat>"


        info = Nothing
        ' GetInfo fills info with XML shaped by formatXmlString: one hasp element per key with id
        ' and type attributes, and one feature child per feature id.
        status = Hasp.GetInfo(scopeXmlString, formatXmlString, _vendorCode, info)
        If status <> HaspStatus.StatusOk Then
            _logger.LogEvent("Status GetInfo: " & status)
            If (status = HaspStatus.EmptyScopeResults) Then
                ' EmptyScopeResults means no key was listed at all; lizenzLaden catches this code
                ' and tries the legacy path.
                Throw New HaspLizenzException("Suche nach verfügbarem Dongle", status, "Kein Dongle gefunden")
            Else
                Throw New HaspLizenzException("Suche nach verfügbarem Dongle", status)
            End If
        End If

        Dim lstKeys As New List(Of HASPInfo)
        Dim xmlDoc As New XmlDocument
        Dim hasp_info As XmlElement
        xmlDoc.LoadXml(info)
        _logger.LogEvent("Status XML: " & info)
        ' Item selects the root element by the name set as root in formatXmlString.
        hasp_info = xmlDoc.Item("hasp_info")
        If hasp_info.HasChildNodes Then
            For Each haspNode As XmlNode In hasp_info.ChildNodes
                Dim keyinfo As New HASPInfo
                keyinfo.haspid = haspNode.Attributes("id").Value
                keyinfo.typ = haspNode.Attributes("type").Value
                If haspNode.HasChildNodes Then
                    For Each feature As XmlNode In haspNode.ChildNodes
                        keyinfo.features.Add(feature.Attributes("id").Value)
                    Next
                End If
                'prüfen, ob feature 101 drauf ist
                For Each featureID As String In keyinfo.features
                    ' Only keys listing feature 101 qualify; they are kept in XML order, and
                    ' lstKeys(0) is the one used.
                    If featureID = "101" Then
                        lstKeys.Add(keyinfo)
                    End If
                Next
            Next
        End If

        ' Writing the id lets KonfigurationseinstellungVorhanden find it on the next start, so the
        ' scan is skipped there.
        If lstKeys.Count <> 0 Then
            'Nur für Kompatiblität
            NativeMethods.WritePrivateProfileString("HASP", "ID", lstKeys(0).haspid, clsBnNETInit.AppPath & "bnContrl.ini")
        Else
            'Prüfen, ob Dongle neu ist und Legacy vorliegt:
            _logger.LogEvent("Kein Dongle Neu gefunden")
            ' The same info string is parsed again, so this pass sees the same keys under a
            ' different filter.
            xmlDoc.LoadXml(info)
            _logger.LogEvent("Status GetInfo Teil 2: " & info)
            hasp_info = xmlDoc.Item("hasp_info")
            If hasp_info.HasChildNodes Then
                For Each haspNode As XmlNode In hasp_info.ChildNodes
                    Dim keyinfo As New HASPInfo
                    keyinfo.haspid = haspNode.Attributes("id").Value
                    keyinfo.typ = haspNode.Attributes("type").Value
                    If haspNode.HasChildNodes Then
                        For Each feature As XmlNode In haspNode.ChildNodes
                            keyinfo.features.Add(feature.Attributes("id").Value)
                        Next
                    End If
                    ' Example: a key that reports only feature 0 qualifies; one that reports
                    ' features 0 and 5 does not.
                    If keyinfo.features.Count = 1 Then
                        If keyinfo.features(0) = "0" Then
                            lstKeys.Add(keyinfo)
                        End If
                    End If
                Next
                'Prüfen, ob Legacy zu setzen ist:
                _legacyMode = True
                ' Legacy mode is set and stored whenever any key was listed at all, even if none
                ' of them had feature 0 alone.
                NativeMethods.WritePrivateProfileString("HASP", "LegacyMode", "1", clsBnNETInit.AppPath & "bnContrl.ini")
            End If

        End If

        _logger.LogEvent("Hasp gefunden Anzahl: " & lstKeys.Count)
        ' An empty list raises KeyIdNotFound, one of the two codes that lizenzLaden turns into the
        ' legacy fallback.
        If lstKeys.Count = 0 Then Throw New HaspLizenzException("Suche nach verfügbarem Dongle", HaspStatus.KeyIdNotFound, "Kein Dongle gefunden")
        _logger.LogEvent("Hasp gefunden: " & lstKeys(0).haspid)
        ' The license carries only the serial at this point; in legacy mode LegacyDongleBestimmen
        ' replaces it right after.
        _lizenz = New HaspLizenz(lstKeys(0).haspid, Me)
    End Sub

    ''' <summary>
    ''' Logs into the default feature, limited by scope to the key with the known serial, rebuilds
    ''' the license and fills it in a fixed order. The session stays logged in afterwards, and
    ''' ZeigeLizenzDialoge reads license-manager data from it.
    ''' </summary>
    Private Sub HaspLizenzAuslesen()


        _haspFeature0Session = New Hasp(HaspFeature.Default)
        _haspFeature0Session.SetLibPath(clsBnNETRessources.BNWINLOCAL_PATH)
        Dim status As HaspStatus

        ' The scope restricts Login to the key whose id equals the serial, so no other attached
        ' key can satisfy it.
        Dim scope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
        "<haspscope>" & _
        "    <hasp id=""" & _lizenz.Seriennummer & """ />" & _
        "</haspscope>"

        ' The license rebuilt after this login must stay empty until the reads below fill it.
        status = _haspFeature0Session.Login(_vendorCode, scope)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Verbindungsaufbau Default Feature", status)
        End If
        'Lizenz neu anlegen, da Protokolleintrag für Login als Update erkannt wird
        _lizenz = New HaspLizenz(_lizenz.Seriennummer, Me)

        'auslesen der Updatenummer ggf setzen der Modulliste
        UpdateAuslesen()
        'auslesen der weiteren Benutzer
        MaximaleBenutzerAuslesen()

        ProgrammModuleErmitteln()

    End Sub

    Public Sub AktiviereLizenzschlüssel(ByVal Aktivierungsschlüssel As String) Implements ILizenzConnector.AktiviereLizenzschlüssel
        Dim status As HaspStatus
        Dim info As String
        info = String.Empty

        ' The argument is a file path, not key text: LeseV2C loads the file and Hasp.Update
        ' applies its contents to the key. Success returns silently, and the loaded license is not
        ' reread here.
        status = Hasp.Update(LeseV2C(Aktivierungsschlüssel), info)

        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Import Aktivierungsdatei", status)
        End If


    End Sub
    Private Shared Function LeseV2C(ByVal v2c As String) As String

        ' A missing file throws from the StreamReader constructor before Hasp.Update is reached.
        Using sr As New StreamReader(v2c)
            Return sr.ReadToEnd
        End Using
    End Function
#End Region


    Public ReadOnly Property Lizenz As ILizenz Implements ILizenzConnector.Lizenz
        Get
            ' Loads on the first access only. After that the same object is returned, including
            ' any changes that later methods make to it.
            If _lizenz Is Nothing Then lizenzLaden()
            Return _lizenz
        End Get
    End Property
    Public Sub LogOffUser(ByVal Benutzername As String) Implements ILizenzConnector.LogOffUser
        ' Only the user session ends; the object is kept, so the next LogOnUser logs in again on
        ' the same feature.
        If Not _haspConnector Is Nothing Then _haspConnector.Logout()
    End Sub
    Public Sub LogOnUser(ByVal benutzername As String) Implements ILizenzConnector.LogOnUser
        'damit bei Legacy das Feature_0 gekillt wird, hier raus
        If _legacyMode Then
            logOnUserLegacy(benutzername)
            Exit Sub
        End If
        ' The object is created once and then reused; one created earlier by
        ' PrüfeWeitereAnmeldungMöglich keeps feature 1000 instead of 101.
        If _haspConnector Is Nothing Then
            Dim feature As HaspFeature = HaspFeature.FromFeature(101)
            _haspConnector = New Hasp(feature)
        End If
        Dim status As HaspStatus

        Dim scope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
        "<haspscope>" & _
        "    <hasp id=""" & _lizenz.Seriennummer & """ />" & _
        "</haspscope>"

        ' Failure throws here instead of returning False as the probe does.
        status = _haspConnector.Login(_vendorCode, scope)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Login", status)
        End If
    End Sub

    ''' <summary>
    ''' Tries classic program number 1 first, and program number 0 only when that feature is
    ''' missing. The object that logged in stays in _haspConnector.
    ''' </summary>
    Private Sub logOnUserLegacy(ByVal benutzername As String)
        If _haspConnector Is Nothing Then
            'alter Hasp, direkt Legacy-Modus ausnutzen. Neuer Hasp erwischt für Feature_101:

            Dim feature As HaspFeature = HaspFeature.FromProgNum(1)
            feature.SetOptions(FeatureOptions.Classic, FeatureOptions.Default)
            _haspConnector = New Hasp(feature)
        End If
        Dim status As HaspStatus
        status = _haspConnector.Login(_vendorCode)
        ' Only FeatureNotFound triggers the second try; any other status goes straight to the
        ' exception below.
        If status = HaspStatus.FeatureNotFound Then
            '' Prüfen, ob alter einziger Dongle angeschlossn ist
            Dim feature As HaspFeature = HaspFeature.FromProgNum(0)
            feature.SetOptions(FeatureOptions.Classic, FeatureOptions.Default)
            _haspConnector = New Hasp(feature)
            status = _haspConnector.Login(_vendorCode)
        End If
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Login in Lizenz", status)
        End If

    End Sub

    ''' <summary>
    ''' Probes whether one more login on feature 1000 of the licensed key succeeds; on success it
    ''' logs out again, and any failure status simply yields False. An existing _haspConnector is
    ''' reused, so the probe then runs on that object's feature and leaves it logged out.
    ''' </summary>
    Public Function PrüfeWeitereAnmeldungMöglich() As Boolean Implements ILizenzConnector.PrüfeWeitereAnmeldungMöglich
        If _haspConnector Is Nothing Then
            Dim feature As HaspFeature = HaspFeature.FromFeature(1000)
            _haspConnector = New Hasp(feature)
        End If
        Dim status As HaspStatus

        Dim scope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
        "<haspscope>" & _
        "    <hasp id=""" & _lizenz.Seriennummer & """ />" & _
        "</haspscope>"

        status = _haspConnector.Login(_vendorCode, scope)
        If status <> HaspStatus.StatusOk Then
            Return False
        Else
            If Not _haspConnector Is Nothing Then _haspConnector.Logout()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Always throws; modules can only be reset all together through ResetModule.
    ''' </summary>
    Public Sub ResetModul(ByVal modul As EnumModulliste) Implements ILizenzConnector.ResetModul
        Throw New InvalidOperationException("Das Zurücksetzten einzelner Module wird von Safenet nicht unterstützt.")
    End Sub

    ''' <summary>
    ''' Legacy mode rewrites the module field, while the current mode sets the reduction flag.
    ''' </summary>
    Public Sub ResetModule() Implements ILizenzConnector.ResetModule
        If _legacyMode Then
            ResetModuleLegacy()
        Else
            ResetModuleNeu()
        End If
    End Sub

    ''' <summary>
    ''' Marks the license as reduced, both in memory and on the key. One byte goes to offset 2 of
    ''' the read-write file, the same byte UpdateAuslesen reads as the flag; offsets 0 and 1, the
    ''' update number, stay untouched.
    ''' </summary>
    Private Sub ResetModuleNeu()
        If _legacyMode Then
            SchreibeUpdateNummerLegacy()
        Else
            _lizenz.ReduzierungAktiv = True
            _haspFeature0Session = New Hasp(HaspFeature.Default)

            Dim status As HaspStatus

            Dim scope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
                                  "<haspscope>" & _
                                  "    <hasp id=""" & _lizenz.Seriennummer & """ />" & _
                                  "</haspscope>"

            status = _haspFeature0Session.Login(_vendorCode, scope)
            If status <> HaspStatus.StatusOk Then
                Throw New HaspLizenzException("Verbindungsaufbau Default Feature", status)
            End If

            Dim bytesList As New List(Of Byte)
            Dim bytesArray As Byte()

            ' "R" für reduzierte Version
            bytesList.Add(82)
            'Position der Kennung im Speicher
            Dim speicherplatzAufHasp As Integer = 2

            bytesArray = bytesList.ToArray

            Dim ffs As HaspFile = _haspFeature0Session.GetFile(HaspFileId.ReadWrite)
            If ffs.IsLoggedIn = False Then
                Throw New HaspLizenzException("Auslesen des Speichers", 525)
            End If
            ffs.FilePos = speicherplatzAufHasp
            status = ffs.Write(bytesArray, 0, bytesArray.Length)
            If status <> HaspStatus.StatusOk Then
                Throw New HaspLizenzException("Schreiben der Updatenummer", status, "Modul-Reduzierung")
            End If
            ' The session is logged out but stays assigned to _haspFeature0Session.
            _haspFeature0Session.Logout()
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the 32-byte module field at offset 0 of the classic main file. The first byte is
    ''' 0 when module 0 is currently valid and 1 when it is not, and all 31 other bytes are zero.
    ''' _haspFeature0Session must still be logged in, or the IsLoggedIn check throws.
    ''' </summary>
    Private Sub ResetModuleLegacy()
        Dim speicherplatzAufHasp As Integer = 0
        Dim bytesZumSchreiben As Integer = 32
        Dim bytes(bytesZumSchreiben - 1) As Byte

        Dim ffs As HaspFile = _haspFeature0Session.GetFile(HaspFileId.Main)
        If ffs.IsLoggedIn = False Then
            Throw New HaspLizenzException("Auslesen des Speichers", 525, "Legacy-Mode aktiviert")
        End If
        If _lizenz.LiefereModulInfo(0).Gültig Then
            bytes(0) = 0
        Else
            bytes(0) = 1
        End If
        ffs.FilePos = speicherplatzAufHasp
        Dim status As HaspStatus = ffs.Write(bytes, 0, bytes.Length)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Setzen der Modul-Infos", status, "Legacy-Mode aktiviert")
        End If
        _haspFeature0Session.Logout()
    End Sub

#Region "Lizenzdialoge anzeigen"
    ''' <summary>
    ''' Stores the licensee on the license and writes it to bnwin.lic as five random-access records:
    ''' 1 Name, 2 Firmenname, 3 Strasse, 4 PLZ, 5 Ort. They use the shifted three-character form
    ''' that AuslesenLizenznehmerAusDatei reverses. Every field must be non-null because ToCharArray
    ''' is called on each.
    ''' </summary>
    Public Sub SetzeLizenznehmer(ByVal Lizenznehmer As ILizenznehmer, ByVal codeAdressÄnderung As String) Implements ILizenzConnector.SetzeLizenznehmer
        _lizenz.Lizenznehmer = Lizenznehmer

        Dim Zeichen() As Char
        Dim ZeichenString As String
        Dim i As Integer, Ziffer As Char

        Dim dateiname As String = clsBnNETInit.AppPath & "bnwin.lic"
        ' File number 1 is fixed, so it must not be open anywhere else when this runs.
        FileOpen(1, dateiname, OpenMode.Random)

        ' Name 'chiffrieren' (d.h. verschlüsseln)
        ZeichenString = String.Empty
        Zeichen = Lizenznehmer.Name.ToCharArray
        ZeichenString = " "
        For i = 0 To Zeichen.Length - 1
            ' Example: Name "AB" has codes 65 and 66, shifted down to 35 and 36 ("#" and "$"). The
            ' record becomes a space followed by " # " and " $ ", seven characters in all.
            Ziffer = Chr(Asc(Zeichen(i)) - 30)
            ZeichenString = (ZeichenString & " " & Ziffer & " ")
        Next i
        ' Verschlüsselten String in die Datei schreiben
        FilePut(1, ZeichenString, 1)

        ' Firmenname 'chiffrieren' (d.h. verschlüsseln)
        Zeichen = Lizenznehmer.Firmenname.ToCharArray
        ZeichenString = " "
        For i = 0 To Zeichen.Length - 1
            Ziffer = Chr(Asc(Zeichen(i)) - 30)
            ZeichenString = (ZeichenString & " " & Ziffer & " ")
        Next i
        ' Verschlüsselten String in die Datei schreiben
        FilePut(1, ZeichenString, 2)

        ' Strasse 'chiffrieren' (d.h. verschlüsseln)
        Zeichen = Lizenznehmer.Strasse.ToCharArray
        ZeichenString = " "
        For i = 0 To Zeichen.Length - 1
            Ziffer = Chr(Asc(Zeichen(i)) - 30)
            ZeichenString = (ZeichenString & " " & Ziffer & " ")
        Next i
        ' Verschlüsselten String in die Datei schreiben
        FilePut(1, ZeichenString, 3)

        ' PLK 'chiffrieren' (d.h. verschlüsseln)
        Zeichen = Lizenznehmer.PLZ.ToCharArray
        ZeichenString = " "
        For i = 0 To Zeichen.Length - 1
            Ziffer = Chr(Asc(Zeichen(i)) - 30)
            ZeichenString = (ZeichenString & " " & Ziffer & " ")
        Next i
        ' Verschlüsselten String in die Datei schreiben
        FilePut(1, ZeichenString, 4)

        ' Ort 'chiffrieren' (d.h. verschlüsseln)
        Zeichen = Lizenznehmer.Ort.ToCharArray
        ZeichenString = " "
        For i = 0 To Zeichen.Length - 1
            Ziffer = Chr(Asc(Zeichen(i)) - 30)
            ZeichenString = (ZeichenString & " " & Ziffer & " ")
        Next i
        ' Verschlüsselten String in die Datei schreiben
        FilePut(1, ZeichenString, 5)

        FileClose(1)
    End Sub


    ''' <summary>
    ''' Asks the open default session for the license manager's host name and IP, then opens the
    ''' manager's help page at that IP in the default browser. Without an IP nothing happens. It
    ''' needs the session that HaspLizenzAuslesen left logged in.
    ''' </summary>
    Public Sub ZeigeLizenzDialoge() Implements ILizenzConnector.ZeigeLizenzDialoge
        If _legacyMode Then
            ZeigeLizenzDialogeLegacy()
            Exit Sub
        End If

        Dim info As String = String.Empty
        Dim requestInfo As String

        requestInfo = _
                "<?xml version=""1.0"" encoding=""UTF-8""?> " & _
                "<haspformat root=""hasp_info"">" & _
                "<license_manager>" & _
                " <element name=""hostname""/>" & _
                "  <element name=""ip""/>" & _
                " </license_manager>" & _
                "</haspformat>"

        Dim status As HaspStatus = _haspFeature0Session.GetSessionInfo(requestInfo, info)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Aufrufen der Lizenzdialoge", status)
        End If
        Dim xmlDoc As New XmlDocument
        Dim hasp_info As XmlElement
        xmlDoc.LoadXml(info)
        hasp_info = xmlDoc.Item("hasp_info")

        Dim lmIP As String = String.Empty
        If hasp_info.HasChildNodes Then
            For Each LicenseManager As XmlNode In hasp_info.ChildNodes
                If LicenseManager.HasChildNodes Then
                    For Each Element As XmlNode In LicenseManager.ChildNodes
                        ' If several license managers are listed, the last element named ip wins.
                        If Element.Name = "ip" Then lmIP = Element.InnerText
                    Next
                End If
            Next
        End If
        If Not String.IsNullOrEmpty(lmIP) Then
            System.Diagnostics.Process.Start("http://" & lmIP & ":1947/_int_/ACC_help_index.html")
        End If
    End Sub

    ''' <summary>
    ''' Uses the session XML that LegacyDongleBestimmen stored in LegacyInfo, so the key is not
    ''' accessed here.
    ''' </summary>
    Private Sub ZeigeLizenzDialogeLegacy()
        Dim parser As New XmlParserLegacy(_lizenz.LegacyInfo)
        Dim LMServer As String = String.Empty
        LMServer = parser.getLMServer
        If Not String.IsNullOrEmpty(LMServer) Then
            System.Diagnostics.Process.Start("http://" & LMServer & ":1947/_int_/ACC_help_index.html")
        End If

    End Sub


    Private Sub LizenznehmerLaden()
        Dim lizenzdatei As String = clsBnNETInit.AppPath & "bnwin.lic"
        ' A file that exists but is empty counts as missing and leads to the licensee dialog.
        If File.Exists(lizenzdatei) AndAlso File.ReadAllText(lizenzdatei).Length > 0 Then
            AuslesenLizenznehmerAusDatei(lizenzdatei)
        Else
            'Findet den Lizenznehmer nicht --> Dialog starten + Lizenzeintrag neu anlegen
            AnlegenLizenznehmerInDatei(lizenzdatei)
        End If
    End Sub


    ''' <summary>
    ''' Reverses the shift from SetzeLizenznehmer. Each record is right-trimmed and cut into
    ''' three-character groups starting at character 3, and the first character of each group is
    ''' shifted up by 30.
    ''' </summary>
    Private Sub AuslesenLizenznehmerAusDatei(ByVal lizenzdatei As String)
        Dim Zeichen As String
        Dim DChiffre As String
        Dim i, Strich As Integer
        Dim Name, Firmenname, Strasse, PLK, Ort As String

        FileOpen(1, lizenzdatei, OpenMode.Random)

        ' Name entschlüsseln
        Zeichen = String.Empty
        FileGet(1, Zeichen, 1)
        Name = String.Empty
        ' Example: the record "  #  $ " trims to six characters, and 6 / 3 gives 2 groups. Mid at
        ' positions 3 and 6 starts with "#" and "$", which become 65 and 66, so the result is
        ' "AB".
        Strich = CInt(Len(RTrim(Zeichen)) / 3)
        For i = 1 To Strich
            DChiffre = Mid(Zeichen, i * 3, 3)
            Name = Name & Chr(Asc(DChiffre) + 30)
        Next i

        ' Firmenname entschlüsseln
        FileGet(1, Zeichen, 2)
        Firmenname = String.Empty
        Strich = CInt(Len(RTrim(Zeichen)) / 3)
        For i = 1 To Strich
            DChiffre = Mid(Zeichen, i * 3, 3)
            Firmenname = Firmenname & Chr(Asc(DChiffre) + 30)
        Next i

        ' Strasse entschlüsseln
        FileGet(1, Zeichen, 3)
        Strasse = String.Empty
        Strich = CInt(Len(RTrim(Zeichen)) / 3)
        For i = 1 To Strich
            DChiffre = Mid(Zeichen, i * 3, 3)
            Strasse = Strasse & Chr(Asc(DChiffre) + 30)
        Next i

        ' PLK entschlüsseln
        FileGet(1, Zeichen, 4)
        PLK = String.Empty
        Strich = CInt(Len(RTrim(Zeichen)) / 3)
        For i = 1 To Strich
            DChiffre = Mid(Zeichen, i * 3, 3)
            PLK = PLK & Chr(Asc(DChiffre) + 30)
        Next i

        ' Ort entschlüsseln
        FileGet(1, Zeichen, 5)
        Ort = String.Empty
        Strich = CInt(Len(RTrim(Zeichen)) / 3)
        For i = 1 To Strich
            DChiffre = Mid(Zeichen, i * 3, 3)
            Ort = Ort & Chr(Asc(DChiffre) + 30)
        Next i


        FileClose(1)

        ' A fresh HaspLizenznehmer replaces any earlier one before the fields are set.
        _lizenz.Lizenznehmer = New HaspLizenznehmer

        With _lizenz.Lizenznehmer
            .Name = Name
            .Firmenname = Firmenname
            .Strasse = Strasse
            .PLZ = PLK
            .Ort = Ort
        End With
    End Sub

    ''' <summary>
    ''' Raises ZeigeDialoge asking for the licensee dialog and reads the handler's decision from the
    ''' same event args. BenutzerHatAbgebrochen throws, and since this runs inside loading, the
    ''' Lizenz access fails.
    ''' </summary>
    Private Sub AnlegenLizenznehmerInDatei(ByVal lizenzdatei As String)
        Dim ev As New AnzeigeLizenzDialogeEventArgs
        ev.ZuZeigenderDialog = EnumAnzeigeStatus.LizenznehmerDialog
        RaiseEvent ZeigeDialoge(Me, ev)
        If ev.WeiteresVorgehen = EnumEndeStatus.BenutzerHatAbgebrochen Then
            Throw New InvalidOperationException("Keine Lizenzadresse vorhanden. Programmstart wird abgebrochen...")
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Turns one feature entry into a module, keeping only ids 101 to 159 (100 and 160 are
    ''' dropped). An expired feature gets yesterday as its end date, otherwise none; a disabled or
    ''' unusable one gets 0 licenses, otherwise 1. Example: id 120, not expired, not disabled,
    ''' usable gives a module with no end date and 1 license.
    ''' </summary>
    Private Sub ModulSetzen(ByVal id As Integer, ByVal abgelaufen As Boolean, ByVal deaktiviert As Boolean, ByVal benutzbar As Boolean)
        Dim modul As New HaspModul

        If (id <= 100 Or id >= 160) Then
            '' Keine Module werden im Hasp abgelegt. 
            '' Aus unerfindlichen Gründen gibt es manchmal Einträge mit Features, die nicht definiert sind.
            Exit Sub
        End If

        modul.modulIDAusIntegerParsen(id)
        If abgelaufen Then
            modul.Ablaufdatum = Today.AddDays(-1)
        Else
            modul.Ablaufdatum = Nothing
        End If

        If deaktiviert Or Not benutzbar Then
            modul.GesamtzahlLizenzen = 0
        Else
            modul.GesamtzahlLizenzen = 1
        End If

        _lizenz.ProgramModule.Add(modul)
    End Sub


#Region "Legacy"

    ''' <summary>
    ''' Logs in to classic program number 1, or to 0 when 1 is missing, reads the key info XML and
    ''' builds the license from the id the parser returns. That XML is kept in LegacyInfo for the
    ''' legacy dialog, and the session stays logged in for LegacyHaspLizenzAuslesen.
    ''' </summary>
    Private Sub LegacyDongleBestimmen()
        _logger.LogEvent("LegacyDongleBestimmen")
        'Feature 1 ist der Gerätedongle für alle Lizenzmodulprüfungen
        Dim feature As HaspFeature = HaspFeature.FromProgNum(1)
        ' From here on the classic login does not use the scope-by-serial form of the current
        ' mode.
        feature.SetOptions(FeatureOptions.Classic, FeatureOptions.Default)
        _haspFeature0Session = New Hasp(feature)
        _haspFeature0Session.SetLibPath(clsBnNETRessources.BNWINLOCAL_PATH)
        Dim status As HaspStatus
        status = _haspFeature0Session.Login(_vendorCode)
        _logger.LogEvent("HASP Feature 0: " & status)
        If status = HaspStatus.FeatureNotFound Then
            '' Prüfen, ob alter einziger Dongle angeschlossn ist
            _logger.LogEvent("Bei Fehlercode 31 auf lokalen Einzelplatzdongel alt prüfen")
            feature = HaspFeature.FromProgNum(0)
            feature.SetOptions(FeatureOptions.Classic, FeatureOptions.Default)
            _haspFeature0Session = New Hasp(feature)
            _haspFeature0Session.SetLibPath(clsBnNETRessources.BNWINLOCAL_PATH)
            status = _haspFeature0Session.Login(_vendorCode)
        End If
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Login in Lizenz", status)
        End If
        Dim xmlString As String
        xmlString = Nothing
        status = _haspFeature0Session.GetSessionInfo(Hasp.KeyInfo, xmlString)
        _logger.LogEvent("HASP Feature 0 GetInfoStatus: " & status)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Auslesen der Lizenzinfos", status, "Legacy-Mode aktiviert")
        End If
        _logger.LogEvent("HASP Feature 0 Info : " & xmlString)
        Dim parser As New XmlParserLegacy(xmlString)
        ' This replaces any license created earlier, whether by DongleBestimmen or from the
        ' configured ID.
        _lizenz = New HaspLizenz(parser.getHaspIP, Me)
        _logger.LogEvent("HASP Legacy : " & _lizenz.Seriennummer)
        _legacyMode = True
        _lizenz.LegacyInfo = xmlString
    End Sub

    ''' <summary>
    ''' All three reads use the classic session opened by LegacyDongleBestimmen, which lizenzLaden
    ''' logs out after this returns.
    ''' </summary>
    Private Sub LegacyHaspLizenzAuslesen()
        UpdateAuslesenLegacy()
        LizenzmoduleAuslesenLegacy()
        MaximaleBenutzerAuslesenLegacy()
    End Sub

    Private Sub UpdateAuslesenLegacy()
        ' The legacy update number is the single byte at offset 32 of the main file, so its range
        ' is 0 to 255; SchreibeUpdateNummerLegacy writes the same byte.
        Dim speicherplatzAufHasp As Integer = 32

        Dim bytesZumLesen As Integer = 1
        Dim bytes(bytesZumLesen - 1) As Byte

        Dim ffs As HaspFile = _haspFeature0Session.GetFile(HaspFileId.Main)
        If ffs.IsLoggedIn = False Then
            Throw New HaspLizenzException("Auslesen des Speichers", 525, "Legacy-Mode aktiviert")
        End If
        ffs.FilePos = speicherplatzAufHasp
        Dim status As HaspStatus = ffs.Read(bytes, 0, bytes.Length)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Auslesen der Updatenummer", status, "Legacy-Mode aktiviert")
        End If
        ' Stored as the raw byte value, not as characters as in the current mode.
        _lizenz.Updatenummer = bytes(0)

    End Sub

    ''' <summary>
    ''' The first 32 bytes of the main file hold the module list as decimal text. It is trimmed,
    ''' parsed with CLng and used as a bit mask over EnumModulliste. Example: text "6" enables the
    ''' members with values 2 and 4, if the enum has them, and because bit 1 is clear, module 0 is
    ''' added as well.
    ''' </summary>
    Private Sub LizenzmoduleAuslesenLegacy()
        Dim speicherplatzAufHasp As Integer = 0
        Dim bytesZumLesen As Integer = 32
        Dim bufferString As String
        Dim mdl As EnumModulliste
        Dim bytes(bytesZumLesen - 1) As Byte
        Dim ffs As HaspFile = _haspFeature0Session.GetFile(HaspFileId.Main)
        If ffs.IsLoggedIn = False Then
            Throw New HaspLizenzException("Auslesen des Speichers", 525, "Legacy-Mode aktiviert")
        End If
        ffs.FilePos = speicherplatzAufHasp
        Dim status As HaspStatus = ffs.Read(bytes, 0, bytes.Length)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Auslesen der Modul-Infos", status, "Legacy-Mode aktiviert")
        End If
        '' Auslesen des Textes (Modulliste)
        bufferString = String.Empty
        For c As Integer = 0 To bytes.Length - 1
            bufferString &= Chr(bytes(c))
        Next
        Dim liste As Long = CLng(bufferString.Trim)
        mdl = CType(liste, EnumModulliste)
        Dim modul As EnumModulliste
        For Each modul In System.Enum.GetValues(GetType(EnumModulliste))
            ' A member matches when it shares any bit with the mask. A member with value 0 can
            ' never match, so module 0 is handled separately below.
            If mdl And modul Then
                '' Modul in die Datenstrukturen eintragen
                _lizenz.ProgramModule.Add(New HaspModul With {.Ablaufdatum = Nothing, .GesamtzahlLizenzen = 1, .ID = modul, .Name = modul.ToString})
            End If
        Next
        ' Module 0 is added exactly when bit 1 is clear, the inverse of how the other members are
        ' tested.
        If (mdl And 1) = 0 Then
            '' Modul in die Datenstrukturen eintragen
            _lizenz.ProgramModule.Add(New HaspModul With {.Ablaufdatum = Nothing, .GesamtzahlLizenzen = 1, .ID = 0, .Name = CType(0, EnumModulliste).ToString})
        End If
    End Sub

    Private Sub MaximaleBenutzerAuslesenLegacy()
        Dim info As String = Nothing
        Dim status As HaspStatus = _haspFeature0Session.GetSessionInfo(Hasp.SessionInfo, info)

        If status <> HaspStatus.StatusOk Then Throw New HaspLizenzException("Auslesen der maximalen Benutzer", status, "Legacy-Mode aktiviert")

        Dim parser As New XmlParserLegacy(info)
        ' The parser reads the maximum user count from the classic session's info XML.
        _lizenz.SetzeGesamtZahlBenutzer(parser.getMaxUser)
    End Sub

    ''' <summary>
    ''' Opens a new classic session on program number 1 only, without the fallback to 0, writes the
    ''' update number as the byte at offset 32, and logs out.
    ''' </summary>
    Private Sub SchreibeUpdateNummerLegacy()
        Dim feature As HaspFeature = HaspFeature.FromProgNum(1)
        feature.SetOptions(FeatureOptions.Classic, FeatureOptions.Default)
        _haspFeature0Session = New Hasp(feature)

        Dim status As HaspStatus
        status = _haspFeature0Session.Login(_vendorCode)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Login in Lizenz", status)
        End If

        Dim speicherplatzAufHasp As Integer = 32

        Dim bytesZumLesen As Integer = 1 'Nur ein Byte, da Updatenummer 0..255
        Dim bytes(bytesZumLesen - 1) As Byte

        Dim ffs As HaspFile = _haspFeature0Session.GetFile(HaspFileId.Main)
        If ffs.IsLoggedIn = False Then
            Throw New HaspLizenzException("Auslesen des Speichers", 525, "Legacy-Mode aktiviert")
        End If
        ffs.FilePos = speicherplatzAufHasp
        ' The implicit conversion to Byte throws an overflow exception for an update number
        ' outside 0 to 255.
        bytes(0) = _lizenz.Updatenummer
        status = ffs.Write(bytes, 0, bytes.Length)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Schreiben der Updatenummer", status, "Legacy-Mode aktiviert")
        End If
        _haspFeature0Session.Logout()
    End Sub

#End Region

    ''' <summary>
    ''' Reads every feature of the licensed key with its expired, disabled and usable flags and
    ''' turns each one into a module through ModulSetzen. Afterwards every EnumModulliste member
    ''' that is still missing is added with 0 licenses, so the list holds at least one entry per
    ''' member.
    ''' </summary>
    Private Sub ProgrammModuleErmitteln()
        'Programmmodule Grunddaten
        Dim scopeXmlString As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
                                        "<haspscope>" & _
                                        "    <hasp id=""" & _lizenz.Seriennummer & """ />" & _
                                        "</haspscope>"

        'Aufbau mit hasp_info
        Dim formatXmlString As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
            "<haspformat root=""hasp_info"">" & _
            "    <hasp>" & _
            "        <attribute name=""id"" />" & _
            "        <attribute name=""type"" />" & _
            "        <feature>" & _
            "            <attribute name=""id"" />" & _
            "       <attribute name=""expired"" />" & _
            "       <attribute name=""disabled"" />" & _
            "       <attribute name=""usable"" />" & _
            "        </feature>" & _
            "    </hasp>" & _
            "</haspformat>"
        Dim info As String = Nothing
        Dim status As HaspStatus = Hasp.GetInfo(scopeXmlString, formatXmlString, _vendorCode, info)
        If status <> HaspStatus.StatusOk Then
            If (status = HaspStatus.EmptyScopeResults) Then
                Throw New HaspLizenzException("Suche nach verfügbarem Dongle", status, "Kein Dongle gefunden")
            Else
                Throw New HaspLizenzException("Suche nach verfügbarem Dongle", status)
            End If
        End If

        Dim xmlDoc As New XmlDocument
        Dim hasp_info As XmlElement
        xmlDoc.LoadXml(info)
        hasp_info = xmlDoc.Item("hasp_info")
        If hasp_info.HasChildNodes Then
            For Each haspNode As XmlNode In hasp_info.ChildNodes
                If haspNode.HasChildNodes Then
                    For Each feature As XmlNode In haspNode.ChildNodes
                        ' The attribute strings are converted implicitly to the Integer and
                        ' Boolean parameters, so a missing attribute or a non-numeric id throws
                        ' here.
                        Me.ModulSetzen(feature.Attributes("id").Value, feature.Attributes("expired").Value, feature.Attributes("disabled").Value, feature.Attributes("usable").Value)
                    Next
                End If
            Next
        End If

        'Alle unlizenzierten Programmmodule versehen mit EinzelLizenzanzahl 0 hinzufügen
        Dim ungenutzteModule As New List(Of IModul)
        For Each modul As EnumModulliste In System.Enum.GetValues(GetType(EnumModulliste))
            Dim vorhanden As Boolean = False
            For Each existierendesModul As IModul In _lizenz.ProgramModule
                If existierendesModul.ID = modul Then
                    vorhanden = True
                    Exit For
                End If
            Next
            If Not vorhanden Then
                ungenutzteModule.Add(New HaspModul With {.ID = modul, .Name = modul.ToString, .GesamtzahlLizenzen = 0})
            End If
        Next
        ' Missing members are gathered first and added afterwards, because adding to ProgramModule
        ' while the inner loop enumerates it would break that enumeration.
        _lizenz.ProgramModule.AddRange(ungenutzteModule)
    End Sub

    Private Sub UpdateAuslesen()
        ' Inhalt: 
        ' 0:   Update-Nummer
        ' 1:   Update-Nummer
        ' 2:   R(eduziert) oder Vollversion
        Dim speicherplatzAufHasp As Integer = 0 ' Config liegt immer bei Position 0-2

        ' Example: bytes for "0", "7" and "R" give Updatenummer "07" and ReduzierungAktiv True;
        ' any other third byte means the full version.
        Dim bytesZumLesen As Integer = 3
        Dim bytes(bytesZumLesen - 1) As Byte

        Dim ffs As HaspFile = _haspFeature0Session.GetFile(HaspFileId.ReadWrite)
        If ffs.IsLoggedIn = False Then
            Throw New HaspLizenzException("Auslesen des Speichers", 525)
        End If
        ffs.FilePos = speicherplatzAufHasp
        Dim status As HaspStatus = ffs.Read(bytes, 0, bytes.Length)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Auslesen der Updatenummer", status)
        End If
        Dim buffer As New StringBuilder
        For i As Integer = 0 To 1
            buffer.Append(Chr(bytes(i)))
        Next
        _lizenz.Updatenummer = buffer.ToString
        _lizenz.ReduzierungAktiv = CType("R", Char) = Chr(bytes(2))
    End Sub

    Private Sub MaximaleBenutzerAuslesen()
        'Anlegen einer kurzzeitigen Session auf Feature 101 für den Auslesen der Benutzerzahl.

        Dim haspfeatureTEMP As HaspFeature
        ' The temporary session is kept local, so the user session in _haspConnector is left
        ' untouched.
        haspfeatureTEMP = HaspFeature.FromFeature(101)
        Dim _haspfeatureAuslesen As New Hasp(haspfeatureTEMP)

        Dim status As HaspStatus
        Dim info2 As String

        Dim scope2 As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
                     "<haspscope>" & _
                     "    <hasp id=""" & _lizenz.Seriennummer & """ />" & _
                     "</haspscope>"

        status = _haspfeatureAuslesen.Login(_vendorCode, scope2)

        ' A failed login is not an error here: the user count becomes -1 and loading continues. A
        ' failed session-info read after a good login does throw.
        If status <> HaspStatus.StatusOk Then
            _lizenz.SetzeGesamtZahlBenutzer(-1)
        Else
            info2 = String.Empty
            status = _haspfeatureAuslesen.GetSessionInfo("<haspformat format=""sessioninfo""/>", info2)
            If status <> HaspStatus.StatusOk Then
                Throw New HaspLizenzException("Auslesen der maximalen Benutzer", status)
            End If
            ' Logged out only on the success path; the object is not kept in a field.
            _haspfeatureAuslesen.Logout()

            Dim xmlparser As New XmlParserLegacy(info2)
            _lizenz.SetzeGesamtZahlBenutzer(xmlparser.getMaxUser)
        End If
    End Sub

    ''' <summary>
    ''' Writes the update number as its decimal characters, one byte each, from offset 0 of the
    ''' read-write file, where UpdateAuslesen reads two characters. Example: 12 is written as the
    ''' bytes for "1" and "2".
    ''' </summary>
    Public Sub SchreibeUpdateNummer() Implements ILizenzConnector.SchreibeUpdateNummer
        'Feature 0 ist der Datendongle
        If _legacyMode Then
            SchreibeUpdateNummerLegacy()
            Exit Sub
        End If

        ' A fresh default session is opened on every call, replacing the one left over from
        ' loading.
        _haspFeature0Session = New Hasp(HaspFeature.Default)

        Dim status As HaspStatus

        Dim scope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
                              "<haspscope>" & _
                              "    <hasp id=""" & _lizenz.Seriennummer & """ />" & _
                              "</haspscope>"

        status = _haspFeature0Session.Login(_vendorCode, scope)


        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Verbindungsaufbau Default Feature", status)
        End If

        Dim bytesList As New List(Of Byte)
        Dim bytesArray As Byte()

        For Each zeichen As Char In _lizenz.Updatenummer.ToString
            bytesList.Add(CByte(Asc(zeichen)))
        Next
        'Startadresse im Speicher
        Dim speicherplatzAufHasp As Integer = 0


        bytesArray = bytesList.ToArray

        Dim ffs As HaspFile = _haspFeature0Session.GetFile(HaspFileId.ReadWrite)
        If ffs.IsLoggedIn = False Then
            Throw New HaspLizenzException("Auslesen des Speichers", 525)
        End If
        ffs.FilePos = speicherplatzAufHasp
        status = ffs.Write(bytesArray, 0, bytesArray.Length)
        If status <> HaspStatus.StatusOk Then
            Throw New HaspLizenzException("Schreiben der Updatenummer", status)
        End If
        _haspFeature0Session.Logout()

    End Sub

#Region " Herkunft unklar "

#Region "EMS-Anbindung"

    ''' <summary>
    ''' Holds the result text of the last AktiviereLizenz call.
    ''' </summary>
    Private bwResult As String
    ''' <summary>
    ''' Both POST helpers share this container, so cookies set by the login request are sent with
    ''' the activation request.
    ''' </summary>
    Dim cookieContainer As New CookieContainer

    ''' <summary>
    ''' Posts form data to the address made of the settings emsUrl and targetWS and returns the
    ''' response body. On failure it returns "ERROR: " followed by the exception message or the
    ''' error response body; callers detect this by the first five characters.
    ''' </summary>
    Private Function HTTPPost(ByVal _sPostData As String) As String
        Dim bHasError As Boolean = False
        Dim sReturn As String = String.Empty

        ' Create a request using a URL that can receive a post.   
        Dim emsURI As New Uri(My.Settings.emsUrl & My.Settings.targetWS)
        Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(emsURI), HttpWebRequest)
        'Set request headers
        request.Accept = "application/vnd.ems.v12"
        ' Set the cookie container to hold cookies from response
        request.CookieContainer = cookieContainer
        ' Set the Method property of the request to POST.  
        request.Method = "POST"
        ' Set the ContentType property of the WebRequest.  
        request.ContentType = "application/x-www-form-urlencoded"

        ' Create POST data and convert it to a byte array.  
        Dim byteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(_sPostData)

        ' Set the ContentLength property of the WebRequest.  
        request.ContentLength = byteArray.Length

        ' Get the request stream.  
        Dim dataStream As Stream = Nothing

        Try
            dataStream = request.GetRequestStream()
            ' Write the data to the request stream.  
            dataStream.Write(byteArray, 0, byteArray.Length)
        Catch e As System.Net.WebException
            sReturn = "ERROR: " + e.Message
            bHasError = True
        Finally
            If (dataStream IsNot Nothing) Then dataStream.Close()
        End Try

        If Not bHasError Then

            Dim response As HttpWebResponse = Nothing
            Dim sr As StreamReader = Nothing
            Dim s As String = ""

            Try
                response = DirectCast(request.GetResponse(), HttpWebResponse)
                Dim enc As Encoding = Encoding.UTF8
                sr = New StreamReader(response.GetResponseStream(), enc)
                s = sr.ReadToEnd()

            Catch e As WebException
                ' An HTTP error status can still carry a body, which is read so the server's
                ' message reaches the caller.
                If e.Response IsNot Nothing Then
                    Using objResponseReader As New StreamReader(e.Response.GetResponseStream())
                        s = objResponseReader.ReadToEnd()
                    End Using
                Else
                    s = e.Message
                End If
                sReturn = "ERROR: " + s
                bHasError = True
            End Try

            If Not bHasError Then
                response.Close()
                sr.Close()

                sReturn = s
            End If
        End If

        bHasError = False
        Return sReturn

    End Function

    ''' <summary>
    ''' Returns key information as XML, or text starting with "ERROR" or "CANCELLED". updateinfo
    ''' targets the one key chosen by selectSingleKeyID, and host_fingerprint targets the local
    ''' license manager. Any other value returns an error text without calling the library.
    ''' </summary>
    Friend Function getC2V(ByVal sFingerprintFormat As String) As String

        Dim info As String = String.Empty
        Dim scopeXmlString As String
        Dim formatXmlString As String
        Dim selectedKeyid As String

        Select Case sFingerprintFormat
            Case "updateinfo"
                'Key for which the C2V will be created
                selectedKeyid = selectSingleKeyID()
                If selectedKeyid.Substring(0, 5) = "ERROR" OrElse selectedKeyid.Substring(0, 9) = "CANCELLED" Then
                    Return selectedKeyid
                End If

                scopeXmlString = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
                "<haspscope>" & _
                "    <hasp id=""" & selectedKeyid & """ />" & _
                "</haspscope>"

                formatXmlString = "<haspformat format=""" & sFingerprintFormat & """/>"
            Case "host_fingerprint"
                scopeXmlString = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
                "<haspscope>" & _
                "<license_manager hostname=""localhost"" />" & _
                "</haspscope>"

                formatXmlString = "<haspformat format=""host_fingerprint""/>"
            Case Else
                Return "ERROR: unknown parameter for getC2V()"
        End Select

        Dim status As HaspStatus = Hasp.GetInfo(scopeXmlString, formatXmlString, _vendorCode, info)

        If status = HaspStatus.StatusOk Then
            Return info
        Else
            Return "ERROR: " + status.ToString
        End If


    End Function


    ''' <summary>
    ''' Runs an online activation in four steps: log in with the product key, read the host
    ''' fingerprint, post it to the activation service for this key, and install the returned
    ''' activation string on the key. The first failure stops the chain. The result is "SUCCESS" or
    ''' that step's error text and is also kept in bwResult.
    ''' </summary>
    Public Function AktiviereLizenz(ByVal code As String) As String

        Dim sC2V As String = ""
        Dim sCode As String = code

        Dim sPostRet As String = ""
        Dim xmlString As String
        Dim activationString As String
        Dim aStatus As String
        ' 1. Call EMS Login web service
        sPostRet = HTTPPost("productKey=" & sCode)

        ' Cleared so a result from an earlier call cannot leak into this one.
        bwResult = String.Empty

        If sPostRet.Substring(0, 5) <> "ERROR" Then

            ' 2. Get C2V information
            sC2V = getC2V("host_fingerprint")
            If sC2V.Substring(0, 5) <> "ERROR" Then
                If sC2V.Substring(0, 9) <> "CANCELLED" Then
                    ' Remove empty rows from C2V (IMPORTANT!)
                    Dim sizeInfoLines() As String = sC2V.Split(System.Environment.NewLine.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                    Dim tmpList As List(Of String) = New List(Of String)()
                    For idx As Integer = 1 To sizeInfoLines.Length - 1
                        If Not String.IsNullOrEmpty(sizeInfoLines(idx)) Then tmpList.Add(sizeInfoLines(idx))
                    Next
                    sizeInfoLines = tmpList.ToArray
                    Dim actC2V As String = String.Join(System.Environment.NewLine, sizeInfoLines)

                    ' 3. Call EMS activate web service
                    xmlString = "<?xml version=""1.0"" encoding=""UTF-8""?>" & _
                                                "<activation xsi:noNamespaceSchemaLocation=""License.xsd"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">" & _
                                                "<activationInput>" & _
                                                "<activationAttribute>" & _
                                                "<attributeValue>" & _
                                                "<![CDATA[<?xml version=""1.0"" encoding=""UTF-8""?>" & _
                                                actC2V & "]]>" & _
                                                "</attributeValue><attributeName>C2V</attributeName>" & _
                                                "</activationAttribute><comments>Activated through Sentinel LDK C# Demo</comments>" & _
                                                "</activationInput>" & _
                                                "</activation>"


                    ' The path embeds the product key, so this request goes to an address built
                    ' per call instead of targetWS.
                    sPostRet = HTTPPostXML(My.Settings.emsUrl, "/v21/ws/productKey/" + sCode + "/activation.ws", xmlString)
                    If sPostRet.Substring(0, 5) = "ERROR" Then
                        bwResult = sPostRet
                    Else


                        Dim xmlCallResp As New XmlDocument
                        ' With no resolver, the response cannot make the parser fetch external
                        ' resources.
                        xmlCallResp.XmlResolver = Nothing
                        xmlCallResp.InnerXml = sPostRet

                        Dim xmlList As XmlNodeList = xmlCallResp.GetElementsByTagName("activationString")
                        ' Only the first activationString element is used.
                        activationString = xmlList.Item(0).InnerText

                        aStatus = installV2C(activationString)
                        If aStatus <> "SUCCESS" Then
                            bwResult = aStatus
                        Else
                            ' 4. Success
                            bwResult = "SUCCESS"
                        End If

                    End If
                End If
            Else
                ' With no key present, getC2V returns "ERROR: EmptyScopeResults", which is
                ' replaced by a readable message.
                If sC2V <> "ERROR: EmptyScopeResults" Then
                    bwResult = sC2V
                Else
                    bwResult = "ERROR: Couldn't find a valid Sentinel LDK Protection Key."
                End If
            End If
        Else
            bwResult = sPostRet
        End If

        Return bwResult

    End Function

    ''' <summary>
    ''' Uses the same flow and error convention as HTTPPost, but the address is passed in and the
    ''' body is sent as text/xml.
    ''' </summary>
    Private Function HTTPPostXML(ByVal _sEMSURL As String, ByVal _sTargetWS As String, ByVal _sPostData As String) As String
        Dim bHasError As Boolean = False
        Dim sReturn As String = String.Empty

        ' Create a request using a URL that can receive a post.   
        Dim emsURI As New Uri(_sEMSURL & _sTargetWS)
        Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(emsURI), HttpWebRequest)
        'Set request headers
        request.Accept = "application/vnd.ems.v12"
        ' Set the cookie container to hold cookies from response
        request.CookieContainer = cookieContainer
        ' Set the Method property of the request to POST.  
        request.Method = "POST"
        ' Set the ContentType property of the WebRequest.  
        request.ContentType = "text/xml"

        ' Create POST data and convert it to a byte array.  
        Dim byteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(_sPostData)

        ' Set the ContentLength property of the WebRequest.  
        request.ContentLength = byteArray.Length

        ' Get the request stream.  
        Dim dataStream As Stream = Nothing

        Try
            dataStream = request.GetRequestStream()
            ' Write the data to the request stream.  
            dataStream.Write(byteArray, 0, byteArray.Length)
        Catch e As System.Net.WebException
            sReturn = "ERROR: " + e.Message
            bHasError = True
        Finally
            If (dataStream IsNot Nothing) Then dataStream.Close()
        End Try

        If Not bHasError Then

            Dim response As HttpWebResponse = Nothing
            Dim sr As StreamReader = Nothing
            Dim s As String = ""

            Try

                response = DirectCast(request.GetResponse(), HttpWebResponse)
                Dim enc As Encoding = Encoding.UTF8
                sr = New StreamReader(response.GetResponseStream(), enc)
                s = sr.ReadToEnd()

            Catch e As WebException
                If e.Response IsNot Nothing Then
                    Using objResponseReader As New StreamReader(e.Response.GetResponseStream())
                        s = objResponseReader.ReadToEnd()
                    End Using
                Else
                    s = e.Message
                End If
                sReturn = "ERROR: " + s
                bHasError = True
            End Try

            If Not bHasError Then
                response.Close()
                sr.Close()

                sReturn = s
            End If
        End If

        bHasError = False
        Return sReturn

    End Function

    ''' <summary>
    ''' Applies activation data given as text directly with Hasp.Update, whereas
    ''' AktiviereLizenzschlüssel reads it from a file. The result is "SUCCESS" or "ERROR: " plus the
    ''' status name.
    ''' </summary>
    Private Function installV2C(ByVal V2Cdata As String) As String
        Dim info As String = Nothing

        Dim updateString As String = V2Cdata
        Dim status As HaspStatus = Hasp.Update(updateString, info)
        If status <> HaspStatus.StatusOk Then
            Return "ERROR: " + status.ToString
        Else
            Return "SUCCESS"
        End If

    End Function

    ''' <summary>
    ''' Lists the keys at the local license manager with type, model and id. A single key is taken
    ''' directly; with several, Form_SelectKey lets the user choose. Returns the key id, "ERROR: "
    ''' plus the status name, or "CANCELLED".
    ''' </summary>
    Private Function selectSingleKeyID() As String
        Dim bCancel As Boolean = False
        Dim sReceivedError As String = String.Empty

        Dim info As String
        Dim scopeXmlString As String
        Dim formatXmlString As String

        scopeXmlString = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
       "<haspscope>" & _
       "    <license_manager hostname=""localhost"" />" & _
       "</haspscope>"

        formatXmlString = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & _
        "<haspformat root=""hasp_info"">" & _
        "    <hasp>" & _
        "        <attribute name=""id"" />" & _
        "        <attribute name=""type"" />" & _
        "        <attribute name=""key_model"" />" & _
        "    </hasp>" & _
        "</haspformat>"

        info = ""

        Dim status As HaspStatus = Hasp.GetInfo(scopeXmlString, formatXmlString, _vendorCode, info)
        Dim arraySentinelKeys(,) As String
        Dim selectedKeyID As String

        If status = HaspStatus.StatusOk Then
            Dim xmlDoc As New XmlDocument
            xmlDoc.InnerXml = info
            Dim haspinfoNode As XmlNode
            haspinfoNode = xmlDoc.DocumentElement
            arraySentinelKeys = Nothing
            If haspinfoNode.HasChildNodes Then
                ReDim arraySentinelKeys(haspinfoNode.ChildNodes.Count - 1, 2)
                Dim iterator As Integer = 0
                For Each haspNode As XmlNode In haspinfoNode
                    arraySentinelKeys(iterator, 0) = haspNode.Attributes("type").Value()
                    arraySentinelKeys(iterator, 1) = haspNode.Attributes("key_model").Value()
                    arraySentinelKeys(iterator, 2) = haspNode.Attributes("id").Value()
                    iterator = iterator + 1
                Next
            End If
            selectedKeyID = ""
            ' The array has three columns per key, so a length of 3 means exactly one key.
            If arraySentinelKeys.Length = 3 Then
                selectedKeyID = arraySentinelKeys(0, 2)
            Else
                Dim formSelectKey As New Form_SelectKey
                formSelectKey.arraySentinelKeys = arraySentinelKeys
                ' Cancel leaves selectedKeyID empty, and the method then returns "CANCELLED".
                bCancel = formSelectKey.ShowDialog() = Windows.Forms.DialogResult.Cancel
                If Not bCancel Then selectedKeyID = formSelectKey.selectedKeyID
            End If
            If Not bCancel Then
                sReceivedError = selectedKeyID
            End If
        Else
            sReceivedError = "ERROR: " + status.ToString
        End If

        'Return Schlüssel-ID oder Fehlertext
        If Not bCancel Then
            Return sReceivedError
        Else
            bCancel = False
            sReceivedError = "CANCELLED"
            Return sReceivedError
        End If


    End Function

#End Region

    ''' <summary>
    ''' Per-key record used only during the scan in DongleBestimmen; features holds the feature ids
    ''' as text, in XML order.
    ''' </summary>
    Private Class HASPInfo
        Public Property haspid As String
        Public Property features As New List(Of String)
        Public Property typ As String
    End Class


#End Region

#Region "Element Disposing"

#Region "IDisposable Support"
    ''' <summary>
    ''' Set at the end of Dispose(Boolean), so later calls release nothing.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

#End Region

#End Region

#Region "Lizenzserver"

    ''' <summary>
    ''' Always throws, so callers must expect NotImplementedException from this connector.
    ''' </summary>
    Public Function RehashLizenz() As String Implements ILizenzConnector.RehashLizenz
        Throw New NotImplementedException("Diese Funktion steht bei Safenet nicht zur Verfügung.")
    End Function

    ''' <summary>
    ''' Safenet führt keine Liste der angemeldeten Benutzer.
    ''' </summary>
    Public Function LiefereAngemeldeteBenutzer() As List(Of String) Implements ILizenzConnector.LiefereAngemeldeteBenutzer
        ' Returns a new empty list on every call and never Nothing.
        Return New List(Of String)
    End Function

#End Region

#Region "Events"

    Public Event LizenzverbindungUnterbrochenEvent(sender As Object, e As Exception) Implements ILizenzConnector.LizenzverbindungUnterbrochenEvent
    ''' <summary>
    ''' Raised by AnlegenLizenznehmerInDatei when no licensee file is found; the handler reports its
    ''' decision through WeiteresVorgehen on the same args.
    ''' </summary>
    Public Event ZeigeDialoge(ByVal sender As Object, ByVal e As AnzeigeLizenzDialogeEventArgs) Implements ILizenzConnector.ZeigeDialoge

#End Region

End Class
