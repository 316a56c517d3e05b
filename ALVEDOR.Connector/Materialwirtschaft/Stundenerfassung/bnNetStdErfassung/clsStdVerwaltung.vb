' Forwards calls to the clsStdVerwaltung class inside bnNETStdErfassung.dll, which is loaded at
' run time and reached only through reflection, so this connector needs no compile-time reference
' to it. Each Init overload first makes sure a target instance exists, creating it and hooking its
' Changed event to _Changed. It then looks up the target's Init with the same parameter types and
' invokes it; showStdVerw forwards the same way. The loaded assembly is cached in a shared field
' for all wrappers, while each wrapper caches the Type and holds its own target in oStdVerwaltung.
' Dispose detaches the event, calls the target's Dispose and drops the reference, and errors are
' logged instead of thrown.
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports System.Reflection
Imports System.Windows.Forms
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog


Namespace Materialwirtschaft.Stundenerfassung.bnNetStdErfassung

    Public Class clsStdVerwaltung
        Implements IDisposable

        ''' <summary>
        ''' Shared, so the DLL is loaded once per process and reused by every wrapper instance.
        ''' </summary>
        Private Shared _assmStdVerwaltung As Assembly

        ''' <summary>
        ''' The reflected target instance. It stays Nothing until an Init or the wrapping
        ''' constructor sets it, and it is reset to Nothing on dispose or when creation fails.
        ''' </summary>
        Public oStdVerwaltung As Object = Nothing

        ''' <summary>
        ''' Cached per wrapper after the first lookup, so each reflective call below reuses the same
        ''' Type.
        ''' </summary>
        Private _oTypeStdVerwaltung As Type

        Private mAppPath As String

        Private mLoginInfo As String

        Private mEigeneGrdDaten As Boolean

        Private mParam As String

        Private ReadOnly Property assmStdVerwaltung As Assembly
            Get
                Try

                    ' When LoadFrom throws, the field stays Nothing, so the next access tries to
                    ' load the DLL again instead of caching the failure.
                    If _assmStdVerwaltung Is Nothing Then
                        ' The file name is appended directly, with no separator added here.
                        Dim sPath As String = clsConnectorBasis.getBinPath() & "bnNETStdErfassung.dll"
                        _assmStdVerwaltung = Assembly.LoadFrom(sPath)
                    End If

                    Return _assmStdVerwaltung

                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly StdVerwaltung im Connector", "", MessageBoxIcon.Hand)
                    Return Nothing
                End Try

            End Get
        End Property

        Private ReadOnly Property oTypeStdVerwaltung As Type
            Get
                Try

                    ' Reading assmStdVerwaltung here triggers the lazy assembly load, so this is
                    ' the first point where a missing DLL surfaces.
                    If _oTypeStdVerwaltung Is Nothing Then _oTypeStdVerwaltung = assmStdVerwaltung.GetType("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung")

                    Return _oTypeStdVerwaltung

                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                    Return Nothing
                End Try

            End Get
        End Property

        ''' <summary>
        ''' Raised by _Changed whenever the target raises its own Changed event, so callers
        ''' subscribe here rather than to the reflected object.
        ''' </summary>
        Public Event Changed()

        ''' <summary>
        ''' Leaves oStdVerwaltung at Nothing; the first Init call then creates the target.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Wraps an existing target object and attaches the Changed handler here, as a later Init
        ''' returns early in initObject.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, e As enumDummy)
            Try
                oStdVerwaltung = oObject
                Dim oType As Type = oTypeStdVerwaltung
                ' With a Nothing argument no handler is attached and oStdVerwaltung stays Nothing,
                ' so a later Init creates a fresh target instead.
                If Not IsNothing(oStdVerwaltung) Then clsConnectorBasis.EreignisseVerbinden(oStdVerwaltung, oTypeStdVerwaltung, Me, "Changed")
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
            End Try
        End Sub

        Public Sub showStdVerw(bModal As Boolean)
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung", "Void showStdVerw(Boolean)")

                ' Requires a prior Init or wrapping constructor; the thrown exception is caught
                ' below and only logged.
                If IsNothing(oStdVerwaltung) Then Throw New Exception("Object StdVerwaltung Connector is nothing.")

                Dim aSubClassTypes(0) As Type
                aSubClassTypes.SetValue(GetType(Boolean), 0)
                ' GetMethod matches by exact parameter types, so only the target's
                ' showStdVerw(Boolean) overload is found. If none exists, mi is Nothing and the
                ' next line throws, which ends in the error log.
                Dim mi As MethodInfo = oTypeStdVerwaltung.GetMethod("showStdVerw", aSubClassTypes)

                ' The bound is the parameter count minus one, so one parameter gives a one-slot
                ' array.
                Dim oArguments((mi.GetParameters.Length - 1)) As Object
                oArguments(0) = bModal

                Dim oReturn As Object = mi.Invoke(oStdVerwaltung, oArguments)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdVerwaltung Connector", "", MessageBoxIcon.Hand)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        Public Function Init(oInit As clsBnNETInit) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                ' Creates and wires the target only if it does not exist yet; on failure the
                ' target's Init is never reached.
                If Not initStdVerwaltung(AppPath, LoginInfo, EigeneGrundDaten) Then
                    Return False
                End If

                Dim aSubClassTypes(0) As Type
                aSubClassTypes.SetValue(GetType(clsBnNETInit), 0)
                Dim mi As MethodInfo = oTypeStdVerwaltung.GetMethod("Init", aSubClassTypes)

                Dim oArguments((mi.GetParameters.Length - 1)) As Object
                oArguments(0) = oInit

                Dim oReturn As Object = mi.Invoke(oStdVerwaltung, oArguments)
                ' Unboxes the target's Boolean result; any other return type throws and is logged,
                ' yielding False.
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdVerwaltung Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Function Init(oInit As clsBnNETInit, ByRef sParam As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                If Not initStdVerwaltung(AppPath, LoginInfo, EigeneGrundDaten) Then
                    Return False
                End If

                Dim aSubClassTypes(1) As Type
                aSubClassTypes.SetValue(GetType(clsBnNETInit), 0)
                ' MakeByRefType is needed so GetMethod matches the target's ByRef String
                ' parameter; a plain String type would not find it.
                aSubClassTypes.SetValue(GetType(String).MakeByRefType, 1)
                Dim mi As MethodInfo = oTypeStdVerwaltung.GetMethod("Init", aSubClassTypes)

                Dim oArguments((mi.GetParameters.Length - 1)) As Object
                oArguments(0) = oInit
                oArguments(1) = sParam

                Dim oReturn As Object = mi.Invoke(oStdVerwaltung, oArguments)
                ' Invoke writes the ByRef result back into the argument array, not into sParam, so
                ' it is copied back here.
                sParam = CStr(oArguments(1))
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdVerwaltung Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung", "Boolean Init(System.String, System.String, Boolean)")

                ' Unlike the clsBnNETInit overloads, the explicit arguments are passed through
                ' both to the error-log setup and to the target's Init.
                If Not initStdVerwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                    Return False
                End If

                Dim aSubClassTypes(2) As Type
                aSubClassTypes.SetValue(GetType(String), 0)
                aSubClassTypes.SetValue(GetType(String), 1)
                aSubClassTypes.SetValue(GetType(Boolean), 2)
                Dim mi As MethodInfo = oTypeStdVerwaltung.GetMethod("Init", aSubClassTypes)

                Dim oArguments((mi.GetParameters.Length - 1)) As Object
                oArguments(0) = sAppPath
                oArguments(1) = sLoginInfo
                oArguments(2) = bEigeneGrundDaten

                Dim oReturn As Object = mi.Invoke(oStdVerwaltung, oArguments)
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdVerwaltung Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If Not initStdVerwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                    Return False
                End If

                ' Four types for four parameters: indexes 0 to 3, with the last one ByRef.
                Dim aSubClassTypes(3) As Type
                aSubClassTypes.SetValue(GetType(String), 0)
                aSubClassTypes.SetValue(GetType(String), 1)
                aSubClassTypes.SetValue(GetType(Boolean), 2)
                aSubClassTypes.SetValue(GetType(String).MakeByRefType, 3)
                Dim mi As MethodInfo = oTypeStdVerwaltung.GetMethod("Init", aSubClassTypes)

                Dim oArguments((mi.GetParameters.Length - 1)) As Object
                oArguments(0) = sAppPath
                oArguments(1) = sLoginInfo
                oArguments(2) = bEigeneGrundDaten
                oArguments(3) = sParam

                Dim oReturn As Object = mi.Invoke(oStdVerwaltung, oArguments)
                ' Same copy-back as the two-parameter ByRef overload, here from slot 3.
                sParam = CStr(oArguments(3))
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdVerwaltung Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Sub _Dispose()
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung", "Void Dispose()")

                If IsNothing(oStdVerwaltung) Then Throw New Exception("Object StdVerwaltung Connector is nothing.")

                ' A bound of -1 gives an empty Type array, which selects the parameterless
                ' Dispose; the argument array below is likewise empty.
                Dim aSubClassTypes(-1) As Type
                Dim mi As MethodInfo = oTypeStdVerwaltung.GetMethod("Dispose", aSubClassTypes)

                Dim oArguments((mi.GetParameters.Length - 1)) As Object
                Dim oReturn As Object = mi.Invoke(oStdVerwaltung, oArguments)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdVerwaltung Connector", "", MessageBoxIcon.Hand)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Bound as the delegate target in initObject, this forwards the target's event to this
        ''' wrapper's own Changed subscribers before logging.
        ''' </summary>
        Private Sub _Changed()
            RaiseEvent Changed()
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung", "ChangedEventHandler Changed")
        End Sub

        ''' <summary>
        ''' Errors from the teardown are logged here, so Dispose never throws to the caller.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                DisposeStdVerwaltung()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
            End Try
        End Sub

        Private Function InitErrorLog(sAppPath As String, sLoginInfo As String, bEigeneGrdDaten As Boolean) As Boolean
            ' Keeps the values in fields and initialises the shared error log before the target is
            ' created, so creation errors can be logged.
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten
            clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
            Return True
        End Function

        Private Function initStdVerwaltung(sAppPath As String, sLoginInfo As String, bEigeneGrdDaten As Boolean) As Boolean
            Dim old As Cursor
            ' Saves the caller's cursor and restores it afterwards; when called from Init, that
            ' restores the wait cursor Init has already set.
            old = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
            Try
                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                    Return initObject()
                End If
                Return False
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initStdVerwaltung.", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = old
            End Try
        End Function

        Private Function initObject(Optional oTypeArraySubClass() As Object = Nothing) As Boolean
            ' Repeated Init calls reuse the existing target, and its Changed handler is not
            ' attached a second time.
            If Not IsNothing(oStdVerwaltung) Then Return True

            Try

                ' initStdVerwaltung calls this without arguments, so the parameterless path is the
                ' one taken there; an argument array selects a matching constructor instead.
                If oTypeArraySubClass Is Nothing Then
                    oStdVerwaltung = assmStdVerwaltung.CreateInstance("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung")
                Else
                    oStdVerwaltung = assmStdVerwaltung.CreateInstance("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdVerwaltung", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If

                Dim ei As EventInfo = oTypeStdVerwaltung.GetEvent("Changed")
                Dim d As [Delegate]
                ' Binds the delegate to this wrapper's _Changed by name, with the handler type
                ' taken from the target's event.
                d = [Delegate].CreateDelegate(ei.EventHandlerType, Me, "_Changed")
                ei.AddEventHandler(oStdVerwaltung, d)

                Return True

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der StdVerwaltung-init.", "", MessageBoxIcon.Hand)
                ' Also discards a target that was created but could not be wired, so the next Init
                ' starts over.
                oStdVerwaltung = Nothing
                Return False
            End Try
        End Function

        Private Sub DisposeStdVerwaltung()
            If Not IsNothing(oStdVerwaltung) Then
                ' A freshly built delegate with the same target and method compares equal to the
                ' one attached in initObject, so RemoveEventHandler can detach it.
                Dim ei As EventInfo = oTypeStdVerwaltung.GetEvent("Changed")
                Dim d As [Delegate]
                d = [Delegate].CreateDelegate(ei.EventHandlerType, Me, "_Changed")
                ei.RemoveEventHandler(oStdVerwaltung, d)
                ' Must run before the reference is cleared, because _Dispose throws when
                ' oStdVerwaltung is Nothing.
                _Dispose()
                oStdVerwaltung = Nothing
            End If
        End Sub
    End Class

End Namespace
