' Stand-in for bnNETArchiv.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Archiv.bnNETArchiv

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

        Public Sub New()
        End Sub

        Public Sub New(ByVal p0 As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)
            Me.Init(p0)
        End Sub

        Public Function Init(ByVal objbnNETArchivSrv As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus, ByVal oInitAnzeigefilter As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)
            Dim bOk As Boolean = Komponente.Fenster(Me, "ShowArchiv", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "eAnzeigeModus", eAnzeigeModus, "oInitAnzeigefilter", oInitAnzeigefilter, "oInitNeuanlageDefault", oInitNeuanlageDefault)
        End Sub

        Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus, ByVal oInitAnzeigefilter As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, ByVal iArchivItemId As Integer)
            Dim bOk As Boolean = Komponente.Fenster(Me, "ShowArchiv", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "eAnzeigeModus", eAnzeigeModus, "oInitAnzeigefilter", oInitAnzeigefilter, "oInitNeuanlageDefault", oInitNeuanlageDefault, "iArchivItemId", iArchivItemId)
        End Sub

        Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus, ByVal iArchivItemId As Integer)
            Dim bOk As Boolean = Komponente.Fenster(Me, "ShowArchiv", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "eAnzeigeModus", eAnzeigeModus, "iArchivItemId", iArchivItemId)
        End Sub

        Public Sub CloseArchivForm()
            Komponente.Schliessen(Me)
        End Sub

        Public Function ShowArchivNeuaufnahme(ByVal bModal As Boolean, ByVal oInitAnzeigefilter As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, ByVal iNeuanlageOrdnerId As Integer, ByVal sFiles As String()) As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsArchiveResult
            Dim bOk As Boolean = Komponente.Fenster(Me, "ShowArchivNeuaufnahme", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "oInitAnzeigefilter", oInitAnzeigefilter, "oInitNeuanlageDefault", oInitNeuanlageDefault, "iNeuanlageOrdnerId", iNeuanlageOrdnerId, "sFiles", sFiles)
            Return Nothing
        End Function

        Public Sub CloseArchivNeuaufnahmeForm()
            Komponente.Schliessen(Me)
        End Sub

        Public Sub callArchivItem(ByVal sCallID As String, ByVal sParam As String)
            Dim bOk As Boolean = Komponente.Fenster(Me, "callArchivItem", False, AddressOf Me.Geschlossen, "sCallID", sCallID, "sParam", sParam)
        End Sub

        Public Sub ShowTIFEditor(ByVal bModal As Boolean, ByVal eAnzeigeModus As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuTIFEditorModus, ByVal p2 As String())
            Dim bOk As Boolean = Komponente.Fenster(Me, "ShowTIFEditor", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "eAnzeigeModus", eAnzeigeModus, "p2", p2)
        End Sub

        Public Function getUcArchiveExtHandle() As Global.ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt
            Komponente.Aufruf(Me, "getUcArchiveExtHandle")
            Return Nothing
        End Function

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Private Sub Geschlossen()
            RaiseEvent ArchivFormClosed()
            RaiseEvent ArchivNeuaufnahmeFormClosed()
        End Sub

    End Class

    Public Class ucAnzeigeExt
        Inherits System.Windows.Forms.UserControl

        Public Event ArchivEintraegeVorhanden(ByVal sBezugsNr As String)

        Public Property AnzahlEintraege As Long

        Public Sub New()
        End Sub

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Sub SetFilter(ByVal objInitAnzeigefilter As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal objInitNeuanlageDefault As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)
            Komponente.Aufruf(Me, "SetFilter", "objInitAnzeigefilter", objInitAnzeigefilter, "objInitNeuanlageDefault", objInitNeuanlageDefault)
        End Sub

        Public Sub AktualisiereAnzeige()
            Dim bOk As Boolean = Komponente.Fenster(Me, "AktualisiereAnzeige", False, Nothing)
        End Sub

        Public Sub LeereAnzeige()
            Dim bOk As Boolean = Komponente.Fenster(Me, "LeereAnzeige", False, Nothing)
        End Sub

        Public Function BackgroundWorkerBusy() As Boolean
            Komponente.Aufruf(Me, "BackgroundWorkerBusy")
            Return True
        End Function

        Public Sub CancelBackgroundworkerAsync()
            Komponente.Aufruf(Me, "CancelBackgroundworkerAsync")
        End Sub

    End Class

    Public Class ucArchiveExt
        Inherits System.Windows.Forms.UserControl

        Public Sub New()
        End Sub

        Public Sub New(ByVal p0 As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)
            Me.Init(p0)
        End Sub

        Public Sub DisposeMyObjects()
            Komponente.Schliessen(Me)
        End Sub

        Public Function Init(ByVal oInitAnzeigefilter As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, ByVal iNeuanlageOrdnerId As Integer, ByVal sFiles As String()) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Sub resetAuswahlen(ByVal bInitNeuanlageFilterIgnorieren As Boolean)
            Dim bOk As Boolean = Komponente.Fenster(Me, "resetAuswahlen", False, Nothing, "bInitNeuanlageFilterIgnorieren", bInitNeuanlageFilterIgnorieren)
        End Sub

        Public Sub setNeuanlageDefault(ByVal oInitNeuanlageDefault As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)
            Dim bOk As Boolean = Komponente.Fenster(Me, "setNeuanlageDefault", False, Nothing, "oInitNeuanlageDefault", oInitNeuanlageDefault)
        End Sub

        Public Sub setBetreff(ByVal sText As String)
            Komponente.Aufruf(Me, "setBetreff", "sText", sText)
        End Sub

        Public Sub setBemerkung(ByVal sText As String)
            Komponente.Aufruf(Me, "setBemerkung", "sText", sText)
        End Sub

        Public Sub setHAdrNrGes1(ByVal sAdrNrGes As String)
            Komponente.Aufruf(Me, "setHAdrNrGes1", "sAdrNrGes", sAdrNrGes)
        End Sub

        Public Sub setHAdrNrGes2(ByVal sAdrNrGes As String)
            Komponente.Aufruf(Me, "setHAdrNrGes2", "sAdrNrGes", sAdrNrGes)
        End Sub

        Public Sub setHAdrNrGes3(ByVal sAdrNrGes As String)
            Komponente.Aufruf(Me, "setHAdrNrGes3", "sAdrNrGes", sAdrNrGes)
        End Sub

        Public Sub setSelectedOrdnerId(ByVal iOrdnerId As Integer, ByVal bForceSetNow As Boolean)
            Komponente.Aufruf(Me, "setSelectedOrdnerId", "iOrdnerId", iOrdnerId, "bForceSetNow", bForceSetNow)
        End Sub

        Public Function addBezugExtern(ByVal newArchivRelation As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsArchivRelation) As Boolean
            Komponente.Aufruf(Me, "addBezugExtern", "newArchivRelation", newArchivRelation)
            Return True
        End Function

        Public Function validateVorgaben() As Boolean
            Komponente.Aufruf(Me, "validateVorgaben")
            Return True
        End Function

        Public Function getNeuanlageInfos() As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsNeuanlageInfos
            Dim bOk As Boolean = Komponente.Fenster(Me, "getNeuanlageInfos", False, Nothing)
            Return Nothing
        End Function

        Public Function getInitNeuanlageDefault() As Global.ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault
            Dim bOk As Boolean = Komponente.Fenster(Me, "getInitNeuanlageDefault", False, Nothing)
            Return Nothing
        End Function

    End Class

End Namespace
