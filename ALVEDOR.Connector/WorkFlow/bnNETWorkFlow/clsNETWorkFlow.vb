' Gives the host application typed access to a workflow object that lives in bnNETWorkFlow.dll, a
' library it never references at compile time, by loading that DLL from the bin path and calling
' into it through reflection. The loaded assembly is cached in a Shared field, and the resolved
' Type is cached per instance; both are filled lazily by the two private properties. An instance
' is obtained in one of three ways: the four-argument constructor, the parameterless constructor
' followed by Init, or by wrapping an object the caller already has. Each public call method logs
' its signature and refuses to run while oNETWorkFlow is Nothing. It then looks up the remote
' overload by an exact parameter-type array, packs the arguments in the same order, invokes the
' method and casts the result. No error reaches the caller: failures go to clsBnNETErrorLog and
' come back as False or Nothing.
Imports System.Reflection
Imports System.Windows.Forms
Imports System.ComponentModel
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.WorkFlow

Namespace WorkFlow.bnNETWorkFlow
''' <summary>
''' The wrapped instance is held per wrapper object. The remote type has the same full name as this
''' class, which is why every lookup uses the literal
''' "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow".
''' </summary>
Public Class clsNETWorkFlow
    Implements IDisposable

    ''' <summary>
    ''' This cache is shared by all wrapper instances and is loaded on the first access to
    ''' assmNETWorkFlow. After a failed load it stays Nothing, so the next access tries to load
    ''' again.
    ''' </summary>
    Private Shared _assmNETWorkFlow As [Assembly]

    ''' <summary>
    ''' The remote workflow instance. It is Nothing until creation succeeds or a caller assigns it,
    ''' and every call method checks it before invoking.
    ''' </summary>
    Public oNETWorkFlow As Object

    ''' <summary>
    ''' Filled on first read of oTypeNETWorkFlow. A failed lookup leaves it Nothing, so the lookup
    ''' is repeated on the next read.
    ''' </summary>
    Private _oTypeNETWorkFlow As Type
    ''' <summary>
    ''' mAppPath, mLoginInfo and mEigeneGrdDaten hold copies of the arguments from the most recent
    ''' InitErrorLog call.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String


#Region "Constructors"

    ''' <summary>
    ''' Leaves no remote instance. Init must run before any call method; until then each call logs
    ''' the "is nothing" error and returns False or Nothing.
    ''' </summary>
    Sub New()
        oNETWorkFlow = Nothing
    End Sub

    ''' <summary>
    ''' Konstruktor zur Erstellung des NET Objektes "NETWorkflow"
    ''' über das Wrapper Object
    ''' </summary>
    ''' <param name="AppPath">Anwendungspfad von NEcoWin</param>
    ''' <param name="sLoginInfo">LoginInfo besteht aus 3 Eigenschaften: Benutzer$Passwort$Guid$</param>
    ''' <param name="bDemoVersion">Nicht verwendeter Parameter (Aber wir brauchen ihn fürs NETWorkflow-Objekt)</param>
    Sub New(ByVal AppPath As String, _
            ByVal sLoginInfo As String, _
            ByVal bBenutztEigeneGrdDaten As Boolean, _
            ByVal bDemoVersion As Boolean)
        oNETWorkFlow = Nothing
        ' The current cursor is saved so the Finally block can restore exactly what the caller
        ' had, not just the default cursor.
        Dim cur As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try

            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Void new(System.String, System.String, Boolean, Boolean)"
            ' The log block strings are written by hand to mirror this member's signature, so they
            ' must be edited whenever the signature changes.
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)

            'ErrorLog laden
            InitErrorLog(AppPath, sLoginInfo, bBenutztEigeneGrdDaten)
            ' Error logging is initialised first so that failures in the reflection steps below
            ' can be reported. The type array {String, String, Boolean, Boolean} is used only to
            ' find the matching remote constructor and read its parameter count.
            Dim oTypeArraySubClass(3) As Type
            oTypeArraySubClass.SetValue(GetType(String), 0)
            oTypeArraySubClass.SetValue(GetType(String), 1)
            oTypeArraySubClass.SetValue(GetType(Boolean), 2)
            oTypeArraySubClass.SetValue(GetType(Boolean), 3)

            ' If the remote type has no constructor with exactly this signature, GetConstructor
            ' returns Nothing. The next line then throws, the Catch logs it, and oNETWorkFlow
            ' stays Nothing.
            Dim oConstructor As ConstructorInfo = Me.oTypeNETWorkFlow.GetConstructor(oTypeArraySubClass)
            ' In VB, Dim a(n - 1) creates n elements, so four parameters give indices 0 to 3, one
            ' for each assignment below.
            Dim oValueArray(oConstructor.GetParameters.Length - 1) As Object
            oValueArray(0) = AppPath
            oValueArray(1) = sLoginInfo
            oValueArray(2) = bBenutztEigeneGrdDaten
            oValueArray(3) = bDemoVersion
            ' The values are passed as constructor arguments. initObject lets the runtime choose
            ' the constructor from their runtime types, which here are two Strings and two
            ' Booleans.
            initObject(oValueArray)
        Catch ex As Exception
            ' Errors from logging, reflection or the remote constructor all end here, so this
            ' constructor never throws. Callers learn of failure only by finding oNETWorkFlow
            ' still Nothing.
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim New", "", MessageBoxIcon.Hand)
        Finally
            ' The saved cursor is restored here, whereas the call methods always reset to
            ' Cursors.Default.
            Cursor.Current = cur
        End Try
    End Sub


    ''' <summary>
    ''' Konstruktor zur Erstellung des NET Objektes "NETWorkflow"
    ''' </summary>
    Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        ' Wraps an existing remote instance without checking its type. oObject is ByRef but never
        ' reassigned, so the caller's variable is unchanged, and e is never read; it only selects
        ' this overload.
        oNETWorkFlow = Nothing
        Try
            oNETWorkFlow = oObject
            ' Reading the property forces the assembly load and type lookup now rather than on the
            ' first call. The local value itself is not used.
            Dim oType As Type = Me.oTypeNETWorkFlow
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        Finally

        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Second step after the parameterless constructor. It creates the remote instance with its
    ''' default constructor if none exists, then calls the remote Init(String, String, Boolean,
    ''' Boolean) and returns its Boolean result.
    ''' </summary>
    Public Function Init(ByVal AppPath As String, ByVal sLoginInfo As String, ByVal bBenutztEigeneGrdDaten As Boolean, ByVal bDemoVersion As Boolean) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean Init(System.String, System.String, Boolean, Boolean)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            ' initNETWorkFlow re-initialises the error log and keeps any existing instance. A
            ' False result stops here, before the remote Init is looked up.
            If Me.initNETWorkFlow(AppPath, sLoginInfo, bBenutztEigeneGrdDaten) = False Then Return False

            Dim oTypeArraySubClass(3) As Type
            oTypeArraySubClass.SetValue(GetType(String), 0)
            oTypeArraySubClass.SetValue(GetType(String), 1)
            oTypeArraySubClass.SetValue(GetType(Boolean), 2)
            oTypeArraySubClass.SetValue(GetType(Boolean), 3)

            ' GetMethod needs the exact parameter types. If no such overload exists it returns
            ' Nothing, m.GetParameters throws, and the Catch turns this into False.
            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("Init", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = AppPath
            oValueArray(1) = sLoginInfo
            oValueArray(2) = bBenutztEigeneGrdDaten
            oValueArray(3) = bDemoVersion
            ' Any exception raised inside the remote method arrives wrapped in a
            ' TargetInvocationException, which is what the Catch logs.
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            ' DirectCast unboxes the Object returned by Invoke and requires the remote method to
            ' return a Boolean.
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            ' Resets to the default cursor even if a wait cursor was already showing before the
            ' call.
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Template for all call methods below: set the wait cursor, log, check the instance, build the
    ''' type array, look up the method, fill the value array in parameter order, invoke and cast.
    ''' Only the name, the types and the values differ between them.
    ''' </summary>
    Public Function WorkFlowManagement(ByVal bModal As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean WorkFlowManagement(Boolean)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            ' This exception is caught by the method's own Catch, so the caller sees a logged
            ' error and False rather than an exception.
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            ' Dim a(0) holds one element, for the single Boolean parameter.
            Dim oTypeArraySubClass(0) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)

            ' Several remote WorkFlowManagement overloads exist, and this type array alone decides
            ' which one runs. {Boolean} reaches only the one-parameter version.
            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("WorkFlowManagement", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' For example, WorkFlowManagement(True, 42) builds {Boolean, Int32} and calls the remote
    ''' WorkFlowManagement(True, 42). The (Boolean, String) overload further down is not considered.
    ''' </summary>
    Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal nAktivitätenId As Int32) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean WorkFlowManagement(Boolean, Int32)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(1) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(Int32), 1)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("WorkFlowManagement", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = nAktivitätenId
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' The lookup matches only if the remote parameter is the very enum Type named here. The enum
    ''' value is boxed into the array unchanged.
    ''' </summary>
    Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal nVorgang As renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean WorkFlowManagement(Boolean, enuVorgang, System.String)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(2) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(renvoNix.clsWorkFlowSrv.enuVorgang), 1)
            oTypeArraySubClass.SetValue(GetType(String), 2)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("WorkFlowManagement", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = nVorgang
            oValueArray(2) = sVorgangsNr
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Same as the previous overload with nArtId added as a fourth Int32. The extra element in the
    ''' type array is what selects the four-parameter remote version.
    ''' </summary>
    Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal nVorgang As renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, _
                                        ByVal nArtId As Int32) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean WorkFlowManagement(Boolean, enuVorgang, System.String, Int32)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(3) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(renvoNix.clsWorkFlowSrv.enuVorgang), 1)
            oTypeArraySubClass.SetValue(GetType(String), 2)
            oTypeArraySubClass.SetValue(GetType(Int32), 3)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("WorkFlowManagement", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = nVorgang
            oValueArray(2) = sVorgangsNr
            oValueArray(3) = nArtId
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Differs from the (Boolean, Int32) overload only in the type of the second element. VB
    ''' chooses the local overload at compile time, and the type array then chooses the remote one.
    ''' </summary>
    Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal sUser As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean WorkFlowManagement(Boolean, System.String)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(1) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(String), 1)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("WorkFlowManagement", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = sUser
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' The order matters for the match: {Boolean, Int32, String} finds the remote overload only if
    ''' the identifier comes before the address string there too.
    ''' </summary>
    Public Function WorkFlowManagement(ByVal bModal As Boolean, ByVal nAktivitätenId As Int32, ByVal sAdrNrGes As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean WorkFlowManagement(Boolean, Int32, System.String)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(2) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(Int32), 1)
            oTypeArraySubClass.SetValue(GetType(String), 2)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("WorkFlowManagement", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = nAktivitätenId
            oValueArray(2) = sAdrNrGes
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' nArtId and nAbeilungsNr are both Int32, so swapping them would still match the signature but
    ''' deliver the values to the wrong parameters. The value order must follow the remote parameter
    ''' order.
    ''' </summary>
    Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal sAdrNrGes As String, ByVal nArtId As Int32, ByVal nAbeilungsNr As Int32) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean AktivitaetNeu(Boolean, System.String, Int32, Int32)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(3) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(String), 1)
            oTypeArraySubClass.SetValue(GetType(Int32), 2)
            oTypeArraySubClass.SetValue(GetType(Int32), 3)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("AktivitaetNeu", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = sAdrNrGes
            oValueArray(2) = nArtId
            oValueArray(3) = nAbeilungsNr
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Uses the same types as the four-parameter WorkFlowManagement overload, but the lookup name
    ''' selects the remote AktivitaetNeu instead.
    ''' </summary>
    Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal nVorgang As renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, _
                                  ByVal nArtId As Int32) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean AktivitaetNeu(Boolean, enuVorgang, System.String, Int32)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(3) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(renvoNix.clsWorkFlowSrv.enuVorgang), 1)
            oTypeArraySubClass.SetValue(GetType(String), 2)
            oTypeArraySubClass.SetValue(GetType(Int32), 3)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("AktivitaetNeu", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = nVorgang
            oValueArray(2) = sVorgangsNr
            oValueArray(3) = nArtId
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' sParam is both input and output. The remote method may replace it, and the new value is
    ''' copied back to the caller after the invoke.
    ''' </summary>
    Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal nVorgang As renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, _
                                  ByVal nArtId As Int32, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean AktivitaetNeu(Boolean, enuVorgang, System.String, Int32, System.String ByRef)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(4) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(renvoNix.clsWorkFlowSrv.enuVorgang), 1)
            oTypeArraySubClass.SetValue(GetType(String), 2)
            oTypeArraySubClass.SetValue(GetType(Int32), 3)
            ' MakeByRefType produces String&, which is required to match a ByRef parameter. With
            ' plain String, GetMethod finds nothing and the call returns False.
            oTypeArraySubClass.SetValue(GetType(String).MakeByRefType(), 4)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("AktivitaetNeu", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = nVorgang
            oValueArray(2) = sVorgangsNr
            oValueArray(3) = nArtId
            oValueArray(4) = sParam
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            ' Invoke writes the new ByRef value back into the argument array, so it is read from
            ' index 4 here. If Invoke throws, this line is skipped and sParam keeps the caller's
            ' value.
            sParam = CStr(oValueArray(4))
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' The user list is passed as a single array argument, not spread across the value array. This
    ''' is why its type entry is String().
    ''' </summary>
    Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal nVorgang As renvoNix.clsWorkFlowSrv.enuVorgang, ByVal sVorgangsNr As String, _
                                 ByVal nArtId As Int32, ByVal nTerminId As Int32, ByVal sUsers() As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean AktivitaetNeu(Boolean, enuVorgang, System.String, Int32, Int32, System.String[])"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(5) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(renvoNix.clsWorkFlowSrv.enuVorgang), 1)
            oTypeArraySubClass.SetValue(GetType(String), 2)
            oTypeArraySubClass.SetValue(GetType(Int32), 3)
            oTypeArraySubClass.SetValue(GetType(Int32), 4)
            ' GetType(String()) matches a parameter declared as a String array; a single String
            ' would not match.
            oTypeArraySubClass.SetValue(GetType(String()), 5)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("AktivitaetNeu", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = nVorgang
            oValueArray(2) = sVorgangsNr
            oValueArray(3) = nArtId
            oValueArray(4) = nTerminId
            oValueArray(5) = sUsers
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Extends the previous overload with sEigentümer as a seventh String, giving a seven-element
    ''' type array and value array.
    ''' </summary>
    Public Function AktivitaetNeu(ByVal bModal As Boolean, _
                                  ByVal nVorgang As renvoNix.clsWorkFlowSrv.enuVorgang, _
                                  ByVal sVorgangsNr As String, _
                                  ByVal nArtId As Int32, _
                                  ByVal nTerminId As Int32, _
                                  ByVal sUsers() As String, _
                                  ByVal sEigentümer As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean AktivitaetNeu(Boolean, enuVorgang, System.String, Int32, Int32, System.String[], System.String)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(6) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(renvoNix.clsWorkFlowSrv.enuVorgang), 1)
            oTypeArraySubClass.SetValue(GetType(String), 2)
            oTypeArraySubClass.SetValue(GetType(Int32), 3)
            oTypeArraySubClass.SetValue(GetType(Int32), 4)
            oTypeArraySubClass.SetValue(GetType(String()), 5)
            oTypeArraySubClass.SetValue(GetType(String), 6)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("AktivitaetNeu", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = nVorgang
            oValueArray(2) = sVorgangsNr
            oValueArray(3) = nArtId
            oValueArray(4) = nTerminId
            oValueArray(5) = sUsers
            oValueArray(6) = sEigentümer
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing both when any step fails and when the remote method itself returns Nothing,
    ''' so callers must check for Nothing before use.
    ''' </summary>
    Public Function AktivitaetenUebernahme(ByVal nAktivitaetenId As Int32) As renvoNix.Aktivitaet
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "ALVEDOR.WorkFlow.renvoNix.Aktivitaet AktivitaetenUebernahme(Int32)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(0) As Type
            oTypeArraySubClass.SetValue(GetType(Int32), 0)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("AktivitaetenUebernahme", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = nAktivitaetenId
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            ' CType succeeds only if the returned object is a renvoNix.Aktivitaet or Nothing. Any
            ' other type raises an exception that the Catch turns into Nothing.
            Return CType(oReturnValue, renvoNix.Aktivitaet)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' bThreadSafe is passed through unchanged. This wrapper still sets and resets Cursor.Current
    ''' around the call as every other method does.
    ''' </summary>
    Public Function AktivitaetenUebernahme(ByVal nAktivitaetenId As Int32, ByVal bThreadSafe As Boolean) As renvoNix.Aktivitaet
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "ALVEDOR.WorkFlow.renvoNix.Aktivitaet AktivitaetenUebernahme(Int32, Boolean)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(1) As Type
            oTypeArraySubClass.SetValue(GetType(Int32), 0)
            oTypeArraySubClass.SetValue(GetType(Boolean), 1)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("AktivitaetenUebernahme", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = nAktivitaetenId
            oValueArray(1) = bThreadSafe
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            Return CType(oReturnValue, renvoNix.Aktivitaet)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Only drops this wrapper's reference to the remote instance; the instance's own Dispose is
    ''' not called here. The Shared assembly stays loaded, and calling this again is harmless.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeNETWorkFlow()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Lazily loads and caches the workflow assembly for the whole process.
    ''' </summary>
    Private ReadOnly Property assmNETWorkFlow() As [Assembly]
        Get
            Try
                If _assmNETWorkFlow Is Nothing Then
                    ' The file name is appended directly, so getBinPath must already end with a
                    ' directory separator.
                    Dim sAssemblyToLoad$ = clsConnectorBasis.getBinPath() & "bnNETWorkFlow.dll"
                    ' LoadFrom runs only while the cache is empty, so the DLL is read at most once
                    ' per successful load and stays loaded.
                    _assmNETWorkFlow = [Assembly].LoadFrom(sAssemblyToLoad)
                End If
                Return _assmNETWorkFlow
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly NETWorkFlow im Connector", "", MessageBoxIcon.Hand)
                ' Returning Nothing makes every dereference by callers throw, and each of those
                ' callers catches and logs its own error.
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Resolves the remote type by its full name from the cached assembly.
    ''' </summary>
    Private ReadOnly Property oTypeNETWorkFlow() As Type
        Get
            Try
                If _oTypeNETWorkFlow Is Nothing Then _
                    _oTypeNETWorkFlow = assmNETWorkFlow.GetType("ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow")
                Return _oTypeNETWorkFlow
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Stores the init arguments and initialises the shared error log. It has no Try, so exceptions
    ''' from clsBnNETErrorLog.Init propagate to the caller's Catch, and otherwise it always returns
    ''' True.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        Return True
    End Function

    ''' <summary>
    ''' Shared first step of Init: sets up error logging, then creates the remote instance with its
    ''' parameterless constructor. The caller's cursor is restored afterwards.
    ''' </summary>
    Private Function initNETWorkFlow(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim cur As Cursor = Cursor.Current

        Cursor.Current = Cursors.WaitCursor
        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                ' Called without arguments, so initObject uses the remote default constructor.
                Return initObject()
            End If

            Return False
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initNETWorkFlow.", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = cur
        End Try
    End Function

    ''' <summary>
    ''' Creates the remote instance unless one already exists. The optional parameter, despite its
    ''' name, holds constructor argument values rather than types.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' Because an existing instance is kept, Init called after the four-argument constructor
        ' reuses that instance and only invokes the remote Init on it.
        If Not IsNothing(Me.oNETWorkFlow) Then
            Return True
        End If

        Try
            If oTypeArraySubClass Is Nothing Then
                ' Assembly.CreateInstance returns Nothing when no type of this name exists. In
                ' that case the call methods later report the "is nothing" error.
                Me.oNETWorkFlow = assmNETWorkFlow.CreateInstance("ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow")
            Else
                ' With a Nothing binder the default binder picks the constructor whose parameters
                ' fit the runtime types of the values. Culture and activation attributes are not
                ' supplied.
                Me.oNETWorkFlow = assmNETWorkFlow.CreateInstance("ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow", _
                                                                  False, _
                                                                  BindingFlags.CreateInstance, _
                                                                  Nothing, _
                                                                  oTypeArraySubClass, Nothing, Nothing)
            End If
            Return True
        Catch ex As Exception
            ' On failure oNETWorkFlow stays Nothing and False is returned.
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der NETWorkFlow-init.", "", MessageBoxIcon.Hand)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Clears the reference only. A later Init creates a fresh remote instance, because initObject
    ''' sees Nothing.
    ''' </summary>
    Private Sub DisposeNETWorkFlow()
        If Not IsNothing(Me.oNETWorkFlow) Then
            Me.oNETWorkFlow = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Erstellt neue Aktivität
    ''' </summary>
    ''' <param name="bModal">Modalität der Form</param>
    Public Function AktivitaetNeu(ByVal bModal As Boolean, ByVal sBetreff As String, ByVal nVorgang As renvoNix.clsWorkFlowSrv.enuVorgang, _
                                ByVal sVorgangsNr As String, ByVal nArtId As Int32, ByRef sParam As String) As Boolean
        ' sBetreff at index 1 shifts every later argument by one, giving {Boolean, String,
        ' enuVorgang, String, Int32, String&}. That shift is what separates this overload from the
        ' five-parameter ByRef one above.
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sLogStart$ = "ALVEDOR.WorkFlow.bnNETWorkFlow.clsNETWorkFlow"
            Dim sLogBlock$ = "Boolean AktivitaetNeu(Boolean, System.String, enuVorgang, System.String, Int32, System.String ByRef)"
            clsConnectorBasis.LogFunction(sLogStart, sLogBlock)
            If IsNothing(Me.oNETWorkFlow) Then Throw New Exception("Object NETWorkFlow Connector is nothing.")

            Dim oTypeArraySubClass(5) As Type
            oTypeArraySubClass.SetValue(GetType(Boolean), 0)
            oTypeArraySubClass.SetValue(GetType(String), 1)
            oTypeArraySubClass.SetValue(GetType(renvoNix.clsWorkFlowSrv.enuVorgang), 2)
            oTypeArraySubClass.SetValue(GetType(String), 3)
            oTypeArraySubClass.SetValue(GetType(Int32), 4)
            oTypeArraySubClass.SetValue(GetType(String).MakeByRefType(), 5)

            Dim m As MethodInfo = Me.oTypeNETWorkFlow.GetMethod("AktivitaetNeu", oTypeArraySubClass)
            Dim oValueArray(m.GetParameters.Length - 1) As Object
            oValueArray(0) = bModal
            oValueArray(1) = sBetreff
            oValueArray(2) = nVorgang
            oValueArray(3) = sVorgangsNr
            oValueArray(4) = nArtId
            oValueArray(5) = sParam
            Dim oReturnValue As Object = m.Invoke(Me.oNETWorkFlow, oValueArray)
            ' The updated ByRef value sits at index 5 in this overload, so the index must follow
            ' the parameter position.
            sParam = CStr(oValueArray(5))
            Return DirectCast(oReturnValue, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETWorkFlow Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

End Class
End Namespace   ' ALVEDOR.Connector.WorkFlow.bnNETWorkFlow
