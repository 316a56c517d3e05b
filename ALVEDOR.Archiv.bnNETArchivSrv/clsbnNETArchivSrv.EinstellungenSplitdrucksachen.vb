' Keeps the archive service's settings and license flags and, in the Splitdrucksachen region,
' turns an existing archive item into a new archive entry. Each settings call builds its own
' clsSettingsManager and updates the cached _objSettings and _objSettingsPersoenlich fields only
' when the save succeeds. The license properties share nullable fields that one LoadLizenz call
' fills together. archiveFilesCloneExt checks the private-item right and unpacks the latest
' revision of each file to disk through ImportArchivItem. It then builds the new entry's data with
' CloneRelations before CopyPropertiesTo and hands both to archiveFilesExt.
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsEnums
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung
Imports System.Web


Partial Public Class clsbnNETArchivSrv
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

#Region "Daten"

#Region "Zentrale"

#End Region

#Region "Eigene Benutzerdaten"
#End Region


#End Region 'dati

#Region "Struktur"


#End Region


#Region "Properties"
    ''' <summary>
    ''' Passes both cached settings fields to the manager's loadSettings and returns the manager's
    ''' success flag unchanged.
    ''' </summary>
    Public Function loadSettings() As Boolean
        Dim bReturn As Boolean = True

        Dim objSet As New clsSettingsManager(AppPath, LoginInfo, EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID, Path2GrunddatenDB)
        bReturn = objSet.loadSettings(_objSettings, _objSettingsPersoenlich)
        objSet = Nothing

        Return bReturn
    End Function

    ''' <summary>
    ''' The cached fields are replaced only after the manager reports a successful save, so after a
    ''' failed save the in-memory settings still match what was stored before.
    ''' </summary>
    Public Function saveSettings(myobjSettings As clsSettings, myobjSettingsPersoenlich As clsSettingsPersoenlich) As Boolean
        Dim bReturn As Boolean = True

        Dim objSet As New clsSettingsManager(AppPath, LoginInfo, EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID, Path2GrunddatenDB)
        bReturn = objSet.saveSettings(myobjSettings, myobjSettingsPersoenlich)
        If bReturn Then
            _objSettings = myobjSettings
            _objSettingsPersoenlich = myobjSettingsPersoenlich
        End If
        objSet = Nothing

        Return bReturn
    End Function

    ''' <summary>
    ''' Saves only the personal settings; the general settings cache is left as it is.
    ''' </summary>
    Public Function saveSettings(myobjSettingsPersoenlich As clsSettingsPersoenlich) As Boolean
        Dim bReturn As Boolean = True

        Dim objSet As New clsSettingsManager(AppPath, LoginInfo, EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID, Path2GrunddatenDB)
        bReturn = objSet.saveSettings(myobjSettingsPersoenlich)
        If bReturn Then _objSettingsPersoenlich = myobjSettingsPersoenlich
        objSet = Nothing

        Return bReturn
    End Function

    ''' <summary>
    ''' Saves only the general settings; the personal settings cache is left as it is.
    ''' </summary>
    Public Function saveSettings(myobjSettings As clsSettings) As Boolean
        Dim bReturn As Boolean = True

        Dim objSet As New clsSettingsManager(AppPath, LoginInfo, EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID, Path2GrunddatenDB)
        bReturn = objSet.saveSettings(myobjSettings)
        If bReturn Then _objSettings = myobjSettings
        objSet = Nothing

        Return bReturn
    End Function

    ''' <summary>
    ''' The first read of this or either other license property calls LoadLizenz, which fills all
    ''' three nullable fields at once, so later reads of any of them use the cached values.
    ''' </summary>
    Private ReadOnly Property demoVersion() As Boolean
        Get
            If Not _demoVersion.HasValue Then LoadLizenz()
            Return _demoVersion
        End Get
    End Property

    Private ReadOnly Property ocrLizenzAktiv() As Boolean
        Get
            If Not _ocrLizenzAktiv.HasValue Then LoadLizenz()
            Return _ocrLizenzAktiv
        End Get
    End Property

    ''' <summary>
    ''' Reads the module licenses once and stores the results in the three nullable fields behind
    ''' the license properties.
    ''' </summary>
    Private Sub LoadLizenz()
        Dim objLizenz As Lizenzierung = New Lizenzierung()
        objLizenz.Init(AppPath, LoginInfo, EigeneGrundDaten)
        Dim tmpParams As New bnNETLizenzierung.InitLizenzParams
        'wichtig für Lizenz auslesen: Version
        Dim fileInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' Major and minor come from the product version of the file holding the executing
        ' assembly, not from the assembly version.
        tmpParams.Hauptversion = fileInfo.ProductMajorPart
        tmpParams.Nebenversion = fileInfo.ProductMinorPart
        tmpParams.SetupModus = False
        objLizenz.InitialisiereLizenz(tmpParams)

        _RevisionssicherheitLizenzAktiv = objLizenz.ModulInfo(bnNETLizenz.Contracts.EnumModulliste.Revisionssicherheit).Gültig()
        _ocrLizenzAktiv = objLizenz.ModulInfo(bnNETLizenz.Contracts.EnumModulliste.OCR).Gültig()
        ' The entry counts as a demo when the Archiv module is not valid or the license is in demo
        ' mode. For example, a valid Archiv module with Demomodus True still gives True. Or does
        ' not short-circuit, so both sides are evaluated.
        _demoVersion = Not objLizenz.ModulInfo(bnNETLizenz.Contracts.EnumModulliste.Archiv).Gültig() Or objLizenz.Demomodus

        ' The license object is disposed only when no debugger is attached.
        If Not Diagnostics.Debugger.IsAttached Then objLizenz.Dispose()

    End Sub

    Private ReadOnly Property RevisionssicherheitLizenzAktiv() As Boolean
        Get
            If Not _RevisionssicherheitLizenzAktiv.HasValue Then LoadLizenz()
            Return _RevisionssicherheitLizenzAktiv
        End Get
    End Property
#End Region

#Region "Rechte"

    ''' <summary>
    ''' Stores the current user's four archive rights in fields, read through the shared
    ''' clsBnNETUserRights lookup.
    ''' </summary>
    Private Sub loadRechte()
        _RechtAllgArchiv = clsBnNETUserRights.GetUserRights(clsBnNETUserRights.enuRights.Allg_Archiv)
        _RechtAllgEinstellungen = clsBnNETUserRights.GetUserRights(clsBnNETUserRights.enuRights.Allg_Archiv_Einstellungen)
        _RechtVorgangsbezogen = clsBnNETUserRights.GetUserRights(clsBnNETUserRights.enuRights.Allg_Archiv_Vorgangsbezogen)
        _RechtPrivat = clsBnNETUserRights.GetUserRights(clsBnNETUserRights.enuRights.Allg_Archiv_Privat)
    End Sub

#End Region

#Region "Splitdrucksachen"
    Public Function archiveFilesCloneExt(oNeuanlage As ALVEDOR.Archiv.bnNETArchivSrv.clsNeuanlageInfos, oArchivItem As ALVEDOR.Archiv.bnNETArchivSrv.clsArchivItem, ByRef sError As String, bUnterdrückeAnzeige As Boolean) As Boolean

        ' A private source item needs a private right of at least 1; otherwise the method returns
        ' False before any file is unpacked, and sError names the item's Betreff.
        If oArchivItem.Privat And RechtPrivat < 1 Then
            sError = String.Format(txtNachrichten.VorlagePrivat, oArchivItem.Betreff)
            Return False
        End If
        Dim aFiles As List(Of String) = New List(Of String)
        ' Only the latest revision of each file is used; files that return no revision are skipped
        ' without an error.
        For Each oArchivFile As ALVEDOR.Archiv.bnNETArchivSrv.clsArchivFile In oArchivItem.Files(Me, False)
            Dim oLastFileRevision As clsArchivFileRevision = oArchivFile.LastFileRevision(Me, False)
            If Not oLastFileRevision Is Nothing Then
                Dim itm As New ListViewItem
                itm.Name = oLastFileRevision.ID.ToString()
                itm.Text = oLastFileRevision.Dateiname
                itm.SubItems.Add(oLastFileRevision.Dateiendung.ToUpper)
                itm.SubItems.Add(oLastFileRevision.ErstelltAm.ToString("dd.MM.yyyy HH:mm"))
                itm.SubItems.Add(oLastFileRevision.Revision.ToString)


                Dim sPath As String = System.IO.Path.GetTempPath
                Dim sFilename As String = ""
                ' The first file that cannot be unpacked stops the whole clone with
                ' ImportArchivItem's error, and nothing is archived.
                If Not ImportArchivItem(oLastFileRevision.ID, sPath, oArchivItem.Betreff, sFilename, sError) Then
                    Return False
                Else
                    aFiles.Add(sFilename)
                End If
            End If
        Next

        ' The upper bound is Count - 1, so three files give indices 0 to 2, and zero files give an
        ' empty array.
        Dim aStr = New String(aFiles.Count - 1) {}
        aFiles.CopyTo(aStr)

        ' The new entry starts from the caller's values; fields the caller left empty are filled
        ' from the source item below.
        Dim oNeuanlageInfos = oNeuanlage.ToNeuanlageInfos()
        ' CopyPropertiesTo runs after this and adds the references of oArchivItem to the
        ' caller's references copied here.
        CloneRelations(oNeuanlage, oNeuanlageInfos)

        ' Runs after CloneRelations, so the caller's values, including Privat's overwrite and
        ' OrdnerId, take effect before the source item's relations are appended.
        CopyPropertiesTo(oArchivItem, oNeuanlageInfos)


        ' Archives the unpacked files as a new entry; on failure the result's message is passed
        ' back through sError.
        Dim res As clsArchiveResult = archiveFilesExt(oNeuanlageInfos, aStr, False, False, bUnterdrückeAnzeige, "")
        If Not res.state Then sError = res.sMessage

        Return res.state
    End Function


    ''' <summary>
    ''' Finds a file revision by ID, unpacks it and returns the unpacked file's path in sFile. If
    ''' the container's state is False, or the path is not empty but no file exists there, it
    ''' returns False and leaves sError unchanged.
    ''' </summary>
    Private Function ImportArchivItem(iID As Integer, SelectedPath As String, sBetreff As String, ByRef sFile As String, ByRef sError As String) As Boolean
        Dim LoadedItem As ALVEDOR.Archiv.bnNETArchivSrv.clsArchivFileRevisionContainer = getArchivFilesRevisionFull(iID)
        If LoadedItem.state Then
            Dim sMessage = ""
            Dim sTmpPath = ""
            ' The two False arguments include the decryption choice named in the trailing comment,
            ' so the file is unpacked without decryption.
            sTmpPath = getFileRevisionPathUnzipped(LoadedItem.objArchiv, LoadedItem.objArchivItem, LoadedItem.objArchivFile, LoadedItem.objArchivFileRevision, sMessage, False, False)  'Entschlüsseln? Mommentan per default nein
            If sTmpPath <> "" Then
                Dim newfile As System.IO.FileInfo = New System.IO.FileInfo(sTmpPath)
                If newfile.Exists Then
                    Try
                        sFile = sTmpPath
                        Return True

                    Catch ex As Exception
                        sError = String.Format(txtNachrichten.VorlageNichtImportiert, newfile.FullName, sBetreff) & "': " & vbCrLf & vbCrLf & ex.Message
                        Return False
                    End Try
                End If
            Else
                ' An empty path means unpacking failed, and the message from
                ' getFileRevisionPathUnzipped is appended to the error text.
                sError = String.Format(txtNachrichten.VorlageNichtImportiert, "", sBetreff) & ": " & sMessage
                Return False
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Fills only the fields of dest that are still empty, or still _n1_Keine for the enum fields,
    ''' so values the caller set win over the source item. Privat, OrdnerId and the relations are
    ''' the exceptions.
    ''' </summary>
    Private Sub CopyPropertiesTo(src As ALVEDOR.Archiv.bnNETArchivSrv.clsArchivItem, dest As ALVEDOR.Archiv.bnNETArchivSrv.clsNeuanlageInfos)
        With dest
            If .Betreff = "" Then .Betreff = src.Betreff
            If .Bemerkung = "" Then .Bemerkung = src.Bemerkung

            If .HVorgangsArt = clsEnums.enuVorgangsArt._n1_Keine Then .HVorgangsArt = src.HVorgangsArt
            If .HVorgangsNr = "" Then .HVorgangsNr = src.HVorgangsNr

            If .HBezugsArt1 = clsEnums.enuBezugsArt._n1_Keine Then .HBezugsArt1 = src.HBezugsArt1
            If .HBezugsNr1 = "" Then .HBezugsNr1 = src.HBezugsNr1

            If .HBezugsArt2 = clsEnums.enuBezugsArt._n1_Keine Then .HBezugsArt2 = src.HBezugsArt2
            If .HBezugsNr2 = "" Then .HBezugsNr2 = src.HBezugsNr2

            If .HAdrNrGes1 = "" Then .HAdrNrGes1 = src.HAdrNrGes1
            If .HAdrNrGes2 = "" Then .HAdrNrGes2 = src.HAdrNrGes2
            If .HAdrNrGes3 = "" Then .HAdrNrGes3 = src.HAdrNrGes3

            If .DokumentTyp = "" Then .DokumentTyp = src.DokumentTyp
            If .Benutzerfeld1 = "" Then .Benutzerfeld1 = src.Benutzerfeld1
            If .Benutzerfeld2 = "" Then .Benutzerfeld2 = src.Benutzerfeld2
            If .Benutzerfeld3 = "" Then .Benutzerfeld3 = src.Benutzerfeld3
            If .Benutzerfeld4 = "" Then .Benutzerfeld4 = src.Benutzerfeld4
            If .Benutzerfeld5 = "" Then .Benutzerfeld5 = src.Benutzerfeld5

            If .Kategorie = "" Then .Kategorie = src.Kategorie
            ' Privat is always taken from the source, whatever the caller set.
            .Privat = src.Privat

            ' A nonzero StrukturFix wins for the folder; for example, StrukturFix 0 with
            ' VerzeichnisId 17 gives OrdnerId 17.
            If Not src.StrukturFix = 0 Then
                .OrdnerId = src.StrukturFix
            Else
                .OrdnerId = src.VerzeichnisId
            End If

            ' The source item's relations are rebuilt as new objects and appended after the ones
            ' CloneRelations copied, so the new entry holds both sets.
            For Each oRelation In src.Relations(Me, True)
                Dim oNewRelation As New clsArchivRelation
                oNewRelation.BezugsArt = oRelation.BezugsArt
                oNewRelation.BezugsBemerkung = oRelation.BezugsBemerkung
                oNewRelation.BezugsNr = oRelation.BezugsNr
                oNewRelation.ErstelltAm = oRelation.ErstelltAm
                oNewRelation.ErstelltVon = oRelation.ErstelltVon
                .WeitereBezuege.Add(oNewRelation)
            Next

        End With
    End Sub


    ''' <summary>
    ''' Replaces the destination's relation collection with a new one and copies each of the
    ''' source's relations into a fresh object with the same five fields. Later changes to the new
    ''' entry's relations therefore never reach the caller's objects.
    ''' </summary>
    Private Sub CloneRelations(ByRef oSource As clsNeuanlageInfos, ByRef oDestination As clsNeuanlageInfos)
        oDestination.WeitereBezuege = New clsArchivRelations
        For Each oRelation In oSource.WeitereBezuege.ItemList
            Dim oNewRelation As New clsArchivRelation
            oNewRelation.BezugsArt = oRelation.BezugsArt
            oNewRelation.BezugsBemerkung = oRelation.BezugsBemerkung
            oNewRelation.BezugsNr = oRelation.BezugsNr
            oNewRelation.ErstelltAm = oRelation.ErstelltAm
            oNewRelation.ErstelltVon = oRelation.ErstelltVon
            oDestination.WeitereBezuege.ItemList.Add(oNewRelation)
        Next
    End Sub

    ''' <summary>
    ''' Copies each public instance property value from src to the property of the same name on
    ''' dest, but only when both declare exactly the same type. A property without a match, or with
    ''' any other type, is skipped. Nothing is copied when dest is Nothing.
    ''' </summary>
    Private Sub Clone(ByVal src As Object, ByVal dest As Object)
        If dest Is Nothing Then Exit Sub
        Dim srcType As Type = src.[GetType]
        Dim destType As Type = dest.[GetType]
        Dim properties As System.Reflection.PropertyInfo() = srcType.GetProperties((System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public) Or System.Reflection.BindingFlags.GetProperty)
        For Each prop As System.Reflection.PropertyInfo In properties
            Dim tmp = destType.GetProperty(prop.Name, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.SetField)
            If Not tmp Is Nothing Then
                If tmp.PropertyType Is prop.PropertyType Then
                    tmp.SetValue(dest, prop.GetValue(src, Nothing), System.Reflection.BindingFlags.[Default], Nothing, Nothing, Nothing)
                End If
            End If
        Next
    End Sub
#End Region

End Class
