' Opens a Windows Forms component for entering hours, which lives in bnNetStdErfassungTab.dll and
' is loaded at runtime, and forwards every call to it by reflection so the connector needs no
' compile-time reference to it. The assembly is loaded once and shared by all wrappers, the
' resolved Type is cached per wrapper, and the target instance is kept in oStdTabErfassung. Each
' Init overload first runs initStdTabErfassung, which sets up the error log and creates the
' instance if none exists, then invokes the matching Init on that instance. showTabStdVerwaltung
' and _Dispose require an instance already present. Failures are logged through clsBnNETErrorLog
' and become False or a silent return, with a wait cursor shown during each call.
Imports ALVEDOR.Basics
Imports System.Reflection


'  Klasse um Stundenerfassung mit bnNetConnector einzubinden !!!!

Namespace Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab
    Public Class clsStdTabErfassung

        Implements IDisposable

        ''' <summary>
        ''' Shared, so the DLL is loaded once per process and reused by every wrapper instance.
        ''' </summary>
        Private Shared _assmStdTabErfassung As Assembly
        ''' <summary>
        ''' The wrapped instance: set by the wrapping constructor or by initObject, and reset to
        ''' Nothing by DisposeStdTabErfassung so a later Init creates a new one.
        ''' </summary>
        Public oStdTabErfassung As Object

        Private ReadOnly Property assmStdTabErfassung As Assembly
            Get
                Try
                    ' On a failed load the field stays Nothing, so the next access tries LoadFrom
                    ' again; callers then fail on Nothing.GetType inside their own Try and log it.
                    If _assmStdTabErfassung Is Nothing Then
                        ' The file name is appended to getBinPath as is, with no separator added.
                        Dim sAssemblyPath As String = clsConnectorBasis.getBinPath & "bnNetStdErfassungTab.dll"

                        _assmStdTabErfassung = Reflection.Assembly.LoadFrom(sAssemblyPath)
                    End If

                    Return _assmStdTabErfassung
                Catch ex As Exception
                    bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly StdTabErfassung im Connector", "", MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property

        Private ReadOnly Property oTypeStdTabErfassung As Type
            Get
                Try
                    ' Type.GetType on an assembly returns Nothing for an unknown name; nothing is
                    ' cached then, and the lookup repeats on the next access.
                    If _oTypeStdTabErfassung Is Nothing Then
                        _oTypeStdTabErfassung = assmStdTabErfassung.GetType("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung")
                    End If

                    Return _oTypeStdTabErfassung
                Catch ex As Exception
                    bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Per-instance cache, unlike the shared assembly field above.
        ''' </summary>
        Private _oTypeStdTabErfassung As Type

        ''' <summary>
        ''' Leaves the wrapper empty; one of the Init overloads creates the instance later.
        ''' </summary>
        Public Sub New()
            oStdTabErfassung = Nothing
        End Sub

        ''' <summary>
        ''' Wraps an object created elsewhere instead of creating one; the second parameter only
        ''' gives this constructor its own signature.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            Dim oType As Type

            oStdTabErfassung = Nothing

            Try

                oStdTabErfassung = oObject
                ' Reading the property loads the assembly and resolves the type now, so a missing
                ' DLL is logged at construction rather than on the first forwarded call.
                oType = Me.oTypeStdTabErfassung


            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
            End Try
        End Sub


        ''' <summary>
        ''' Forwards the modal flag to the wrapped instance; Init or the wrapping constructor must
        ''' have run first, or the Nothing check below throws and the error is only logged.
        ''' </summary>
        Sub showTabStdVerwaltung(bModal As Boolean)

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim oParameters As Object()
                Dim oMethod As MethodInfo
                Dim oType As Type()

                ' log function name
                Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung", "Void showTabStdVerwaltung(Boolean)")

                If IsNothing(oStdTabErfassung) Then
                    Throw New Exception("Object StdTabErfassung Connector is nothing.")
                End If

                ' Definition of method param types
                ReDim oType(0)
                ' GetMethod matches on exact parameter types, so this one-element Boolean array
                ' selects the single-argument overload.
                oType.SetValue(GetType(Boolean), 0)

                ' Definition of method to call
                oMethod = Me.oTypeStdTabErfassung.GetMethod("showTabStdVerwaltung", oType)
                ' Sized from the parameter count of the method found; if no method matched,
                ' oMethod is Nothing and this line throws, which the Catch logs.
                ReDim oParameters(oMethod.GetParameters.Length - 1)
                oParameters(0) = bModal

                ' Call method
                Dim result = oMethod.Invoke(oStdTabErfassung, oParameters)

            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdTabErfassung Connector", "", MessageBoxIcon.Error)
            Finally
                ' Resets to Default rather than to the cursor that was showing before the call.
                Cursor.Current = Cursors.Default
            End Try
        End Sub



        ''' <summary>
        ''' The local setup reads the shared AppPath, LoginInfo and EigeneGrundDaten of
        ''' clsBnNETInit, not values on oInit; oInit itself is only passed to the remote Init.
        ''' </summary>
        Function Init(oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim oParameters As Object()
                Dim oMethod As MethodInfo
                Dim oType As Type()
                Dim ret As Object

                ' log function name
                Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                ' Stops with False if the error log could not be set up or the instance could not
                ' be created.
                If Me.initStdTabErfassung(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then Return False

                ' Definition of method param types
                ReDim oType(0)
                oType.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

                ' Definition of method to call
                oMethod = Me.oTypeStdTabErfassung.GetMethod("Init", oType)
                ReDim oParameters(oMethod.GetParameters.Length - 1)
                oParameters(0) = oInit

                ret = oMethod.Invoke(oStdTabErfassung, oParameters)
                ' The remote Init returns a boxed Boolean; any other result type makes DirectCast
                ' throw, and the Catch turns that into False.
                Return DirectCast(ret, Boolean)

            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdTabErfassung Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function



        ''' <summary>
        ''' Same as the one-argument Init, but also passes sParam by reference and copies back
        ''' whatever the remote method writes into it.
        ''' </summary>
        Function Init(oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim oParameters As Object()
                Dim oMethod As MethodInfo
                Dim oType As Type()
                Dim ret As Object

                ' log function name
                Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                If Me.initStdTabErfassung(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then Return False

                ' Definition of method param types
                ReDim oType(1)
                oType.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
                ' MakeByRefType is needed for GetMethod to match a ByRef String parameter; a plain
                ' String type would find no method.
                oType.SetValue(GetType(String).MakeByRefType(), 1)

                ' Definition of method to call
                oMethod = Me.oTypeStdTabErfassung.GetMethod("Init", oType)
                ReDim oParameters(oMethod.GetParameters.Length - 1)
                oParameters(0) = oInit
                oParameters(1) = sParam

                ret = oMethod.Invoke(oStdTabErfassung, oParameters)
                ' Invoke writes ByRef results back into the argument array, not into sParam, so
                ' the value has to be copied out here; if Invoke throws, sParam keeps its old
                ' value.
                sParam = CStr(oParameters(1))

                Return DirectCast(ret, Boolean)

            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdTabErfassung Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function


        ''' <summary>
        ''' Uses the given path, login data and flag both for the local setup and as the remote Init
        ''' arguments, instead of the shared clsBnNETInit values.
        ''' </summary>
        Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim oParameters As Object()
                Dim oMethod As MethodInfo
                Dim oType As Type()
                Dim ret As Object

                ' log function name
                Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung", "Boolean Init(System.String, System.String, Boolean)")

                If Me.initStdTabErfassung(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

                ' Definition of method param types
                ReDim oType(2)
                oType.SetValue(GetType(String), 0)
                oType.SetValue(GetType(String), 1)
                oType.SetValue(GetType(Boolean), 2)

                ' Definition of method to call
                oMethod = Me.oTypeStdTabErfassung.GetMethod("Init", oType)
                ReDim oParameters(oMethod.GetParameters.Length - 1)
                oParameters(0) = sAppPath
                oParameters(1) = sLoginInfo
                oParameters(2) = bEigeneGrundDaten

                ret = oMethod.Invoke(oStdTabErfassung, oParameters)
                Return DirectCast(ret, Boolean)

            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdTabErfassung Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Explicit-value Init with an extra ByRef string that is copied back from the remote call.
        ''' </summary>
        Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim oParameters As Object()
                Dim oMethod As MethodInfo
                Dim oType As Type()
                Dim ret As Object

                ' log function name
                Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If Me.initStdTabErfassung(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

                ' Definition of method param types
                ReDim oType(3)
                oType.SetValue(GetType(String), 0)
                oType.SetValue(GetType(String), 1)
                oType.SetValue(GetType(Boolean), 2)
                oType.SetValue(GetType(String).MakeByRefType(), 3)

                ' Definition of method to call
                oMethod = Me.oTypeStdTabErfassung.GetMethod("Init", oType)
                ReDim oParameters(oMethod.GetParameters.Length - 1)
                oParameters(0) = sAppPath
                oParameters(1) = sLoginInfo
                oParameters(2) = bEigeneGrundDaten
                oParameters(3) = sParam

                ret = oMethod.Invoke(oStdTabErfassung, oParameters)
                ' Copied back from index 3, the position of the ByRef argument in the array built
                ' above.
                sParam = CStr(oParameters(3))

                Return DirectCast(ret, Boolean)

            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdTabErfassung Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Calls the parameterless Dispose of the wrapped instance but leaves oStdTabErfassung set;
        ''' DisposeStdTabErfassung clears it afterwards.
        ''' </summary>
        Sub _Dispose()

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim oParameters As Object()
                Dim oMethod As MethodInfo
                Dim oType As Type()

                ' log function name
                Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung", "Void Dispose()")

                If IsNothing(oStdTabErfassung) Then
                    Throw New Exception("Object StdTabErfassung Connector is nothing.")
                End If

                ' Definition of method param types
                ReDim oType(-1)

                ' Definition of method to call
                oMethod = Me.oTypeStdTabErfassung.GetMethod("Dispose", oType)
                ' With no parameters this becomes ReDim oParameters(-1), an empty array, which
                ' Invoke accepts for a parameterless method.
                ReDim oParameters(oMethod.GetParameters.Length - 1)

                Dim result = oMethod.Invoke(oStdTabErfassung, oParameters)

            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdTabErfassung Connector", "", MessageBoxIcon.Error)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Same as the single-flag showTabStdVerwaltung, but also hands the project number to the
        ''' remote overload taking Boolean and String.
        ''' </summary>
        Sub showTabStdVerwaltung(bModal As Boolean, sAufrufProjNr As String)

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim oParameters As Object()
                Dim oMethod As MethodInfo
                Dim oType As Type()

                ' log function name
                Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung", "Void showTabStdVerwaltung(Boolean, System.String)")

                If IsNothing(oStdTabErfassung) Then
                    Throw New Exception("Object StdTabErfassung Connector is nothing.")
                End If

                ' Definition of method param types
                ReDim oType(1)
                oType.SetValue(GetType(Boolean), 0)
                oType.SetValue(GetType(String), 1)

                ' Definition of method to call
                oMethod = Me.oTypeStdTabErfassung.GetMethod("showTabStdVerwaltung", oType)
                ReDim oParameters(oMethod.GetParameters.Length - 1)
                oParameters(0) = bModal
                oParameters(1) = sAufrufProjNr

                ' Call method
                Dim result = oMethod.Invoke(oStdTabErfassung, oParameters)

            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdTabErfassung Connector", "", MessageBoxIcon.Error)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

#Region "PRIVATE"


#Region "Classobjekte"

        ''' <summary>
        ''' Errors during disposal are logged, not rethrown; a second call finds oStdTabErfassung
        ''' Nothing and does nothing.
        ''' </summary>
        Sub Dispose() Implements IDisposable.Dispose
            Try
                Me.DisposeStdTabErfassung()
            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Hold the values last passed to InitErrorLog.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean

        ''' <summary>
        ''' Runs on every Init call and reinitialises the shared error log with the given values; it
        ''' always returns True, so initStdTabErfassung always goes on to initObject.
        ''' </summary>
        Private Function InitErrorLog(sAppPath As String, sLoginInfo As String, bEigeneGrdDaten As Boolean) As Boolean

            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten

            bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
            Return True
        End Function

        Private mParam As String

        ''' <summary>
        ''' Saves and restores the current cursor instead of resetting to Default, so the wait
        ''' cursor set by the calling Init stays visible while the remote Init runs.
        ''' </summary>
        Private Function initStdTabErfassung(sAppPath As String, sLoginInfo As String, bEigeneGrdDaten As Boolean) As Boolean
            Dim oCursor As Cursor

            oCursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            Try
                ' Error-log setup must come first, so failures in creating the instance can be
                ' logged with the right settings.
                If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                    Return Me.initObject()
                End If

                Return False

            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initStdTabErfassung.", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = oCursor
            End Try
        End Function

        ''' <summary>
        ''' Returns True at once if an instance already exists, from an earlier Init or the wrapping
        ''' constructor, so repeated Init calls reuse the same instance.
        ''' </summary>
        Private Function initObject(Optional oTypeArraySubClass As Object() = Nothing) As Boolean

            If Not IsNothing(oStdTabErfassung) Then Return True

            Try
                If oTypeArraySubClass Is Nothing Then
                    ' CreateInstance by full type name uses the public parameterless constructor
                    ' of the loaded class.
                    Me.oStdTabErfassung = assmStdTabErfassung.CreateInstance("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung")
                Else
                    ' Passes the array as constructor arguments, so the constructor chosen depends
                    ' on the number and types of its elements.
                    Me.oStdTabErfassung = assmStdTabErfassung.CreateInstance("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassungTab.clsStdTabErfassung", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If

                Return True
            Catch ex As Exception
                bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der StdTabErfassung-init.", "", MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Forwards Dispose and then clears the field even if _Dispose only logged a failure, so
        ''' the next Init always builds a fresh instance.
        ''' </summary>
        Private Sub DisposeStdTabErfassung()
            If Not IsNothing(Me.oStdTabErfassung) Then
                Me._Dispose()
                Me.oStdTabErfassung = Nothing
            End If
        End Sub

#End Region

#End Region

    End Class
End Namespace
