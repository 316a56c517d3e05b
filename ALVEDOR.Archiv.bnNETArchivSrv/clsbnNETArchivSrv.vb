' Caches the archive service's state (database paths, user rights, settings, license flags and
' audit-proof status) and fills each value lazily from a loader or a database connection. Most
' properties test a sentinel in their backing field, such as an empty string, a negative number,
' Nothing or False, and load only when it is present; later reads return the cached value. Every
' Init overload stores or builds the clsBnNETInit, copies the shared user ID and then reads
' RevisionsSicherheitsStatus, so the audit-proof check runs once during construction. Most loaders
' read the shared AppPath, LoginInfo, EigeneGrundDaten and BenutzerID of clsBnNETInit, so those
' must be set before the properties are used.
Imports System.Windows.Forms
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsSettings

Partial Public Class clsbnNETArchivSrv
    Implements Common.bnNETBasis.clsBnNETInit.IBnInit

#Region "Basisfelder"
    ''' <summary>
    ''' Starts as a fresh instance, so m_oInit does not return Nothing even after the parameterless
    ''' constructor; every Init overload replaces it.
    ''' </summary>
    Private _m_oInit As New Common.bnNETBasis.clsBnNETInit
    Private disposedValue As Boolean = False
    ''' <summary>
    ''' Copy of the shared BenutzerID, taken when an Init overload runs; it stays empty if no Init
    ''' is called.
    ''' </summary>
    Private BenutzerID As String = ""
    Friend _objSettings As clsSettings
    Friend _objSettingsPersoenlich As clsSettingsPersoenlich

#End Region

#Region "Path2DB"
    ''' <summary>
    ''' An empty string means the path has not been loaded yet; each Path2 property that finds its
    ''' field empty calls loadPath2DB, which fills all six fields in one pass.
    ''' </summary>
    Private _Path2ArchiveDB As String = ""
    Private _Path2GrunddatenDB As String = ""
    Private _Path2RegieDB As String = ""
    Private _Path2ProjektDB As String = ""
    Private _Path2WartungDB As String = ""
    Private _Path2ERBuchDB As String = ""
#End Region

#Region "Demo / Vollversion"
    Private _IsDemoVersion As Boolean = False
#End Region

#Region "OCR"
    Private _IsOCRLizenzAktiv As Boolean = False
#End Region

#Region "Rechte Member"
    ''' <summary>
    ''' A negative value marks a right as not loaded; the matching property then calls loadRechte.
    ''' </summary>
    Private _RechtAllgArchiv As Integer = -1
    Private _RechtAllgEinstellungen As Integer = -1
    Private _RechtVorgangsbezogen As Integer = -1
    Private _RechtPrivat As Integer = -1
    Private _RechteGruppen As List(Of Integer)
    Private _RechtVZKeinZugriff As List(Of Integer)
    Private _RechtVZKeinSchribZugriff As List(Of Integer)
#End Region

#Region "Revisionssicherheit Member"
    Private _isRevisionsSicherheitLizenzAktiv As Boolean = False
    Private _isRevisionsSicherheitManipuliert As Boolean = False
    ''' <summary>
    ''' ArchivRevisionssicherUndOK doubles as the not-yet-checked marker: RevisionsSicherheitsStatus
    ''' re-runs the check only while the field still holds this value.
    ''' </summary>
    Private _RevisionsSicherheitsStatus As RevisionsSicherheitsTestErgebnis = RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherUndOK
#End Region

#Region "Datenobjekte Member"
    Private ArchivVzGeladen As Boolean = False
    Private ArchivVzDataTable As DataTable
    Private ArchivVzStandardItems As New List(Of clsArchivVerzeichnis)
    Private ArchivVzRootItems As New List(Of clsArchivVerzeichnis)
#End Region

#Region "Revisionssicherheit Felder"
    Private _oRevisionssicherheit As clsRevisionssicherheit = Nothing
    Private _RevSicherAktiv As Boolean = False
    Private _RevSicherPath2RevDB As String = Nothing
    Private _RevSicherVerzeichnisse As List(Of Integer) = Nothing
#End Region

#Region "ConvertLL2PDF"
    ''' <summary>
    ''' Declared as Object so that Nothing can mean not read yet; ConvertLL2PDF later stores True or
    ''' False here.
    ''' </summary>
    Private _ConvertLL2PDF As Object = Nothing
    Private _ConvertLL2PDFN As Integer = 0
    Private _ConvertLL2PDFString As String = ""
#End Region

#Region "Lizenz"
    Private _demoVersion As Boolean?
    Private _ocrLizenzAktiv As Boolean?
    Private _RevisionssicherheitLizenzAktiv As Boolean?
#End Region

    Friend WithEvents bBackgroundWorker As New System.ComponentModel.BackgroundWorker
    Private retBlobDatei As Byte() = Nothing

#Region "Öffentliche Properties"

    Public ReadOnly Property m_oInit As Common.bnNETBasis.clsBnNETInit
        Get
            Return _m_oInit
        End Get
    End Property

    ''' <summary>
    ''' If loading fails or yields an empty path, the field stays empty and every later read calls
    ''' loadPath2DB again.
    ''' </summary>
    Public ReadOnly Property Path2ArchiveDB As String
        Get
            If _Path2ArchiveDB = "" Then
                loadPath2DB()
            End If

            Return _Path2ArchiveDB
        End Get
    End Property

    Public ReadOnly Property Path2ERBuchDB As String
        Get
            If _Path2ERBuchDB = "" Then
                loadPath2DB()
            End If

            Return _Path2ERBuchDB
        End Get
    End Property

    Public ReadOnly Property Path2GrunddatenDB As String
        Get
            If _Path2GrunddatenDB = "" Then
                loadPath2DB()
            End If

            Return _Path2GrunddatenDB
        End Get
    End Property

    Public ReadOnly Property Path2RegieDB As String
        Get
            If _Path2RegieDB = "" Then
                loadPath2DB()
            End If

            Return _Path2RegieDB
        End Get
    End Property

    Public ReadOnly Property Path2ProjektDB As String
        Get
            If _Path2ProjektDB = "" Then
                loadPath2DB()
            End If

            Return _Path2ProjektDB
        End Get
    End Property

    Public ReadOnly Property Path2WartungDB As String
        Get
            If _Path2WartungDB = "" Then
                loadPath2DB()
            End If

            Return _Path2WartungDB
        End Get
    End Property

    ''' <summary>
    ''' Only a False cache triggers another lookup, so True is kept for the life of the instance
    ''' while False is queried again on each read.
    ''' </summary>
    Public ReadOnly Property IsDemoVersion As Boolean
        Get
            If Not _IsDemoVersion Then
                _IsDemoVersion = demoVersion
            End If

            Return _IsDemoVersion
        End Get
    End Property

    Public ReadOnly Property IsOCRLizenzAktiv As Boolean
        Get
            If Not _IsOCRLizenzAktiv Then
                _IsOCRLizenzAktiv = ocrLizenzAktiv
            End If

            Return _IsOCRLizenzAktiv
        End Get
    End Property

#End Region

#Region "Rechte"
    ''' <summary>
    ''' Reads loadRechte at most once while it succeeds; if the field is still negative afterwards,
    ''' the next read tries again.
    ''' </summary>
    Public ReadOnly Property RechtAllgArchiv As Integer
        Get
            If _RechtAllgArchiv < 0 Then
                loadRechte()
            End If

            Return _RechtAllgArchiv
        End Get
    End Property

    Public ReadOnly Property RechtAllgEinstellungen As Integer
        Get
            If _RechtAllgEinstellungen < 0 Then
                loadRechte()
            End If

            Return _RechtAllgEinstellungen
        End Get
    End Property

    ''' <summary>
    ''' The list is created before the lookup, so if clsBenSrv.Init fails, an empty group list is
    ''' cached and not retried; the clsBenSrv instance is disposed by the Using block.
    ''' </summary>
    Public ReadOnly Property RechteGruppen As List(Of Integer)
        Get
            If _RechteGruppen Is Nothing Then
                _RechteGruppen = New List(Of Integer)
                Using objBenSrv As New clsBenSrv()
                    If objBenSrv.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                        For Each objGruppe As Datenobjekte.clsGruppe In objBenSrv.getUserGroups(Common.bnNETBasis.clsBnNETInit.BenutzerID)
                            _RechteGruppen.Add(objGruppe.ID)
                        Next
                    End If
                End Using
            End If

            Return _RechteGruppen
        End Get
    End Property

    ''' <summary>
    ''' Nothing here loads folder IDs; the list is filled only through RechtVZKeinZugriffAddItem and
    ''' starts empty.
    ''' </summary>
    Public ReadOnly Property RechtVZKeinZugriff As List(Of Integer)
        Get
            If _RechtVZKeinZugriff Is Nothing Then
                _RechtVZKeinZugriff = New List(Of Integer)
            End If

            Return _RechtVZKeinZugriff
        End Get
    End Property

    Public ReadOnly Property RechtVorgangsbezogen As Integer
        Get
            If _RechtVorgangsbezogen < 0 Then
                loadRechte()
            End If

            Return _RechtVorgangsbezogen
        End Get
    End Property

    Public ReadOnly Property RechtPrivat As Integer
        Get
            If _RechtPrivat < 0 Then
                loadRechte()
            End If

            Return _RechtPrivat
        End Get
    End Property

    Public Sub RechtVZKeinZugriffAddItem(ByVal iVerzeichnisID As Integer)
        If _RechtVZKeinZugriff Is Nothing Then
            _RechtVZKeinZugriff = New List(Of Integer)
        End If

        ' No duplicate check is made, so adding the same folder ID twice stores it twice.
        _RechtVZKeinZugriff.Add(iVerzeichnisID)
    End Sub

    Public ReadOnly Property RechtVZKeinSchreibZugriff As List(Of Integer)
        Get
            If _RechtVZKeinSchribZugriff Is Nothing Then
                _RechtVZKeinSchribZugriff = New List(Of Integer)
            End If

            Return _RechtVZKeinSchribZugriff
        End Get
    End Property

    Public Sub RechtVZKeinSchreibZugriffAddItem(ByVal iVerzeichnisID As Integer)
        If _RechtVZKeinSchribZugriff Is Nothing Then
            _RechtVZKeinSchribZugriff = New List(Of Integer)
        End If

        ' As with RechtVZKeinZugriffAddItem, the list is created on demand and duplicates are
        ' kept.
        _RechtVZKeinSchribZugriff.Add(iVerzeichnisID)
    End Sub

#End Region

#Region "Settings"

    ''' <summary>
    ''' loadSettings is tried first; if it leaves the field Nothing, a default clsSettings is
    ''' created so callers never receive Nothing.
    ''' </summary>
    Public ReadOnly Property objSettings As clsSettings
        Get
            If _objSettings Is Nothing Then
                loadSettings()
            End If

            If _objSettings Is Nothing Then
                _objSettings = New clsSettings
            End If

            Return _objSettings
        End Get
    End Property

    Public ReadOnly Property objSettingsPersoenlich As clsSettingsPersoenlich
        Get
            ' Uses the same loadSettings call as objSettings and falls back to a default instance
            ' in the same way.
            If _objSettingsPersoenlich Is Nothing Then
                loadSettings()
            End If

            If _objSettingsPersoenlich Is Nothing Then
                _objSettingsPersoenlich = New clsSettingsPersoenlich
            End If

            Return _objSettingsPersoenlich
        End Get
    End Property

#End Region


#Region "Revisionssicherheit"

    ''' <summary>
    ''' The cached checker is built with -1L as its archive ID; building it reads Path2ArchiveDB and
    ''' the license flag, and either read may trigger loadPath2DB.
    ''' </summary>
    Private Property Revisionssicherheit As clsRevisionssicherheit
        Get
            If _oRevisionssicherheit Is Nothing Then
                _oRevisionssicherheit = New clsRevisionssicherheit(Path2ArchiveDB, IsRevisionsSicherheitLizenzAktiv, -1L)
            End If

            Return _oRevisionssicherheit
        End Get
        Set(ByVal value As clsRevisionssicherheit)
            _oRevisionssicherheit = value
        End Set
    End Property

    Public Shared Property DeleteTmpFolderAtDispose As Boolean = True

    ''' <summary>
    ''' Any status other than NormalesArchiv, including a manipulated archive, counts as active;
    ''' True is cached, while False is evaluated again on each read.
    ''' </summary>
    Public ReadOnly Property RevSicherAktiv() As Boolean
        Get
            If Not _RevSicherAktiv = True Then
                If Me.RevisionsSicherheitsStatus = RevisionsSicherheitsTestErgebnis.NormalesArchiv Then
                    _RevSicherAktiv = False
                Else
                    _RevSicherAktiv = True
                End If

            End If

            Return _RevSicherAktiv
        End Get
    End Property

    Public ReadOnly Property RevSicherPath2RevDB() As String
        Get
            ' In VB, comparing a string to Nothing with = also matches an empty string, so an
            ' empty value counts as not loaded.
            If _RevSicherPath2RevDB = Nothing Then
                ' Tests the backing field rather than the property, so the path is read only after
                ' RevSicherAktiv has been read and has set the field to True.
                If _RevSicherAktiv = True Then
                    Try
                        ' Takes the first line of bnRevision.ini in the application folder; any
                        ' error, such as a missing or empty file, is swallowed, the field stays
                        ' Nothing, and the next read tries again.
                        _RevSicherPath2RevDB = (IO.File.ReadAllLines(Common.bnNETBasis.clsBnNETInit.AppPath & "\bnRevision.ini"))(0)
                    Catch
                    End Try

                End If
            End If

            Return _RevSicherPath2RevDB
        End Get
    End Property

    Public ReadOnly Property RevSicherVerzeichnisse As List(Of Integer)
        Get
            If _RevSicherVerzeichnisse Is Nothing Then
                _RevSicherVerzeichnisse = New List(Of Integer)

                ' This fixed set of folder IDs is built once per instance and then returned from
                ' the cache.
                _RevSicherVerzeichnisse.Add(-110)
                _RevSicherVerzeichnisse.Add(-130)
                _RevSicherVerzeichnisse.Add(-135)
                _RevSicherVerzeichnisse.Add(-200)
            End If

            Return _RevSicherVerzeichnisse
        End Get
    End Property

    Public Property IsRevisionsSicherheitManipuliert As Boolean
        Get
            ' Once True is cached, it stays True; while False, every read consults
            ' RevisionsSicherheitsStatus again.
            If _isRevisionsSicherheitManipuliert = False Then
                If Me.RevisionsSicherheitsStatus = RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherAberManipuliert Then
                    _isRevisionsSicherheitManipuliert = True
                Else
                    _isRevisionsSicherheitManipuliert = False
                End If
            End If

            Return _isRevisionsSicherheitManipuliert
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Like IsDemoVersion, only a False value is queried again, and True sticks.
    ''' </summary>
    Public ReadOnly Property IsRevisionsSicherheitLizenzAktiv As Boolean
        Get
            If _isRevisionsSicherheitLizenzAktiv = False Then
                _isRevisionsSicherheitLizenzAktiv = RevisionssicherheitLizenzAktiv
            End If

            Return _isRevisionsSicherheitLizenzAktiv
        End Get
    End Property

    Public ReadOnly Property RevisionsSicherheitsStatus As RevisionsSicherheitsTestErgebnis
        Get
            ' Without LoginInfo, the status is reported as manipulated without caching it and
            ' without creating the checker.
            If Common.bnNETBasis.clsBnNETInit.LoginInfo Is Nothing Then
                Return RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherAberManipuliert
            End If

            ' Only the OK marker leads to a new check; any other result, for example
            ' NormalesArchiv, is returned from the cache until ResetRevisionsSicherheit restores
            ' the marker.
            If _RevisionsSicherheitsStatus = RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherUndOK Then
                Dim sOption, sOptionValue As String
                sOption = ""
                sOptionValue = ""

                _RevisionsSicherheitsStatus = Revisionssicherheit.RevisionsSicherheitsStatus

                If _RevisionsSicherheitsStatus = RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherAberManipuliert Then
                    ' Reading RechtAllgArchiv may call loadRechte. Example: with right 3, the
                    ' manipulation is logged and the cached right drops to 1; with right 1 or 0,
                    ' nothing happens. Because the manipulated status is cached, this runs once
                    ' per instance until a reset.
                    If Not Me.RechtAllgArchiv < 2 Then
                        Basics.bnNETBasis.clsBnNETErrorLog.MeldungRevisionssicherheitManipuliert(Common.bnNETBasis.clsBnNETInit.BenutzerID)

                        'Damit ein Icon in die Ecke kommt... Es geht aber auch Manuell!
                        _RechtAllgArchiv = 1
                    End If
                End If

            End If

            Return _RevisionsSicherheitsStatus
        End Get
    End Property

    ''' <summary>
    ''' Builds a new checker for the given archive ID on every read and caches nothing, so it leaves
    ''' the status of the current archive untouched.
    ''' </summary>
    Public ReadOnly Property NeuesArchivRevisionssicherheitStatus(ByVal ArchivID As Integer) As RevisionsSicherheitsTestErgebnis
        Get
            Dim oRevisionssicherheit As New clsRevisionssicherheit(Path2ArchiveDB, IsRevisionsSicherheitLizenzAktiv, ArchivID)

            Return oRevisionssicherheit.RevisionsSicherheitsStatus
        End Get
    End Property
#End Region


#Region "Volltextsuche"
    Private WithEvents _objLuceneSrv As clsLucene

    ''' <summary>
    ''' Returns Nothing whenever the index path setting is empty, even if an instance was created
    ''' earlier; otherwise one clsLucene is created with this service passed in and then reused.
    ''' </summary>
    Private ReadOnly Property objLuceneSrv As clsLucene
        Get
            If objSettings.VolltextIndexpfad = "" Then
                Return Nothing
            End If

            If _objLuceneSrv Is Nothing Then
                _objLuceneSrv = New clsLucene(objSettings.VolltextIndexpfad, Nothing, Me)
            End If

            Return _objLuceneSrv
        End Get
    End Property
#End Region

#Region "Locations testen"
    Private ReadOnly Property ConvertLL2PDFN As Integer
        Get
            Return _ConvertLL2PDFN
        End Get
    End Property

    Private ReadOnly Property ConvertLL2PDFString As String
        Get
            Return _ConvertLL2PDFString
        End Get
    End Property

    ''' <summary>
    ''' Reads the settings once. If ConvertLL2PDF is 1, the first non-empty AutoEintragBenutzerfeld
    ''' from 1 to 5 sets the field number and text. Example: field 1 is empty and field 2 is "X",
    ''' giving 2 and "X". If none is filled, the number stays 0 and the text stays empty.
    ''' </summary>
    Private ReadOnly Property ConvertLL2PDF As Boolean
        Get
            If _ConvertLL2PDF Is Nothing Then
                ' There is no Try here, so an exception from the connection passes to the caller
                ' and the cache stays Nothing, which causes a retry on the next read.
                Using objDBConnect As New Basics.bnNETDBConnect.DBConnect()
                objDBConnect.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)

                ' The default of "1" means that a missing setting counts as enabled.
                If objDBConnect.GetEinstellungen("Archiv", "ConvertLL2PDF", "1") = "1" Then
                    _ConvertLL2PDF = True

                    If Not objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld1", "") = "" Then
                        _ConvertLL2PDFN = 1
                        _ConvertLL2PDFString = objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld1", "")
                    ElseIf Not objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld2", "") = "" Then
                        _ConvertLL2PDFN = 2
                        _ConvertLL2PDFString = objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld2", "")
                    ElseIf Not objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld3", "") = "" Then
                        _ConvertLL2PDFN = 3
                        _ConvertLL2PDFString = objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld3", "")
                    ElseIf Not objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld4", "") = "" Then
                        _ConvertLL2PDFN = 4
                        _ConvertLL2PDFString = objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld4", "")
                    ElseIf Not objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld5", "") = "" Then
                        _ConvertLL2PDFN = 5
                        _ConvertLL2PDFString = objDBConnect.GetEinstellungen("Archiv", "AutoEintragBenutzerfeld5", "")
                    End If
                Else
                    _ConvertLL2PDF = False
                End If
                End Using

            End If

            ' The field is set to True or False above whenever this line is reached, so CBool
            ' converts a Boolean held as Object.
            Return CBool(_ConvertLL2PDF)
        End Get
    End Property
#End Region


#Region "Initialisieren"
    Public Event NewRevisionAdded As NewRevisionAddedEventHandler

    ''' <summary>
    ''' Always returns True. Reading the status here caches it, and on a manipulated archive it may
    ''' log and lower RechtAllgArchiv before any caller asks.
    ''' </summary>
    Public Function Init(ByVal oInit As Common.bnNETBasis.clsBnNETInit) As Boolean Implements Common.bnNETBasis.clsBnNETInit.IBnInit.Init
        _m_oInit = oInit

        BenutzerID = Common.bnNETBasis.clsBnNETInit.BenutzerID

        'Revisionssicherheit ermitteln --> 100% LoginInfo
        Dim iTmpInt As Integer
        iTmpInt = Me.RevisionsSicherheitsStatus

        Return True
    End Function

    ''' <summary>
    ''' Does the same work as the overload without sParam.
    ''' </summary>
    Public Function Init(ByVal oInit As Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean Implements Common.bnNETBasis.clsBnNETInit.IBnInit.Init
        _m_oInit = oInit

        BenutzerID = Common.bnNETBasis.clsBnNETInit.BenutzerID

        'Revisionssicherheit ermitteln --> 100% LoginInfo
        Dim iTmpInt As Integer
        iTmpInt = Me.RevisionsSicherheitsStatus

        Return True
    End Function

    ''' <summary>
    ''' Builds a new clsBnNETInit from the parameters; the shared BenutzerID is read only after that
    ''' constructor has run.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean Implements Common.bnNETBasis.clsBnNETInit.IBnInit.Init
        _m_oInit = New Common.bnNETBasis.clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten)

        BenutzerID = Common.bnNETBasis.clsBnNETInit.BenutzerID

        'Revisionssicherheit ermitteln --> 100% LoginInfo
        Dim iTmpInt As Integer
        iTmpInt = Me.RevisionsSicherheitsStatus

        Return True
    End Function

    ''' <summary>
    ''' Passes sParam by reference to the clsBnNETInit constructor, so any change that constructor
    ''' makes reaches the caller.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean Implements Common.bnNETBasis.clsBnNETInit.IBnInit.Init
        _m_oInit = New Common.bnNETBasis.clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam)

        BenutzerID = Common.bnNETBasis.clsBnNETInit.BenutzerID

        'Revisionssicherheit ermitteln --> 100% LoginInfo
        Dim iTmpInt As Integer
        iTmpInt = Me.RevisionsSicherheitsStatus

        Return True
    End Function

#End Region

#Region "New"

    ''' <summary>
    ''' Runs no Init, so BenutzerID stays empty and the audit-proof status is first evaluated when a
    ''' property reads it.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal oInit As Common.bnNETBasis.clsBnNETInit)
        Init(oInit)
    End Sub

    Public Sub New(ByVal oInit As Common.bnNETBasis.clsBnNETInit, ByRef sParam As String)
        Init(oInit, sParam)
    End Sub

    Public Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
    End Sub

    Public Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String)
        Init(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam)
    End Sub

#End Region

#Region "initialisieren"

    ''' <summary>
    ''' Drops the cached checker and flags and restores the OK marker so the check runs again, then
    ''' reads the status at once so the new result is cached immediately; the cached revision
    ''' database path is not cleared.
    ''' </summary>
    Private Sub ResetRevisionsSicherheit()
        _oRevisionssicherheit = Nothing
        _RevSicherAktiv = False
        _isRevisionsSicherheitManipuliert = False
        _RevisionsSicherheitsStatus = clsbnNETArchivSrv.RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherUndOK

        Dim oErgebnis As RevisionsSicherheitsTestErgebnis
        oErgebnis = Me.RevisionsSicherheitsStatus
    End Sub


    ''' <summary>
    ''' Opens one DBConnect with the shared login data and reads all six database paths. It always
    ''' returns True, even after an error, so callers detect failure only by an empty path.
    ''' </summary>
    Private Function loadPath2DB() As Boolean

        Dim bErg As Boolean = True

        Try
            Dim sAppPath As String
            Using objDBconnect As New Basics.bnNETDBConnect.DBConnect()
                objDBconnect.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)

                sAppPath = objDBconnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.ExterneZuweisung)

                ' If an exception occurs partway through, the paths read before it stay set and
                ' the later ones stay empty.
                _Path2ArchiveDB = objDBconnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.ArchivSrv)
                _Path2GrunddatenDB = objDBconnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.Grunddaten)
                _Path2RegieDB = objDBconnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.RegieDB)
                _Path2ProjektDB = objDBconnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.ProjektDB)
                _Path2WartungDB = objDBconnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.Wartungsbasis)
                _Path2ERBuchDB = objDBconnect.GetDBPfad(Basics.bnNETDBConnect.DBArten.ERBuchSrv)

            End Using
        Catch ex As Exception

            ' The exception is logged with an error icon and not rethrown, so the property that
            ' called this method returns whatever path is stored.
            Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, My.Resources.txtNachrichten.clsArchivSrv001, My.Resources.txtNachrichten.clsArchivSrv002, MessageBoxIcon.Error)
        End Try

        Return bErg
    End Function

#End Region

End Class
