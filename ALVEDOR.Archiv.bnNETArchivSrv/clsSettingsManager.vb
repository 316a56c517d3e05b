Imports ALVEDOR.Basics
Imports ALVEDOR.Common

''' <summary>
''' innere Klasse, um die Einstellungen des Archivs in die Einstellungstabelle zu schreiben
''' </summary>
''' <remarks></remarks>
Friend Class clsSettingsManager

    ''' <summary>
    ''' Init copies all five values, but only _sBenutzerId is read below. The grunddaten manager in
    ''' every save and load is initialised from clsBnNETInit instead.
    ''' </summary>
    Private _sAppPath As String = "" 'AppPath der Anwendung
    Private _sLoginInfo As String = "" 'Logininfos (enthält Lizenztyp)
    Private _bEigeneGrundDaten As Boolean = False 'Geben an, ob die eigene Grunddatendatenbank verwendet wird.

    Private _sBenutzerId As String = "" 'Benutzerid des angemeldeten Benutzers
    Private _sPath2GrunddatenDB As String = "" 'Pfad zur Grunddatendatenbank

    Private Const SettingsArchivKey As String = "bnNETArchiv" 'PrimärKey des Archivs in der Einstellungstabelle (Basisinstallation)
    ''' <summary>
    ''' The personal key is this prefix followed by the user id, so user id 17 is stored under
    ''' "bnNETArchiv-17". The global settings share one key for all users.
    ''' </summary>
    Private Const SettingsArchivPersKey As String = "bnNETArchiv-" 'PrimärKey des Archivs in der Einstellungstabelle (Persönliche Einstellung des Benutzers)

    ''' <summary>
    ''' Leaves _sBenutzerId empty. Init has to run before personal settings are saved or loaded,
    ''' because their key is built from it.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal sBenutzerId As String, ByVal sPath2GrunddatenDB As String)
        Call Init(sAppPath, sLoginInfo, bEigeneGrundDaten, sBenutzerId, sPath2GrunddatenDB)
    End Sub

    ''' <summary>
    ''' Initialisiert den SettingManager
    ''' </summary>
    ''' <param name="sAppPath"></param>
    ''' <param name="sLoginInfo"></param>
    ''' <param name="bEigeneGrundDaten"></param>
    ''' <param name="sBenutzerId"></param>
    ''' <param name="sPath2GrunddatenDB"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal sBenutzerId As String, ByVal sPath2GrunddatenDB As String) As Boolean
        _sAppPath = sAppPath
        _sLoginInfo = sLoginInfo
        _bEigeneGrundDaten = bEigeneGrundDaten
        _sBenutzerId = sBenutzerId
        _sPath2GrunddatenDB = sPath2GrunddatenDB
    End Function


    ''' <summary>
    ''' speichert die Einstellungen des Archivs in die Einstellungstabelle
    ''' </summary>
    ''' <param name="objSettings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function saveSettings(ByVal objSettings As clsSettings, objSettingsPersoenlich As clsSettingsPersoenlich) As Boolean
        'Rückgabewert
        Dim bReturn As Boolean = True
        'Neue Instanz vom Grunddatenmanager erzeugen und initialisieren
        Using objGrdManager As New bnNETGrdSrv.clsBnNETGrdSrv
            Dim sInitMeldung As String = ""
            objGrdManager.init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten, sInitMeldung)
            'String-Werte
            Dim sWert As String = ""
            Dim sWertPersoenlich As String = ""

            'Serialize the Object
            Try
                ' Both objects are serialised before anything is written. A failure in either one
                ' leaves bReturn False, and then neither record is written.
                Dim sx As New Xml.Serialization.XmlSerializer(objSettings.GetType)
                Dim ms As New System.IO.MemoryStream
                sx.Serialize(ms, objSettings)
                Dim sr As New System.IO.StreamReader(ms)
                ' After Serialize the stream position is at its end. Without rewinding to 0,
                ' ReadToEnd would return an empty string.
                sr.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                sWert = sr.ReadToEnd()

            Catch
                bReturn = False
            End Try

            Try
                Dim sx As New Xml.Serialization.XmlSerializer(objSettingsPersoenlich.GetType)
                Dim ms As New System.IO.MemoryStream
                sx.Serialize(ms, objSettingsPersoenlich)
                Dim sr As New System.IO.StreamReader(ms)
                sr.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                sWertPersoenlich = sr.ReadToEnd()

            Catch
                bReturn = False
            End Try

            'Grunddaten speichern, Basisinstallation
            If bReturn = True Then
                objGrdManager.Schreiben(SettingsArchivKey, bnNETGrdSrv.enumFeldtyp.t1_Memo, sWert)
                ' Written under the prefix plus _sBenutzerId, so each user keeps a separate
                ' record.
                objGrdManager.Schreiben(SettingsArchivPersKey & _sBenutzerId, bnNETGrdSrv.enumFeldtyp.t1_Memo, sWertPersoenlich)
            End If

        End Using


        'Return
        Return bReturn

    End Function

    ''' <summary>
    ''' Speichert die persönlichen Einstellungen eines Anwenders
    ''' </summary>
    ''' <param name="objSettingsPersoenlich"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function saveSettings(ByVal objSettingsPersoenlich As clsSettingsPersoenlich) As Boolean
        'Rückgabewert
        Dim bReturn As Boolean = True
        'Neue Instanz vom Grunddatenmanager erzeugen und initialisieren
        Using objGrdManager As New bnNETGrdSrv.clsBnNETGrdSrv
            Dim sInitMeldung As String = ""
            objGrdManager.init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten, sInitMeldung)
            'String-Werte
            Dim sWertPersoenlich As String = ""


            'Serialize the Object
            Try
                Dim sx As New Xml.Serialization.XmlSerializer(objSettingsPersoenlich.GetType)
                Dim ms As New System.IO.MemoryStream
                sx.Serialize(ms, objSettingsPersoenlich)
                Dim sr As New System.IO.StreamReader(ms)
                sr.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                sWertPersoenlich = sr.ReadToEnd()

            Catch
                bReturn = False
            End Try

            'Grunddaten speichern, persönliche Einstellungen
            If bReturn = True Then
                objGrdManager.Schreiben(SettingsArchivPersKey & _sBenutzerId, bnNETGrdSrv.enumFeldtyp.t1_Memo, sWertPersoenlich)
            End If

        End Using


        'Return
        Return bReturn

    End Function

    ''' <summary>
    ''' Speichert die Einstellungen, jedoch ohne die persönlichen Einstellungen eines Anwenders
    ''' </summary>
    ''' <param name="objSettings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function saveSettings(ByVal objSettings As clsSettings) As Boolean
        'Rückgabewert
        Dim bReturn As Boolean = True
        'Neue Instanz vom Grunddatenmanager erzeugen und initialisieren
        Using objGrdManager As New bnNETGrdSrv.clsBnNETGrdSrv
            Dim sInitMeldung As String = ""
            objGrdManager.init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten, sInitMeldung)
            'String-Werte
            Dim sWert As String = ""

            'Serialize the Object
            Try
                Dim sx As New Xml.Serialization.XmlSerializer(objSettings.GetType)
                Dim ms As New System.IO.MemoryStream
                sx.Serialize(ms, objSettings)
                Dim sr As New System.IO.StreamReader(ms)
                sr.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                sWert = sr.ReadToEnd()

            Catch
                bReturn = False
            End Try

            'Grunddaten speichern, Basisinstallation
            If bReturn = True Then
                objGrdManager.Schreiben(SettingsArchivKey, bnNETGrdSrv.enumFeldtyp.t1_Memo, sWert)
            End If

        End Using

        'Return
        Return bReturn

    End Function

    ''' <summary>
    ''' Deserializiert die Klasse der Einstellungen (Archiv)
    ''' </summary>
    ''' <param name="objSettings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function loadSettings(ByRef objSettings As clsSettings, ByRef objSettingsPersoenlich As clsSettingsPersoenlich) As Boolean
        'Rückgabewert
        Dim bReturn As Boolean = True
        'Neue Instanz vom Grunddatenmanager erzeugen und initialisieren
        Using objGrdManager As New bnNETGrdSrv.clsBnNETGrdSrv
            Dim sInitMeldung As String = ""
            objGrdManager.init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten, sInitMeldung)

            Dim sSettings As String = ""
            Dim sSettingsPerson As String = ""

            Try
                ' A read failure is swallowed. Any value still empty afterwards falls back to
                ' defaults below, so a missing or unreadable record is not reported as an error.
                sSettings = objGrdManager.Lesen(SettingsArchivKey, bnNETGrdSrv.enumFeldtyp.t1_Memo, "")
                sSettingsPerson = objGrdManager.Lesen(SettingsArchivPersKey & _sBenutzerId, bnNETGrdSrv.enumFeldtyp.t1_Memo, "")
            Catch
            End Try

            'Deserialize
            If sSettings <> "" Then
                Try
                    Dim ms As New System.IO.MemoryStream
                    ' StreamWriter.Close also closes ms. ToArray still works on a closed
                    ' MemoryStream, so a fresh readable stream is built from its bytes.
                    Dim srw As New System.IO.StreamWriter(ms)
                    srw.BaseStream.Seek(0, IO.SeekOrigin.End)
                    ' WriteLine adds a line break after the XML, which the deserialiser ignores as
                    ' trailing whitespace.
                    srw.WriteLine(sSettings)
                    srw.Close()
                    ms = New System.IO.MemoryStream(ms.ToArray())

                    Dim s As New Xml.Serialization.XmlSerializer(GetType(clsSettings))
                    ' If the stored XML does not fit clsSettings, objSettings keeps the value the
                    ' caller passed in (or gets the field defaults when none was passed) and
                    ' bReturn becomes False.
                    objSettings = CType(s.Deserialize(ms), clsSettings)
                    ms.Close()
                Catch
                    bReturn = False
                    If objSettings Is Nothing Then objSettings = New clsSettings
                End Try
            Else
                ' No stored record: an object passed in is kept as it is, otherwise a new one with
                ' the field defaults is created. This case still returns True.
                If objSettings Is Nothing Then
                    objSettings = New clsSettings
                End If
            End If

            'Deserialize
            If sSettingsPerson <> "" Then
                Try
                    Dim ms As New System.IO.MemoryStream
                    Dim srw As New System.IO.StreamWriter(ms)
                    srw.BaseStream.Seek(0, IO.SeekOrigin.End)
                    srw.WriteLine(sSettingsPerson)
                    srw.Close()
                    ms = New System.IO.MemoryStream(ms.ToArray())

                    Dim s As New Xml.Serialization.XmlSerializer(GetType(clsSettingsPersoenlich))
                    objSettingsPersoenlich = CType(s.Deserialize(ms), clsSettingsPersoenlich)
                    ms.Close()
                Catch
                    bReturn = False
                End Try
            Else
                If objSettingsPersoenlich Is Nothing Then
                    objSettingsPersoenlich = New clsSettingsPersoenlich
                End If
            End If


            'Kompatibilität zur alten Verwaltung, erstmal bei allen aktivieren
            objSettings.RechtevergabeAktiv20Scharf = True

        End Using


        ' False only when a stored record exists but cannot be deserialised.
        Return bReturn

    End Function


End Class
