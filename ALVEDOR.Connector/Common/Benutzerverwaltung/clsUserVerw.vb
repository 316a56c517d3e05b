' Wraps the user-administration class in bnNETBenVerw.dll, which is loaded at runtime from the
' connector's bin path, and forwards Init, the dialog calls and Dispose to it by reflection. The
' assembly is kept in a shared field and loaded at most once, while each wrapper resolves and
' caches the type itself. An instance either wraps an object handed to the two-argument
' constructor or creates one on its first Init, after error logging has been initialised with the
' same path, login text and flag. The Zeige methods and _Dispose throw internally unless that
' object exists, so Init or the wrapping constructor must run first. Each forwarding method shows
' the wait cursor, logs its signature, finds the target method by exact parameter types, invokes
' it, and logs any exception instead of rethrowing, returning False or Nothing.
Imports ALVEDOR.Connector.Common
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.Benutzerverwaltung


Namespace Common.Benutzerverwaltung

Public Class clsUserVerw
    Implements IDisposable

#Region "Membervariables"

    ''' <summary>
    ''' The wrapped instance from the loaded assembly. Any non-Nothing value counts as initialised,
    ''' so initObject will not replace it. DisposeUserVerw sets it back to Nothing.
    ''' </summary>
    Public oUserVerw As Object = Nothing

    ''' <summary>
    ''' Shared by all wrappers, so the DLL is loaded once per application domain and reused by later
    ''' instances.
    ''' </summary>
    Private Shared _assmUserVerw As System.Reflection.Assembly
    ''' <summary>
    ''' Cached per wrapper instance. It stays Nothing until the first successful lookup, so a failed
    ''' lookup is retried on the next access.
    ''' </summary>
    Private _oTypeUserVerw As Type

    ''' <summary>
    ''' These three fields hold the values last passed to InitErrorLog.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    Private ReadOnly Property assmUserVerw() As System.Reflection.Assembly
        Get
            Try
                ' Lazy load. The field is only set on success, so a failed load is retried on
                ' every later access.
                If _assmUserVerw Is Nothing Then
                    ' The file name is appended directly, so getBinPath must already end with a
                    ' path separator.
                    Dim sAssmPath As String = clsConnectorBasis.getBinPath() & "bnNETBenVerw.dll"
                    _assmUserVerw = System.Reflection.Assembly.LoadFrom(sAssmPath)
                End If
                Return _assmUserVerw
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly UserVerw im Connector", , MessageBoxIcon.Error)
                ' Inside a Get, assigning to the property name sets its return value. After
                ' logging, the getter therefore returns Nothing, and callers then fail with a
                ' NullReferenceException inside their own Try blocks.
                assmUserVerw = Nothing
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeUserVerw() As Type
        Get
            Try
                If _oTypeUserVerw Is Nothing _
                    Then _oTypeUserVerw = assmUserVerw.GetType("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw")
                Return _oTypeUserVerw
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", , MessageBoxIcon.Error)
                ' As in assmUserVerw, this returns Nothing from the getter after logging.
                oTypeUserVerw = Nothing
            End Try
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Creates nothing here; the wrapped object is created lazily by the first Init overload that
    ''' is called.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    '''     Constructor
    ''' </summary>
    ''' <param name="e">Overloaded: Verhindert Aufruf von subNew</param>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            ' Wraps an object that already exists. Because oUserVerw is now set, a later Init
            ' skips creation and runs its Init method on this object.
            oUserVerw = oObject

            ' Reading the property loads the assembly and resolves the type now, so those failures
            ' are logged at construction rather than on the first call.
            Dim oType As Type = oTypeUserVerw

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", , MessageBoxIcon.Error)
        End Try
    End Sub


#Region "Funktionen Objekt clsUserVerw"

    ''' <summary>
    ''' Disposen Objekt clsUserVerw
    ''' </summary>
    Public Sub _Dispose()

        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", "Void Dispose()")

            ' Without a wrapped object there is nothing to dispose. The exception goes to the
            ' Catch below and is logged, not passed to the caller.
            If IsNothing(oUserVerw) _
                Then Throw New Exception("Object UserVerw Connector is nothing.")

            Dim oTypes() As System.Type = {}
            ' An empty Type array selects the parameterless Dispose overload. If none exists, m is
            ' Nothing and the next line throws, which is caught and logged.
            Dim m As System.Reflection.MethodInfo = oTypeUserVerw.GetMethod("Dispose", oTypes)

            'Function aufrufen und uebergebenen Parameter zurückschreiben
            Dim inArgss(m.GetParameters.Length - 1) As Object
            ' With zero parameters the array bound is -1, so an empty argument array is passed.
            Dim o As Object = m.Invoke(oUserVerw, inArgss)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im UserVerw Connector", , MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Initialisieren Objekt UserVerw"

    ''' <summary>
    '''     Init Objekt clsUserVerw
    ''' </summary>
    ''' <param name="oInit">Objekt clsBnNETInit</param>
    ''' <remarks>Zeigt Benutzerlogin / Dialog an</remarks>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            ' Error logging and object creation use the shared AppPath, LoginInfo and
            ' EigeneGrundDaten of clsBnNETInit, not values read from oInit.
            If Not initUserVerw _
                (clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

            'Method aufrufen
            Dim oTypes() As System.Type = {GetType(clsBnNETInit)}
            ' The lookup matches the exact signature (clsBnNETInit), so the remote method must
            ' declare that parameter type.
            Dim m As System.Reflection.MethodInfo = oTypeUserVerw.GetMethod("Init", oTypes)

            'Function aufrufen und Wert zurückschreiben
            Dim inArgss(m.GetParameters.Length - 1) As Object
            inArgss(0) = oInit

            Dim o As Object = m.Invoke(oUserVerw, inArgss)
            ' The return value is set here and the Finally still runs. CBool(Nothing) gives False,
            ' so a Nothing result reads as a failed Init.
            Init = CBool(o)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im UserVerw Connector", , MessageBoxIcon.Error)
            ' Any failure, including a missing method, a null type or an exception thrown by the
            ' target, is reported to the caller as False.
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    '''     Init Objekt clsUserVerw
    ''' </summary>
    ''' <param name="oInit">Objekt clsBnNETInit</param>
    ''' <remarks>Zeigt Benutzerlogin / Dialog an (mit eigener Login-Info)</remarks>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If Not initUserVerw _
                (clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

            'Method aufrufen
            Dim oTypes() As System.Type = {GetType(clsBnNETInit), GetType(String).MakeByRefType}
            Dim m As System.Reflection.MethodInfo = oTypeUserVerw.GetMethod("Init", oTypes)

            'Function aufrufen und Wert zurückschreiben
            Dim inArgss(m.GetParameters.Length - 1) As Object
            inArgss(0) = oInit
            inArgss(1) = sParam

            ' For ByRef parameters, Invoke writes the callee's new value back into the argument
            ' array, not into sParam itself.
            Dim o As Object = m.Invoke(oUserVerw, inArgss)

            ' Copies that written-back value to the caller's sParam. If this step is left out, any
            ' change the callee makes is lost.
            sParam = CStr(inArgss(1))
            Init = CBool(o)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im UserVerw Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    '''     Init Objekt clsUserVerw
    ''' </summary>
    ''' <param name="sAppPath">Anwendungspfad</param>
    ''' <param name="sLoginInfo">Persönlicher Login-Text</param>
    ''' <param name="bEigeneGrundDaten">Eigene Grunddaten verwenden</param>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", "Boolean Init(System.String, System.String, Boolean)")

            ' The caller's own path, login text and flag are used both for error-log setup and for
            ' the forwarded call.
            If Not initUserVerw(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            'Method aufrufen
            Dim oTypes() As System.Type = {GetType(String), GetType(String), GetType(Boolean)}
            ' This resolves Init(String, String, Boolean) on the wrapped type.
            Dim m As System.Reflection.MethodInfo = oTypeUserVerw.GetMethod("Init", oTypes)

            'Function aufrufen und Wert zurückschreiben
            Dim inArgss(m.GetParameters.Length - 1) As Object
            inArgss(0) = sAppPath
            inArgss(1) = sLoginInfo
            inArgss(2) = bEigeneGrundDaten
            Dim o As Object = m.Invoke(oUserVerw, inArgss)

            Init = CBool(o)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im UserVerw Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    '''     Init Objekt clsUserVerw
    ''' </summary>
    ''' <param name="sAppPath">Anwendungspfad</param>
    ''' <param name="sLoginInfo">Persönlicher Login-Text</param>
    ''' <param name="bEigeneGrundDaten">Eigene Grunddaten verwenden</param>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String,
                         ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", _
                                          "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If Not initUserVerw(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            'Method aufrufen
            Dim oTypes() As System.Type = {GetType(String), GetType(String), GetType(Boolean), GetType(String).MakeByRefType}
            ' The fourth entry must be the ByRef String type for this overload to be found.
            Dim m As System.Reflection.MethodInfo = oTypeUserVerw.GetMethod("Init", oTypes)

            'Function aufrufen und Wert zurückschreiben
            Dim inArgss(m.GetParameters.Length - 1) As Object
            inArgss(0) = sAppPath
            inArgss(1) = sLoginInfo
            inArgss(2) = bEigeneGrundDaten
            inArgss(3) = sParam

            Dim o As Object = m.Invoke(oUserVerw, inArgss)

            ' Reads back the value the callee assigned to its ByRef fourth parameter.
            sParam = CStr(inArgss(3))
            Init = CBool(o)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im UserVerw Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

#End Region

#Region "Öffentliche Funktionen"

    ''' <summary>
    ''' Umsetzungsfunktion für Benutzaverwaltung
    ''' </summary>
    Public Sub ZeigeBenuterverwaltung()
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", "Void ZeigeBenuterverwaltung()")

            ' The dialog can only be shown on a wrapped object, so Init or the wrapping
            ' constructor must have run before this call.
            If IsNothing(oUserVerw) _
                Then Throw New Exception("Object UserVerw Connector is nothing.")

            Dim oTypes() As System.Type = {}
            ' This resolves the parameterless ZeigeBenuterverwaltung overload; a missing method
            ' leads to a logged exception.
            Dim m As System.Reflection.MethodInfo = oTypeUserVerw.GetMethod("ZeigeBenuterverwaltung", oTypes)

            'Function aufrufen und uebergebenen Parameter zurückschreiben
            Dim inArgss(m.GetParameters.Length - 1) As Object
            Dim o As Object = m.Invoke(oUserVerw, inArgss)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im UserVerw Connector", , MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Zeigt den Gruppenauswahldialog an
    ''' </summary>
    ''' <param name="Mehrfachselektion">gibt an, ob mehre Gruppen gleichzeitig ausgewählt werden können oder nicht</param>
    ''' <returns>Liste der ausgewählten Gruppen</returns>
    Public Function ZeigeGruppenauswahl(ByVal Mehrfachselektion As Boolean) As List(Of bnNETBenVerwSrv.Datenobjekte.clsGruppe)
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", "System.Collections.Generic.List`1[ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe] ZeigeGruppenauswahl(Boolean)")

            If IsNothing(oUserVerw) _
                Then Throw New Exception("Object UserVerw Connector is nothing.")

            Dim oTypes() As System.Type = {GetType(Boolean)}
            Dim m As System.Reflection.MethodInfo = oTypeUserVerw.GetMethod("ZeigeGruppenauswahl", oTypes)

            'Function aufrufen und Wert zurückschreiben
            Dim inArgss(m.GetParameters.Length - 1) As Object
            inArgss(0) = Mehrfachselektion

            Dim o As Object = m.Invoke(oUserVerw, inArgss)
            ' The cast succeeds only if the returned object is this exact list type. An
            ' InvalidCastException is caught below and turned into Nothing.
            Return CType(o, List(Of bnNETBenVerwSrv.Datenobjekte.clsGruppe))

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im UserVerw Connector", , MessageBoxIcon.Error)
            ' Nothing stands for a failure; a successful call can also return Nothing if the
            ' callee itself returned Nothing.
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Zeigt den Gruppenauswahldialog an
    ''' </summary>
    ''' <param name="Mehrfachselektion">gibt an, ob mehre Gruppen gleichzeitig ausgewählt werden können oder nicht</param>
    ''' <param name="Gruppen">Liste der Gruppen, die bereits ausgewählt wurden und im Formular gleich angezeigt werden sollen</param>
    ''' <returns>Liste der ausgewählten Gruppen</returns>
    Public Function ZeigeGruppenauswahl(ByVal Mehrfachselektion As Boolean, ByVal Gruppen As List(Of bnNETBenVerwSrv.Datenobjekte.clsGruppe)) As List(Of bnNETBenVerwSrv.Datenobjekte.clsGruppe)
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", "System.Collections.Generic.List`1[ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe] ZeigeGruppenauswahl(Boolean, System.Collections.Generic.List`1[ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte.clsGruppe])")

            If IsNothing(oUserVerw) _
                Then Throw New Exception("Object UserVerw Connector is nothing.")

            ' The list type in this signature must match the declared parameter type exactly, or
            ' GetMethod returns Nothing.
            Dim oTypes() As System.Type = {GetType(Boolean), GetType(List(Of bnNETBenVerwSrv.Datenobjekte.clsGruppe))}
            Dim m As System.Reflection.MethodInfo = oTypeUserVerw.GetMethod("ZeigeGruppenauswahl", oTypes)

            'Function aufrufen und Wert zurückschreiben
            Dim inArgss(m.GetParameters.Length - 1) As Object
            inArgss(0) = Mehrfachselektion
            ' The list of groups is passed to the callee as it stands.
            inArgss(1) = Gruppen

            Dim o As Object = m.Invoke(oUserVerw, inArgss)
            Return CType(o, List(Of bnNETBenVerwSrv.Datenobjekte.clsGruppe))

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im UserVerw Connector", , MessageBoxIcon.Error)
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

#End Region

#Region "Dispose-Funktionen von UserVerw"

    ''' <summary>
    ''' IDisposable entry point. Calling it again is harmless, because DisposeUserVerw does nothing
    ''' once oUserVerw is Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeUserVerw()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", , MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Returns True whenever clsBnNETErrorLog.Init does not throw. If it throws, the exception
    ''' reaches the Catch in initUserVerw.
    ''' </summary>
    Private Function InitErrorLog( _
        ByVal sAppPath As String, _
        ByVal sLoginInfo As String, _
        ByVal bEigeneGrdDaten As Boolean) As Boolean

        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        Return True

    End Function

#Region "Initialisieren"

    Private Function initUserVerw( _
          ByVal sAppPath As String, _
          ByVal sLoginInfo As String, _
          ByVal bEigeneGrdDaten As Boolean) As Boolean

        ' Saves the current cursor and restores it in Finally. The public callers then reset the
        ' cursor to Default themselves.
        Dim aktuellerCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Error logging is set up before object creation, so errors from initObject are logged
            ' with the current settings.
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) _
                Then Return initObject()

            Return False

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initUserVerw.", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = aktuellerCursor
        End Try

    End Function

    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' This variable is declared up front so that the Catch clause below can reuse it.
        Dim ex As Exception

        'Wenn bereits oUserVerw instanziert 
        If IsNothing(oUserVerw) = False _
            Then Return True 'Nicht instanziieren

        ' Creation is skipped when an object already exists, as set by the wrapping constructor or
        ' by an earlier Init.
        Try
            'Objekt instanziieren
            If IsNothing(oTypeArraySubClass) Then
                ' The callers here pass no array, so this branch is taken. CreateInstance returns
                ' Nothing if the type name is not found, and True is still returned.
                oUserVerw = assmUserVerw.CreateInstance("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw")
            Else
                ' The array is passed as constructor arguments, so the constructor is chosen by
                ' the number and types of its entries.
                oUserVerw = assmUserVerw.CreateInstance("ALVEDOR.Common.Benutzerverwaltung.clsUserVerw", _
                        False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            Return True

        Catch ex
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der UserVerw-init.", , MessageBoxIcon.Error)
            Return False
        End Try

    End Function

#End Region

#Region "Disposen"

    Private Sub DisposeUserVerw()
        'Nur Objekt diposen, wenn initialisiert
        If Not IsNothing(oUserVerw) Then
            ' _Dispose forwards to the wrapped object's Dispose and logs its own errors, so the
            ' reference is cleared below even if that call fails.
            _Dispose()
            oUserVerw = Nothing
        End If
    End Sub

#End Region

#End Region

End Class

End Namespace
