' Exports one archived file revision into a configured drop folder, together with an XML sidecar
' that carries mapped metadata. The shared mapping document, drop folder and folder filter are
' read once per process into shared fields. Each instance caches its client's Mandant node and the
' field relations built from it. ExportDWArchivDateienTransactionSafe first applies the folder
' filter, then calls ReadArchivMetaData, which fills the Wert of every cached relation from one
' joined archive row, sometimes looking up addresses, Regie or maintenance data. The export then
' writes those values into the XML, copies the file under a timestamped name, and records both new
' paths for the caller.
Imports System.Web
Imports System.IO

''' <summary>
''' Klasse zur Dokumentation der Metadaten für die Dokuware-Schnittstelle
''' </summary>
Public Class clsALVEDOR2DWMapping
#Region "private Membervariables"
    ''' <summary>
    ''' Both are created by db_archiv_oeffnen and released in the Finally block of
    ''' ReadArchivMetaData, so they only hold live objects during one metadata read.
    ''' </summary>
    Dim db_archiv As ALVEDOR.Basics.bnNETDbConn.clsConnDB 'Recordset für Archiv
    Dim rs_archiv As ALVEDOR.Basics.bnNETDbConn.clsConnRS
    ''' <summary>
    ''' Built once per instance. ReadArchivMetaData writes Wert into these same objects and the
    ''' export reads them back, so the list must stay the same between the two calls.
    ''' </summary>
    Dim _Relations As List(Of clsALVEDOR2DWRelation) = Nothing
    ''' <summary>
    ''' Nothing means the lookup has not run yet or found no match, so a missing Mandant node is
    ''' searched for again on every access.
    ''' </summary>
    Dim _oXMLMapping As Xml.XmlNode = Nothing
#End Region

#Region "Eigenschaften, Ereignisse, Methoden"

#Region "properties"
    Public Property AusgabePfad As String

    ReadOnly Property ArchivGuid() As String
        Get
            ' Throws if the Mandant node or its ArchivGuid attribute is missing, because the
            ' attribute indexer then returns Nothing; the export reads this only after checking
            ' oXMLMapping.
            Return oXMLMapping.Attributes("ArchivGuid").InnerText
        End Get
    End Property

#Region "shared properties"
    'Infodatei, aus der das Mapping gelesen wird
    Private Shared _oXMLMappings As Xml.XmlDocument = Nothing
    ''' <summary>
    ''' Shared by all instances and all clients in the process. The field is assigned only after a
    ''' successful load, so a missing file or invalid XML throws and the load is tried again on the
    ''' next access.
    ''' </summary>
    Private Shared ReadOnly Property oXMLMappings() As Xml.XmlDocument
        Get
            If _oXMLMappings Is Nothing Then
                Const DatName As String = "ALVEDOR2DWMapping.xml"
                Dim oDoc As Xml.XmlDocument

                oDoc = New Xml.XmlDocument

                'Mapping-Datei aus Vorlagen-Dir lesen
                Dim sAppPath As String = Common.bnNETBasis.clsBnNETInit.AppPath
                ' AppPath is joined without a separator, so it must already end with one for the
                ' path to reach the Vorlagen subfolder.
                Dim sDatnam As String = sAppPath & "Vorlagen\" & DatName
                Dim oReader As System.IO.TextReader
                Dim oContent As String

                If System.IO.File.Exists(sDatnam) Then
                    oReader = New System.IO.StreamReader(sDatnam)
                    oContent = oReader.ReadToEnd
                    oReader.Close()
                    ' A parse error propagates from here before _oXMLMappings is assigned, so
                    ' nothing is cached.
                    oDoc.LoadXml(oContent)
                    _oXMLMappings = oDoc

                Else
                    Throw New Exception(My.Resources.txtNachrichten.ALVEDOR2DWEx1)
                End If

            End If
            Return _oXMLMappings
        End Get
    End Property


    ''' <summary>
    ''' "NN" marks a value that has not been read yet. The setting is read once per process, so
    ''' later changes to it take effect only after a restart.
    ''' </summary>
    Shared _Dokuwarepfad As String = "NN"
    Public Shared ReadOnly Property DokuwarePfad() As String
        Get


            'Spezielles Verzeichnis zurückliefern 
            'Pfad aus Einstellungen einlesen
            If _Dokuwarepfad = "NN" Then
                Dim DB As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                DB.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ' Passes an empty default. The result becomes the target folder that GetNewName
                ' prefixes to every exported file name.
                _Dokuwarepfad = DB.GetEinstellungen("Archiv", "Dokuwarepfad", "")
            End If

            Return _Dokuwarepfad
        End Get
    End Property

    ''' <summary>
    ''' Same read-once pattern as DokuwarePfad, with its own setting key and the same "NN" marker.
    ''' </summary>
    Shared _DokuwaretpfDwSearchPfad As String = "NN"
    Public Shared ReadOnly Property DokuwaretpfDwSearchPfad() As String
        Get


            'Spezielles Verzeichnis zurückliefern 
            'Pfad aus Einstellungen einlesen
            If _DokuwaretpfDwSearchPfad = "NN" Then
                Dim DB As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                DB.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                _DokuwaretpfDwSearchPfad = DB.GetEinstellungen("Archiv", "DokuwaretpfDwSearchPfad", "")
            End If

            Return _DokuwaretpfDwSearchPfad
        End Get
    End Property

    ''' <summary>
    ''' Nothing means the filter has not been read; once built, the list is kept for the whole
    ''' process.
    ''' </summary>
    Shared _ArchivOrdner As List(Of Integer) = Nothing
    Public Shared ReadOnly Property ArchivOrdner() As List(Of Integer)
        Get
            'Welche Archivteile werden über die Schnittstelle exportiert?
            'Filter aus Einstellungen einlesen ( 0=Alle oder z.B. 110,120)
            If _ArchivOrdner Is Nothing Then
                _ArchivOrdner = New List(Of Integer)
                Dim DB As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                DB.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ' Examples: "110,120" gives [110, 120], "110,abc,120" gives [110, 120], and "0"
                ' gives [0], which the export treats as all folders.
                Dim sOrdner As String = DB.GetEinstellungen("Archiv", "Dokuwarefilter", "")
                ' An empty setting leaves the list empty. The export then finds neither 0 nor the
                ' item's StrukturFix in it and skips every item, returning True.
                If sOrdner <> "" Then
                    'muss komma separiert sein
                    If sOrdner = "999" Then
                        _ArchivOrdner.Add(999)
                    Else
                        For Each zahl As String In sOrdner.Split(","c)
                            ' Parts that are not numeric are dropped silently rather than failing
                            ' the whole filter.
                            If IsNumeric(zahl) Then
                                _ArchivOrdner.Add(CInt(zahl))
                            End If
                        Next
                    End If
                End If
            End If
            'nur 0 =alle
            'ansonsten das was in der Einstellung steht
            Return _ArchivOrdner
        End Get
    End Property


    Public ReadOnly Property Relations() As List(Of clsALVEDOR2DWRelation)
        Get
            ' Each field child of the Mandant node becomes one relation. Their document order
            ' becomes the order of the field elements in the exported XML.
            If _Relations Is Nothing Then
                _Relations = New List(Of clsALVEDOR2DWRelation)
                Dim Knoten As String = "field"
                If Not oXMLMapping Is Nothing Then
                    ' The relative path "field" selects only direct children of the Mandant node.
                    ' When oXMLMapping is Nothing, an empty list is cached for this instance.
                    For Each oKnoten As Xml.XmlNode In oXMLMapping.SelectNodes(Knoten)
                        Dim oRelation As New clsALVEDOR2DWRelation
                        oRelation.bWeitere = False
                        ' dwindex is required: without it the attribute is Nothing, so InnerText
                        ' throws and the whole getter fails.
                        oRelation.dwindex = CInt(oKnoten.Attributes("dwindex").InnerText)
                        If Not oKnoten.Attributes("Trenntext") Is Nothing Then
                            oRelation.TrennText = oKnoten.Attributes("Trenntext").InnerText
                        End If

                        ' Example: text "ArchivHeader.Betreff;ArchivHeader.Bemerkung" gives the
                        ' main field ArchivHeader.Betreff, bWeitere True and WeitereList
                        ' [ArchivHeader.Bemerkung]. Empty text leaves the field name at its
                        ' default.
                        Dim sVorwerte As String = oKnoten.InnerText
                        If sVorwerte.Length > 0 Then
                            Dim sVorwertArray() As String = oKnoten.InnerText.Split(";"c)
                            oRelation.ALVEDORTablenameDotFieldName = sVorwertArray(0)
                            If sVorwertArray.Length > 1 Then
                                oRelation.bWeitere = True
                                For i As Integer = 1 To sVorwertArray.Length - 1
                                    oRelation.WeitereList.Add(sVorwertArray(i))
                                Next
                            End If
                        End If
                        _Relations.Add(oRelation)
                    Next
                End If
            End If
            Return _Relations
        End Get
    End Property


    ''' <summary>
    ''' Sucht nach einem Mapping im XML-Dokument, dann holt es sich von dort alle Maps
    ''' </summary>
    ReadOnly Property oXMLMapping() As Xml.XmlNode
        Get
            ' Example: FirmenID "01" gives //Mandant[@Name = "01"]. An empty FirmenID selects a
            ' Mandant whose Name attribute exists but is empty.
            If _oXMLMapping Is Nothing Then
                Dim sPath As String = ""
                If String.IsNullOrEmpty(Common.bnNETBasis.clsBnNETInit.FirmenID) Then
                    sPath = "//Mandant[@Name[not(string())]]"
                Else
                    sPath = "//Mandant[@Name = """ & Common.bnNETBasis.clsBnNETInit.FirmenID & """]"
                End If
                ' Takes the first match in document order. Returns Nothing when no Mandant
                ' matches, and the result is then not cached.
                _oXMLMapping = oXMLMappings.SelectSingleNode(sPath)
            End If
            Return _oXMLMapping
        End Get
    End Property
#End Region

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Returns True both when the item is filtered out and when it was exported. Returns False when
    ''' reading metadata fails or no Mandant mapping exists, and throws when the source file is
    ''' missing. Created paths go into oTransactionFileList so the caller can remove them again.
    ''' </summary>
    Function ExportDWArchivDateienTransactionSafe(ByVal lArchivFilesRevisionID As Long, ByVal sFullDateiname As String, ByRef oArchivItem As clsArchivItem, ByRef oArchivSvr As clsbnNETArchivSrv, ByRef objConnDB As ALVEDOR.Basics.bnNETDbConn.clsConnDB, ByRef oTransactionFileList As List(Of String)) As Boolean
        'exportiere die Daten, wenn der Strukturfix bei einem Ordner vorhanden ist
        If clsALVEDOR2DWMapping.ArchivOrdner.Contains(0) OrElse clsALVEDOR2DWMapping.ArchivOrdner.Contains(oArchivItem.StrukturFix) Then
            'Exportiert die Daten
        Else
            Return True
        End If

        'Einlesen der Metadaten
        If Not ReadArchivMetaData(lArchivFilesRevisionID, objConnDB) Then
            Return False
        End If
        ' With no mapping, Relations is an empty list, so nothing fails above. This check stops
        ' the export before ArchivGuid would throw on the missing node.
        If oXMLMapping Is Nothing Then
            'Es gibt ein Mapping, aber für diese Firmen-ID gibt es keine Mapping 
            Return False
        End If

        ' A missing source file throws instead of returning False, so the caller's exception
        ' handling decides what happens.
        If Not System.IO.File.Exists(sFullDateiname) Then
            Throw New Exception(My.Resources.txtNachrichten.ALVEDOR2DWNoTemp)
        End If

        ' Resulting shape: an XML declaration, then fileimport with metadata(type, spec,
        ' barcodeid) holding one field per relation, and files/file/filename holding the target
        ' path.
        Dim oNewXMLDoc = New System.Xml.XmlDocument

        ' The begin document tag <xml ....>
        Dim xmldecl As System.Xml.XmlDeclaration
        xmldecl = oNewXMLDoc.CreateXmlDeclaration("1.0", Nothing, Nothing)
        oNewXMLDoc.AppendChild(xmldecl)
        Dim oRootElement As Xml.XmlElement
        oRootElement = oNewXMLDoc.CreateElement("fileimport")
        Dim oMetaData As Xml.XmlElement
        oMetaData = oNewXMLDoc.CreateElement("metadata")
        oMetaData.SetAttribute("type", "dwgapi")
        oMetaData.SetAttribute("spec", ArchivGuid)
        oMetaData.SetAttribute("barcodeid", "0")
        oRootElement.AppendChild(oMetaData)
        ' Values are written as CDATA, so characters such as < or & in archive data stay literal
        ' and are not parsed as markup.
        For Each oRel As clsALVEDOR2DWRelation In Relations
            Dim oField As Xml.XmlElement
            oField = oNewXMLDoc.CreateElement("field")
            oField.SetAttribute("dwindex", CStr(oRel.dwindex))
            Dim oFData As Xml.XmlCDataSection
            oFData = oNewXMLDoc.CreateCDataSection(oRel.Wert)
            oField.AppendChild(oFData)
            oMetaData.AppendChild(oField)
        Next
        ' The root is attached after its metadata child was filled. The document therefore holds
        ' the declaration first and then the root.
        oNewXMLDoc.AppendChild(oRootElement)
        Dim oFiles As Xml.XmlElement
        oFiles = oNewXMLDoc.CreateElement("files")
        oRootElement.AppendChild(oFiles)
        Dim oFile As Xml.XmlElement
        oFile = oNewXMLDoc.CreateElement("file")
        oFiles.AppendChild(oFile)
        Dim FileName As Xml.XmlElement
        FileName = oNewXMLDoc.CreateElement("filename")
        oFile.AppendChild(FileName)
        Dim sNewFilename As String
        Dim sExtension As String = ""
        ' GetNewName returns the target path without an extension and hands the extension back
        ' through the ByRef argument. The copy and the .xml file share that base name.
        sNewFilename = GetNewName(sFullDateiname, sExtension)
        ' The filename element holds the full target path of the copy, not only the file name.
        FileName.AppendChild(oNewXMLDoc.CreateCDataSection(sNewFilename & sExtension))

        ' File.Copy without overwrite throws if the target already exists. Each path is added to
        ' the list only after its step succeeded, so a failing Save leaves only the copy listed.
        System.IO.File.Copy(sFullDateiname, sNewFilename & sExtension)
        oTransactionFileList.Add(sNewFilename & sExtension)
        oNewXMLDoc.Save(sNewFilename & ".xml")
        oTransactionFileList.Add(sNewFilename & ".xml")

        ' The marker is saved through objConnDB, the same connection that ReadArchivMetaData
        ' queried.
        oArchivItem.Benutzerfeld4 = "Docuware"
        oArchivSvr.updateArchivItemTransactionSafe(oArchivItem, objConnDB)

        Return True
    End Function

    Private Function GetNewName(ByVal sDateiname As String, ByRef sExtension As String) As String
        ' FileInfo.Extension includes the dot and covers only the last one. "Archiv.tar.gz" gives
        ' ".gz" and the base "Archiv.tar". A name without a dot gives "" and keeps the whole name.
        Dim oFile As New IO.FileInfo(sDateiname)
        sExtension = oFile.Extension
        Dim lSroh As Long = oFile.Extension.Length
        Dim sAktuell As String = oFile.Name.Substring(0, CInt(oFile.Name.Length - lSroh))
        ' Example: "C:\Temp\Rechnung.pdf" with DokuwarePfad "D:\DW" gives
        ' "D:\DW\Rechnung_<yyyy_MM_dd__HH_mm_ss_fff>__<n>" and sExtension ".pdf". The caller adds
        ' ".pdf" for the copy and ".xml" for the metadata. The stamp includes seconds, and n
        ' is 1 to 998.
        Return DokuwarePfad & "\" & sAktuell & "_" & Now.ToString("yyyy_MM_dd__HH_mm_ss_fff") & "__" & RandomNumber(999).ToString
    End Function

    Private Shared ReadOnly _Generator As New Random()
    ''' <summary>
    ''' The SyncLock serializes access, because instance methods of System.Random are not safe for
    ''' concurrent use.
    ''' </summary>
    Private Function RandomNumber(ByVal n As Integer) As Integer
        ' The upper bound of Random.Next is exclusive, so RandomNumber(999) returns 1 to 998. One
        ' generator is shared by all calls, so consecutive calls continue one sequence.
        Dim generator As Random = _Generator
        SyncLock generator
            Return generator.Next(1, n)
        End SyncLock
    End Function

    ''' <summary>
    ''' Turns DBNull into "" and everything else into its ToString text. A Nothing argument would
    ''' throw on ToString.
    ''' </summary>
    Private Function ccStr(ByRef o As Object) As String
        If o Is DBNull.Value Then
            Return ""
        Else
            Return o.ToString
        End If
    End Function

    ''' <summary>
    ''' Opens the archive database at the path from the settings. Errors are logged rather than
    ''' rethrown, so the caller continues and rs_archiv is bound to db_archiv either way.
    ''' </summary>
    Private Sub db_archiv_oeffnen(Optional ByVal bReadonly As Boolean = True)
        db_archiv = New ALVEDOR.Basics.bnNETDbConn.clsConnDB

        rs_archiv = New ALVEDOR.Basics.bnNETDbConn.clsConnRS

        Dim errCode As Short

        'Datenbank öffnen
        'Bestimmen des Datenbankpfads
        Try
            Dim sDBVerz As String = ""
            Using DB As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                DB.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                sDBVerz = DB.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.ArchivDB)
            End Using

            ' Read-only unless the caller passes False; the only call here passes True.
            db_archiv.OpenDatabase(sDBVerz, errCode, bReadonly, "", "")
        Catch ex As Exception
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler", My.Resources.txtNachrichten.DokuwareFehler & My.Resources.txtNachrichten.clsArchivSrvErr20, MessageBoxIcon.Hand)
        End Try

        rs_archiv.Database = db_archiv

    End Sub
    ''' <summary>
    ''' Befüllt diese Instanz mit den Metadaten
    ''' </summary>
    Private Function ReadArchivMetaData(ByVal lArchivFilesRevisionID As Long, ByRef objConnDB As ALVEDOR.Basics.bnNETDbConn.clsConnDB) As Boolean


        ' Queries the joined row for one revision and sets Wert on every relation. Any exception,
        ' including an unknown field name, is logged and gives False. The method returns True
        ' otherwise, even when no row matches.
        Try

            rs_archiv = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            ' db_archiv_oeffnen replaces rs_archiv again and binds it to db_archiv. The next line
            ' rebinds it to objConnDB, so the query runs on the caller's connection, and db_archiv
            ' is only closed in Finally.
            db_archiv_oeffnen(True)

            rs_archiv.Database = objConnDB

            ' Every column is aliased as Table_Column. The generic mapping below depends on this,
            ' because it turns "Table.Column" into that alias. The left joins give one row per
            ' linked folder.
            Dim SQL As String = "SELECT ArchivFilesRevision.[ID] as ArchivFilesRevision_ID," _
                                     & "ArchivFilesRevision.fkArchivFiles as ArchivFilesRevision_fkArchivFiles," _
                                     & "ArchivFilesRevision.fkArchive as ArchivFilesRevision_fkArchive," _
                                     & "ArchivFilesRevision.Revision as ArchivFilesRevision_Revision," _
                                     & "ArchivFilesRevision.Dateiname as ArchivFilesRevision_Dateiname," _
                                     & "ArchivFilesRevision.DateiLfdNr as ArchivFilesRevision_DateiLfdNr," _
                                     & "ArchivFilesRevision.Dateiendung as ArchivFilesRevision_Dateiendung," _
                                     & "ArchivFilesRevision.ZipName as ArchivFilesRevision_ZipName," _
                                     & "ArchivFilesRevision.ZipLocked as ArchivFilesRevision_ZipLocked," _
                                     & "ArchivFilesRevision.Bemerkung as ArchivFilesRevision_Bemerkung," _
                                     & "ArchivFilesRevision.NurLinkURL as ArchivFilesRevision_NurLinkURL," _
                                     & "ArchivFilesRevision.Alt as ArchivFilesRevision_Alt," _
                                     & "ArchivFilesRevision.AltURL as ArchivFilesRevision_AltURL," _
                                     & "ArchivFilesRevision.AltInfo as ArchivFilesRevision_AltInfo," _
                                     & "ArchivFilesRevision.ErstelltVon as ArchivFilesRevision_ErstelltVon," _
                                     & "ArchivFilesRevision.ErstelltAm as ArchivFilesRevision_ErstelltAm," _
                                     & "ArchivHeader.ID as ArchivHeader_ID," _
                                     & "ArchivHeader.Betreff as ArchivHeader_Betreff," _
                                     & "ArchivHeader.Bemerkung as ArchivHeader_Bemerkung," _
                                     & "ArchivHeader.DokumentTyp as ArchivHeader_DokumentTyp," _
                                     & "ArchivHeader.StrukturFix as ArchivHeader_StrukturFix," _
                                     & "ArchivHeader.HVorgangsArt as ArchivHeader_HVorgangsArt," _
                                     & "ArchivHeader.HVorgangsNr as ArchivHeader_HVorgangsNr," _
                                     & "ArchivHeader.HAdrNrGes1 as ArchivHeader_HAdrNrGes1," _
                                     & "ArchivHeader.HAdrNrGes2 as ArchivHeader_HAdrNrGes2," _
                                     & "ArchivHeader.HAdrNrGes3 as ArchivHeader_HAdrNrGes3," _
                                     & "ArchivHeader.HBezugsArt1 as ArchivHeader_HBezugsArt1," _
                                     & "ArchivHeader.HBezugsNr1 as ArchivHeader_HBezugsNr1," _
                                     & "ArchivHeader.HBezugsArt2 as ArchivHeader_HBezugsArt2," _
                                     & "ArchivHeader.HBezugsNr2 as ArchivHeader_HBezugsNr2," _
                                     & "ArchivHeader.Kategorie as ArchivHeader_Kategorie," _
                                     & "ArchivHeader.Benutzerfeld1 as ArchivHeader_Benutzerfeld1," _
                                     & "ArchivHeader.Benutzerfeld2 as ArchivHeader_Benutzerfeld2," _
                                     & "ArchivHeader.Benutzerfeld3 as ArchivHeader_Benutzerfeld3," _
                                     & "ArchivHeader.Benutzerfeld4 as ArchivHeader_Benutzerfeld4," _
                                     & "ArchivHeader.Benutzerfeld5 as ArchivHeader_Benutzerfeld5," _
                                     & "ArchivHeader.Privat as ArchivHeader_Privat," _
                                     & "ArchivHeader.ManuellArchiviert as ArchivHeader_ManuellArchiviert," _
                                     & "ArchivHeader.Geloescht as ArchivHeader_Geloescht," _
                                     & "ArchivHeader.GeaendertVon as ArchivHeader_GeaendertVon," _
                                     & "ArchivHeader.GeaendertAm as ArchivHeader_GeaendertAm," _
                                     & "ArchivHeader.ErstelltVon as ArchivHeader_ErstelltVon," _
                                     & "ArchivHeader.ErstelltAm as ArchivHeader_ErstelltAm, ArchivVerzeichnis.Bezeichnung as ArchivVerzeichnis_Bezeichnung " _
                                     & "FROM  (((ArchivHeader INNER JOIN " _
                                     & "               ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) INNER JOIN " _
                                     & "               ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) left join " _
                                     & "                ArchivVerzeichnisLink ON ArchivVerzeichnisLink.fkArchivHeader = ArchivHeader.ID) left join " _
                                     & "                ArchivVerzeichnis ON ArchivVerzeichnis.ID = ArchivVerzeichnisLink.fkArchivVerzeichnis  " _
                                     & "  where ArchivFilesRevision.ID=" & lArchivFilesRevisionID.ToString()

            rs_archiv.SQL(SQL, "Archiv", 0, 0)

            ' Only the first row is used. For a header linked to several folders, the folder name
            ' comes from whichever row the database returns first.
            rs_archiv.MoveFirst()
            Dim sAbschnitt As String
            Dim sBereich As String
            Dim sVorgangsart As String
            Dim sVorgangsnr As String
            Dim sBezugsnr As String
            ' Relations is cached per instance, so without this reset the values of a previously
            ' exported revision would remain.
            For Each oRel As clsALVEDOR2DWRelation In Relations
                oRel.Wert = ""
            Next
            ' If the revision ID matches no row, every Wert stays empty and the method still returns True.
            If Not rs_archiv.EOF Then
                sAbschnitt = ""
                sBereich = ""
                sVorgangsart = ccStr(rs_archiv.Field("ArchivHeader_HVorgangsArt"))
                sVorgangsnr = ccStr(rs_archiv.Field("ArchivHeader_HVorgangsNr"))
                sBezugsnr = ""
                'Bezugsart und Nr 1 auslesen
                If ccStr(rs_archiv.Field("ArchivHeader_HBezugsArt1")) = "3" Then
                    sBezugsnr = ccStr(rs_archiv.Field("ArchivHeader_HBezugsNr1"))
                Else
                    If ccStr(rs_archiv.Field("ArchivHeader_HBezugsArt2")) = "3" Then
                        sBezugsnr = ccStr(rs_archiv.Field("ArchivHeader_HBezugsNr2"))
                    End If
                End If

                For Each oRel As clsALVEDOR2DWRelation In Relations

                    ' Only the exact uppercase "X0" matches here, while the other codes are
                    ' compared after ToUpper.
                    If oRel.ALVEDORTablenameDotFieldName = "X0" Then
                        'Kundennummer
                        Dim sAdrnr As String = ccStr(rs_archiv.Field("ArchivHeader_HAdrNrGes1"))
                        If sAdrnr.Length > 0 Then
                            Dim oAdrSvr As New ALVEDOR.Adressverwaltung.bnNETAdrSrv.clsNETAdrSrv
                            oAdrSvr.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.FirmenID & vbTab & Common.bnNETBasis.clsBnNETInit.BenutzerID, False, False)
                            Dim oAdressen As New ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen(oAdrSvr)

                            ' Uses the DebitKreditNr of the first address found. Wert stays ""
                            ' when HAdrNrGes1 is empty or nothing is found.
                            oAdressen.Find(sAdrnr, 2)
                            If oAdressen.Count > 0 Then
                                oRel.Wert = oAdressen.Item(0).DebitKreditNr
                            End If
                        End If
                    ElseIf oRel.ALVEDORTablenameDotFieldName.ToUpper = "X1" Then
                        'ALVEDOR-Vorgangsnr
                        'ALVEDOR-Vorgangsart 0=Regie, =1Projekt, 2=Wartung
                        If sVorgangsart = "1" And sVorgangsnr.Length > 0 Then
                            Dim sNummern() As String = sVorgangsnr.Split("."c)
                            oRel.Wert = sNummern(0) 'Projektnummer ohne erweiterung
                        Else
                            ' GetVorgangsdaten writes ZuProjNr into sAbschnitt through ByRef, and
                            ' its Boolean result is discarded. For other kinds, an empty number or
                            ' no row, sAbschnitt keeps its previous value. sBezugsnr is passed as
                            ' the maintenance order number.
                            Call GetVorgangsdaten(sVorgangsart, sVorgangsnr, sAbschnitt, sBezugsnr)
                            oRel.Wert = sAbschnitt
                        End If
                    ElseIf oRel.ALVEDORTablenameDotFieldName.ToUpper = "X2" Then
                        'ALVEDOR-Bereiche
                        If sVorgangsart = "0" Or sVorgangsart = "1" Or sVorgangsart = "2" Then
                            oRel.Wert = sBereich
                        End If

                    ElseIf oRel.ALVEDORTablenameDotFieldName.ToUpper = "X3" Then
                        'Kommissionsnr
                        If sVorgangsart = "2" Then
                            oRel.Wert = sBereich
                        End If
                    ElseIf oRel.ALVEDORTablenameDotFieldName.ToUpper = "XOK" Then
                        ' Set only when a row was found, because this loop sits inside the EOF
                        ' check.
                        oRel.Wert = "OK"
                    ElseIf oRel.ALVEDORTablenameDotFieldName.ToUpper = "X4" Then
                        'Vertragsnr
                        If ccStr(rs_archiv.Field("ArchivHeader_HBezugsArt1")) = "20" Or ccStr(rs_archiv.Field("ArchivHeader_HBezugsArt2")) = "20" Then
                            Dim sWartungsvertragsnr As String = ""
                            If ccStr(rs_archiv.Field("ArchivHeader_HBezugsArt1")) = "20" Then
                                oRel.Wert = ccStr(rs_archiv.Field("ArchivHeader_HBezugsNr1"))
                            ElseIf ccStr(rs_archiv.Field("ArchivHeader_HBezugsArt2")) = "20" Then
                                oRel.Wert = ccStr(rs_archiv.Field("ArchivHeader_HBezugsNr2"))
                            End If
                        End If
                    ElseIf oRel.ALVEDORTablenameDotFieldName.ToUpper = "X5" Then

                        'StrukturFix, Documenttyp (Rechnung, Angebot, Kassenbeleg...)
                        If rs_archiv.Field("ArchivHeader_StrukturFix") IsNot DBNull.Value Then
                            Dim lStruktur As Integer = CInt(rs_archiv.Field("ArchivHeader_StrukturFix"))
                            ' Example: -135 gives "Eingangsrechnungen". An unlisted value such as
                            ' 5 falls to Case Else.
                            Select Case lStruktur
                                Case -100
                                    oRel.Wert = "Angebote"
                                Case -110
                                    oRel.Wert = "Rechnungen"
                                Case -120
                                    oRel.Wert = "Lieferscheine"
                                Case -130
                                    oRel.Wert = "Gutschriften"
                                Case -135
                                    oRel.Wert = "Eingangsrechnungen"
                                Case -140
                                    oRel.Wert = "Auftragsbestätigungen"
                                Case -150
                                    oRel.Wert = "Montageaufträge"
                                Case -160
                                    oRel.Wert = "Leistungsverzeichnisse"
                                Case -165
                                    oRel.Wert = "Anlagen Leistungsverzeichnis"
                                Case -170
                                    oRel.Wert = "Mahnungen"
                                Case -180
                                    oRel.Wert = "Bestellungen"
                                Case -190
                                    oRel.Wert = "Wartungsverträge"
                                Case -200
                                    oRel.Wert = "Kassenbelege"
                                Case -220
                                    oRel.Wert = "Arbeitszeitberichte"
                                Case -1000
                                    oRel.Wert = "Sonstiges"
                                Case Else
                                    ' Uses the linked folder's name, for example 5 with folder
                                    ' "Verträge" gives "Verträge". "Sonstiges" is used when no
                                    ' folder is linked or its name is empty.
                                    If Not rs_archiv.Field("ArchivVerzeichnis_Bezeichnung") Is DBNull.Value AndAlso _
                                        Not rs_archiv.Field("ArchivVerzeichnis_Bezeichnung").ToString = "" Then

                                        oRel.Wert = rs_archiv.Field("ArchivVerzeichnis_Bezeichnung").ToString
                                    Else
                                        oRel.Wert = "Sonstiges"
                                    End If
                            End Select
                        End If
                    Else
                        'auflösen der Feldnamen KWPTABELLE.KWPCOLUMN
                        Dim obj As Object
                        Try
                            ' Example: "ArchivHeader.Betreff" reads the column alias
                            ' ArchivHeader_Betreff. An unknown alias is rethrown with the
                            ' configured name, then caught by the outer Catch, logged, and turned
                            ' into False.
                            Dim spalten As String = oRel.ALVEDORTablenameDotFieldName.Replace(".", "_")
                            obj = rs_archiv.Field(spalten)
                            oRel.Wert = ccStr(obj)
                        Catch ex As Exception
                            Throw New Exception("Fehler beim Auslesen von " & oRel.ALVEDORTablenameDotFieldName & ". " & "Überprüfen Sie die Richtigkeit des Feldnamens." & ex.Message)
                        End Try
                        ' Additional fields are appended with TrennText only when they are
                        ' non-empty. With " - " as separator: Betreff "Angebot" with Bemerkung ""
                        ' gives "Angebot", and with "dringend" it gives "Angebot - dringend".
                        If oRel.bWeitere Then
                            For Each sVal As String In oRel.WeitereList
                                Dim sTmp As String
                                sTmp = ccStr(rs_archiv.Field(sVal.Replace(".", "_")))
                                If sTmp.Length > 0 Then
                                    oRel.Wert = oRel.Wert & oRel.TrennText & ccStr(rs_archiv.Field(sVal.Replace(".", "_")))
                                End If
                            Next
                        End If
                    End If
                Next
            End If

            Return True

        Catch ex As Exception
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler", My.Resources.txtNachrichten.DokuwareFehler & My.Resources.txtNachrichten.clsArchivSrvErr20, MessageBoxIcon.Hand)
            Return False
        Finally
            ' Runs on every return path, including the False from the Catch. Setting both fields
            ' to Nothing means the instance holds no open archive connection between calls.
            If Not (rs_archiv Is Nothing) Then
                rs_archiv.Dispose()
                rs_archiv = Nothing
            End If
            If Not (db_archiv Is Nothing) Then
                db_archiv.CloseDatabase()
                db_archiv.Dispose()
                db_archiv = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Fills sZuProjNr only when a matching row exists. Returns False only when opening the
    ''' database or querying fails. For kinds other than "0" or "2", or an empty number, it does
    ''' nothing and returns True.
    ''' </summary>
    Private Function GetVorgangsdaten(ByVal sVorgangsart As String, ByVal sVorgangsNr As String, ByRef sZuProjNr As String, ByVal WartungsauftragsNr As String) As Boolean
        Dim errCode As Short
        If sVorgangsart = "0" And sVorgangsNr.Length > 0 Then
            '--------------------------------------------------------------------------------
            ' Regieabschnitte, soweit sie schon bekannt sind
            '--------------------------------------------------------------------------------
            Dim RegieDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Dim RegieRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS


            Try
                Dim sDBVerz As String

                Try
                    sDBVerz = ""

                    Using DB As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                        DB.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                        sDBVerz = DB.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.RegieDB)
                    End Using

                    RegieDB.OpenDatabase(sDBVerz, errCode, True, "", "")
                Catch ex As Exception
                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler", My.Resources.txtNachrichten.DokuwareFehler & My.Resources.txtNachrichten.FehlerRegie, MessageBoxIcon.Hand)
                    Return False
                End Try
                RegieRS.Database = RegieDB

                ' Single quotes are doubled so they stay inside the SQL literal, for example
                ' R-12'3 becomes R-12''3.
                Dim sSQl As String = "Select ZuProjNr from Regie where ProjNr='" & sVorgangsNr.Replace("'", "''") & "'"
                RegieRS.SQL(sSQl, "Regie22", errCode, 0)
                RegieRS.MoveFirst()
                ' With no row, sZuProjNr keeps whatever value the caller passed in.
                If Not RegieRS.EOF Then
                    sZuProjNr = ccStr(RegieRS.Field("ZuProjNr"))
                    Return True
                End If

                Return True
            Catch ex As Exception
                Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler", My.Resources.txtNachrichten.DokuwareFehler & My.Resources.txtNachrichten.FehlerRegieLesen, MessageBoxIcon.Hand)
                Return False
            Finally
                ' The Finally block also runs after the Return False in the inner Catch, so the
                ' recordset and database are released even when opening failed.
                RegieRS.Dispose()
                RegieRS = Nothing



                RegieDB.CloseDatabase()
                RegieDB.Dispose()
                RegieDB = Nothing

            End Try
        ElseIf sVorgangsart = "2" And sVorgangsNr.Length > 0 Then
            '--------------------------------------------------------------------------------
            ' Projektabschnitte, soweit sie sich aus den Projektnummern ergeben
            '--------------------------------------------------------------------------------
            Dim ProjDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Dim ProjRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS

            Try
                Dim errCodeProject As Short
                Dim sDBVerz As String

                Try
                    sDBVerz = ""

                    Using DB As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                        DB.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                        sDBVerz = DB.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.ProjektDB)
                    End Using

                    ProjDB.OpenDatabase(sDBVerz, errCodeProject, True, "", "")
                Catch ex As Exception
                    Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler", My.Resources.txtNachrichten.DokuwareFehler & My.Resources.txtNachrichten.FehlerProjekt, MessageBoxIcon.Hand)
                    Return False
                End Try
                Dim bProjZugeordnet As Boolean = False
                ProjRS.Database = ProjDB
                Dim sSQL As String = ""

                ' With a maintenance order number, the project comes through that order and its
                ' plant. Without one, sVorgangsNr is used as the plant number directly.
                If Not WartungsauftragsNr = "" Then
                    'Abschnitt über den Wartungsauftrag, bzw. die Wartungsanlage finden.
                    sSQL = "Select Top 1 WartAnlagen.ZuProjNr as ZuProjNrAnlage , WartAuftraege.ZuProjNr from WartAnlagen " & _
                        " left outer join WartAuftraege on WartAuftraege.AnlagenNr=WartAnlagen.AnlagenNr " & _
                        " where WartAuftraege.auftragsnr='" & WartungsauftragsNr.Replace("'", "''") & "'"
                Else
                    sSQL = "Select Top 1 ZuProjNr from WartAnlagen where AnlagenNr='" & sVorgangsNr.Replace("'", "''") & "'"
                End If

                ProjRS.SQL(sSQL, "Projekt", errCodeProject, 0)
                ProjRS.MoveFirst()
                If Not ProjRS.EOF Then
                    ' The order's ZuProjNr is preferred. The plant's value is the fallback, read
                    ' only when an order number was given, because only that query selects the
                    ' ZuProjNrAnlage alias.
                    sZuProjNr = ccStr(ProjRS.Field("ZuProjNr"))
                    If sZuProjNr = "" And Not WartungsauftragsNr = "" Then
                        sZuProjNr = ccStr(ProjRS.Field("ZuProjNrAnlage"))
                    End If
                    If sZuProjNr.Length > 0 Then
                        bProjZugeordnet = True
                    End If
                End If

                If Not bProjZugeordnet Then
                End If

                Return True
            Catch ex As Exception
                Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler", My.Resources.txtNachrichten.DokuwareFehler & My.Resources.txtNachrichten.FehlerProjektLesen, MessageBoxIcon.Hand)
                Return False
            Finally
                ' Releases the project recordset and database on every path, including the early
                ' Return False.
                ProjRS.Dispose()
                ProjRS = Nothing

                ProjDB.CloseDatabase()
                ProjDB.Dispose()
                ProjDB = Nothing
            End Try
        End If
        ' Reached for any other kind, or an empty number, without touching sZuProjNr.
        Return True
    End Function
#End Region
#End Region
End Class
