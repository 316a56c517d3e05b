' Forwards calls to a class of the same full name inside bnNetBstLager.dll, which is loaded at run
' time from the connector's bin path, using reflection. The assembly is cached in a shared field
' and the Type in an instance field, and both load on first use. Each Init overload sets up the
' error log, creates the wrapped instance if none exists, then finds the matching Init by exact
' parameter types and invokes it. bstlAltToNeuKonvert and _Dispose only forward, so an Init or the
' wrapping constructor must come first. Forwarding methods log failures and return False or
' Nothing instead of throwing.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports ALVEDOR.Common
Imports ALVEDOR.Basics.bnNETBasis

Namespace Lager.bnNetBstLager
''' <summary>
''' Each instance wraps one object, while all instances share the loaded assembly.
''' </summary>
Public Class clsBstlgEinzelProjKonvert
    Implements IDisposable

    ''' <summary>
    ''' Shared, so a successful LoadFrom happens once per process; after a failed load the field
    ''' stays Nothing and the load is retried on the next access.
    ''' </summary>
    Private Shared _assmBstlgEinzelProjKonvert As System.Reflection.Assembly

    ''' <summary>
    ''' Nothing until initObject creates it or the wrapping constructor sets it, and
    ''' DisposeBstlgEinzelProjKonvert resets it; bstlAltToNeuKonvert and _Dispose throw when it is
    ''' Nothing.
    ''' </summary>
    Public oBstlgEinzelProjKonvert As Object = Nothing
    ''' <summary>
    ''' Cache for the wrapped Type, resolved from the loaded assembly rather than from this one even
    ''' though the full names match.
    ''' </summary>
    Private _oTypeBstlgEinzelProjKonvert As Type
    ''' <summary>
    ''' These three are filled by InitErrorLog with the values last passed to it.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean

    Private mParam As String

    ''' <summary>
    ''' Leaves the wrapped object Nothing; an Init overload creates it later.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Wraps an existing object instead of creating one; e only selects this overload.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oBstlgEinzelProjKonvert = oObject

            ' Reading the property loads the assembly and type now; the local itself is not used
            ' afterwards.
            Dim oType As Type = oTypeBstlgEinzelProjKonvert


        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try
    End Sub

    Private ReadOnly Property assmBstlgEinzelProjKonvert() As System.Reflection.Assembly
        Get
            Try
                ' is object not initialized?
                If _assmBstlgEinzelProjKonvert Is Nothing Then


                    ' Joined by plain concatenation, so getBinPath must already end with a path
                    ' separator.
                    Dim sAssmFilename As String = clsConnectorBasis.getBinPath() & "bnNetBstLager.dll"

                    _assmBstlgEinzelProjKonvert = System.Reflection.Assembly.LoadFrom(sAssmFilename)
                End If
                ' no? then return it
                Return _assmBstlgEinzelProjKonvert
            Catch ex As Exception
                ' Returning Nothing makes the type lookup fail with a NullReferenceException,
                ' which that property logs too, so a missing DLL produces several log entries.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BstlgEinzelProjKonvert im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeBstlgEinzelProjKonvert() As Type
        Get
            Try
                ' is object not initialized?
                If _oTypeBstlgEinzelProjKonvert Is Nothing Then

                    ' Assembly.GetType returns Nothing for an unknown name instead of throwing, so
                    ' the cache stays Nothing, the lookup repeats on each access, and the caller
                    ' fails at GetMethod.
                    _oTypeBstlgEinzelProjKonvert = assmBstlgEinzelProjKonvert.GetType("ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert")
                End If
                Return _oTypeBstlgEinzelProjKonvert
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Does not call initBstlgEinzelProjKonvert, so the wrapped object must already exist through
    ''' Init or the wrapping constructor.
    ''' </summary>
    Public Function bstlAltToNeuKonvert( _
                                    ByVal sProjNummer As String, _
                                    ByVal sQuellProjDBmitPfad As String _
                                ) As String
        Try
            ' The Finally block resets to the default cursor, not to whatever cursor was showing
            ' before.
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction( _
                "ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert", _
                "System.String bstlAltToNeuKonvert(System.String, System.String)" _
            )

            If IsNothing(oBstlgEinzelProjKonvert) Then
                Throw New Exception("Object BstlgEinzelProjKonvert Connector is nothing.")
            End If

            ' A two-element array; GetMethod needs an exact match on both String parameters and
            ' returns Nothing otherwise, which then fails at GetParameters and lands in the Catch.
            Dim oMethodArgTypes(2 - 1) As Type
            oMethodArgTypes.SetValue(GetType(String), 0)
            oMethodArgTypes.SetValue(GetType(String), 1)

            ' get the method signature
            Dim oMethodInfo As System.Reflection.MethodInfo = oTypeBstlgEinzelProjKonvert.GetMethod("bstlAltToNeuKonvert", oMethodArgTypes)


            ' set the method arguments
            Dim oMethodArgs(oMethodInfo.GetParameters().Length - 1) As Object
            ' The argument array was sized from the found method's parameter count, two here.
            oMethodArgs(0) = sProjNummer
            oMethodArgs(1) = sQuellProjDBmitPfad

            ' invoke the method 
            Dim oRetVal As Object = oMethodInfo.Invoke(oBstlgEinzelProjKonvert, oMethodArgs)

            ' A Nothing result passes through DirectCast, so a Nothing return can mean either the
            ' wrapped method returned Nothing or the call failed.
            Return DirectCast(oRetVal, String)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgEinzelProjKonvert Connector", "", MessageBoxIcon.Hand)
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Ignores oInit for local setup and reads the shared clsBnNETInit properties; oInit is only
    ''' forwarded.
    ''' </summary>
    Public Function Init(ByVal oInit As bnNETBasis.clsBnNETInit) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction( _
                "ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert", _
                "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)" _
            )

            ' Sets up the error log and ensures the wrapped object exists before the reflective
            ' lookup, which needs both.
            If Not initBstlgEinzelProjKonvert(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oMethodArgTypes(1 - 1) As Type
            oMethodArgTypes.SetValue(GetType(bnNETBasis.clsBnNETInit), 0)

            ' get the method signature
            Dim oMethodInfo As System.Reflection.MethodInfo = oTypeBstlgEinzelProjKonvert.GetMethod("Init", oMethodArgTypes)

            ' set the method arguments
            Dim oMethodArgs(oMethodInfo.GetParameters().Length - 1) As Object
            oMethodArgs(0) = oInit

            ' invoke the method 
            Dim oRetVal As Object = oMethodInfo.Invoke(oBstlgEinzelProjKonvert, oMethodArgs)

            Return DirectCast(oRetVal, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgEinzelProjKonvert Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same as the one-argument Init, but sParam is passed ByRef to the wrapped Init and its new
    ''' value is copied back.
    ''' </summary>
    Public Function Init(ByVal oInit As bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction( _
                "ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert", _
                "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)" _
            )

            If Not initBstlgEinzelProjKonvert(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oMethodArgTypes(2 - 1) As Type
            oMethodArgTypes.SetValue(GetType(bnNETBasis.clsBnNETInit), 0)
            ' MakeByRefType is required for GetMethod to match a ByRef String parameter; plain
            ' String would find no method.
            oMethodArgTypes.SetValue(GetType(String).MakeByRefType(), 1)

            ' get the method signature
            Dim oMethodInfo As System.Reflection.MethodInfo = oTypeBstlgEinzelProjKonvert.GetMethod("Init", oMethodArgTypes)

            ' set the method arguments
            Dim oMethodArgs(oMethodInfo.GetParameters().Length - 1) As Object
            oMethodArgs(0) = oInit
            oMethodArgs(1) = sParam

            ' invoke the method 
            Dim oRetVal As Object = oMethodInfo.Invoke(oBstlgEinzelProjKonvert, oMethodArgs)

            ' Invoke writes ByRef results back into the argument array, so element 1 holds the
            ' callee's value; if Invoke throws, this line is skipped and sParam keeps its old
            ' value.
            sParam = oMethodArgs(1)

            Return DirectCast(oRetVal, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgEinzelProjKonvert Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Uses the given values both for the local error log and as the arguments of the wrapped Init.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction( _
                "ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert", _
                "Boolean Init(System.String, System.String, Boolean)" _
            )

            If Not initBstlgEinzelProjKonvert(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            ' String, String, Boolean must match the wrapped Init exactly for GetMethod to find
            ' it.
            Dim oMethodArgTypes(3 - 1) As Type
            oMethodArgTypes.SetValue(GetType(String), 0)
            oMethodArgTypes.SetValue(GetType(String), 1)
            oMethodArgTypes.SetValue(GetType(Boolean), 2)

            ' get the method signature
            Dim oMethodInfo As System.Reflection.MethodInfo = oTypeBstlgEinzelProjKonvert.GetMethod("Init", oMethodArgTypes)

            ' set the method arguments
            Dim oMethodArgs(oMethodInfo.GetParameters().Length - 1) As Object
            oMethodArgs(0) = sAppPath
            oMethodArgs(1) = sLoginInfo
            oMethodArgs(2) = bEigeneGrundDaten


            ' invoke the method 
            Dim oRetVal As Object = oMethodInfo.Invoke(oBstlgEinzelProjKonvert, oMethodArgs)

            Return DirectCast(oRetVal, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgEinzelProjKonvert Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Like the three-argument Init, but with a trailing ByRef string that the wrapped Init can
    ''' change.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction( _
                "ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert", _
                "Boolean Init(System.String, System.String, Boolean, System.String ByRef)" _
            )

            If Not initBstlgEinzelProjKonvert(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oMethodArgTypes(4 - 1) As Type
            oMethodArgTypes.SetValue(GetType(String), 0)
            oMethodArgTypes.SetValue(GetType(String), 1)
            oMethodArgTypes.SetValue(GetType(Boolean), 2)
            oMethodArgTypes.SetValue(GetType(String).MakeByRefType(), 3)

            ' get the method signature
            Dim oMethodInfo As System.Reflection.MethodInfo = oTypeBstlgEinzelProjKonvert.GetMethod("Init", oMethodArgTypes)

            ' set the method arguments
            Dim oMethodArgs(oMethodInfo.GetParameters().Length - 1) As Object
            oMethodArgs(0) = sAppPath
            oMethodArgs(1) = sLoginInfo
            oMethodArgs(2) = bEigeneGrundDaten
            oMethodArgs(3) = sParam

            ' invoke the method 
            Dim oRetVal As Object = oMethodInfo.Invoke(oBstlgEinzelProjKonvert, oMethodArgs)

            ' The updated ByRef value comes back through the argument array, at index 3 for this
            ' signature.
            sParam = oMethodArgs(3)

            Return DirectCast(oRetVal, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgEinzelProjKonvert Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Calls the wrapped parameterless Dispose but leaves oBstlgEinzelProjKonvert set; Dispose goes
    ''' through DisposeBstlgEinzelProjKonvert, which also clears it.
    ''' </summary>
    Public Sub _Dispose()
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction( _
                "ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert", _
                "Void Dispose()" _
            )

            If IsNothing(oBstlgEinzelProjKonvert) Then
                Throw New Exception("Object BstlgEinzelProjKonvert Connector is nothing.")
            End If

            ' Upper bound -1 gives an empty Type array, which selects the parameterless Dispose.
            Dim oMethodArgTypes(0 - 1) As Type

            ' get the method signature
            Dim oMethodInfo As System.Reflection.MethodInfo = oTypeBstlgEinzelProjKonvert.GetMethod("Dispose", oMethodArgTypes)


            ' set the method arguments
            Dim oMethodArgs(oMethodInfo.GetParameters().Length - 1) As Object

            ' invoke the method 
            Dim oRetVal As Object = oMethodInfo.Invoke(oBstlgEinzelProjKonvert, oMethodArgs)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgEinzelProjKonvert Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' A second call does nothing, because the first one cleared the wrapped reference.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            DisposeBstlgEinzelProjKonvert()

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try
    End Sub

    'Allgemein
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' Always returns True, so initBstlgEinzelProjKonvert goes on to initObject unless
        ' clsBnNETErrorLog.Init throws.
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function
    ''' <summary>
    ''' Runs before every forwarded Init: error log first, so failures while creating the object can
    ''' be logged.
    ''' </summary>
    Private Function initBstlgEinzelProjKonvert(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' Saves and restores the previous cursor; when called from Init it restores the wait
        ' cursor that Init already set.
        Dim oldCursor As System.Windows.Forms.Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBstlgEinzelProjKonvert.", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = oldCursor
        End Try


    End Function

    ''' <summary>
    ''' Returns True at once when an object exists, so repeated Init calls reuse the same instance
    ''' and only rerun the wrapped Init.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean

        Dim bResult As Boolean
        bResult = Not IsNothing(oBstlgEinzelProjKonvert)

        If bResult Then
            Return True
        Else
            Try
                ' initBstlgEinzelProjKonvert passes no array, so its calls take the
                ' parameterless-constructor branch.
                bResult = oTypeArraySubClass Is Nothing

                If bResult Then

                    oBstlgEinzelProjKonvert = assmBstlgEinzelProjKonvert.CreateInstance("ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert")

                Else

                    ' The array supplies constructor arguments, and the False means the type name
                    ' must match case exactly.
                    oBstlgEinzelProjKonvert = assmBstlgEinzelProjKonvert.CreateInstance("ALVEDOR.Lager.bnNetBstLager.clsBstlgEinzelProjKonvert", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)

                End If

                Return True

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BstlgEinzelProjKonvert-init.", "", MessageBoxIcon.Hand)
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' The guard skips _Dispose when nothing was created, which would otherwise throw and log an
    ''' error.
    ''' </summary>
    Private Sub DisposeBstlgEinzelProjKonvert()
        If IsNothing(oBstlgEinzelProjKonvert) = False Then
            _Dispose()
            ' Cleared even if _Dispose logged a failure, since it catches its own errors; the next
            ' Init then creates a fresh instance.
            oBstlgEinzelProjKonvert = Nothing
        End If
    End Sub

End Class
End Namespace
