' Wraps an inventory conversion object that lives in bnNetBstLager.dll and is reached only through
' reflection, so callers use this class without a compile-time reference to that assembly. The
' assembly is loaded once and shared by every instance, while each instance caches the target type
' and holds one wrapped object. An Init overload first sets up error logging and, if needed,
' creates the wrapped object and hooks its Uebernahme and ErrorMeldung events, then forwards the
' call. The other public methods look up the same-named method by exact parameter types and invoke
' it on the wrapped object. Dispose unhooks the events, forwards Dispose and drops the object.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog


Namespace Lager.bnNetBstLager
Public Class clsBstlgKomplettKonvert
Implements IDisposable
''' <summary>
''' Shared, so the DLL is loaded at most once per process and reused by all wrappers; a failed load
''' leaves it Nothing and is retried on the next access.
''' </summary>
Private Shared _assmBstlgKomplettKonvert As System.Reflection.Assembly
''' <summary>
''' The wrapped instance from bnNetBstLager.dll; Nothing until an Init overload creates it or the
''' wrapping constructor supplies it, and again after Dispose.
''' </summary>
Public oBstlgKomplettKonvert As Object
''' <summary>
''' Cached per instance rather than shared, so each wrapper resolves the type once on first use.
''' </summary>
Private _oTypeBstlgKomplettKonvert As Type

#Region "Vars"
''' <summary>
''' These three fields are filled by InitErrorLog on every successful Init path.
''' </summary>
Dim mAppPath As String
Dim mLoginInfo As String
Dim mEigeneGrdDaten As Boolean
Dim mParam As String

#End Region

#Region "Properties"
Private ReadOnly Property assmBstlgKomplettKonvert() As System.Reflection.Assembly
    Get
        Try
            If _assmBstlgKomplettKonvert Is Nothing Then
                ' getBinPath is concatenated directly with the file name, so it has to end with a
                ' path separator.
                Dim sPath As String = clsConnectorBasis.getBinPath() & "bnNetBstLager.dll"
                _assmBstlgKomplettKonvert = System.Reflection.Assembly.LoadFrom(sPath)
            End If
            Return _assmBstlgKomplettKonvert
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BstlgKomplettKonvert im Connector", "", MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Get
End Property
''' <summary>
''' If the assembly could not be loaded, GetType is called on Nothing; the exception is logged and
''' Nothing is returned, which makes every later reflection call fail into its own catch block.
''' </summary>
Private ReadOnly Property oTypeBstlgKomplettKonvert() As Type
    Get
        Try
            If _oTypeBstlgKomplettKonvert Is Nothing Then
                _oTypeBstlgKomplettKonvert = assmBstlgKomplettKonvert.GetType("ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert")
            End If
            Return _oTypeBstlgKomplettKonvert
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Get
End Property

#End Region

#Region "Events"
'Event mit Parameter
Public Event Uebernahme(ByVal sProjNrBearbeitung As String, ByVal sProjZaehlung As String)
''' <summary>
''' Both events are re-raised from the wrapped object's events of the same name through _Uebernahme
''' and _ErrorMeldung.
''' </summary>
Public Event ErrorMeldung(ByVal sFehlerRueckgabeText As String)
#End Region

#Region "Sub New"
''' <summary>
''' leerer Konstructor
''' </summary>
Public Sub New()
    oBstlgKomplettKonvert = Nothing
End Sub
''' <summary>
''' Konstructor um das Object zu initialisieren
''' </summary>
''' <param name="oObject"></param>
Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
    ' Starts as Nothing so that, if the assignment below throws, the wrapper still holds no
    ' object.
    oBstlgKomplettKonvert = Nothing

    Try
        oBstlgKomplettKonvert = oObject
        ' Reading the property forces the assembly load and type lookup before events are
        ' connected.
        Dim oTypeTemp As Type = oTypeBstlgKomplettKonvert
        ' Events are connected only for a non-Nothing object; a wrapper built from Nothing stays
        ' inert until an Init overload creates an instance.
        If Not IsNothing(oBstlgKomplettKonvert) Then clsConnectorBasis.EreignisseVerbinden(oBstlgKomplettKonvert, oTypeBstlgKomplettKonvert, Me, "Uebernahme", "ErrorMeldung")
    Catch ex As Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
    End Try
End Sub
#End Region

#Region "Funktinen/Methoden"
''' <summary>
''' Unlike Init, this does not create the wrapped object; without a prior Init or wrapping
''' constructor it logs the exception below and returns Nothing.
''' </summary>
Public Function bstlAltToNeuKonvert() As String
    Try

        Cursor.Current = Cursors.WaitCursor

        Dim sModulAndFunctionName As String = "ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert"
        Dim sFunctionName As String = "System.String bstlAltToNeuKonvert()"
        clsConnectorBasis.LogFunction(sModulAndFunctionName, sFunctionName)

        If IsNothing(oBstlgKomplettKonvert) Then
            Throw New Exception("Object BstlgKomplettKonvert Connector is nothing.")
        End If

        Dim oTypes() As Type = {}
        ' An empty type array selects the parameterless overload; if none exists GetMethod returns
        ' Nothing and the next line throws, which ends in the catch block.
        Dim oMethode As Reflection.MethodInfo = oTypeBstlgKomplettKonvert.GetMethod("bstlAltToNeuKonvert", oTypes)
        ' Sizing by Length - 1 yields an empty array for zero parameters (Dim x(-1)), and indices
        ' 0 to 2 for three parameters.
        Dim oParams(oMethode.GetParameters.Length - 1) As Object
        Dim oRet As Object = oMethode.Invoke(oBstlgKomplettKonvert, oParams)

        Return DirectCast(oRet, String)
    Catch ex As Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgKomplettKonvert Connector", "", MessageBoxIcon.Error)
        Return Nothing
    Finally
        Cursor.Current = Cursors.Default
    End Try
End Function
''' <summary>
''' The shared clsBnNETInit properties are passed to the error-log setup, not members of oInit,
''' while oInit itself goes only to the wrapped Init.
''' </summary>
Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
    Try
        Cursor.Current = Cursors.WaitCursor

        Dim sModulAndFunctionName As String = "ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert"
        Dim sFunctionName As String = "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)"
        clsConnectorBasis.LogFunction(sModulAndFunctionName, sFunctionName)

        ' Creates the wrapped object on the first call; later calls reuse it and only forward Init
        ' again.
        If Not initBstlgKomplettKonvert(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
            Return False
        End If

        Dim oTypes(0) As Type
        oTypes.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

        Dim oMethode As Reflection.MethodInfo = oTypeBstlgKomplettKonvert.GetMethod("Init", oTypes)
        Dim oParams(oMethode.GetParameters.Length - 1) As Object

        oParams(0) = oInit

        Dim oRet As Object = oMethode.Invoke(oBstlgKomplettKonvert, oParams)

        Return DirectCast(oRet, Boolean)
    Catch ex As Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgKomplettKonvert Connector", "", MessageBoxIcon.Error)
        ' Returning Nothing from a Boolean function yields False, so callers see a failed Init.
        Return Nothing
    Finally
        Cursor.Current = Cursors.Default
    End Try
End Function

Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
    Try
        Cursor.Current = Cursors.WaitCursor

        Dim sModulAndFunctionName As String = "ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert"
        Dim sFunctionName As String = "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)"
        clsConnectorBasis.LogFunction(sModulAndFunctionName, sFunctionName)

        If Not initBstlgKomplettKonvert(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
            Return False
        End If


        Dim oTypes(1) As Type
        oTypes.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
        ' MakeByRefType is required so GetMethod matches the ByRef String parameter; a plain
        ' String type would not select this overload.
        oTypes.SetValue(GetType(String).MakeByRefType(), 1)

        Dim oMethode As Reflection.MethodInfo = oTypeBstlgKomplettKonvert.GetMethod("Init", oTypes)
        Dim oParams(oMethode.GetParameters.Length - 1) As Object

        oParams(0) = oInit
        oParams(1) = sParam

        Dim oRet As Object = oMethode.Invoke(oBstlgKomplettKonvert, oParams)
        ' Invoke writes ByRef results back into the argument array, so the updated value is copied
        ' from oParams(1) into the caller's sParam.
        sParam = CStr(oParams(1))

        Return DirectCast(oRet, Boolean)
    Catch ex As Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgKomplettKonvert Connector", "", MessageBoxIcon.Error)
        Return Nothing
    Finally
        Cursor.Current = Cursors.Default
    End Try
End Function

''' <summary>
''' Same flow as the clsBnNETInit overload, but the caller's own path, login and master-data flag
''' are used for both the error log and the forwarded call.
''' </summary>
Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
    Try
        Cursor.Current = Cursors.WaitCursor

        Dim sModulAndFunctionName As String = "ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert"
        Dim sFunctionName As String = "Boolean Init(System.String, System.String, Boolean)"
        clsConnectorBasis.LogFunction(sModulAndFunctionName, sFunctionName)

        If Not initBstlgKomplettKonvert(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
            Return False
        End If

        Dim oTypes(2) As Type
        oTypes.SetValue(GetType(String), 0)
        oTypes.SetValue(GetType(String), 1)
        oTypes.SetValue(GetType(Boolean), 2)

        Dim oMethode As Reflection.MethodInfo = oTypeBstlgKomplettKonvert.GetMethod("Init", oTypes)
        Dim oParams(oMethode.GetParameters.Length - 1) As Object

        oParams(0) = sAppPath
        oParams(1) = sLoginInfo
        oParams(2) = bEigeneGrundDaten

        Dim oRet As Object = oMethode.Invoke(oBstlgKomplettKonvert, oParams)

        Return DirectCast(oRet, Boolean)
    Catch ex As Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgKomplettKonvert Connector", "", MessageBoxIcon.Error)
        Return Nothing
    Finally
        Cursor.Current = Cursors.Default
    End Try
End Function

Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
    Try
        Cursor.Current = Cursors.WaitCursor

        Dim sModulAndFunctionName As String = "ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert"
        Dim sFunctionName As String = "Boolean Init(System.String, System.String, Boolean, System.String ByRef)"
        clsConnectorBasis.LogFunction(sModulAndFunctionName, sFunctionName)

        If Not initBstlgKomplettKonvert(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
            Return False
        End If

        Dim oTypes(3) As Type
        oTypes.SetValue(GetType(String), 0)
        oTypes.SetValue(GetType(String), 1)
        oTypes.SetValue(GetType(Boolean), 2)
        oTypes.SetValue(GetType(String).MakeByRefType(), 3)

        Dim oMethode As Reflection.MethodInfo = oTypeBstlgKomplettKonvert.GetMethod("Init", oTypes)
        Dim oParams(oMethode.GetParameters.Length - 1) As Object

        oParams(0) = sAppPath
        oParams(1) = sLoginInfo
        oParams(2) = bEigeneGrundDaten
        oParams(3) = sParam

        Dim oRet As Object = oMethode.Invoke(oBstlgKomplettKonvert, oParams)
        ' The wrapped method's ByRef output comes back in slot 3 of the argument array and is
        ' copied to sParam here.
        sParam = CStr(oParams(3))

        Return DirectCast(oRet, Boolean)
    Catch ex As Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgKomplettKonvert Connector", "", MessageBoxIcon.Error)
        Return Nothing
    Finally
        Cursor.Current = Cursors.Default
    End Try
End Function

''' <summary>
''' Forwards Dispose to the wrapped object only; the events stay attached and the reference is kept,
''' which DisposeBstlgKomplettKonvert handles around this call.
''' </summary>
Public Sub _Dispose()
    Try
        Cursor.Current = Cursors.WaitCursor

        Dim sModulAndFunctionName As String = "ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert"
        Dim sFunctionName As String = "Void Dispose()"
        clsConnectorBasis.LogFunction(sModulAndFunctionName, sFunctionName)

        If IsNothing(oBstlgKomplettKonvert) Then
            Throw New Exception("Object BstlgKomplettKonvert Connector is nothing.")
        End If

        Dim oTypes() As Type = {}
        Dim oMethode As Reflection.MethodInfo = oTypeBstlgKomplettKonvert.GetMethod("Dispose", oTypes)
        Dim oParams(oMethode.GetParameters.Length - 1) As Object
        Dim oRet As Object = oMethode.Invoke(oBstlgKomplettKonvert, oParams)

    Catch ex As Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstlgKomplettKonvert Connector", "", MessageBoxIcon.Error)
    Finally
        Cursor.Current = Cursors.Default
    End Try
End Sub

'Event
Private Sub _Uebernahme(ByVal sProjNrBearbeitung As String, ByVal sProjZaehlung As String)
    ' The event is raised before logging, so the log entry is written only after all subscribers
    ' have returned.
    RaiseEvent Uebernahme(sProjNrBearbeitung, sProjZaehlung)
    Dim sModulAndFunktionName As String = "ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert"
    Dim sFunctionName As String = "UebernahmeEventHandler Uebernahme"
    clsConnectorBasis.LogFunction(sModulAndFunktionName, sFunctionName)
End Sub
Private Sub _ErrorMeldung(ByVal sFehlerRueckgabeText As String)
    RaiseEvent ErrorMeldung(sFehlerRueckgabeText)
    Dim sModulAndFunktionName As String = "ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert"
    Dim sFunctionName As String = "ErrorMeldungEventHandler ErrorMeldung"
    clsConnectorBasis.LogFunction(sModulAndFunktionName, sFunctionName)
End Sub


#End Region

#Region "Private Function/Sub"


''' <summary>
''' Always returns True after storing the values and initialising the shared error log.
''' </summary>
Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
    mAppPath = sAppPath
    mLoginInfo = sLoginInfo
    mEigeneGrdDaten = bEigeneGrdDaten
    clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
    Return True
End Function

''' <summary>
''' Error logging is set up before the object is created so failures during creation can be logged.
''' </summary>
Private Function initBstlgKomplettKonvert(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
    Dim cusCur As Cursor
    ' The current cursor is saved and restored in Finally; the calling Init then resets it to
    ' Default in its own Finally.
    cusCur = System.Windows.Forms.Cursor.Current
    Cursor.Current = Cursors.WaitCursor

    Try
        If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
            Return Me.initObject()
        Else
            Return (False)
        End If

    Catch ex As System.Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBstlgKomplettKonvert.", "", MessageBoxIcon.Error)
        Return (False)
    Finally
        Cursor.Current = cusCur
    End Try
End Function

''' <summary>
''' With oTypeArraySubClass the array is passed as constructor arguments, so the wrapped type must
''' have a matching public constructor.
''' </summary>
Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
    ' An existing object counts as success, so repeated Init calls never create a second instance
    ' or hook events twice.
    If Not IsNothing(oBstlgKomplettKonvert) = True Then
        Return True
    Else
        Try
            If oTypeArraySubClass Is Nothing Then
                oBstlgKomplettKonvert = assmBstlgKomplettKonvert.CreateInstance("ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert")
            Else
                oBstlgKomplettKonvert = assmBstlgKomplettKonvert.CreateInstance("ALVEDOR.Lager.bnNetBstLager.clsBstlgKomplettKonvert",
                                                                               False, Reflection.BindingFlags.CreateInstance,
                                                                               Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            'Event immer als erstes anmelden
            Dim eventinfo As System.Reflection.EventInfo = oTypeBstlgKomplettKonvert.GetEvent("Uebernahme")
            ' The handler is bound by name to the private methods of this instance; the event's
            ' delegate type must match their signatures or CreateDelegate throws.
            Dim handler As [Delegate] = [Delegate].CreateDelegate(eventinfo.EventHandlerType, Me, "_Uebernahme")
            eventinfo.AddEventHandler(oBstlgKomplettKonvert, handler)

            eventinfo = oTypeBstlgKomplettKonvert.GetEvent("ErrorMeldung")
            handler = [Delegate].CreateDelegate(eventinfo.EventHandlerType, Me, "_ErrorMeldung")
            eventinfo.AddEventHandler(oBstlgKomplettKonvert, handler)

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BstlgKomplettKonvert-init.", "", MessageBoxIcon.Error)
            ' Clearing the object after a failure means the next Init attempt starts a fresh
            ' creation instead of reusing a half-hooked instance.
            oBstlgKomplettKonvert = Nothing
            Return False
        End Try
    End If
End Function

Private Sub DisposeBstlgKomplettKonvert()
    If Not IsNothing(oBstlgKomplettKonvert) = True Then

        'Event immer als erstes trennen
        Dim eventinfo As System.Reflection.EventInfo = oTypeBstlgKomplettKonvert.GetEvent("Uebernahme")
        ' A delegate created again for the same target and method compares equal to the one added
        ' in initObject, so RemoveEventHandler detaches the original handler.
        Dim handler As [Delegate] = [Delegate].CreateDelegate(eventinfo.EventHandlerType, Me, "_Uebernahme")
        eventinfo.RemoveEventHandler(oBstlgKomplettKonvert, handler)

        eventinfo = oTypeBstlgKomplettKonvert.GetEvent("ErrorMeldung")
        handler = [Delegate].CreateDelegate(eventinfo.EventHandlerType, Me, "_ErrorMeldung")
        eventinfo.RemoveEventHandler(oBstlgKomplettKonvert, handler)

        ' Events are detached before the wrapped Dispose so no event raised during disposal
        ' reaches this wrapper; afterwards the reference is cleared, making further Dispose calls
        ' do nothing.
        _Dispose()
        oBstlgKomplettKonvert = Nothing
    End If
End Sub
#End Region

#Region "IDisposable Support"
Public Sub Dispose() Implements IDisposable.Dispose

    Try
        ' Any exception from unhooking or disposing is logged and not rethrown, so Dispose never
        ' throws to its caller.
        DisposeBstlgKomplettKonvert()

    Catch ex As Exception
        clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
    End Try
End Sub
#End Region

End Class
End Namespace
