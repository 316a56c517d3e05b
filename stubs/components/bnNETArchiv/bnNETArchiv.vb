' Stand-in for bnNETArchiv.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says with the
' archive server (001, clsbnNETArchivSrv) it is given or creates from the session: the archive window
' lists the documents of the display filter and in the take-over mode hands back the file of one, the
' new-document window archives the files given, the controls keep the defaults for a new document and
' list the documents of their filter. The OCR-service classes are the plain settings and status records.
Imports ALVEDOR.Archiv.bnNETArchivSrv

Namespace Global.ALVEDOR.Archiv.bnNETArchiv

    ''' <summary>The document list of the windows and the console, and the server of the session.</summary>
    Friend Module Archivtext

        Friend Function Liste(ByVal aItems As IEnumerable(Of clsArchivItem)) As String()
            Return aItems.Select(Function(i) i.ID & " " & i.Betreff & If(i.DokumentTyp = "", "", " (" & i.DokumentTyp & ")")).ToArray
        End Function

        ''' <summary>A server for the session (clsBnNETInit), as the component creates one when it is given none.</summary>
        Friend Function Server(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As clsbnNETArchivSrv
            Dim oSrv As New clsbnNETArchivSrv
            oSrv.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
            Return oSrv
        End Function

    End Module

    Public Class clsOCRDienstInstalliert

        Public dtErstkonfiguration As Date
        Public dtLetztekonfiguration As Date

        Public Sub New()
        End Sub

    End Class

    Public Class clsOCRDienstOptimierungDurchgefuehrt

        Public dtDienstLetzteOptimierung As Date

        Public Sub New()
        End Sub

    End Class

    Public Class clsOCRDienstStatus

        Public dtDienstLaeuft As Boolean
        Public dtDienstLetzterStart As Date
        Public dtDienstLetztesBeenden As Date

        Public Sub New()
        End Sub

    End Class

    Public Class clsOCRDienstSteuerung

        Public dt_WoVonStd As Integer
        Public dt_WoVonMin As Integer
        Public dt_WoBisStd As Integer
        Public dt_WoBisMin As Integer
        Public dt_SaVonStd As Integer
        Public dt_SaVonMin As Integer
        Public dt_SaBisStd As Integer
        Public dt_SaBisMin As Integer
        Public dt_SoVonStd As Integer
        Public dt_SoVonMin As Integer
        Public dt_SoBisStd As Integer
        Public dt_SoBisMin As Integer
        Public IndexOptimierungAktiv As Boolean
        Public IndexOptimierungArt As Integer
        Public IndexOptimierungWoechentlichTag As Integer
        Public IndexOptimierungUhrzeitStd As Integer
        Public IndexOptimierungUhrzeitMin As Integer

        Public Sub New()
        End Sub

    End Class

    Public Class clsbnNETArchiv

        Public Event ArchivFormClosed()
        Public Event ArchivNeuaufnahmeFormClosed()
        Public Event ArchivNeuaufnahme_VorUebernahme()
        Public Event ArchivFileUebernahme(ByVal sPfadZuDatei As String, iArchivFileRevisionId As Integer)

        Private m_oArchivSrv As clsbnNETArchivSrv

        Public Sub New()
        End Sub

        Public Sub New(ByVal p0 As clsbnNETArchivSrv)
            Me.Init(p0)
        End Sub

        Public Function Init(ByVal objbnNETArchivSrv As clsbnNETArchivSrv) As Boolean
            Komponente.Init(Me)
            m_oArchivSrv = objbnNETArchivSrv
            Return m_oArchivSrv IsNot Nothing
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Return Init(Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Return Init(oInit)
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Return Init(Server(sAppPath, sLoginInfo, bEigeneGrundDaten))
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
        End Function

        Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As clsEnums.enuFenstermodus, ByVal oInitAnzeigefilter As clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As clsInitNeuanlageDefault)
            ShowArchiv(bModal, eAnzeigeModus, oInitAnzeigefilter, oInitNeuanlageDefault, -1)
        End Sub

        ''' <summary>
        ''' Lists the documents of the filter (or the one document iArchivItemId). In the take-over mode a window
        ''' closed with OK hands back the newest revision of the first document's first file, unpacked.
        ''' </summary>
        Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As clsEnums.enuFenstermodus, ByVal oInitAnzeigefilter As clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As clsInitNeuanlageDefault, ByVal iArchivItemId As Integer)
            Dim aItems As List(Of clsArchivItem)
            If iArchivItemId > 0 Then
                aItems = m_oArchivSrv.getArchivItemsListByIDs(New List(Of Integer) From {iArchivItemId})
            Else
                aItems = m_oArchivSrv.getArchivItemsListAlle(If(oInitAnzeigefilter, New clsInitAnzeigefilter), -1, False)
            End If
            Dim bOk As Boolean = Komponente.Fenster(Me, "ShowArchiv", bModal, AddressOf Me.ArchivGeschlossen, "eAnzeigeModus", eAnzeigeModus, "oInitAnzeigefilter", oInitAnzeigefilter, "oInitNeuanlageDefault", oInitNeuanlageDefault, "Dokumente", Liste(aItems))
            If bModal AndAlso bOk AndAlso eAnzeigeModus = clsEnums.enuFenstermodus.Uebernahmemodus AndAlso aItems.Count > 0 Then
                For Each oFile As clsArchivFile In aItems(0).Files(m_oArchivSrv)
                    Dim oRevision As clsArchivFileRevision = oFile.ArchivFileRevisions(m_oArchivSrv).First
                    Dim c As clsArchivFileRevisionContainer = m_oArchivSrv.getArchivFilesRevisionFull(oRevision.ID)
                    Dim sMeldung As String = ""
                    Dim sPfad As String = m_oArchivSrv.getFileRevisionPathUnzipped(c.objArchiv, c.objArchivItem, c.objArchivFile, c.objArchivFileRevision, sMeldung, False, True)
                    If sPfad <> "" Then RaiseEvent ArchivFileUebernahme(sPfad, oRevision.ID)
                    Exit For
                Next
            End If
        End Sub

        Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As clsEnums.enuFenstermodus, ByVal iArchivItemId As Integer)
            ShowArchiv(bModal, eAnzeigeModus, Nothing, Nothing, iArchivItemId)
        End Sub

        Public Sub CloseArchivForm()
            Komponente.Schliessen(Me)
        End Sub

        ''' <summary>
        ''' The new-document window: lists the files with the defaults; confirmed (a window that is not modal
        ''' is confirmed at once), the files are archived as one new document with those defaults in the folder
        ''' iNeuanlageOrdnerId (0: the defaults' folder). Cancelled: nothing is archived.
        ''' </summary>
        Public Function ShowArchivNeuaufnahme(ByVal bModal As Boolean, ByVal oInitAnzeigefilter As clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As clsInitNeuanlageDefault, ByVal iNeuanlageOrdnerId As Integer, ByVal sFiles As String()) As clsArchiveResult
            Dim oInfos As clsNeuanlageInfos = If(oInitNeuanlageDefault, New clsInitNeuanlageDefault).ToNeuanlageInfos
            If iNeuanlageOrdnerId > 0 Then oInfos.OrdnerId = iNeuanlageOrdnerId
            If Not Komponente.Fenster(Me, "ShowArchivNeuaufnahme", bModal, AddressOf Me.NeuaufnahmeGeschlossen, "oInitAnzeigefilter", oInitAnzeigefilter, "oInitNeuanlageDefault", oInitNeuanlageDefault, "iNeuanlageOrdnerId", iNeuanlageOrdnerId, "sFiles", sFiles) Then
                Return New clsArchiveResult With {.state = False, .sMessage = "Neuaufnahme abgebrochen"}
            End If
            RaiseEvent ArchivNeuaufnahme_VorUebernahme()
            Return m_oArchivSrv.archiveFilesExt(oInfos, sFiles, False, True, True, "")
        End Function

        Public Sub CloseArchivNeuaufnahmeForm()
            Komponente.Schliessen(Me)
        End Sub

        Public Sub callArchivItem(ByVal sCallID As String, ByVal sParam As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "callArchivItem", False, AddressOf Me.ArchivGeschlossen, "sCallID", sCallID, "sParam", sParam)
        End Sub

        Public Sub ShowTIFEditor(ByVal bModal As Boolean, ByVal eAnzeigeModus As clsEnums.enuTIFEditorModus, ByVal p2 As String())
            Dim bOk As Boolean = Komponente.Fenster(Me, "ShowTIFEditor", bModal, Nothing, "bModal", bModal, "eAnzeigeModus", eAnzeigeModus, "p2", p2)
        End Sub

        Public Function getUcArchiveExtHandle() As ucArchiveExt
            Komponente.Aufruf(Me, "getUcArchiveExtHandle")
            Return New ucArchiveExt(m_oArchivSrv)
        End Function

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Private Sub ArchivGeschlossen()
            RaiseEvent ArchivFormClosed()
        End Sub

        Private Sub NeuaufnahmeGeschlossen()
            RaiseEvent ArchivNeuaufnahmeFormClosed()
        End Sub

    End Class

    ''' <summary>The archive's display of the documents of one reference, placed on the host's window.</summary>
    Public Class ucAnzeigeExt
        Inherits System.Windows.Forms.UserControl

        Public Event ArchivEintraegeVorhanden(ByVal sBezugsNr As String)

        Public Property AnzahlEintraege As Long

        Private m_oArchivSrv As clsbnNETArchivSrv
        Private m_oFilter As New clsInitAnzeigefilter
        Private ReadOnly m_lstDokumente As New ListBox With {.Name = "lstDokumente", .Dock = DockStyle.Fill}

        Public Sub New()
            Controls.Add(m_lstDokumente)
        End Sub

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Return Init(Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Return Init(oInit)
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            m_oArchivSrv = Server(sAppPath, sLoginInfo, bEigeneGrundDaten)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
        End Function

        ''' <summary>
        ''' Because this is declared Shadows, only a call through a variable of type ucAnzeigeExt
        ''' runs it, and it does not dispose the control itself or its list. A call through Control
        ''' or IDisposable, as a parent form makes when it disposes its child controls, runs
        ''' UserControl's own Dispose instead: that disposes the control but neither closes the
        ''' component's windows nor disposes the server.
        ''' </summary>
        Public Shadows Sub Dispose()
            Komponente.Schliessen(Me)
            If m_oArchivSrv IsNot Nothing Then m_oArchivSrv.Dispose()
            m_oArchivSrv = Nothing
        End Sub

        Public Sub SetFilter(ByVal objInitAnzeigefilter As clsInitAnzeigefilter, ByVal objInitNeuanlageDefault As clsInitNeuanlageDefault)
            Komponente.Aufruf(Me, "SetFilter", "objInitAnzeigefilter", objInitAnzeigefilter, "objInitNeuanlageDefault", objInitNeuanlageDefault)
            m_oFilter = If(objInitAnzeigefilter, New clsInitAnzeigefilter)
        End Sub

        ''' <summary>Reads the documents of the filter; when there are any, ArchivEintraegeVorhanden names the reference.</summary>
        Public Sub AktualisiereAnzeige()
            Dim aZeilen() As String = Liste(m_oArchivSrv.getArchivItemsListAlle(m_oFilter, -1, False))
            Komponente.Aufruf(Me, "AktualisiereAnzeige", "Dokumente", aZeilen)
            m_lstDokumente.Items.Clear()
            m_lstDokumente.Items.AddRange(aZeilen)
            AnzahlEintraege = aZeilen.Length
            If AnzahlEintraege > 0 Then RaiseEvent ArchivEintraegeVorhanden(m_oFilter.BezugsNr)
        End Sub

        Public Sub LeereAnzeige()
            Komponente.Aufruf(Me, "LeereAnzeige")
            m_lstDokumente.Items.Clear()
            AnzahlEintraege = 0
        End Sub

        ''' <summary>The display reads synchronously, so no background work is ever running.</summary>
        Public Function BackgroundWorkerBusy() As Boolean
            Komponente.Aufruf(Me, "BackgroundWorkerBusy")
            Return False
        End Function

        Public Sub CancelBackgroundworkerAsync()
            Komponente.Aufruf(Me, "CancelBackgroundworkerAsync")
        End Sub

    End Class

    ''' <summary>The archive's input of a new document (subject, remark, references, files), placed on the host's window.</summary>
    Public Class ucArchiveExt
        Inherits System.Windows.Forms.UserControl

        Private m_oArchivSrv As clsbnNETArchivSrv
        Private m_oInitDefault As New clsInitNeuanlageDefault
        Private m_oVorgabe As New clsInitNeuanlageDefault
        Private m_aFiles As String() = {}
        Private ReadOnly m_txtBetreff As New TextBox With {.Name = "txtBetreff", .Dock = DockStyle.Top}
        Private ReadOnly m_txtBemerkung As New TextBox With {.Name = "txtBemerkung", .Dock = DockStyle.Top}
        Private ReadOnly m_lstDateien As New ListBox With {.Name = "lstDateien", .Dock = DockStyle.Fill}

        Public Sub New()
            Controls.AddRange(New Control() {m_lstDateien, m_txtBemerkung, m_txtBetreff})
        End Sub

        Public Sub New(ByVal p0 As clsbnNETArchivSrv)
            Me.New()
            m_oArchivSrv = p0
        End Sub

        Public Sub DisposeMyObjects()
            Komponente.Schliessen(Me)
            m_oArchivSrv = Nothing
        End Sub

        ''' <summary>Takes the defaults (with the filter's reference as first reference where they name none), the folder and the files.</summary>
        Public Function Init(ByVal oInitAnzeigefilter As clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As clsInitNeuanlageDefault, ByVal iNeuanlageOrdnerId As Integer, ByVal sFiles As String()) As Boolean
            Komponente.Aufruf(Me, "Init", "oInitAnzeigefilter", oInitAnzeigefilter, "oInitNeuanlageDefault", oInitNeuanlageDefault, "iNeuanlageOrdnerId", iNeuanlageOrdnerId, "sFiles", sFiles)
            m_oInitDefault = CType(If(oInitNeuanlageDefault, New clsInitNeuanlageDefault).Clone, clsInitNeuanlageDefault)
            If oInitAnzeigefilter IsNot Nothing AndAlso m_oInitDefault.HBezugsArt1 = clsEnums.enuBezugsArt._n1_Keine Then
                m_oInitDefault.HBezugsArt1 = oInitAnzeigefilter.Bezugsart
                m_oInitDefault.HBezugsNr1 = oInitAnzeigefilter.BezugsNr
            End If
            If iNeuanlageOrdnerId > 0 Then m_oInitDefault.OrdnerId = iNeuanlageOrdnerId
            m_aFiles = If(sFiles, New String() {})
            m_lstDateien.Items.Clear()
            m_lstDateien.Items.AddRange(m_aFiles)
            Vorgeben(m_oInitDefault)
            Return True
        End Function

        ''' <summary>Back to the defaults of Init, or to empty defaults when these are to be ignored.</summary>
        Public Sub resetAuswahlen(ByVal bInitNeuanlageFilterIgnorieren As Boolean)
            Komponente.Aufruf(Me, "resetAuswahlen", "bInitNeuanlageFilterIgnorieren", bInitNeuanlageFilterIgnorieren)
            Vorgeben(If(bInitNeuanlageFilterIgnorieren, New clsInitNeuanlageDefault, m_oInitDefault))
        End Sub

        Public Sub setNeuanlageDefault(ByVal oInitNeuanlageDefault As clsInitNeuanlageDefault)
            Komponente.Aufruf(Me, "setNeuanlageDefault", "oInitNeuanlageDefault", oInitNeuanlageDefault)
            Vorgeben(oInitNeuanlageDefault)
        End Sub

        Private Sub Vorgeben(ByVal oInitNeuanlageDefault As clsInitNeuanlageDefault)
            m_oVorgabe = CType(If(oInitNeuanlageDefault, New clsInitNeuanlageDefault).Clone, clsInitNeuanlageDefault)
            m_oVorgabe.WeitereBezuege = New clsArchivRelations
            For Each r As clsArchivRelation In If(oInitNeuanlageDefault, m_oVorgabe).WeitereBezuege.ItemList
                m_oVorgabe.WeitereBezuege.Add(r)
            Next
            m_txtBetreff.Text = m_oVorgabe.Betreff
            m_txtBemerkung.Text = m_oVorgabe.Bemerkung
        End Sub

        Public Sub setBetreff(ByVal sText As String)
            Komponente.Aufruf(Me, "setBetreff", "sText", sText)
            m_txtBetreff.Text = sText
        End Sub

        Public Sub setBemerkung(ByVal sText As String)
            Komponente.Aufruf(Me, "setBemerkung", "sText", sText)
            m_txtBemerkung.Text = sText
        End Sub

        Public Sub setHAdrNrGes1(ByVal sAdrNrGes As String)
            Komponente.Aufruf(Me, "setHAdrNrGes1", "sAdrNrGes", sAdrNrGes)
            m_oVorgabe.HAdrNrGes1 = sAdrNrGes
        End Sub

        Public Sub setHAdrNrGes2(ByVal sAdrNrGes As String)
            Komponente.Aufruf(Me, "setHAdrNrGes2", "sAdrNrGes", sAdrNrGes)
            m_oVorgabe.HAdrNrGes2 = sAdrNrGes
        End Sub

        Public Sub setHAdrNrGes3(ByVal sAdrNrGes As String)
            Komponente.Aufruf(Me, "setHAdrNrGes3", "sAdrNrGes", sAdrNrGes)
            m_oVorgabe.HAdrNrGes3 = sAdrNrGes
        End Sub

        Public Sub setSelectedOrdnerId(ByVal iOrdnerId As Integer, ByVal bForceSetNow As Boolean)
            Komponente.Aufruf(Me, "setSelectedOrdnerId", "iOrdnerId", iOrdnerId, "bForceSetNow", bForceSetNow)
            m_oVorgabe.OrdnerId = iOrdnerId
        End Sub

        ''' <summary>Adds a further reference; one without a number or one already there is refused.</summary>
        Public Function addBezugExtern(ByVal newArchivRelation As clsArchivRelation) As Boolean
            Komponente.Aufruf(Me, "addBezugExtern", "newArchivRelation", newArchivRelation)
            If newArchivRelation Is Nothing OrElse newArchivRelation.BezugsNr = "" Then Return False
            If m_oVorgabe.WeitereBezuege.ItemList.Any(Function(r) r.BezugsArt = newArchivRelation.BezugsArt AndAlso r.BezugsNr = newArchivRelation.BezugsNr) Then Return False
            m_oVorgabe.WeitereBezuege.Add(newArchivRelation)
            Return True
        End Function

        ''' <summary>A new document needs a subject and at least one existing file.</summary>
        Public Function validateVorgaben() As Boolean
            Komponente.Aufruf(Me, "validateVorgaben")
            Return m_txtBetreff.Text.Trim <> "" AndAlso m_aFiles.Length > 0 AndAlso m_aFiles.All(AddressOf IO.File.Exists)
        End Function

        Public Function getNeuanlageInfos() As clsNeuanlageInfos
            Komponente.Aufruf(Me, "getNeuanlageInfos")
            Return Vorgabe().ToNeuanlageInfos
        End Function

        Public Function getInitNeuanlageDefault() As clsInitNeuanlageDefault
            Komponente.Aufruf(Me, "getInitNeuanlageDefault")
            Return Vorgabe()
        End Function

        ''' <summary>The defaults with the subject and remark of the input.</summary>
        Private Function Vorgabe() As clsInitNeuanlageDefault
            m_oVorgabe.Betreff = m_txtBetreff.Text
            m_oVorgabe.Bemerkung = m_txtBemerkung.Text
            Return m_oVorgabe
        End Function

    End Class

End Namespace
