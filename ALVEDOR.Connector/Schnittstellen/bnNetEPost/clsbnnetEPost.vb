' Wraps a class of the same full name that lives in bnNetEPost.dll, which is loaded at runtime
' from the connector's bin path, so callers can use it without a compile-time reference. Every
' public method follows one pattern. It shows a wait cursor and logs the call through
' clsConnectorBasis.LogFunction. It then finds the matching method on the loaded type by its exact
' parameter types, invokes it on the held instance, copies ByRef results back and unboxes the
' Boolean result. One of the Init overloads must run first, because it sets up the error log and
' creates the wrapped instance; until then the other calls log an error and return False. The
' wrapped object's UebertragenerDatensatz event is raised again from this class, and Dispose
' unhooks it and disposes the inner object.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis
Imports System.Reflection
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog


Namespace Schnittstellen.bnNetEPost


Public Class clsbnnetEPost
    Implements IDisposable

    ''' <summary>
    ''' Instance of the loaded class, created by initObject or handed to the second constructor.
    ''' Nothing means it is not yet initialised or is already disposed, and every call except Init
    ''' checks for that first.
    ''' </summary>
    Public oBnnetEPost As Object = Nothing
    ''' <summary>
    ''' Shared, so the DLL is loaded at most once per application domain and reused by all wrapper
    ''' instances.
    ''' </summary>
    Private Shared _assmBnnetEPost As Assembly
    ''' <summary>
    ''' Cached per wrapper instance, read from the shared assembly on first use.
    ''' </summary>
    Private _oTypeBnnetEPost As Type
    ''' <summary>
    ''' Copies of the values last passed to InitErrorLog.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String


#Region "Properties"

    Private ReadOnly Property assmBnnetEPost() As Assembly
        Get
            Try
                ' Only the first successful access touches the file system; after a failed load
                ' the field stays Nothing and the next access tries again.
                If _assmBnnetEPost Is Nothing Then
                    ' The file name is appended with no separator, so the result of getBinPath is
                    ' used as a prefix exactly as it comes back.
                    Dim sPath As String = clsConnectorBasis.getBinPath() + "bnNetEPost.dll"
                    _assmBnnetEPost = [Assembly].LoadFrom(sPath)

                End If

                Return (_assmBnnetEPost)
            Catch ex As Exception
                ' Load failures are logged and reported as Nothing instead of being thrown;
                ' callers then fail on the Nothing inside their own Try blocks.
                Call clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnnetEPost im Connector")
                Return (Nothing)
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeBnnetEPost() As Type
        Get
            Try
                If _oTypeBnnetEPost Is Nothing Then
                    ' If the assembly property returned Nothing, this line throws, which is logged
                    ' below and yields Nothing.
                    _oTypeBnnetEPost = assmBnnetEPost.GetType("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost")
                End If

                Return (_oTypeBnnetEPost)
            Catch ex As Exception
                Call clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                Return (Nothing)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The values must match those of the enum nested in the loaded class (Adresse = 0, Rechnung =
    ''' 1, Mahnung = 2), because ErzeugeEPostEintrag passes only the number across.
    ''' </summary>
    Public Enum Vorgangsart
        Adresse = 0
        Rechnung
        Mahnung
    End Enum
#End Region

#Region "Ereignisse"
    ''' <summary>
    ''' Raised again from _UebertragenerDatensatz whenever the wrapped object raises its event of
    ''' the same name. sError is ByRef, so a handler here can set it and the value flows back to the
    ''' wrapped object's raising code.
    ''' </summary>
    Public Event UebertragenerDatensatz(ByVal sVorgangsnummer As String, ByVal bUebertragen As Boolean, ByRef sError As String)
#End Region

#Region "Public Sub&Function "

    ''' <summary>
    ''' Creates an empty wrapper; Init makes the wrapped instance later.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Neuer Konstruktor
    ''' </summary>
    ''' <param name="oObject"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef oObject As Object, e As enumDummy)
        ' Wraps an existing instance instead of creating one. The second parameter is not read
        ' here, and the event is wired through clsConnectorBasis.EreignisseVerbinden instead of
        ' initObject.
        MyBase.New()
        Try
            oBnnetEPost = oObject
            ' Reading the property here also loads the assembly if that has not happened yet.
            Dim oType As Type = oTypeBnnetEPost
            'Binde Event an das Object.
            If Not IsNothing(oBnnetEPost) Then clsConnectorBasis.EreignisseVerbinden(oBnnetEPost, oType, Me, "UebertragenerDatensatz")
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try

    End Sub


    ''' <summary>
    ''' Initialisiert das Objekt.
    ''' Diese Funktion muss vor der Verwendung einer weiteren Funktion dieses Objekts aufgerufen
    ''' werden.
    ''' </summary>
    ''' <param name="oInit">clsBnnetInit-Klasse, welche Klasseneigechaften beinhaltet.</param>
    ''' <returns>True wenn auf Client, sonst false.
    ''' Lädt die Starteinstellungen eines Clients, und prüft, ob der Benutzer bereits eingeloggt ist.</returns>
    ''' <remarks></remarks>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        ' For the wrapper's own setup, this overload reads the shared AppPath, LoginInfo and
        ' EigeneGrundDaten of clsBnNETInit, while oInit itself is only forwarded to the wrapped
        ' Init.
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                   "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            ' Sets up the error log and creates the wrapped instance; on False nothing is invoked.
            If Not initBnnetEPost(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return (False)

            ' GetMethod needs the exact parameter types. If no overload matches, oMethod is
            ' Nothing, the line after next throws, and the Catch turns that into False.
            Dim oParam(0) As Type
            oParam.SetValue(GetType(clsBnNETInit), 0)
            Dim oMethod As MethodInfo = oTypeBnnetEPost.GetMethod("Init", oParam)
            ' VB array bounds are upper indices, so n - 1 gives exactly one slot per parameter.
            Dim oArgs(oMethod.GetParameters().Length - 1) As Object
            oArgs(0) = CType(oInit, clsBnNETInit)
            ' Exceptions thrown by the called method arrive wrapped in a
            ' TargetInvocationException, which is logged like any other error and turns into
            ' False.
            Dim oReturn As Object = oMethod.Invoke(oBnnetEPost, oArgs)
            ' Unboxes the result; a result that is not a Boolean throws and also leads to False.
            Return (DirectCast(oReturn, Boolean))

        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetEPost Connector")
            Return (False)
        Finally
            ' Restores the default cursor even after an early Return or an exception.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function


    ''' <summary>
    ''' Initialisiert das Objekt.
    ''' Diese Funktion muss vor der Verwendung einer weiteren Funktion dieses Objekts aufgerufen
    ''' werden.
    ''' </summary>
    ''' <param name="oInit">clsBnnetInit-Klasse, welche Klasseneigechaften beinhaltet.</param>
    ''' <returns>True wenn auf Client, sonst false.
    ''' Lädt die Starteinstellungen eines Clients, und prüft, ob der Benutzer bereits eingeloggt ist.</returns>
    ''' <remarks></remarks>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        ' Same as the first Init, but with a ByRef string that the wrapped Init may change.
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                   "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If Not initBnnetEPost(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return (False)

            Dim oParam(1) As Type
            oParam.SetValue(GetType(clsBnNETInit), 0)
            ' MakeByRefType is needed to match a ByRef parameter; a plain String type would not
            ' find the method.
            oParam.SetValue(GetType(String).MakeByRefType(), 1)
            Dim oMethod As MethodInfo = oTypeBnnetEPost.GetMethod("Init", oParam)
            Dim oArgs(oMethod.GetParameters().Length - 1) As Object
            oArgs(0) = CType(oInit, clsBnNETInit)
            oArgs(1) = CType(sParam, String)
            Dim oReturn As Object = oMethod.Invoke(oBnnetEPost, oArgs)
            ' Invoke writes ByRef results back into the argument array, not into sParam, so the
            ' value is copied out here.
            sParam = CType(oArgs(1), String)
            Return (DirectCast(oReturn, Boolean))

        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetEPost Connector")
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Initialisiert das Objekt.
    ''' Diese Funktion muss vor der Verwendung einer weiteren Funktion dieses Objekts aufgerufen
    ''' werden.
    ''' </summary>
    ''' <param name="sAppPath">AppPath = Feld: BnApp.exeFilePath</param>
    ''' <param name="sLoginInfo">Logininfo = Feld: BnSys.LoginInfo</param>
    ''' <returns>True wenn auf Client, sonst false.
    ''' Lädt die Starteinstellungen eines Clients, und prüft, ob der Benutzer bereits eingeloggt ist.</returns>
    ''' <remarks></remarks>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        ' Takes the setup values directly; they go both to the local error log and to the wrapped
        ' Init.
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                   "Boolean Init(System.String, System.String, Boolean)")

            If Not initBnnetEPost(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return (False)

            Dim oParam(2) As Type
            oParam.SetValue(GetType(String), 0)
            oParam.SetValue(GetType(String), 1)
            oParam.SetValue(GetType(Boolean), 2)
            Dim oMethod As MethodInfo = oTypeBnnetEPost.GetMethod("Init", oParam)
            Dim oArgs(oMethod.GetParameters().Length - 1) As Object
            oArgs(0) = CType(sAppPath, String)
            oArgs(1) = CType(sLoginInfo, String)
            oArgs(2) = CType(bEigeneGrundDaten, Boolean)
            Dim oReturn As Object = oMethod.Invoke(oBnnetEPost, oArgs)
            Return (DirectCast(oReturn, Boolean))
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetEPost Connector")
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Initialisiert das Objekt.
    ''' Diese Funktion muss vor der Verwendung einer weiteren Funktion dieses Objekts aufgerufen
    ''' werden.
    ''' </summary>
    ''' <param name="sAppPath">AppPath = Feld: BnApp.exeFilePath</param>
    ''' <param name="sLoginInfo">Logininfo = Feld: BnSys.LoginInfo</param>
    ''' <returns>True wenn auf Client, sonst false.
    ''' Lädt die Starteinstellungen eines Clients, und prüft, ob der Benutzer bereits eingeloggt ist.</returns>
    ''' <remarks></remarks>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        ' Same as the three-argument form, plus a ByRef sParam that is copied back after the call.
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                   "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If Not initBnnetEPost(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return (False)

            Dim oParam(3) As Type
            oParam.SetValue(GetType(String), 0)
            oParam.SetValue(GetType(String), 1)
            oParam.SetValue(GetType(Boolean), 2)
            oParam.SetValue(GetType(String).MakeByRefType(), 3)
            Dim oMethod As MethodInfo = oTypeBnnetEPost.GetMethod("Init", oParam)
            Dim oArgs(oMethod.GetParameters().Length - 1) As Object
            oArgs(0) = CType(sAppPath, String)
            oArgs(1) = CType(sLoginInfo, String)
            oArgs(2) = CType(bEigeneGrundDaten, Boolean)
            oArgs(3) = CType(sParam, String)
            Dim oReturn As Object = oMethod.Invoke(oBnnetEPost, oArgs)
            sParam = CType(oArgs(3), String)
            Return (DirectCast(oReturn, Boolean))
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetEPost Connector")
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    'Dispose wird nicht als eigene Funktion eingebettet, da Dispose als eigener Name vorhanden ist.
    Public Sub _Dispose()
        ' Calls the parameterless Dispose of the wrapped object. Any error, including a missing
        ' instance, is logged and not passed on.
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                   "Void Dispose()")

            If IsNothing(oBnnetEPost) Then Throw New Exception("Object BnnetEPost Connector is nothing.")

            ' A bound of -1 makes an empty Type array, which selects the overload with no
            ' parameters.
            Dim oTypeArraySubClass(-1) As Type
            Dim oMethod As MethodInfo = oTypeBnnetEPost.GetMethod("Dispose", oTypeArraySubClass)
            Dim oArgs(oMethod.GetParameters().Length - 1) As Object
            Dim oReturn As Object = oMethod.Invoke(oBnnetEPost, oArgs)
            Return
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetEPost Connector")
            Return
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Forwards the file revision id to the wrapped ShowEPost and returns its Boolean result, or
    ''' False on any failure.
    ''' </summary>
    Public Function ShowEPost(ByVal fkFilesRevisionID As Int32) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                   "Boolean ShowEPost(Int32)")

            ' Without a prior Init the call throws here, and the Catch turns that into False.
            If IsNothing(oBnnetEPost) Then Throw New Exception("Object BnnetEPost Connector is nothing.")

            Dim oParam(0) As Type
            oParam.SetValue(GetType(Int32), 0)
            Dim oMethod As MethodInfo = oTypeBnnetEPost.GetMethod("ShowEPost", oParam)
            Dim oArgs(oMethod.GetParameters().Length - 1) As Object
            oArgs(0) = fkFilesRevisionID
            Dim oReturn As Object = oMethod.Invoke(oBnnetEPost, oArgs)
            Return (DirectCast(oReturn, Boolean))


        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetEPost Connector")
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    Public Function ErzeugeEPostEintrag(ByVal fkFilesRevisionID As Integer, ByVal HBezugsArt1 As Integer, ByVal HBezugsNr1 As String, ByVal BenutzerID As String, ByVal dVerabeitungsDatum As Date, _
                                        ByVal ADRKuerzel As String, ByVal Art As Vorgangsart, ByRef sError As String, ByRef sParam As String) As Boolean
        ' Forwards all nine arguments; sError and sParam are ByRef and receive whatever the
        ' wrapped method wrote into them.
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                   "Boolean ErzeugeEPostEintrag(Int32, Int32, System.String, System.String, System.DateTime, System.String, Vorgangsart, System.String ByRef, System.String ByRef)")

            If IsNothing(oBnnetEPost) Then Throw New Exception("Object BnnetEPost Connector is nothing.")

            Dim oParam(8) As Type
            oParam.SetValue(GetType(Int32), 0)
            oParam.SetValue(GetType(Int32), 1)
            oParam.SetValue(GetType(String), 2)
            oParam.SetValue(GetType(String), 3)
            oParam.SetValue(GetType(Date), 4)
            oParam.SetValue(GetType(String), 5)
            ' The parameter type has to be the enum nested in the loaded class, named with + as
            ' reflection writes nested types. The local Vorgangsart is a different type and would
            ' not match.
            oParam.SetValue(assmBnnetEPost.GetType("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost+Vorgangsart"), 6)
            oParam.SetValue(GetType(String).MakeByRefType(), 7)
            oParam.SetValue(GetType(String).MakeByRefType(), 8)
            Dim oMethod As MethodInfo = oTypeBnnetEPost.GetMethod("ErzeugeEPostEintrag", oParam)
            Dim oArgs(oMethod.GetParameters().Length - 1) As Object
            oArgs(0) = fkFilesRevisionID
            oArgs(1) = HBezugsArt1
            oArgs(2) = HBezugsNr1
            oArgs(3) = BenutzerID
            oArgs(4) = dVerabeitungsDatum
            oArgs(5) = ADRKuerzel
            ' Only the numeric value crosses over; for example, Art = Mahnung is passed as 2.
            oArgs(6) = CInt(Art)
            oArgs(7) = sError
            oArgs(8) = sParam
            Dim oReturn As Object = oMethod.Invoke(oBnnetEPost, oArgs)
            ' The ByRef outputs are read back from the argument array, in the same positions used
            ' when filling it.
            sError = CType(oArgs(7), String)
            sParam = CType(oArgs(8), String)
            Return (DirectCast(oReturn, Boolean))


        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetEPost Connector")
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    Public Function EPostFormulare(ByRef sRechnung As String, ByRef sMahnung1 As String, ByRef sMahnung2 As String, _
                                   ByRef sMahnung3 As String, ByRef sMahnung4 As String, ByRef sParam As String) As Boolean
        ' The wrapped method may change any of the six strings, so each one is copied back from
        ' its slot after the call.
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                   "Boolean EPostFormulare(System.String ByRef, System.String ByRef, System.String ByRef, System.String ByRef, System.String ByRef, System.String ByRef)")

            If IsNothing(oBnnetEPost) Then Throw New Exception("Object BnnetEPost Connector is nothing.")

            Dim oParam(5) As Type
            oParam.SetValue(GetType(String).MakeByRefType(), 0)
            oParam.SetValue(GetType(String).MakeByRefType(), 1)
            oParam.SetValue(GetType(String).MakeByRefType(), 2)
            oParam.SetValue(GetType(String).MakeByRefType(), 3)
            oParam.SetValue(GetType(String).MakeByRefType(), 4)
            oParam.SetValue(GetType(String).MakeByRefType(), 5)
            Dim oMethod As MethodInfo = oTypeBnnetEPost.GetMethod("EPostFormulare", oParam)
            Dim oArgs(oMethod.GetParameters().Length - 1) As Object
            oArgs(0) = sRechnung
            oArgs(1) = sMahnung1
            oArgs(2) = sMahnung2
            oArgs(3) = sMahnung3
            oArgs(4) = sMahnung4
            oArgs(5) = sParam
            Dim oReturn As Object = oMethod.Invoke(oBnnetEPost, oArgs)
            sRechnung = CType(oArgs(0), String)
            sMahnung1 = CType(oArgs(1), String)
            sMahnung2 = CType(oArgs(2), String)
            sMahnung3 = CType(oArgs(3), String)
            sMahnung4 = CType(oArgs(4), String)
            sParam = CType(oArgs(5), String)
            Return (DirectCast(oReturn, Boolean))


        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetEPost Connector")
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
#End Region

    ''' <summary>
    ''' initObject binds this method to the event by its name as a string, and DisposeBnnetEPost
    ''' removes it the same way. Renaming the method or changing its signature breaks both calls at
    ''' runtime, not at compile time.
    ''' </summary>
    Private Sub _UebertragenerDatensatz(ByVal sVorgangsnummer As String, ByVal bUebertragen As Boolean, ByRef sError As String)
        ' Handlers of this wrapper run before the log line. Any change they make to sError reaches
        ' the wrapped object through the ByRef chain.
        RaiseEvent UebertragenerDatensatz(sVorgangsnummer, bUebertragen, sError)

        clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
               "UebertragenerDatensatzEventHandler UebertragenerDatensatz")
    End Sub

    ''' <summary>
    ''' A second call does nothing, because DisposeBnnetEPost skips all work once oBnnetEPost is
    ''' Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeBnnetEPost()
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

#Region "Private Sub&Function"
    ''' <summary>
    ''' Records the values and passes them to the shared error log; it always returns True.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        Return (True)

    End Function

    ''' <summary>
    ''' Each Init overload calls this before invoking anything. It saves the current cursor and
    ''' restores it instead of resetting to Default, so the caller's wait cursor stays until the
    ''' caller's own Finally.
    ''' </summary>
    Private Function initBnnetEPost(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oCurs As Cursor = Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
                Return (initObject())
            Else
                Return (False)
            End If

        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnnetEPost.")
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = oCurs
        End Try

    End Function

    ''' <summary>
    ''' Creates the wrapped instance only once; a later Init reuses it and does not add a second
    ''' event handler.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        If Not IsNothing(oBnnetEPost) Then Return (True)

        Try
            If oTypeArraySubClass Is Nothing Then
                ' initBnnetEPost, the only caller shown, passes no argument, so this
                ' default-constructor branch is the one that runs. The other branch would pass the
                ' array as constructor arguments.
                oBnnetEPost = assmBnnetEPost.CreateInstance("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost")
            Else
                oBnnetEPost = assmBnnetEPost.CreateInstance("ALVEDOR.Schnittstellen.bnNetEPost.clsbnnetEPost", _
                                                      False, Reflection.BindingFlags.CreateInstance, _
                                                      Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If
            'Binde Event an das Object.
            Dim oEventInfo As EventInfo = Me.oTypeBnnetEPost.GetEvent("UebertragenerDatensatz")
            ' Binds the private _UebertragenerDatensatz of this instance, by name, to the handler
            ' type of the wrapped event.
            Dim oDelegate As [Delegate] = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, _
                                        "_UebertragenerDatensatz")
            oEventInfo.AddEventHandler(oBnnetEPost, oDelegate)

            Return (True)
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnnetEPost-init.")
            ' On any failure the partly made instance is dropped, so the next Init starts again
            ' from scratch and the other calls hit the Nothing check.
            oBnnetEPost = Nothing
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Unhooks the event before disposing, then clears the reference. _Dispose needs the reference,
    ''' so it is cleared only afterwards.
    ''' </summary>
    Private Sub DisposeBnnetEPost()

        If Not IsNothing(oBnnetEPost) Then

            'Eventhandler des Objects entfernen.

            Dim oEventInfo As EventInfo = Me.oTypeBnnetEPost.GetEvent("UebertragenerDatensatz")
            ' A new delegate with the same target and method equals the one added in initObject,
            ' so RemoveEventHandler finds and removes it.
            Dim oDelegate As [Delegate] = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, _
                                        "_UebertragenerDatensatz")
            oEventInfo.RemoveEventHandler(oBnnetEPost, oDelegate)

            'Objekt disposen.
            _Dispose()

            'Objekt auf nothing
            oBnnetEPost = Nothing

        End If

    End Sub
#End Region
End Class
End Namespace
