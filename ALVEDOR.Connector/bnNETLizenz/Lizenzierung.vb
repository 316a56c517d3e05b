' Wraps a license-handling assembly that is loaded at run time from the connector's bin folder and
' reaches its Lizenzierung class only through reflection, so this project needs no compile-time
' reference to it. The assembly is loaded once and shared; the resolved type and the inner
' instance belong to each wrapper. One of the Init overloads must run first. It sets up the error
' log, creates the inner instance and binds the instance's three events to private handlers, which
' convert the arguments into this assembly's own types and re-raise them. Later calls look up
' methods by name or signature, invoke them on the instance and copy results into local contract
' types, and Dispose unbinds the handlers and disposes the inner object.
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog

Namespace bnNETLizenz
''' <summary>
''' The Lizenzt Connector class to access all Lizenz functions and methods.
''' </summary>
Public Class Lizenzierung
    Implements IDisposable

#Region "Variables"
    ''' <summary>
    ''' Shared by all wrappers, so the DLL is loaded at most once per application domain; the type
    ''' and instance fields below are per wrapper.
    ''' </summary>
    Private Shared _assmLizenzierung As Assembly
    ''' <summary>
    ''' The inner instance, held as Object because its type is known only at run time; Nothing until
    ''' initObject or the wrapping constructor sets it, and again after disposal.
    ''' </summary>
    Private _lizenzierung As Object
    ''' <summary>
    ''' Filled lazily by TypeLizenzierung; Demomodus reads this field directly, so it relies on that
    ''' property having been read first, as initObject and the wrapping constructor do.
    ''' </summary>
    Private _typeLizenzierung As Type
#End Region


#Region "Typedefinitions Connector"


#End Region

#Region "Handeling Lizenzierung Events"
    ''' <summary>
    ''' Copies of the most recent Init arguments, recorded by InitErrorLog.
    ''' </summary>
    Private _eigeneGrdDaten As Boolean
    Private _appPath As String
    Private _loginInfo As String

    ''' <summary>
    ''' Public events re-raised from the inner object's events; subscribers receive this assembly's
    ''' argument types, never the inner interface types.
    ''' </summary>
    Public Event DongleNichtGefunden(ByVal sender As Object, ByVal e As DongleNichtGefundenEventArgs)
    Public Event LizenzAdresseGeändert(ByVal sender As Object, ByVal e As LizenzEingabeEventArgs)
    Public Event DialogAnzeigen(ByVal sender As Object, ByVal e As DialogAnzeigenEventArgs)

    ''' <summary>
    ''' Bound by name in initObject; copies only ErsterDurchlauf into the local argument type,
    ''' treating a Nothing argument as ErsterDurchlauf = False.
    ''' </summary>
    Private Sub _DongleNichtGefunden(ByVal sender As Object, ByVal e As IDongleNichtGefundenEventArgs)
        Try
            Dim eN As DongleNichtGefundenEventArgs
            If e IsNot Nothing Then
                eN = New DongleNichtGefundenEventArgs(e.ErsterDurchlauf)
            Else
                eN = New DongleNichtGefundenEventArgs(False)
            End If
            RaiseEvent DongleNichtGefunden(sender, eN)
        Catch ex As Exception
            ' If building or raising the event throws (including inside a subscriber), it is
            ' raised again with this wrapper as sender and False, so subscribers can see one
            ' notification twice.
            RaiseEvent DongleNichtGefunden(Me, New DongleNichtGefundenEventArgs(False))
        End Try
    End Sub
    ''' <summary>
    ''' Copies the six licensee fields into a local Lizenznehmer so subscribers don't depend on the
    ''' inner type; e and its nested license information must not be Nothing.
    ''' </summary>
    Private Sub _LizenzAdresseGeändert(ByVal sender As Object, ByVal e As ILizenzEingabeEventArgs)
        Dim eG As New Lizenznehmer()
        eG.Firmenname = e.GeänderteLizenzInforamtion.Firmenname
        eG.Name = e.GeänderteLizenzInforamtion.Name
        eG.Ort = e.GeänderteLizenzInforamtion.Ort
        eG.PLZ = e.GeänderteLizenzInforamtion.PLZ
        eG.Strasse = e.GeänderteLizenzInforamtion.Strasse
        eG.VaillantLizenzNummer = e.GeänderteLizenzInforamtion.VaillantLizenzNummer
        Dim e2 As New LizenzEingabeEventArgs(eG)
        RaiseEvent LizenzAdresseGeändert(sender, e2)
    End Sub

    ''' <summary>
    ''' Passes only the foreground flag on; the sender is the inner object, not this wrapper.
    ''' </summary>
    Private Sub _DialogAnzeigen(ByVal sender As Object, ByVal e As IDialogAnzeigenEventArgs)
        Dim eD As New DialogAnzeigenEventArgs(e.VordergründigeAnzeige)
        RaiseEvent DialogAnzeigen(sender, eD)
    End Sub

#End Region

#Region "clsConnector"

#Region "Properties" '======================================================================================================

    ''' <summary>
    ''' Loads bnNETLizenzierung.dll from the bin path on first use; getBinPath's result is
    ''' concatenated directly, so it must end with a separator. On failure the error is logged and
    ''' Nothing returned, and since the cache stays Nothing the next access retries.
    ''' </summary>
    Private ReadOnly Property AssmLizenzierung() As System.Reflection.Assembly
        Get
            Try
                If _assmLizenzierung Is Nothing Then
                    Dim sAssmPath As String
                    sAssmPath = clsConnectorBasis.getBinPath() & "bnNETLizenzierung.dll"
                    _assmLizenzierung = Assembly.LoadFrom(sAssmPath)
                End If
                AssmLizenzierung = _assmLizenzierung
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Lizenzierung im Connector", "", MessageBoxIcon.Hand)
                AssmLizenzierung = Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Resolves the inner class by full name and caches it per wrapper. If the assembly failed to
    ''' load, the member access throws inside the Try, which is logged and answered with Nothing.
    ''' </summary>
    Private ReadOnly Property TypeLizenzierung() As Type
        Get
            Try
                If _typeLizenzierung Is Nothing Then
                    _typeLizenzierung = AssmLizenzierung.GetType("ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Lizenzierung")
                End If
                TypeLizenzierung = _typeLizenzierung
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types Lizenzierung im Connector", "", MessageBoxIcon.Hand)
                TypeLizenzierung = Nothing
            End Try
        End Get
    End Property

#End Region

#Region "New"

    ''' <summary>
    ''' New
    ''' </summary>
    Public Sub New()
        ' Leaves the inner instance empty; one of the Init overloads creates it.
        _lizenzierung = Nothing
    End Sub

    ''' <summary>
    ''' Creates the Lizenzierung connector object and passes the parentObject to subclass Lizenzierung of bnNETLizenzierung Assembly.
    ''' </summary>
    ''' <param name="oObject">Lizenzierung object of bnLizenzierung assembly.</param>
    Public Sub New(ByRef oObject As Object, e As enumDummy)
        ' Wraps an existing inner instance instead of creating one. Reading TypeLizenzierung fills
        ' the type cache for later reflection calls and Demomodus; no event handlers are bound, so
        ' this wrapper raises none of its events for that instance.
        _lizenzierung = Nothing
        Try
            _lizenzierung = oObject
            Dim b As Type
            b = TypeLizenzierung

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try
    End Sub

#End Region

#Region "Dispose"

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first explicit Dispose runs DisposeLizenzierung; the flag is set afterwards in
        ' every case, so repeated calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                DisposeLizenzierung()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        clsGarbageCollection.GCSuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' Teardown in three steps: unbind the three handlers, call the inner Dispose, drop the
    ''' reference. Does nothing when no instance exists.
    ''' </summary>
    Private Sub DisposeLizenzierung()
        If Not IsNothing(_lizenzierung) Then
            Dim eI As EventInfo
            Dim d As [Delegate]
            'unbinden der Subclass-Events
            eI = Me.TypeLizenzierung.GetEvent("DialogAnzeigen")
            ' A new delegate for the same target and method compares equal to the one added in
            ' initObject, so RemoveEventHandler finds and removes it; otherwise the inner object's
            ' event lists would keep referencing this wrapper.
            d = [Delegate].CreateDelegate(eI.EventHandlerType, Me, "_DialogAnzeigen")
            eI.RemoveEventHandler(_lizenzierung, d)
            eI = Me.TypeLizenzierung.GetEvent("LizenzAdresseGeändert")
            d = [Delegate].CreateDelegate(eI.EventHandlerType, Me, "_LizenzAdresseGeändert")
            eI.RemoveEventHandler(_lizenzierung, d)
            eI = Me.TypeLizenzierung.GetEvent("DongleNichtGefunden")
            d = [Delegate].CreateDelegate(eI.EventHandlerType, Me, "_DongleNichtGefunden")
            eI.RemoveEventHandler(_lizenzierung, d)

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim sFunctionName As String
                Dim sMethodenname As String
                Dim params() As System.Type
                Dim mi As System.Reflection.MethodInfo
                Dim pa() As Object
                Dim sTest As Object

                sFunctionName = "ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Lizenzierung"
                sMethodenname = "Void Dispose()"
                clsConnectorBasis.LogFunction(sFunctionName, sMethodenname)
                If IsNothing(_lizenzierung) Then
                    Throw New Exception("Object Lizenzierung Connector is nothing.")
                End If
                ' An empty type array makes GetMethod select the parameterless Dispose overload.
                ReDim params(-1)
                mi = Me.TypeLizenzierung.GetMethod("Dispose", params)

                ' For a parameterless method Length is 0, so ReDim pa(-1) yields the empty
                ' argument array Invoke expects.
                ReDim pa(mi.GetParameters.Length - 1)
                sTest = mi.Invoke(_lizenzierung, pa)

            Catch ex As Exception
                ' Errors from the inner Dispose are logged, not propagated, and the reference is
                ' still cleared below.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", "", MessageBoxIcon.Hand)
            Finally

                Cursor.Current = Cursors.Default
            End Try
            ' Cleared even after a failed inner Dispose so a later call does not repeat the
            ' teardown.
            _lizenzierung = Nothing
        End If
    End Sub

#End Region

#End Region

#Region "clsConnectorLizenzierung"

#Region "Properties" '======================================================================================================


    ''' <summary>
    ''' Reads the inner Demomodus property by reflection; CType turns a Nothing result into False.
    ''' Throws if the instance or the cached type is Nothing.
    ''' </summary>
    Public ReadOnly Property Demomodus() As Boolean
        Get

            Dim sTest As Object

            Dim pi As System.Reflection.PropertyInfo
            pi = _typeLizenzierung.GetProperty("Demomodus")
            sTest = pi.GetValue(_lizenzierung, Nothing)

            Demomodus = CType(sTest, Boolean)

        End Get
    End Property

#End Region

#Region "Function" '===================================================================================================

    ''' <summary>
    ''' Init Verbindung Lizenzierung.
    ''' </summary>
    Public Function Init(AppPath As String, LoginInfo As String, EigeneGrdDaten As Boolean, ByRef sParam As String) As Boolean
        ' Unlike the other overloads, this one rethrows after logging and does not change the
        ' cursor itself.
        Try
            Dim sFunctionName As String
            Dim sMethodenname As String
            Dim params(3) As System.Type
            Dim mi As System.Reflection.MethodInfo
            Dim pa() As [Object]
            Dim sTest As Object

            sFunctionName = "ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Lizenzierung"
            ' This signature text only feeds the call log; the lookup uses the params array below.
            sMethodenname = "Boolean Init(System.String, System.String, Boolean, System.String ByRef)"
            clsConnectorBasis.LogFunction(sFunctionName, sMethodenname)

            ' Creates the inner instance and binds events if needed; on failure the function exits
            ' with its default result False.
            If Not Me.initLizenzierung(AppPath, LoginInfo, EigeneGrdDaten) Then Exit Function
            params.SetValue(GetType(String), 0)
            params.SetValue(GetType(String), 1)
            params.SetValue(GetType(Boolean), 2)
            ' MakeByRefType is needed so GetMethod matches the ByRef String parameter; a plain
            ' String type would not match and mi would be Nothing.
            params.SetValue(GetType(String).MakeByRefType, 3)
            mi = Me.TypeLizenzierung.GetMethod("Init", params)

            ReDim pa(mi.GetParameters.Length - 1)
            pa(0) = AppPath
            pa(1) = LoginInfo
            pa(2) = EigeneGrdDaten
            ' Invoke writes ByRef outputs back into the argument array, not into sParam: if the
            ' inner Init sets its fourth parameter to "X", pa(3) holds "X" afterwards and the next
            ' line copies it to the caller.
            pa(3) = sParam
            sTest = mi.Invoke(_lizenzierung, pa)
            sParam = CType(pa(3), String)
            ' DirectCast needs the boxed result to be a real Boolean, as the matched method
            ' returns.
            Init = DirectCast(sTest, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im Lizenzierung Connector", "", MessageBoxIcon.Hand)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Init Verbindung Lizenzierung.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Try
            Dim sFunctionName As String
            Dim sMethodenname As String
            Dim params(0) As System.Type
            Dim mi As System.Reflection.MethodInfo
            Dim pa() As [Object]
            Dim sTest As Object

            ' Set before initLizenzierung, which restores this wait cursor on exit; the Finally
            ' below then resets it to Default.
            Cursor.Current = Cursors.WaitCursor

            sFunctionName = "ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Lizenzierung"
            sMethodenname = "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)"
            clsConnectorBasis.LogFunction(sFunctionName, sMethodenname)

            ' Reads the shared clsBnNETInit members, not the oInit instance; oInit itself is only
            ' passed to the inner Init.
            If Not Me.initLizenzierung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Exit Function

            params.SetValue(GetType(clsBnNETInit), 0)

            mi = Me.TypeLizenzierung.GetMethod("Init", params)

            ReDim pa(mi.GetParameters.Length - 1)
            pa(0) = oInit
            sTest = mi.Invoke(_lizenzierung, pa)
            Init = DirectCast(sTest, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im Lizenzierung Connector", "", MessageBoxIcon.Hand)
            ' Any failure, including one thrown by the inner Init, is logged and reported as
            ' False.
            Init = False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Init Verbindung Lizenzierung.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Dim sFunctionName As String
            Dim sMethodenname As String
            Dim params(1) As System.Type
            Dim mi As System.Reflection.MethodInfo
            Dim pa() As [Object]
            Dim sTest As Object

            Cursor.Current = Cursors.WaitCursor

            sFunctionName = "ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Lizenzierung"
            sMethodenname = "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)"
            clsConnectorBasis.LogFunction(sFunctionName, sMethodenname)

            If Not Me.initLizenzierung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Exit Function

            params.SetValue(GetType(clsBnNETInit), 0)
            params.SetValue(GetType(String).MakeByRefType, 1)

            mi = Me.TypeLizenzierung.GetMethod("Init", params)

            ReDim pa(mi.GetParameters.Length - 1)
            pa(0) = oInit
            pa(1) = sParam
            sTest = mi.Invoke(_lizenzierung, pa)
            ' Copies the ByRef value written back by Invoke into the caller's variable.
            sParam = CType(pa(1), String)
            Init = DirectCast(sTest, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im Lizenzierung Connector", "", MessageBoxIcon.Hand)
            Init = False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Three-argument variant without an output string; errors are logged with the exception
    ''' message as detail and yield False.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Dim sFunctionName As String
            Dim sMethodenname As String
            Dim params(2) As System.Type
            Dim mi As System.Reflection.MethodInfo
            Dim pa() As [Object]
            Dim sTest As Object

            Cursor.Current = Cursors.WaitCursor

            sFunctionName = "ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Lizenzierung"
            sMethodenname = "Boolean Init(System.String, System.String, Boolean)"
            clsConnectorBasis.LogFunction(sFunctionName, sMethodenname)
            If Not initLizenzierung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Exit Function

            params.SetValue(GetType(String), 0)
            params.SetValue(GetType(String), 1)
            params.SetValue(GetType(Boolean), 2)
            mi = Me.TypeLizenzierung.GetMethod("Init", params)

            ReDim pa(mi.GetParameters.Length - 1)
            pa(0) = sAppPath
            pa(1) = sLoginInfo
            pa(2) = bEigeneGrundDaten
            sTest = mi.Invoke(_lizenzierung, pa)

            Init = DirectCast(sTest, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im Lizenzierung Connector", ex.Message, MessageBoxIcon.Hand)
            Init = False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Shared first step of every Init: error log setup, then instance creation. Restores the
    ''' caller's previous cursor rather than forcing Default.
    ''' </summary>
    Private Function initLizenzierung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim cPrev As Cursor
        cPrev = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten)
            ' False here means creating the instance or binding its events failed; that error is
            ' already logged.
            Return Me.initObject()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initLizenzierung.", ex.Message, MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = cPrev
        End Try
    End Function

    ''' <summary>
    ''' Always returns True; an exception from clsBnNETErrorLog.Init propagates to initLizenzierung,
    ''' which logs it and returns False.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        _appPath = sAppPath
        _loginInfo = sLoginInfo
        _eigeneGrdDaten = bEigeneGrdDaten

        Call clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' The early return keeps repeated Init calls from creating a second instance or binding the
    ''' handlers twice, which would raise each event twice.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean
        If Not _lizenzierung Is Nothing Then Return True
        Try
            If oTypeArraySubClass Is Nothing Then
                _lizenzierung = AssmLizenzierung.CreateInstance("ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Lizenzierung")
            Else
                ' The array is passed as constructor arguments, so a constructor of the inner
                ' class is chosen by their count and types.
                _lizenzierung = AssmLizenzierung.CreateInstance("ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Lizenzierung", False, _
                                                        BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If


            Dim eI As EventInfo
            Dim d As [Delegate]
            'Binden der Subclass-Events
            eI = Me.TypeLizenzierung.GetEvent("DialogAnzeigen")
            ' Handlers are found by method-name strings, so renaming the three private handlers
            ' breaks binding only at run time; their parameter types must fit each inner event's
            ' delegate type.
            d = [Delegate].CreateDelegate(eI.EventHandlerType, Me, "_DialogAnzeigen")
            eI.AddEventHandler(_lizenzierung, d)
            eI = Me.TypeLizenzierung.GetEvent("LizenzAdresseGeändert")
            d = [Delegate].CreateDelegate(eI.EventHandlerType, Me, "_LizenzAdresseGeändert")
            eI.AddEventHandler(_lizenzierung, d)
            eI = Me.TypeLizenzierung.GetEvent("DongleNichtGefunden")
            d = [Delegate].CreateDelegate(eI.EventHandlerType, Me, "_DongleNichtGefunden")
            eI.AddEventHandler(_lizenzierung, d)
            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Lizenzierung-init.", "", MessageBoxIcon.Hand)
            Return False
        End Try
    End Function

#Region "Interface"

    ''' <summary>
    ''' Copies the three fields into an instance of the inner assembly's own InitLizenzParams type,
    ''' because the inner method takes that type, not the contract type passed here.
    ''' </summary>
    Public Sub InitialisiereLizenz(ByVal lizenzParameter As InitLizenzParams)
        Dim objInitLizParams = AssmLizenzierung.CreateInstance("ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.InitLizenzParams")
        Dim typeInitLizParams = AssmLizenzierung.GetType("ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.InitLizenzParams")
        Dim pi As PropertyInfo
        pi = typeInitLizParams.GetProperty("Hauptversion")
        pi.SetValue(objInitLizParams, lizenzParameter.Hauptversion, Nothing)
        pi = typeInitLizParams.GetProperty("Nebenversion")
        pi.SetValue(objInitLizParams, lizenzParameter.Nebenversion, Nothing)
        pi = typeInitLizParams.GetProperty("SetupModus")
        pi.SetValue(objInitLizParams, lizenzParameter.SetupModus, Nothing)


        ' Looked up by name alone, without a parameter type list.
        Dim mi = Me.TypeLizenzierung.GetMethod("InitialisiereLizenz")
        Dim pa(0) As Object
        pa(0) = objInitLizParams
        Try
            mi.Invoke(Me._lizenzierung, pa)
            Return
        Catch ex As Exception
            ' Invoke wraps exceptions of the called method in a TargetInvocationException;
            ' rethrowing the inner one lets callers catch the original type. Only errors from
            ' Invoke reach this handler; failures in the setup above throw directly.
            If ex.InnerException IsNot Nothing Then
                Throw ex.InnerException
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same call pattern as InitialisiereLizenz, but the overload is selected by a single String
    ''' parameter.
    ''' </summary>
    Public Sub LogOnLizenz(ByVal benutzer As String)
        Dim params(0) As System.Type
        params.SetValue(GetType(String), 0)
        Dim mi = Me.TypeLizenzierung.GetMethod("LogOnLizenz", params)
        Dim pa(mi.GetParameters.Length - 1) As Object
        pa(0) = benutzer
        Try
            mi.Invoke(Me._lizenzierung, pa)
            Return
        Catch ex As Exception
            If ex.InnerException IsNot Nothing Then
                Throw ex.InnerException
            Else
                Throw
            End If
        End Try

    End Sub

    Public Sub LogOffLizenz(ByVal benutzer As String)
        Dim params(0) As System.Type
        params.SetValue(GetType(String), 0)
        Dim mi = Me.TypeLizenzierung.GetMethod("LogOffLizenz", params)
        Dim pa(mi.GetParameters.Length - 1) As Object
        pa(0) = benutzer
        ' Not unwrapped, so a failure inside the inner method reaches the caller as a
        ' TargetInvocationException.
        mi.Invoke(Me._lizenzierung, pa)
    End Sub

    Public Sub ZeigeLizenzSpezifischenDialog()
        Dim params(-1) As System.Type
        Dim mi = Me.TypeLizenzierung.GetMethod("ZeigeLizenzSpezifischenDialog", params)
        Dim pa(mi.GetParameters.Length - 1) As Object
        ' Any return value of the inner method is discarded.
        Dim oErg = mi.Invoke(Me._lizenzierung, pa)
    End Sub

    Public Function LiefereSeriennummer() As Long
        Dim params(-1) As System.Type
        Dim mi = Me.TypeLizenzierung.GetMethod("LiefereSeriennummer", params)
        Dim pa(mi.GetParameters.Length - 1) As Object
        Dim oErg = mi.Invoke(Me._lizenzierung, pa)
        ' CLng converts the boxed result; a Nothing result becomes 0.
        Return CLng(oErg)
    End Function

    Public Function LiefereGesamtzahlBenutzer() As Integer
        Dim params(-1) As System.Type
        Dim mi = Me.TypeLizenzierung.GetMethod("LiefereGesamtzahlBenutzer", params)
        Dim pa(mi.GetParameters.Length - 1) As Object
        Dim oErg = mi.Invoke(Me._lizenzierung, pa)
        ' Same pattern as LiefereSeriennummer, converted with CInt.
        Return CInt(oErg)
    End Function

    Public Function LiefereLizenznehmer() As Lizenznehmer
        Dim params(-1) As System.Type
        Dim mi = Me.TypeLizenzierung.GetMethod("LiefereLizenznehmer", params)
        Dim pa(mi.GetParameters.Length - 1) As Object
        ' The result stays typed as Object and its members are read below by late binding, so
        ' their names must exist on the inner type at run time.
        Dim oErgBack = mi.Invoke(Me._lizenzierung, pa)
        Dim oErg As New Lizenznehmer
        oErg.Firmenname = oErgBack.Firmenname
        oErg.Name = oErgBack.Name
        oErg.Ort = oErgBack.Ort
        oErg.PLZ = oErgBack.PLZ
        oErg.Strasse = oErgBack.Strasse
        oErg.VaillantLizenzNummer = oErgBack.VaillantLizenzNummer
        Return oErg
    End Function

    Public Function ModulInfo(ByVal modulID As EnumModulliste) As LizenzModul
        Dim mi = Me.TypeLizenzierung.GetMethod("ModulInfo")
        Dim pa(mi.GetParameters.Length - 1) As Object
        ' The enum value is passed as Long; the method is found by name only and must take at
        ' least one parameter for this slot to exist.
        pa(0) = CLng(modulID)
        Dim oErgBack = mi.Invoke(Me._lizenzierung, pa)
        Dim oErg As New LizenzModul
        ' Each field is read by late binding and copied into the local LizenzModul contract type.
        oErg.Ablaufdatum = oErgBack.Ablaufdatum
        oErg.GesamtzahlLizenzen = oErgBack.GesamtzahlLizenzen
        oErg.Gültig = oErgBack.Gültig
        oErg.ID = oErgBack.ID
        oErg.Name = oErgBack.Name
        Return oErg
    End Function

    Public Sub AnzeigeDialog()
        Dim params(-1) As System.Type
        Dim mi = Me.TypeLizenzierung.GetMethod("AnzeigeDialog", params)
        Dim pa(mi.GetParameters.Length - 1) As Object
        Dim oErg = mi.Invoke(Me._lizenzierung, pa)
    End Sub

    ''' <summary>
    ''' Called with an argument array sized to the inner method's parameter count and filled with
    ''' Nothing, since the lookup is by name alone.
    ''' </summary>
    Public Sub ÄndereLizenznehmer()
        Dim mi = Me.TypeLizenzierung.GetMethod("ÄndereLizenznehmer")
        Dim pa(mi.GetParameters.Length - 1) As Object
        mi.Invoke(Me._lizenzierung, pa)
    End Sub

    Public Function LiefereAngemeldeteBenutzer() As List(Of String)
        Dim oergBack As Object
        Try
            ' Nothing as the argument list suits a parameterless method.
            oergBack = Me.TypeLizenzierung.GetMethod("LiefereAngemeldeteBenutzer").Invoke(Me._lizenzierung, Nothing)
        Catch ex As Exception
            If ex.InnerException IsNot Nothing Then
                Throw ex.InnerException
            Else
                Throw
            End If
        End Try
        ' CType succeeds only if the inner result is a List(Of String) or Nothing.
        Return CType(oergBack, List(Of String))
    End Function

#End Region

#End Region 'Function


#End Region


End Class

End Namespace
