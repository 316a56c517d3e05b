' Wraps a class from an assembly loaded at runtime from the bin path and forwards calls to it
' through reflection. Each forwarding method finds the target member by name and exact parameter
' types, packs the arguments into an object array, invokes it, then reads back the return value
' and any ByRef string. The wrapped instance comes from initObject, called by the Srv constructor
' or by the Init overloads that first set up the error log; its four events reach private handlers
' that re-raise them on this wrapper. Failures are logged and become False, Nothing or a plain
' return. Dispose detaches the handlers, calls the target's Dispose and drops the reference.
Imports ALVEDOR.Basics.bnNETBasis
Namespace Archiv.bnNETArchiv
Public Class clsbnNETArchiv
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the assembly is loaded at most once per process and reused by every wrapper
    ''' instance; it stays Nothing until a load succeeds.
    ''' </summary>
    Private Shared _assmBnNETArchiv As System.Reflection.Assembly
    ''' <summary>
    ''' The wrapped instance. Nothing means not yet created, creation failed, or already disposed.
    ''' initObject returns early when it is set, and most forwarding methods refuse to run when it
    ''' is not.
    ''' </summary>
    Public oBnNETArchiv As Object = Nothing
    ''' <summary>
    ''' Per-instance cache of the target type, filled on first use by oTypeBnNETArchiv.
    ''' </summary>
    Private _oTypeBnNETArchiv As System.Type
    ''' <summary>
    ''' mAppPath, mLoginInfo and mEigeneGrdDaten hold the values last passed to InitErrorLog.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String
    ''' <summary>
    ''' Loads the assembly on first access and returns the cached copy afterwards.
    ''' </summary>
    Private ReadOnly Property assmBnNETArchiv() As System.Reflection.Assembly
        Get
            Try
                If _assmBnNETArchiv Is Nothing Then
                    ' getBinPath is joined to the file name with no separator, so it has to return
                    ' a path that already ends in one.
                    Dim pf As String = clsConnectorBasis.getBinPath & "bnNETArchiv.dll"
                    _assmBnNETArchiv = System.Reflection.Assembly.LoadFrom(pf)
                End If
                Return _assmBnNETArchiv
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnNETArchiv im Connector")
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Resolves the target class by its full name inside the loaded assembly. If the name is not
    ''' found, Assembly.GetType returns Nothing, nothing is cached, and the next call looks again.
    ''' </summary>
    Private ReadOnly Property oTypeBnNETArchiv() As System.Type
        Get
            Try
                If _oTypeBnNETArchiv Is Nothing Then
                    _oTypeBnNETArchiv = assmBnNETArchiv.GetType("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv")
                End If
                Return _oTypeBnNETArchiv
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The four events mirror events of the same names on the target. They are raised only from the
    ''' private handlers further down.
    ''' </summary>
    Public Event ArchivFormClosed()
    Public Event ArchivNeuaufnahmeFormClosed()
    Public Event ArchivNeuaufnahme_VorUebernahme()
    Public Event ArchivFileUebernahme(ByVal sPfadZuDatei As String, iArchivFileRevisionId As Integer)

    ''' <summary>
    ''' Leaves the wrapper empty. The Init overloads that take paths or a clsBnNETInit create the
    ''' target later. Init(clsbnNETArchivSrv) and the Show/Call methods log an error until then.
    ''' </summary>
    Public Sub New()
        oBnNETArchiv = Nothing
    End Sub
    ''' <summary>
    ''' Creates the target through its constructor that takes a clsbnNETArchivSrv, and wires its
    ''' events through initObject.
    ''' </summary>
    Public Sub New(ByVal objbnNETArchivSrv As ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)

        oBnNETArchiv = Nothing
        ' Keeps the caller's cursor so Finally can restore it, unlike most methods here, which
        ' reset to Cursors.Default.
        Dim objCursor As Cursor = System.Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Try
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void new(ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)")

            ' The constructor lookup only sizes the argument array. If no matching constructor
            ' exists, GetConstructor returns Nothing and GetParameters throws, which is logged
            ' below.
            Dim _oSubClassTypeDelegate(0) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv), 0)
            Dim _oInvokeMemberInfo As System.Reflection.ConstructorInfo = oTypeBnNETArchiv.GetConstructor(_oSubClassTypeDelegate)
            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = objbnNETArchivSrv
            ' Passing an argument array makes initObject use the CreateInstance overload that
            ' picks the constructor matching the arguments.
            initObject(_oParameterSet)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim New", , MessageBoxIcon.Error)

        Finally
            Windows.Forms.Cursor.Current = objCursor
        End Try
    End Sub
    ''' <summary>
    ''' Wraps an object created elsewhere. enumDummy only separates this overload from the others.
    ''' initObject is not called, so the four event handlers are attached here.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, e As enumDummy)
        oBnNETArchiv = Nothing
        Try

            ' The object is taken as it is, with no check against the target type. oObject is
            ' ByRef but never reassigned here.
            oBnNETArchiv = oObject
            Dim oType As Type = oTypeBnNETArchiv
            ' With a Nothing object nothing is connected, and the wrapper stays as empty as after
            ' New().
            If Not IsNothing(oBnNETArchiv) Then clsConnectorBasis.EreignisseVerbinden(oBnNETArchiv, oTypeBnNETArchiv, Me, "ArchivFormClosed", "ArchivNeuaufnahmeFormClosed", "ArchivNeuaufnahme_VorUebernahme", "ArchivFileUebernahme")
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", , System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other Init overloads, this one does not create the target. It needs one from the
    ''' Srv constructor or an earlier Init and logs an error otherwise.
    ''' </summary>
    Public Function Init(ByVal objbnNETArchivSrv As ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv) _
    As Boolean

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Boolean Init(ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)")
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If

            Dim _oSubClassTypeDelegate(0) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv), 0)
            ' The exact type array selects this Init overload among the target's Init methods. A
            ' missing overload gives Nothing, and the following GetParameters call throws into the
            ' Catch.
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("Init", _oSubClassTypeDelegate)
            ' The array is sized from the found method, one slot per parameter, so a single
            ' parameter gives upper bound 0.
            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = objbnNETArchivSrv
            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
            ' Invoke returns the Boolean boxed. DirectCast unboxes it, and any other return type
            ' throws InvalidCastException, which becomes False.
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

            Return False
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Function
    ''' <summary>
    ''' The error log and the target are prepared from the shared AppPath, LoginInfo and
    ''' EigeneGrundDaten of clsBnNETInit, read through the class name. oInit itself is only
    ''' forwarded to the target's Init.
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            ' If the target already exists, initObject returns True without creating a new one,
            ' but the error log is set up again on every call.
            If Not initBnNETArchiv(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Return False
            Dim _oSubClassTypeDelegate(0) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("Init", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = oInit

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

            Return False
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try


    End Function

    ''' <summary>
    ''' Same as the clsBnNETInit overload, plus a string the target may change and hand back.
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
            If Not initBnNETArchiv(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Return False
            Dim _oSubClassTypeDelegate(1) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            ' MakeByRefType is needed so the lookup matches a ByRef String parameter. A plain
            ' String type would not match it, and GetMethod would return Nothing.
            _oSubClassTypeDelegate.SetValue(GetType(String).MakeByRefType(), 1)

            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("Init", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = oInit
            _oParameterSet(1) = sParam

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
            ' Invoke writes ByRef results back into the argument array, so the new value is read
            ' from slot 1. sParam still holds the old value at this point.
            sParam = CStr(_oParameterSet(1))
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

            Return False
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try


    End Function
    ''' <summary>
    ''' The same three values go both to the error log setup and to the target's Init(String,
    ''' String, Boolean).
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Boolean Init(System.String, System.String, Boolean)")
            If Not initBnNETArchiv(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
            Dim _oSubClassTypeDelegate(2) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(String), 0)
            _oSubClassTypeDelegate.SetValue(GetType(String), 1)
            _oSubClassTypeDelegate.SetValue(GetType(Boolean), 2)
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("Init", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = sAppPath
            _oParameterSet(1) = sLoginInfo
            _oParameterSet(2) = bEigeneGrundDaten

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

            Return False
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Function
    ''' <summary>
    ''' Four-argument variant. The fourth string travels ByRef to the target and back, as in the
    ''' clsBnNETInit overload.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
            If Not initBnNETArchiv(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
            Dim _oSubClassTypeDelegate(3) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(String), 0)
            _oSubClassTypeDelegate.SetValue(GetType(String), 1)
            _oSubClassTypeDelegate.SetValue(GetType(Boolean), 2)
            ' Slot 3 must be the ByRef String type to match the target's ByRef parameter.
            _oSubClassTypeDelegate.SetValue(GetType(String).MakeByRefType(), 3)

            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("Init", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = sAppPath
            _oParameterSet(1) = sLoginInfo
            _oParameterSet(2) = bEigeneGrundDaten
            _oParameterSet(3) = sParam

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
            ' Read back from the array, since Invoke updates the array slot and not the local
            ' variable.
            sParam = CStr(_oParameterSet(3))
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

            Return False
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Function
    ''' <summary>
    ''' Opens the target's archive window. The target's return value is not used, and any failure is
    ''' only logged, so the caller gets no signal.
    ''' </summary>
    Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus, ByVal oInitAnzeigefilter As ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void ShowArchiv(Boolean, enuFenstermodus, ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)")
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If

            Dim _oSubClassTypeDelegate(3) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(Boolean), 0)
            ' The enum type must be the exact enuFenstermodus type for GetMethod to match. The
            ' value is boxed into the array unchanged.
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus), 1)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter), 2)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault), 3)
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("ShowArchiv", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = bModal
            _oParameterSet(1) = eAnzeigeModus
            _oParameterSet(2) = oInitAnzeigefilter
            _oParameterSet(3) = oInitNeuanlageDefault

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)


        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Same as the four-argument ShowArchiv, plus an archive item id passed as Int32.
    ''' </summary>
    Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus, ByVal oInitAnzeigefilter As ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, iArchivItemId As Integer)

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void ShowArchiv(Boolean, enuFenstermodus, ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, Int32)")
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If

            Dim _oSubClassTypeDelegate(4) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(Boolean), 0)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus), 1)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter), 2)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault), 3)
            _oSubClassTypeDelegate.SetValue(GetType(Integer), 4)
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("ShowArchiv", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = bModal
            _oParameterSet(1) = eAnzeigeModus
            _oParameterSet(2) = oInitAnzeigefilter
            _oParameterSet(3) = oInitNeuanlageDefault
            _oParameterSet(4) = iArchivItemId

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)


        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Short form with no filter or default objects; only the mode and the item id are forwarded.
    ''' </summary>
    Public Sub ShowArchiv(ByVal bModal As Boolean, ByVal eAnzeigeModus As ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus, ByVal iArchivItemId As Integer)

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void ShowArchiv(Boolean, enuFenstermodus, Int32)")
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If

            Dim _oSubClassTypeDelegate(2) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(Boolean), 0)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuFenstermodus), 1)
            _oSubClassTypeDelegate.SetValue(GetType(Integer), 2)
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("ShowArchiv", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = bModal
            _oParameterSet(1) = eAnzeigeModus
            _oParameterSet(2) = iArchivItemId

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)


        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Unlike the Show methods, this returns quietly when there is no target instead of logging an
    ''' error.
    ''' </summary>
    Public Sub CloseArchivForm()

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void CloseArchivForm()")
            If IsNothing(oBnNETArchiv) Then Exit Sub

            ' A bound of -1 gives an empty Type array, which matches the parameterless overload.
            ' The argument array below is empty for the same reason, since Length - 1 = -1.
            Dim _oSubClassTypeDelegate(-1) As System.Type
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("CloseArchivForm", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Returns the target's clsArchiveResult. Nothing comes back both when the call fails here and
    ''' when the target itself returns Nothing.
    ''' </summary>
    Public Function ShowArchivNeuaufnahme(ByVal bModal As Boolean, ByVal oInitAnzeigefilter As ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, ByVal iNeuanlageOrdnerId As Integer, ByVal sFiles() As String) _
                                            As ALVEDOR.Archiv.bnNETArchivSrv.clsArchiveResult
        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "ALVEDOR.Archiv.bnNETArchivSrv.clsArchiveResult ShowArchivNeuaufnahme(Boolean, ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, Int32, System.String[])")
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If

            Dim _oSubClassTypeDelegate(4) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(Boolean), 0)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter), 1)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault), 2)
            _oSubClassTypeDelegate.SetValue(GetType(Integer), 3)
            ' GetType(String()) matches a String array parameter. sFiles is then stored as one
            ' argument in the array and is not spread out.
            _oSubClassTypeDelegate.SetValue(GetType(String()), 4)
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("ShowArchivNeuaufnahme", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = bModal
            _oParameterSet(1) = oInitAnzeigefilter
            _oParameterSet(2) = oInitNeuanlageDefault
            _oParameterSet(3) = iNeuanlageOrdnerId
            _oParameterSet(4) = sFiles

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
            ' CType throws if the target returns some other type, and that failure ends as Nothing
            ' through the Catch.
            ShowArchivNeuaufnahme = CType(oResult, ALVEDOR.Archiv.bnNETArchivSrv.clsArchiveResult)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Parameterless forward, built like CloseArchivForm, and likewise quiet when no target exists.
    ''' </summary>
    Public Sub CloseArchivNeuaufnahmeForm()

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void CloseArchivNeuaufnahmeForm()")
            If IsNothing(oBnNETArchiv) Then Exit Sub

            Dim _oSubClassTypeDelegate(-1) As System.Type
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("CloseArchivNeuaufnahmeForm", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Forwards two strings to the target's callArchivItem(String, String). Its return value is not
    ''' used.
    ''' </summary>
    Public Sub callArchivItem(sCallID As String, ByVal sParam As String)

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void callArchivItem(System.String, System.String)")
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If

            Dim _oSubClassTypeDelegate(1) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(String), 0)
            _oSubClassTypeDelegate.SetValue(GetType(String), 1)
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("callArchivItem", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = sCallID
            _oParameterSet(1) = sParam

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)


        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Forwards the editor call. The mode must have the exact enuTIFEditorModus type, and sArgs
    ''' goes as a single String array argument.
    ''' </summary>
    Public Sub ShowTIFEditor(ByVal bModal As Boolean, ByVal eAnzeigeModus As ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuTIFEditorModus, sArgs() As String)
        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void ShowTIFEditor(Boolean, enuTIFEditorModus, System.String[])")
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If

            Dim _oSubClassTypeDelegate(2) As System.Type
            _oSubClassTypeDelegate.SetValue(GetType(Boolean), 0)
            _oSubClassTypeDelegate.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsEnums.enuTIFEditorModus), 1)
            _oSubClassTypeDelegate.SetValue(GetType(String()), 2)
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("ShowTIFEditor", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object
            _oParameterSet(0) = bModal
            _oParameterSet(1) = eAnzeigeModus
            _oParameterSet(2) = sArgs

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)


        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' The raw object from the target is handed to ucArchiveExt's wrapping constructor, which
    ''' enumDummy.dummy selects. The result is Nothing on any failure.
    ''' </summary>
    Public Function getUcArchiveExtHandle() As ucArchiveExt
        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt getUcArchiveExtHandle()")
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If

            Dim _oSubClassTypeDelegate(-1) As System.Type
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("getUcArchiveExtHandle", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)
            ' Runs even when oResult is Nothing, so a wrapper around Nothing can be returned.
            Return New ucArchiveExt(oResult, enumDummy.dummy)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)

            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Function
    ''' <summary>
    ''' Calls the target's parameterless Dispose. DisposeBnNETArchiv calls it after the handlers are
    ''' removed; a direct call leaves oBnNETArchiv and its handlers in place.
    ''' </summary>
    Public Sub _Dispose()

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "Void Dispose()")
            ' An empty wrapper makes this log an error instead of returning quietly as the Close
            ' methods do.
            If IsNothing(oBnNETArchiv) Then
                Throw New Exception("Object BnNETArchiv Connector is nothing.")
            End If
            Dim _oSubClassTypeDelegate(-1) As System.Type
            Dim _oInvokeMemberInfo As System.Reflection.MethodInfo = oTypeBnNETArchiv.GetMethod("Dispose", _oSubClassTypeDelegate)

            Dim _oParameterSet(_oInvokeMemberInfo.GetParameters.Length - 1) As Object

            Dim oResult As Object = _oInvokeMemberInfo.Invoke(oBnNETArchiv, _oParameterSet)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETArchiv Connector", , MessageBoxIcon.Error)


        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' initObject and DisposeBnNETArchiv bind these four handlers by method name through
    ''' CreateDelegate. Renaming one, or changing its parameters away from the event's handler type,
    ''' fails at runtime, and initObject then discards the target.
    ''' </summary>
    Private Sub _ArchivFormClosed()
        ' The event is raised before logging, so the log entry is written only after every
        ' subscriber has returned.
        RaiseEvent ArchivFormClosed()
        clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "ArchivFormClosedEventHandler ArchivFormClosed")

    End Sub
    Private Sub _ArchivNeuaufnahmeFormClosed()
        RaiseEvent ArchivNeuaufnahmeFormClosed()
        clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "ArchivNeuaufnahmeFormClosedEventHandler ArchivNeuaufnahmeFormClosed")

    End Sub
    Private Sub _ArchivNeuaufnahme_VorUebernahme()
        RaiseEvent ArchivNeuaufnahme_VorUebernahme()
        clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "ArchivNeuaufnahme_VorUebernahmeEventHandler ArchivNeuaufnahme_VorUebernahme")

    End Sub
    ''' <summary>
    ''' Passes the file path and revision id from the target's event through unchanged.
    ''' </summary>
    Private Sub _ArchivFileUebernahme(ByVal sPfadZuDatei As String, iArchivFileRevisionId As Integer)
        RaiseEvent ArchivFileUebernahme(sPfadZuDatei, iArchivFileRevisionId)
        clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", "ArchivFileUebernahmeEventHandler ArchivFileUebernahme")

    End Sub

    ''' <summary>
    ''' Errors during teardown are logged and never rethrown to the caller.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeBnNETArchiv()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try

    End Sub
    ''' <summary>
    ''' Records the values and sets up clsBnNETErrorLog with them. It returns True whenever that
    ''' Init call does not throw, so the False path in initBnNETArchiv comes only from exceptions.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True

    End Function
    ''' <summary>
    ''' Sets up the error log first, then creates the target with its parameterless constructor if
    ''' none exists yet.
    ''' </summary>
    Private Function initBnNETArchiv(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The previous cursor is restored here. The calling Init still resets to Cursors.Default
        ' in its own Finally afterwards.
        Dim oCurrentCursor As Cursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            End If


            Return False
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnNETArchiv.")
            Return False
        Finally
            Windows.Forms.Cursor.Current = oCurrentCursor
        End Try
    End Function
    ''' <summary>
    ''' Creates the target only when none exists, so handlers are attached once per created instance
    ''' and repeated Init calls do not attach them twice.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' An existing instance counts as success even if it came from the wrapping constructor.
        If Not IsNothing(oBnNETArchiv) Then
            Return True
        Else
            Try
                If oTypeArraySubClass Is Nothing Then
                    ' Without arguments the public parameterless constructor is used.
                    oBnNETArchiv = assmBnNETArchiv.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv")
                Else
                    ' Arguments: case-sensitive name, constructor binding, default binder, the
                    ' given arguments, no culture and no activation attributes. The binder picks
                    ' the constructor whose parameters fit the argument array.
                    oBnNETArchiv = assmBnNETArchiv.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsbnNETArchiv", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)

                End If

                ' Each handler is a delegate of the event's own handler type, bound to this
                ' wrapper's private method. AddEventHandler then subscribes it on the target.
                Dim oEventInfo As System.Reflection.EventInfo = oTypeBnNETArchiv.GetEvent("ArchivFormClosed")
                Dim _oDelegate As [Delegate] = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivFormClosed")
                oEventInfo.AddEventHandler(oBnNETArchiv, _oDelegate)

                oEventInfo = oTypeBnNETArchiv.GetEvent("ArchivNeuaufnahmeFormClosed")
                _oDelegate = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivNeuaufnahmeFormClosed")
                oEventInfo.AddEventHandler(oBnNETArchiv, _oDelegate)

                oEventInfo = oTypeBnNETArchiv.GetEvent("ArchivNeuaufnahme_VorUebernahme")
                _oDelegate = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivNeuaufnahme_VorUebernahme")
                oEventInfo.AddEventHandler(oBnNETArchiv, _oDelegate)

                oEventInfo = oTypeBnNETArchiv.GetEvent("ArchivFileUebernahme")
                _oDelegate = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivFileUebernahme")
                oEventInfo.AddEventHandler(oBnNETArchiv, _oDelegate)

                Return True
            Catch ex As Exception
                ' Any failure in creation or wiring discards the instance, so oBnNETArchiv is
                ' Nothing again and the next Init tries a new creation.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnNETArchiv-init.")
                oBnNETArchiv = Nothing
                Return False
            End Try
        End If

    End Function


    ''' <summary>
    ''' Does nothing when no target exists, so calling Dispose twice is harmless.
    ''' </summary>
    Private Sub DisposeBnNETArchiv()
        If Not IsNothing(oBnNETArchiv) Then
            Dim oEventInfo As System.Reflection.EventInfo = oTypeBnNETArchiv.GetEvent("ArchivFormClosed")
            ' CreateDelegate yields a new delegate, but it equals the one added in initObject
            ' because it has the same target and method. RemoveEventHandler removes by that
            ' equality.
            Dim _oDelegate As [Delegate] = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivFormClosed")
            oEventInfo.RemoveEventHandler(oBnNETArchiv, _oDelegate)

            oEventInfo = oTypeBnNETArchiv.GetEvent("ArchivNeuaufnahmeFormClosed")
            _oDelegate = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivNeuaufnahmeFormClosed")
            oEventInfo.RemoveEventHandler(oBnNETArchiv, _oDelegate)

            oEventInfo = oTypeBnNETArchiv.GetEvent("ArchivNeuaufnahme_VorUebernahme")
            _oDelegate = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivNeuaufnahme_VorUebernahme")
            oEventInfo.RemoveEventHandler(oBnNETArchiv, _oDelegate)

            oEventInfo = oTypeBnNETArchiv.GetEvent("ArchivFileUebernahme")
            _oDelegate = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivFileUebernahme")
            oEventInfo.RemoveEventHandler(oBnNETArchiv, _oDelegate)


            ' The target is disposed only after all four handlers are detached, so events it
            ' raises while disposing are no longer forwarded to this wrapper's subscribers.
            _Dispose()
            ' Clearing the reference makes a later initObject create a fresh instance and turns a
            ' second Dispose into a no-op.
            oBnNETArchiv = Nothing
        End If
    End Sub

End Class
End Namespace
