' Wraps the position-entry component in bnNETPosition.dll, which is loaded at run time from the
' connector's bin path and driven only by reflection. A caller first uses one of the Init
' overloads: each stores the login settings, initialises the error log, creates the component
' object if none exists and hooks its Closed event to _Closed, then forwards to the component's
' matching Init. The Show methods and AnlagenNr look up the same-named member by exact parameter
' types and invoke it on that object. Dispose detaches the handler, forwards Dispose and drops the
' object. The loaded assembly is shared by all instances, while the Type and the object belong to
' each instance; the Init and Show methods log failures and return False, but AnlagenNr lets
' exceptions reach its caller.
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog


Namespace Positionserfassung.bnNETPosition


Public Class clsBnNETPosition
    Implements IDisposable


    ''' <summary>
    ''' Shared, so the DLL is loaded once and then reused by every wrapper instance; after a failed
    ''' load it stays Nothing, and the next access tries again.
    ''' </summary>
    Private Shared _assmBnNETPosition As Reflection.Assembly
    ''' <summary>
    ''' The component instance that all reflective calls target. It is Nothing until initObject or
    ''' the wrapping constructor sets it, and is reset to Nothing on disposal or failed creation.
    ''' Being public, callers can also reach it directly.
    ''' </summary>
    Public oBnNETPosition As Object
    ''' <summary>
    ''' Per-instance cache of the component's Type, filled on first use by oTypeBnNETPosition.
    ''' </summary>
    Private _oTypeBnNETPosition As Type
    ''' <summary>
    ''' mAppPath and mLoginInfo, like mEigeneGrdDaten below, are filled by InitErrorLog from the
    ''' arguments of the latest Init call.
    ''' </summary>
    Private mAppPath, mLoginInfo, mParam As String
    Private mEigeneGrdDaten As Boolean

    ''' <summary>
    ''' Raised from _Closed when the component raises its own Closed event, once the handler has
    ''' been attached by initObject or the wrapping constructor.
    ''' </summary>
    Public Event Closed()

    ''' <summary>
    ''' Mirror of the component's nested enuProgrammTeil. The Show methods pass only its number
    ''' (Projekt 0, Regie 1, Wartung 2), so the member order must stay the same as in the component.
    ''' </summary>
    Public Enum enuProgrammTeil
        Projekt
        Regie
        Wartung
    End Enum


#Region "properties"

  

    Private ReadOnly Property assmBnNETPosition() As Reflection.Assembly
        Get
            Dim sDLL As String
            ' wenn die Assembly schon geladen wurde, diesen Wert auch verwenden
            Try
                If _assmBnNETPosition Is Nothing Then
                    ' getBinPath is joined directly to the file name, so it must already end in a
                    ' path separator.
                    sDLL = ALVEDOR.Connector.clsConnectorBasis.getBinPath & "bnNETPosition.dll"
                    _assmBnNETPosition = Reflection.Assembly.LoadFrom(sDLL)
                End If
                Return _assmBnNETPosition
            Catch ex As Exception
                ' A failed load is logged and yields Nothing; callers then hit a
                ' NullReferenceException, which the Try blocks around them log.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnNETPosition im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

  
    Private ReadOnly Property oTypeBnNETPosition() As Type
        Get
            Try
                ' Assembly.GetType returns Nothing for an unknown name rather than throwing, so a
                ' missing type leaves the cache empty and is looked up again on every access.
                If _oTypeBnNETPosition Is Nothing Then
                    _oTypeBnNETPosition = assmBnNETPosition.GetType("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition")
                End If
                Return _oTypeBnNETPosition
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property


#Region "Read-Write Properties"


    Public Property AnlagenNr() As System.String
        Get
            ' Unlike the methods below, this property has no Try block. A missing object, a
            ' missing AnlagenNr property or an error inside the component reaches the caller as an
            ' exception; component errors arrive wrapped in TargetInvocationException.
            If IsNothing(oBnNETPosition) Then Throw New Exception("Object BnNETPosition Connector is nothing.")
            Dim oPropertyInfo As PropertyInfo = oTypeBnNETPosition.GetProperty("AnlagenNr")
            ' CStr turns a Nothing value into Nothing, so an unset number comes back as Nothing
            ' rather than as an empty string.
            Return CStr(oPropertyInfo.GetValue(oBnNETPosition, Nothing))
        End Get
        Set(ByVal Value As System.String)
            If IsNothing(oBnNETPosition) Then Throw New Exception("Object BnNETPosition Connector is nothing.")
            Dim oPropertyInfo As PropertyInfo = oTypeBnNETPosition.GetProperty("AnlagenNr")
            oPropertyInfo.SetValue(oBnNETPosition, Value, Nothing)
        End Set
    End Property

 
#End Region

#End Region


#Region "Konstruktor"

    ''' <summary>
    ''' Creates an empty wrapper; the component object is created later by the first Init call.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        Me.oBnNETPosition = Nothing

    End Sub

    ''' <summary>
    ''' Wraps an existing component object instead of creating one. The e argument is not read here,
    ''' and oObject is taken ByRef but never reassigned.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)

        MyBase.New()

        Me.oBnNETPosition = Nothing

        Try
            ' The object is kept even if the type check or the event hookup below fails; the
            ' failure is only logged.
            Me.oBnNETPosition = oObject

            'prüfen ob Type Ok
            Dim oType As Type = Me.oTypeBnNETPosition
            ' Events are connected only when a non-Nothing object was passed; with Nothing, the
            ' wrapper stays without an object just like after the empty constructor.
            If Not IsNothing(Me.oBnNETPosition) Then clsConnectorBasis.EreignisseVerbinden(Me.oBnNETPosition, Me.oTypeBnNETPosition, Me, "Closed")
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try

    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Every Init overload runs the same sequence. First initBnNETPosition prepares the error log
    ''' and the object, and only when that succeeds is the component's own Init with the same
    ''' signature found and invoked. Any failure is logged and returns False, including a component
    ''' Init that cannot be found.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean Init(System.String, System.String, Boolean)")

            If Not Me.initBnNETPosition(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            ' The exact parameter types pick the matching overload among the component's Init
            ' methods. GetMethod returns Nothing when nothing matches; that fails at GetParameters
            ' and ends in the Catch.
            Dim oParamTypes(2) As Type
            oParamTypes.SetValue(GetType(System.String), 0)
            oParamTypes.SetValue(GetType(System.String), 1)
            oParamTypes.SetValue(GetType(System.Boolean), 2)
            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("Init", oParamTypes)
            ' The argument array is sized from the method found; here GetParameters.Length is 3,
            ' so the upper bound is 2 and the slots are 0 to 2.
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = sAppPath
            oMethodParameters(1) = sLoginInfo
            oMethodParameters(2) = bEigeneGrundDaten

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)

            ' DirectCast unboxes the Boolean the component returned; any other return type throws
            ' and is logged as a failure.
            Return DirectCast(oResult, System.Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            ' The cursor is reset to Default, not to the value it had before the call.
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Same as the three-argument Init, plus sParam, which the component may change and which is
    ''' copied back to the caller.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If Not Me.initBnNETPosition(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oParamTypes(3) As Type
            oParamTypes.SetValue(GetType(System.String), 0)
            oParamTypes.SetValue(GetType(System.String), 1)
            oParamTypes.SetValue(GetType(System.Boolean), 2)
            ' MakeByRefType is needed to match a ByRef String parameter; a plain String type would
            ' not find this overload.
            oParamTypes.SetValue(GetType(System.String).MakeByRefType, 3)
            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("Init", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = sAppPath
            oMethodParameters(1) = sLoginInfo
            oMethodParameters(2) = bEigeneGrundDaten
            oMethodParameters(3) = sParam

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)

            ' Invoke writes a ByRef result into the argument array, not into sParam itself, so it
            ' is copied back here. If an exception occurs, this line is skipped and sParam keeps
            ' its old value.
            sParam = CType(oMethodParameters(3), System.String)

            Return DirectCast(oResult, System.Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' The error log and the component object are prepared from the shared AppPath, LoginInfo and
    ''' EigeneGrundDaten of clsBnNETInit, and oInit itself is then handed to the component's Init.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            If Not Me.initBnNETPosition(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oParamTypes(0) As Type
            oParamTypes.SetValue(GetType(clsBnNETInit), 0)
            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("Init", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = oInit

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)

            Return DirectCast(oResult, System.Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Combines the clsBnNETInit form with a ByRef sParam that is copied back after the call, as in
    ''' the four-argument Init.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If Not Me.initBnNETPosition(clsBnNETInit.AppPath,
                                        clsBnNETInit.LoginInfo,
                                        clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oParamTypes(1) As Type
            oParamTypes.SetValue(GetType(clsBnNETInit), 0)
            oParamTypes.SetValue(GetType(System.String).MakeByRefType, 1)
            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("Init", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = oInit
            oMethodParameters(1) = sParam

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)
            sParam = CType(oMethodParameters(1), System.String)


            Return DirectCast(oResult, System.Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Forwards to the component's parameterless Dispose. It neither detaches the Closed handler
    ''' nor clears oBnNETPosition; DisposeBnNETPosition does both around this call. With no object,
    ''' the thrown exception is caught and logged here.
    ''' </summary>
    Public Sub _Dispose()
        Try

            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Void Dispose()")
            If IsNothing(oBnNETPosition) Then Throw New Exception("Object BnNETPosition Connector is nothing.")

            ' An upper bound of -1 makes an empty Type array, which selects the overload without
            ' parameters.
            Dim oParamTypes(-1) As Type
            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("Dispose", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Forwards to the component's ShowPostionserfassung. bModal and sVorgangsNummer are passed
    ''' through unchanged and the enum as its number; the component's Boolean comes back as the
    ''' result.
    ''' </summary>
    Public Function ShowPostionserfassung(ByVal bModal As Boolean, ByVal nProgrammTeil As enuProgrammTeil, ByVal sVorgangsNummer As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean ShowPostionserfassung(Boolean, enuProgrammTeil, System.String)")

            If IsNothing(oBnNETPosition) Then Throw New Exception("Object BnNETPosition Connector is nothing.")

            Dim oParamTypes(2) As Type
            oParamTypes.SetValue(GetType(System.Boolean), 0)
            ' Reflection names nested types with '+', so this finds enuProgrammTeil inside the
            ' component's class. The parameter type must be the component's enum, not the local
            ' one, for GetMethod to match.
            oParamTypes.SetValue(Me.assmBnNETPosition.GetType("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition+enuProgrammTeil"), 1)
            oParamTypes.SetValue(GetType(System.String), 2)

            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("ShowPostionserfassung", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = bModal
            ' CInt hands over the number; for example, Regie goes across as 1 and is read by the
            ' component as its own member with value 1.
            oMethodParameters(1) = CInt(nProgrammTeil)
            oMethodParameters(2) = sVorgangsNummer

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)

            Return DirectCast(oResult, System.Boolean)


        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Like ShowPostionserfassung, but with a parent form instead of bModal. The form is passed
    ''' ByRef, so the component may hand back a different Form, which then replaces the caller's
    ''' reference.
    ''' </summary>
    Public Function ShowPostionserfassungMDI(ByRef oParentForm As Form, ByVal nProgrammTeil As enuProgrammTeil, ByVal sVorgangsNummer As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean ShowPostionserfassungMDI(System.Windows.Forms.Form ByRef, enuProgrammTeil, System.String)")

            If IsNothing(oBnNETPosition) Then Throw New Exception("Object BnNETPosition Connector is nothing.")

            Dim oParamTypes(2) As Type
            oParamTypes.SetValue(GetType(Form).MakeByRefType, 0)
            oParamTypes.SetValue(Me.assmBnNETPosition.GetType("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition+enuProgrammTeil"), 1)
            oParamTypes.SetValue(GetType(System.String), 2)

            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("ShowPostionserfassungMDI", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = oParentForm
            oMethodParameters(1) = CInt(nProgrammTeil)
            oMethodParameters(2) = sVorgangsNummer

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)
            ' Copies back the possibly replaced Form from the argument array; DirectCast fails if
            ' the component stored something that is not a Form.
            oParentForm = DirectCast(oMethodParameters(0), Form)

            Return DirectCast(oResult, System.Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function


    ''' <summary>
    ''' Forwards to the component's ShowGaebSchnellerfassung without position keys.
    ''' </summary>
    Public Function ShowGaebSchnellerfassung(ByVal bModal As Boolean, ByVal nProgrammTeil As enuProgrammTeil, ByVal sVorgangsNummer As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean ShowGaebSchnellerfassung(Boolean, enuProgrammTeil, System.String)")

            If IsNothing(oBnNETPosition) Then Throw New Exception("Object BnNETPosition Connector is nothing.")

            Dim oParamTypes(2) As Type
            oParamTypes.SetValue(GetType(System.Boolean), 0)
            oParamTypes.SetValue(Me.assmBnNETPosition.GetType("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition+enuProgrammTeil"), 1)
            oParamTypes.SetValue(GetType(System.String), 2)

            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("ShowGaebSchnellerfassung", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = bModal
            oMethodParameters(1) = CInt(nProgrammTeil)
            oMethodParameters(2) = sVorgangsNummer

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)

            Return DirectCast(oResult, System.Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Overload with a single key string. sPosKeys is passed as it is, and the String parameter
    ''' type keeps this overload apart from the array overload below.
    ''' </summary>
    Public Function ShowGaebSchnellerfassung(ByVal bModal As Boolean, ByVal nProgrammTeil As enuProgrammTeil, ByVal sVorgangsNummer As String, ByVal sPosKeys As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean ShowGaebSchnellerfassung(Boolean, enuProgrammTeil, System.String, System.String)")

            If IsNothing(oBnNETPosition) Then Throw New Exception("Object BnNETPosition Connector is nothing.")

            Dim oParamTypes(3) As Type
            oParamTypes.SetValue(GetType(System.Boolean), 0)
            oParamTypes.SetValue(Me.assmBnNETPosition.GetType("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition+enuProgrammTeil"), 1)
            oParamTypes.SetValue(GetType(System.String), 2)
            oParamTypes.SetValue(GetType(System.String), 3)

            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("ShowGaebSchnellerfassung", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = bModal
            oMethodParameters(1) = CInt(nProgrammTeil)
            oMethodParameters(2) = sVorgangsNummer
            oMethodParameters(3) = sPosKeys

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)

            Return DirectCast(oResult, System.Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Overload with an array of keys: GetType(String()) matches a String array parameter, and the
    ''' array reference itself is passed on.
    ''' </summary>
    Public Function ShowGaebSchnellerfassung(ByVal bModal As Boolean, ByVal nProgrammTeil As enuProgrammTeil, ByVal sVorgangsNummer As String, ByVal sPosKeys() As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "Boolean ShowGaebSchnellerfassung(Boolean, enuProgrammTeil, System.String, System.String[])")

            If IsNothing(oBnNETPosition) Then Throw New Exception("Object BnNETPosition Connector is nothing.")

            Dim oParamTypes(3) As Type
            oParamTypes.SetValue(GetType(System.Boolean), 0)
            oParamTypes.SetValue(Me.assmBnNETPosition.GetType("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition+enuProgrammTeil"), 1)
            oParamTypes.SetValue(GetType(System.String), 2)
            oParamTypes.SetValue(GetType(System.String()), 3)

            Dim oMethodInfo As MethodInfo = Me.oTypeBnNETPosition.GetMethod("ShowGaebSchnellerfassung", oParamTypes)
            Dim oMethodParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oMethodParameters(0) = bModal
            oMethodParameters(1) = CInt(nProgrammTeil)
            oMethodParameters(2) = sVorgangsNummer
            oMethodParameters(3) = sPosKeys

            Dim oResult As Object = oMethodInfo.Invoke(Me.oBnNETPosition, oMethodParameters)

            Return DirectCast(oResult, System.Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETPosition Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function


#End Region

#Region "Events"
    ''' <summary>
    ''' Bound by name through Delegate.CreateDelegate in initObject and DisposeBnNETPosition, so
    ''' renaming it breaks attaching and detaching at run time. Handlers of Closed run before the
    ''' call is logged.
    ''' </summary>
    Private Sub _Closed()

        RaiseEvent Closed()
        clsConnectorBasis.LogFunction("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", "ClosedEventHandler Closed")

    End Sub
#End Region

#Region "IDisposable Members"

    ''' <summary>
    ''' Exceptions from the teardown are logged, not thrown. Calling Dispose again after a
    ''' successful Dispose does nothing, because oBnNETPosition is then Nothing.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try

            Me.DisposeBnNETPosition()

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try
    End Sub

#End Region


#Region "private Functions"

    ''' <summary>
    ''' Stores the settings in the fields and initialises the shared error log. It returns True in
    ''' every case and fails only if clsBnNETErrorLog.Init throws.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Common first step of all Init overloads. It saves the current cursor and restores it in
    ''' Finally, so the WaitCursor set by the calling Init stays until that caller resets it.
    ''' </summary>
    Private Function initBnNETPosition(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return Me.initObject()
            End If
            Return False
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnNETPosition.", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = oCursor
        End Try
    End Function

    ''' <summary>
    ''' Creates the component object with its parameterless constructor unless constructor arguments
    ''' are given, then attaches _Closed to the object's Closed event.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' Once an object exists, later Init calls reuse it and the Closed handler is not added
        ' twice. An object passed to the wrapping constructor is subscribed there.
        If Not IsNothing(Me.oBnNETPosition) Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                ' CreateInstance returns Nothing for an unknown type name; the event lookup below
                ' then throws, and the Catch resets the object and returns False.
                Me.oBnNETPosition = Me.assmBnNETPosition.CreateInstance("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition")

            Else
                ' The elements of oTypeArraySubClass are the constructor arguments; no call in
                ' this class passes them.
                Me.oBnNETPosition = Me.assmBnNETPosition.CreateInstance("ALVEDOR.Positionserfassung.bnNETPosition.clsBnNETPosition", _
                                                                        False, _
                                                                        BindingFlags.CreateInstance, _
                                                                        Nothing, _
                                                                        oTypeArraySubClass, _
                                                                        Nothing, _
                                                                        Nothing)

            End If

            'Achtung: Event muss auf "Me" und nicht auf "Me.oBnNETposition" bezogen werden!

            Dim oEvent = Me.oTypeBnNETPosition.GetEvent("Closed")
            ' The delegate targets this wrapper's private _Closed. A newly created delegate with
            ' the same target and method counts as equal, which is what lets DisposeBnNETPosition
            ' remove it later.
            Dim oEventHandler As [Delegate] = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Closed")
            oEvent.AddEventHandler(Me.oBnNETPosition, oEventHandler)

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnNETPosition-init.", "", MessageBoxIcon.Hand)
            ' Clearing the object lets a later Init try the creation again.
            Me.oBnNETPosition = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Order matters here. The handler is removed while the object still exists, then the
    ''' component's Dispose is forwarded, and only then is the reference dropped, because _Dispose
    ''' throws on a Nothing object.
    ''' </summary>
    Private Sub DisposeBnNETPosition()

        'Achtung: Event muss auf "Me" und nicht auf "Me.oBnNETposition" bezogen werden!
        If Not IsNothing(Me.oBnNETPosition) Then
            Dim oEvent = Me.oTypeBnNETPosition.GetEvent("Closed")
            Dim oEventHandler As [Delegate] = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Closed")
            oEvent.RemoveEventHandler(Me.oBnNETPosition, oEventHandler)

            Me._Dispose()

            Me.oBnNETPosition = Nothing
        End If

    End Sub

#End Region
End Class


End Namespace
