' Wraps a class that is loaded at run time from bnNetRegie.dll in the bin path and forwards each
' public call, through reflection, to the method of the same name on that object. The assembly is
' loaded once and cached in a shared field, while the Type and the module instance are cached on
' each wrapper. Each Init overload first sets up the error log and creates the instance through
' initBnNetRegieverwaltung, then forwards the call, so show, Neuanlage and AuftragOeffnenausMenue
' only work after one Init or the wrapping constructor. Three events of the loaded object are
' routed through private handlers and raised again from this wrapper, and Dispose detaches them
' before disposing the wrapped object. Errors are logged and turned into False or a plain return
' rather than being rethrown.
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis


Namespace Regie.clsbnNetRegie

Public Class clsbnNetRegieverwaltung
    Implements IDisposable

    ''' <summary>
    ''' Shared by every wrapper in the process, so once the DLL has loaded, later wrappers reuse it.
    ''' It stays Nothing after a failed load, so the next access tries LoadFrom again.
    ''' </summary>
    Private Shared _assmBnNetRegieverwaltung As [Assembly]
    ''' <summary>
    ''' The wrapped module instance. Nothing means it has not been created yet or has already been
    ''' disposed. initObject and the wrapping constructor set it, and every forwarding method checks
    ''' it before invoking.
    ''' </summary>
    Public oBnNetRegieverwaltung As Object
    ''' <summary>
    ''' Per-wrapper cache of the module's Type, filled on first use by oTypeBnNetRegieverwaltung.
    ''' </summary>
    Private _oTypeBnNetRegieverwaltung As Type
    ''' <summary>
    ''' mAppPath, mLoginInfo and mEigeneGrdDaten hold the values last passed to InitErrorLog.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' Loads the DLL lazily. On failure it logs and returns Nothing, and callers then fail with a
    ''' null reference inside their own Try, which logs a second time.
    ''' </summary>
    Private ReadOnly Property assmBnNetRegieverwaltung() As [Assembly]
        Get
            Try
                If _assmBnNetRegieverwaltung Is Nothing Then
                    ' getBinPath is joined directly to the file name, so it has to end with a path
                    ' separator.
                    Dim sFileDLL As String = clsConnectorBasis.getBinPath & "bnNetRegie.dll"
                    _assmBnNetRegieverwaltung = [Assembly].LoadFrom(sFileDLL)
                End If
                ' Assigning to the property name sets the Get result, which is the same as Return
                ' here.
                assmBnNetRegieverwaltung = _assmBnNetRegieverwaltung
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnNetRegieverwaltung im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Depends on assmBnNetRegieverwaltung. If the assembly is Nothing, the GetType call throws,
    ''' the error is logged and Nothing is returned. If the type name is not found, Assembly.GetType
    ''' returns Nothing, the cache stays empty and the lookup runs again on the next access.
    ''' </summary>
    Private ReadOnly Property oTypeBnNetRegieverwaltung() As Type
        Get
            Try
                If _oTypeBnNetRegieverwaltung Is Nothing Then
                    _oTypeBnNetRegieverwaltung = assmBnNetRegieverwaltung.GetType("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung")
                End If
                oTypeBnNetRegieverwaltung = _oTypeBnNetRegieverwaltung
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                Return Nothing
            End Try
        End Get
    End Property

#Region "Events Member"

    ''' <summary>
    ''' Close, RefreshBackground and CallPositionsverwaltung are raised again from the private
    ''' handlers below when the loaded object raises its events of the same names. The loaded events
    ''' need delegate types whose signatures match those handlers.
    ''' </summary>
    Public Event Close()
    Public Event RefreshBackground()

    Public Event CallPositionsverwaltung(ByVal VorgangsNr As String, ByVal VorgangsTyp As Integer)

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Leaves the instance unset, so one of the Init overloads has to run before any other
    ''' forwarding method can succeed.
    ''' </summary>
    Public Sub New()

        oBnNetRegieverwaltung = Nothing

    End Sub

    ''' <summary>
    ''' Wraps a module object that already exists. enumDummy only tells this overload apart. The
    ''' event handlers are attached here, as initObject returns early once the object is set.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        oBnNetRegieverwaltung = Nothing
        Try
            oBnNetRegieverwaltung = oObject
            Dim oType As Type = oTypeBnNetRegieverwaltung
            ' If oObject is Nothing, no handlers are attached and the instance stays unset, so a
            ' later Init creates a fresh one through initObject.
            If Not IsNothing(oBnNetRegieverwaltung) Then clsConnectorBasis.EreignisseVerbinden(oBnNetRegieverwaltung, oTypeBnNetRegieverwaltung, Me, "Close", "RefreshBackground", "CallPositionsverwaltung")
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try
    End Sub

#End Region

#Region "public Methods"

    ''' <summary>
    ''' Forwards to the module's show. Reflection writes ByRef results back into the argument array,
    ''' so Parentform, bModal and sParam are copied out of oPars after Invoke.
    ''' </summary>
    Public Function show(ByVal MDI As Boolean, ByRef Parentform As Form, ByRef bModal As Boolean, ByVal sUebergabeRegienummer As String, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Boolean show(Boolean, System.Windows.Forms.Form ByRef, Boolean ByRef, System.String, System.String ByRef)")
            If IsNothing(oBnNetRegieverwaltung) Then
                Throw New Exception("Object BnNetRegieverwaltung Connector is nothing.")
            End If

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            ' New Type(4) holds five slots, 0 to 4. The types, including the MakeByRefType
            ' entries, must match the target signature exactly, otherwise GetMethod returns
            ' Nothing and the GetParameters call below throws into the Catch.
            oMParams = New Type(4) {}
            oMParams.SetValue(GetType(Boolean), 0)
            oMParams.SetValue(GetType(System.Windows.Forms.Form).MakeByRefType, 1)
            oMParams.SetValue(GetType(Boolean).MakeByRefType, 2)
            oMParams.SetValue(GetType(String), 3)
            oMParams.SetValue(GetType(String).MakeByRefType, 4)

            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("show", oMParams)

            ' Sizes the argument array from the target's parameter count. For five parameters that
            ' is ReDim oPars(4).
            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))
            oPars(0) = MDI
            oPars(1) = Parentform
            oPars(2) = bModal
            oPars(3) = sUebergabeRegienummer
            oPars(4) = sParam
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            ' Indexes 1, 2 and 4 are the ByRef parameters. Index 3 is passed ByVal and is not read
            ' back.
            Parentform = CType(oPars(1), System.Windows.Forms.Form)
            bModal = CBool(oPars(2))
            sParam = CStr(oPars(4))

            Return CType(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            ' Return Nothing in a Boolean function yields False, so a logged exception looks the
            ' same to the caller as the module returning False.
            Return Nothing
        Finally
            ' Resets to the default cursor rather than the one active before the call.
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as show with seven parameters. sRegienummer is ByRef, so a number assigned by
    ''' the module reaches the caller through oPars(3). Parentform, bModal and sParam come back from
    ''' indexes 1, 2 and 6.
    ''' </summary>
    Public Function Neuanlage(ByVal MDI As Boolean, ByRef Parentform As Form, ByRef bModal As Boolean, ByRef sRegienummer As String, ByVal sBezeichnung As String, ByVal sAdrNrGES As String, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Boolean Neuanlage(Boolean, System.Windows.Forms.Form ByRef, Boolean ByRef, System.String ByRef, System.String, System.String, System.String ByRef)")
            If IsNothing(oBnNetRegieverwaltung) Then
                Throw New Exception("Object BnNetRegieverwaltung Connector is nothing.")
            End If

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            ' Seven slots, 0 to 6. Indexes 4 and 5 are plain String, and the others marked ByRef
            ' must stay ByRef to match the target.
            oMParams = New Type(6) {}
            oMParams.SetValue(GetType(Boolean), 0)
            oMParams.SetValue(GetType(System.Windows.Forms.Form).MakeByRefType, 1)
            oMParams.SetValue(GetType(Boolean).MakeByRefType, 2)
            oMParams.SetValue(GetType(String).MakeByRefType, 3)
            oMParams.SetValue(GetType(String), 4)
            oMParams.SetValue(GetType(String), 5)
            oMParams.SetValue(GetType(String).MakeByRefType, 6)
            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("Neuanlage", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))

            oPars(0) = MDI
            oPars(1) = Parentform
            oPars(2) = bModal
            oPars(3) = sRegienummer
            oPars(4) = sBezeichnung
            oPars(5) = sAdrNrGES
            oPars(6) = sParam

            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            Parentform = CType(oPars(1), System.Windows.Forms.Form)
            bModal = CBool(oPars(2))
            sRegienummer = CStr(oPars(3))
            sParam = CStr(oPars(6))

            Return CType(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Returns True when no instance exists, so closing a module that was never created counts as
    ''' success.
    ''' </summary>
    Public Function CloseRegie() As Boolean
        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Boolean CloseRegie()")

            If IsNothing(oBnNetRegieverwaltung) Then
                Return True
            End If

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            ' New Type(-1) {} is an empty array, which selects the parameterless CloseRegie.
            ' Length - 1 is then -1, so ReDim oPars(-1) gives an empty argument array.
            oMParams = New Type(-1) {}
            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("CloseRegie", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            ' DirectCast needs the boxed result to be exactly a Boolean, which holds while the
            ' target returns Boolean.
            Return DirectCast(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' The error log and instance setup take AppPath, LoginInfo and EigeneGrundDaten from shared
    ''' members of clsBnNETInit, not from oInit. oInit itself is only passed on to the module's
    ''' Init.
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            ' If setup fails, the method returns False before any reflection call, and the
            ' module's Init never runs.
            If Not initBnNetRegieverwaltung(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Return False

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            oMParams = New Type(0) {}
            oMParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("Init", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))

            oPars(0) = oInit
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            Return DirectCast(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function


    ''' <summary>
    ''' Same as the single-argument Init, but it also passes sParam ByRef and copies the value the
    ''' module writes back from oPars(1).
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If Not initBnNetRegieverwaltung(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Return False

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            oMParams = New Type(1) {}
            oMParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            oMParams.SetValue(GetType(String).MakeByRefType, 1)
            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("Init", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))

            oPars(0) = oInit
            oPars(1) = sParam
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            sParam = CStr(oPars(1))
            Return DirectCast(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Passes the same three values both to the error log and instance setup and then to the
    ''' module's three-parameter Init.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Boolean Init(System.String, System.String, Boolean)")

            If Not initBnNetRegieverwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            oMParams = New Type(2) {}
            oMParams.SetValue(GetType(System.String), 0)
            oMParams.SetValue(GetType(System.String), 1)
            oMParams.SetValue(GetType(System.Boolean), 2)
            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("Init", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))

            oPars(0) = sAppPath
            oPars(1) = sLoginInfo
            oPars(2) = bEigeneGrundDaten
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            Return DirectCast(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Four-parameter variant: sParam at index 3 is ByRef and is copied back after Invoke.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If Not initBnNetRegieverwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            oMParams = New Type(3) {}
            oMParams.SetValue(GetType(String), 0)
            oMParams.SetValue(GetType(String), 1)
            oMParams.SetValue(GetType(Boolean), 2)
            oMParams.SetValue(GetType(String).MakeByRefType, 3)

            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("Init", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))

            oPars(0) = sAppPath
            oPars(1) = sLoginInfo
            oPars(2) = bEigeneGrundDaten
            oPars(3) = sParam
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)

            sParam = CStr(oPars(3))
            Return DirectCast(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Invokes the module's parameterless Dispose. Unlike CloseRegie it treats a missing instance
    ''' as an error, which is logged and not rethrown. DisposeBnNetRegieverwaltung calls it only
    ''' after detaching the event handlers.
    ''' </summary>
    Public Sub _Dispose()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Void Dispose()")

            If IsNothing(oBnNetRegieverwaltung) Then
                Throw New Exception("Object BnNetRegieverwaltung Connector is nothing.")
            End If

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            oMParams = New Type(-1) {}
            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("Dispose", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            Return

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Forwards one String to the module's AuftragOeffnenausMenue and needs an existing instance.
    ''' </summary>
    Public Function AuftragOeffnenausMenue(ByVal sUebergabeRegienummer As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "Boolean AuftragOeffnenausMenue(System.String)")
            If IsNothing(oBnNetRegieverwaltung) Then
                Throw New Exception("Object BnNetRegieverwaltung Connector is nothing.")
            End If

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            oMParams = New Type(0) {}
            oMParams.SetValue(GetType(String), 0)
            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("AuftragOeffnenausMenue", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))
            oPars(0) = sUebergabeRegienummer
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            Return DirectCast(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Like CloseRegie, it returns True when there is no instance.
    ''' </summary>
    Public Function Pos_Closed() As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung.clsbnNetRegieverwaltung", "Boolean Pos_Closed()")
            If IsNothing(oBnNetRegieverwaltung) Then
                Return True
            End If

            Dim oMethodeInfo As MethodInfo
            Dim oPars(), oObjRet As Object
            Dim oMParams As Type()

            oMParams = New Type(-1) {}
            oMethodeInfo = oTypeBnNetRegieverwaltung.GetMethod("Pos_Closed", oMParams)

            ReDim oPars(CInt(oMethodeInfo.GetParameters().Length - 1))
            oObjRet = oMethodeInfo.Invoke(oBnNetRegieverwaltung, oPars)
            Return DirectCast(oObjRet, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetRegieverwaltung Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

#Region "Events"

    ''' <summary>
    ''' Bound by name through Delegate.CreateDelegate in initObject and DisposeBnNetRegieverwaltung.
    ''' Renaming this handler or _RefreshBackground or _CallPositionsverwaltung makes CreateDelegate
    ''' throw there. The event is raised before logging, so the log line is written after all
    ''' subscribers have returned.
    ''' </summary>
    Private Sub _Close()
        RaiseEvent Close()
        clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "CloseEventHandler Close")
    End Sub

    Private Sub _RefreshBackground()
        RaiseEvent RefreshBackground()
        clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "RefreshBackgroundEventHandler RefreshBackground")
    End Sub

    ''' <summary>
    ''' Passes VorgangsNr and VorgangsTyp on unchanged.
    ''' </summary>
    Private Sub _CallPositionsverwaltung(ByVal VorgangsNr As String, ByVal VorgangsTyp As Integer)
        RaiseEvent CallPositionsverwaltung(VorgangsNr, VorgangsTyp)
        clsConnectorBasis.LogFunction("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", "CallPositionsverwaltungEventHandler CallPositionsverwaltung")
    End Sub

#End Region

#Region "Prozeduren"

    ''' <summary>
    ''' Any exception from the teardown is logged and not rethrown.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeBnNetRegieverwaltung()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the values and sets up clsBnNETErrorLog. It returns True whenever
    ''' clsBnNETErrorLog.Init returns, and an exception there reaches the Catch in
    ''' initBnNetRegieverwaltung.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function


    ''' <summary>
    ''' Saves the current cursor and restores it in Finally, so the WaitCursor set by the calling
    ''' Init stays in place until that method's own Finally.
    ''' </summary>
    Private Function initBnNetRegieverwaltung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oldCursor As System.Windows.Forms.Cursor
        oldCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnNetRegieverwaltung.")
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = oldCursor
        End Try
    End Function

    ''' <summary>
    ''' Returns True at once when an instance exists. Repeated Init calls therefore reuse the same
    ''' object and do not attach the handlers a second time. A non-Nothing array is passed to
    ''' CreateInstance as constructor arguments, and without one the parameterless constructor is
    ''' used.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        If Not IsNothing(oBnNetRegieverwaltung) Then
            Return True
        End If
        Try

            If oTypeArraySubClass Is Nothing Then
                oBnNetRegieverwaltung = assmBnNetRegieverwaltung.CreateInstance("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung")
            Else
                oBnNetRegieverwaltung = assmBnNetRegieverwaltung.CreateInstance("ALVEDOR.Regie.clsbnNetRegie.clsbnNetRegieverwaltung", _
                                                                               False, _
                                                                               Reflection.BindingFlags.CreateInstance _
                                                                                , Nothing, _
                                                                                oTypeArraySubClass, Nothing, Nothing)
            End If
            ' GetEvent returns Nothing for a missing event, and the EventHandlerType access then
            ' throws into the Catch below.
            Dim eventInfo = oTypeBnNetRegieverwaltung.GetEvent("Close")
            Dim delegateMethod = System.Delegate.CreateDelegate(eventInfo.EventHandlerType, Me, "_Close")
            eventInfo.AddEventHandler(oBnNetRegieverwaltung, delegateMethod)

            eventInfo = oTypeBnNetRegieverwaltung.GetEvent("RefreshBackground")
            delegateMethod = System.Delegate.CreateDelegate(eventInfo.EventHandlerType, Me, "_RefreshBackground")
            eventInfo.AddEventHandler(oBnNetRegieverwaltung, delegateMethod)

            eventInfo = oTypeBnNetRegieverwaltung.GetEvent("CallPositionsverwaltung")
            delegateMethod = System.Delegate.CreateDelegate(eventInfo.EventHandlerType, Me, "_CallPositionsverwaltung")
            eventInfo.AddEventHandler(oBnNetRegieverwaltung, delegateMethod)

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnNetRegieverwaltung-init.")
            ' Discards the instance when creation or wiring fails, so the next Init starts over
            ' with a new CreateInstance instead of returning early.
            oBnNetRegieverwaltung = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the handlers first, so events raised while the module disposes no longer reach this
    ''' wrapper. It then disposes the module and clears the field. A second call does nothing
    ''' because the field is then Nothing. Removal works because delegates built from the same
    ''' target and method compare equal.
    ''' </summary>
    Private Sub DisposeBnNetRegieverwaltung()
        If Not IsNothing(oBnNetRegieverwaltung) Then
            Dim eventInfo = oTypeBnNetRegieverwaltung.GetEvent("Close")
            Dim delegateMethod = System.Delegate.CreateDelegate(eventInfo.EventHandlerType, Me, "_Close")
            eventInfo.RemoveEventHandler(oBnNetRegieverwaltung, delegateMethod)
            eventInfo = oTypeBnNetRegieverwaltung.GetEvent("RefreshBackground")
            delegateMethod = System.Delegate.CreateDelegate(eventInfo.EventHandlerType, Me, "_RefreshBackground")
            eventInfo.RemoveEventHandler(oBnNetRegieverwaltung, delegateMethod)
            eventInfo = oTypeBnNetRegieverwaltung.GetEvent("CallPositionsverwaltung")
            delegateMethod = System.Delegate.CreateDelegate(eventInfo.EventHandlerType, Me, "_CallPositionsverwaltung")
            eventInfo.RemoveEventHandler(oBnNetRegieverwaltung, delegateMethod)
            ' _Dispose logs its own errors, so the field is cleared even when the module's Dispose
            ' fails.
            _Dispose()
            oBnNetRegieverwaltung = Nothing
        End If
    End Sub

#End Region

End Class

End Namespace
