' Wraps a device-management class from bnNetGuMV.dll, which is loaded at run time, so callers can
' drive it without a compile-time reference. The assembly is loaded once from the bin path and
' shared by all instances, while the target type is looked up per instance. Each public method
' builds a Type array to pick the matching overload, invokes it on the wrapped object and copies
' ByRef results back. The wrapped object comes from the second constructor or from an Init
' overload, which first sets up error logging and creates the instance; the Show methods, the path
' properties and _Dispose need it to exist. Its sUebernommeneGeraeteNummer event is re-raised
' here, and Dispose unhooks it before disposing the wrapped object.
Option Explicit On
Option Strict On

Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog
Namespace Materialwirtschaft.Geraeteverwaltung.bnNetGuMVnichtmehraktiv
''' <summary>
''' Implements IDisposable so Dispose can detach the event handler and dispose the wrapped instance.
''' Until then the wrapped object holds a delegate whose target is this wrapper, so callers should
''' call Dispose when done.
''' </summary>
Public Class clsBnNETGeraete
    Implements IDisposable

#Region "Enums"


#End Region

#Region "Membervariable"


    ''' <summary>
    ''' The wrapped instance, held as Object because its type is only known at run time. It is
    ''' Nothing until the second constructor or initObject sets it, and the Show methods, the path
    ''' properties and _Dispose refuse to run while it is Nothing.
    ''' </summary>
    Public oBnNETGeraete As Object = Nothing
    ''' <summary>
    ''' Shared by all instances, so bnNetGuMV.dll is loaded at most once after a successful load. It
    ''' stays Nothing after a failed load, so the next access tries again.
    ''' </summary>
    Private Shared _assmBnNETGeraete As System.Reflection.Assembly
    ''' <summary>
    ''' Per-instance cache of the wrapped type, filled lazily by oTypeBnNETGeraete.
    ''' </summary>
    Private _oTypeBnNETGeraete As System.Type
    ''' <summary>
    ''' Copies of the values most recently passed to InitErrorLog.
    ''' </summary>
    Private mAppPath, mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String
#End Region

#Region "New - Dispose"
    ''' <summary>
    ''' Passed to the wrapped methods as its Integer value, because their parameter uses the enum
    ''' nested in the loaded type, not this one. The numbers here must therefore match that enum;
    ''' for example, Wartungswesen travels as 3.
    ''' </summary>
    Public Enum enuGeraeteVorgang
        Projektverwaltung = 1
        Regieverwaltung = 2
        Wartungswesen = 3
        Personaldaten = 4
        None = 5
    End Enum

    ''' <summary>
    ''' Re-raised from the wrapped object's event of the same name by _sUebernommeneGeraeteNummer,
    ''' so callers can subscribe here without referencing the loaded assembly.
    ''' </summary>
    Public Event sUebernommeneGeraeteNummer(ByVal sdata As String)

#End Region

#Region "Properties"
    ''' <summary>
    ''' Loads the assembly on first use and returns the shared copy afterwards. On a load error it
    ''' logs and returns Nothing, so callers that dereference it then fail with a null reference
    ''' that their own Catch blocks log.
    ''' </summary>
    Private ReadOnly Property assmBnNETGeraete() As System.Reflection.Assembly
        Get
            Try
                If _assmBnNETGeraete Is Nothing Then
                    Dim sGeraeteDLLPath As String = clsConnectorBasis.getBinPath & "bnNetGuMV.dll"
                    ' getBinPath is concatenated directly with the file name, so it must already
                    ' end with a path separator.
                    _assmBnNETGeraete = Reflection.Assembly.LoadFrom(sGeraeteDLLPath)
                End If

                Return _assmBnNETGeraete

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnNETGeraete im Connector", , MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region "oTypeBnNETGeraete"
    ''' <summary>
    ''' Resolves the wrapped type by its full name once per instance. Assembly.GetType returns
    ''' Nothing for an unknown name without throwing, and a Nothing result is not cached, so each
    ''' access retries the lookup.
    ''' </summary>
    Private ReadOnly Property oTypeBnNETGeraete() As System.Type
        Get
            Try
                If _oTypeBnNETGeraete Is Nothing Then
                    _oTypeBnNETGeraete = Me.assmBnNETGeraete.GetType("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete")
                End If

                Return _oTypeBnNETGeraete
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", , MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Gets or sets the public field sdbPath on the wrapped object through reflection. Unlike the
    ''' methods below, it throws to the caller instead of logging, both when no object is wrapped
    ''' and when the field is not found, because fe is then Nothing.
    ''' </summary>
    Public Property sdbPath() As String
        Get
            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            ' Feldinfos holen
            Dim fe As System.Reflection.FieldInfo = Me.oTypeBnNETGeraete.GetField("sdbPath")
            Return CStr(fe.GetValue(oBnNETGeraete))
        End Get
        Set(ByVal Value As String)

            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If


            Dim fe As System.Reflection.FieldInfo = Me.oTypeBnNETGeraete.GetField("sdbPath")
            fe.SetValue(oBnNETGeraete, Value)
        End Set
    End Property


    ''' <summary>
    ''' Follows the same pattern as sdbPath, for the field sAppPath, with the same exceptions for a
    ''' missing object or field.
    ''' </summary>
    Public Property sAppPath() As String
        Get
            If IsNothing(oBnNETGeraete) = True Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            ' Feldinfos holen
            Dim fe As System.Reflection.FieldInfo = Me.oTypeBnNETGeraete.GetField("sAppPath")
            Return CStr(fe.GetValue(oBnNETGeraete))
        End Get
        Set(ByVal Value As String)
            If IsNothing(oBnNETGeraete) = True Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            Dim fe As System.Reflection.FieldInfo = Me.oTypeBnNETGeraete.GetField("sAppPath")
            fe.SetValue(oBnNETGeraete, Value)
        End Set
    End Property

    '----------------------------------------------------------------------------------
    ' New 1
    '----------------------------------------------------------------------------------
    Public Sub New()

        ' Leaves the wrapper empty, so an Init overload must run before the Show methods or
        ' properties are used; those do not create the object themselves.
        oBnNETGeraete = Nothing

    End Sub
    '----------------------------------------------------------------------------------
    ' New 2
    '----------------------------------------------------------------------------------
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        ' Wraps an instance created elsewhere; the parameter e is not read in the body.
        oBnNETGeraete = Nothing

        Try
            oBnNETGeraete = oObject

            ' Reading the property forces the assembly and the type to load now, so a load failure
            ' is logged during construction rather than at the first call.
            Dim oTypeBnNET As System.Type = Me.oTypeBnNETGeraete
            ' Hooks the wrapped object's event to this wrapper through the shared helper. Because
            ' initObject returns early for an object that is already set, a later Init does not
            ' hook it a second time.
            If Not IsNothing(oBnNETGeraete) Then clsConnectorBasis.EreignisseVerbinden(oBnNETGeraete, Me.oTypeBnNETGeraete, Me, "sUebernommeneGeraeteNummer")
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", , MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens device management on the wrapped object for the given process and process number and
    ''' returns its Boolean result. It returns False after logging if no object is wrapped, the
    ''' overload is not found or the call fails.
    ''' </summary>
    Public Function ShowGeraeteVerwaltung(ByVal bModal As Boolean, ByVal Vorgang As enuGeraeteVorgang, ByVal Vorgangsnummer As String) As Boolean

        Try
            ' The Finally block resets the cursor to Default, not to the cursor that was active
            ' before the call.
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", "Boolean ShowGeraeteVerwaltung(Boolean, enuGeraeteVorgang, System.String)")

            '-----------------------------------------------------------------
            ' Prüfen on Objekt da
            '-----------------------------------------------------------------
            If IsNothing(oBnNETGeraete) = True Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If


            '-----------------------------------------------------------------
            ' Parameterarray zusammenbasteln
            '-----------------------------------------------------------------
            Dim oTypeArray(2) As System.Type
            oTypeArray.SetValue(GetType(Boolean), 0)
            ' The second parameter type must come from the loaded assembly, where the + marks the
            ' enum as nested in clsBnNETGeraete. If this name does not resolve, the array slot
            ' holds Nothing and GetMethod throws on it.
            oTypeArray.SetValue(Me.assmBnNETGeraete.GetType("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete+enuGeraeteVorgang"), 1)
            oTypeArray.SetValue(GetType(String), 2)

            ' GetMethod returns Nothing if no public overload matches these exact types. The next
            ' line then throws a NullReferenceException, which ends in the log and a False result.
            Dim oMethode As Reflection.MethodInfo = oTypeBnNETGeraete.GetMethod("ShowGeraeteVerwaltung", oTypeArray)
            ' The array is sized from the method that was found, so its length equals the
            ' parameter count: here 3, with indices 0 to 2.
            Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
            oParamArray(0) = bModal
            ' For example, Regieverwaltung is sent as 2.
            oParamArray(1) = CInt(Vorgang)
            oParamArray(2) = Vorgangsnummer

            '-----------------------------------------------------------------
            ' Funktion ausführen
            '-----------------------------------------------------------------
            Dim oObjectFkt As Object = oMethode.Invoke(oBnNETGeraete, oParamArray)

            ' DirectCast unboxes the reflected result, so a non-Boolean return value throws and is
            ' reported as False.
            Return DirectCast(oObjectFkt, Boolean)

        Catch ex As Exception
            ' Every failure ends here and is reported as False. This includes exceptions thrown
            ' inside the invoked method, which Invoke wraps in a TargetInvocationException.
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Works like ShowGeraeteVerwaltung but lets the wrapped dialog hand back a device number.
    ''' Geraetenummer goes in as the fourth argument and comes out with whatever the wrapped method
    ''' left in it.
    ''' </summary>
    Public Function ShowGeraeteVerwaltungUebernahme(ByVal bModal As Boolean, ByVal Vorgang As enuGeraeteVorgang, ByVal Vorgangsnummer As String, ByRef Geraetenummer As String) As Boolean

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", "Boolean ShowGeraeteVerwaltungUebernahme(Boolean, enuGeraeteVorgang, System.String, System.String ByRef)")

            '-----------------------------------------------------------------
            ' Prüfen on Objekt da
            '-----------------------------------------------------------------
            If IsNothing(oBnNETGeraete) = True Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If


            '-----------------------------------------------------------------
            ' Parameterarray zusammenbasteln
            '-----------------------------------------------------------------
            Dim oTypeArray(3) As System.Type
            oTypeArray.SetValue(GetType(Boolean), 0)
            oTypeArray.SetValue(Me.assmBnNETGeraete.GetType("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete+enuGeraeteVorgang"), 1)
            oTypeArray.SetValue(GetType(String), 2)
            ' MakeByRefType makes the lookup match a ByRef String parameter; a plain String type
            ' would not find this overload.
            oTypeArray.SetValue(GetType(String).MakeByRefType, 3)

            Dim oMethode As Reflection.MethodInfo = oTypeBnNETGeraete.GetMethod("ShowGeraeteVerwaltungUebernahme", oTypeArray)
            Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
            oParamArray(0) = bModal
            oParamArray(1) = CInt(Vorgang)
            oParamArray(2) = Vorgangsnummer
            ' Invoke writes the callee's final ByRef value into this array slot, not into
            ' Geraetenummer, so it is copied back after the call. For example, if the callee sets
            ' it to "A-17", the slot holds "A-17" afterwards. If Invoke throws, the copy is
            ' skipped and Geraetenummer keeps its incoming value.
            oParamArray(3) = Geraetenummer

            '-----------------------------------------------------------------
            ' Funktion ausführen
            '-----------------------------------------------------------------
            Dim oObjectFkt As Object = oMethode.Invoke(oBnNETGeraete, oParamArray)

            '-----------------------------------------------------------------
            ' Rückgabewerte aus Parameterarray übergeben, falls vorhanden
            '-----------------------------------------------------------------
            Geraetenummer = CStr(oParamArray(3))

            Return DirectCast(oObjectFkt, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function


    ''' <summary>
    ''' Sets up logging and the wrapped instance, then forwards oInit to the wrapped
    ''' Init(clsBnNETInit). The values for the local setup are read through the type name
    ''' clsBnNETInit as AppPath, LoginInfo and EigeneGrundDaten, not from oInit.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            ' If the local setup fails, the wrapped Init is not called. A repeated Init reuses the
            ' existing object, because initObject returns early, but it initialises error logging
            ' again.
            If Me.initBnNETGeraete(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then
                Return False
            End If
            '------------------------------------------------------------
            ' Parameter-Array zusammenbasteln
            '------------------------------------------------------------
            Dim oTypeArray(0) As System.Type
            oTypeArray.SetValue(GetType(clsBnNETInit), 0)
            ' Matching on GetType(clsBnNETInit) requires the loaded assembly to use this same
            ' clsBnNETInit type; otherwise GetMethod finds nothing and the call ends in the log
            ' with False.
            Dim oMethode As Reflection.MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Init", oTypeArray)
            Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
            oParamArray(0) = oInit

            '------------------------------------------------------------
            ' Funktion ausführen
            '------------------------------------------------------------
            Dim oObjectFkt As Object = oMethode.Invoke(oBnNETGeraete, oParamArray)

            Return DirectCast(oObjectFkt, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Works like Init(clsBnNETInit) and adds a ByRef string that the wrapped Init may change. The
    ''' string is copied back from slot 1 after a successful call and is left untouched if the call
    ''' throws.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If Me.initBnNETGeraete(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then
                Return False
            End If
            '------------------------------------------------------------
            ' Parameter-Array zusammenbasteln
            '------------------------------------------------------------
            Dim oTypeArray(1) As System.Type
            oTypeArray.SetValue(GetType(clsBnNETInit), 0)
            oTypeArray.SetValue(GetType(String).MakeByRefType, 1)

            Dim oMethode As Reflection.MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Init", oTypeArray)
            Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
            oParamArray(0) = oInit
            oParamArray(1) = sParam

            '------------------------------------------------------------
            ' Funktion ausführen
            '------------------------------------------------------------
            Dim oObjectFkt As Object = oMethode.Invoke(oBnNETGeraete, oParamArray)

            '------------------------------------------------------------
            ' Rückgabewerte aus Parameterarray übergeben, falls vorhanden
            '------------------------------------------------------------

            sParam = CStr(oParamArray(1))


            Return DirectCast(oObjectFkt, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    '----------------------------------------------------------------------------------
    ' Init
    '----------------------------------------------------------------------------------
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", "Boolean Init(System.String, System.String, Boolean)")

            ' The given path, login and flag serve both the local setup and the arguments of the
            ' wrapped Init(String, String, Boolean), so both sides start from the same values.
            If Me.initBnNETGeraete(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then
                Return False
            End If
            '------------------------------------------------------------
            ' Parameter-Array zusammenbasteln
            '------------------------------------------------------------
            Dim oTypeArray(2) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            Dim oMethode As Reflection.MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Init", oTypeArray)
            Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
            oParamArray(0) = sAppPath
            oParamArray(1) = sLoginInfo
            oParamArray(2) = bEigeneGrundDaten

            '------------------------------------------------------------
            ' Funktion ausführen
            '------------------------------------------------------------
            Dim oObjectFkt As Object = oMethode.Invoke(oBnNETGeraete, oParamArray)

            Return DirectCast(oObjectFkt, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Four-argument form in which sParam travels in slot 3 as a ByRef String and is copied back
    ''' only after Invoke returns normally.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If Me.initBnNETGeraete(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then
                Return False
            End If
            '------------------------------------------------------------
            ' Parameter-Array zusammenbasteln
            '------------------------------------------------------------
            Dim oTypeArray(3) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String).MakeByRefType, 3)
            Dim oMethode As Reflection.MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Init", oTypeArray)
            Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
            oParamArray(0) = sAppPath
            oParamArray(1) = sLoginInfo
            oParamArray(2) = bEigeneGrundDaten
            oParamArray(3) = sParam

            '------------------------------------------------------------
            ' Funktion ausführen
            '------------------------------------------------------------
            Dim oObjectFkt As Object = oMethode.Invoke(oBnNETGeraete, oParamArray)

            '------------------------------------------------------------
            ' Rückgabewerte aus Parameterarray übergeben, falls vorhanden
            '------------------------------------------------------------
            sParam = CStr(oParamArray(3))


            Return DirectCast(oObjectFkt, Boolean)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    '----------------------------------------------------------------------------------
    ' Dispose
    '----------------------------------------------------------------------------------
    Public Sub _Dispose()
        ' Calls only the wrapped object's Dispose; it neither unhooks the event nor clears
        ' oBnNETGeraete, which DisposeBnNETGeraete does around this call. When no object is
        ' wrapped, the exception thrown below is logged like any other error.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", "Void Dispose()")

            '-----------------------------------------------------------------
            ' Prüfen on Objekt da
            '-----------------------------------------------------------------
            If IsNothing(oBnNETGeraete) = True Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If


            ' An upper bound of -1 gives a zero-length Type array, which selects the parameterless
            ' Dispose of the wrapped type.
            Dim oTypeArray(-1) As System.Type
            Dim oMethode As Reflection.MethodInfo = oTypeBnNETGeraete.GetMethod("Dispose", oTypeArray)
            Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
            Dim oObjectFkt As Object = oMethode.Invoke(oBnNETGeraete, oParamArray)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector", , MessageBoxIcon.Error)
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

#Region "Eventabrufe"
    '----------------------------------------------------------------------------------
    ' sUebernommeneGeraeteNummer
    '----------------------------------------------------------------------------------
    Private Sub _sUebernommeneGeraeteNummer(ByVal sdata As String)
        ' Raises the event first and logs afterwards. If a subscriber throws, the log call is
        ' skipped and the exception propagates back to the wrapped object that raised the event.
        RaiseEvent sUebernommeneGeraeteNummer(sdata)
        Call clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", "sUebernommeneGeraeteNummerEventHandler sUebernommeneGeraeteNummer")
    End Sub
#End Region

#Region "Dispose"

    '----------------------------------------------------------------------------------
    ' Dispose
    '----------------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose

        Try
            ' After the first call oBnNETGeraete is Nothing, so later calls return without
            ' touching the wrapped object.
            Me.DisposeBnNETGeraete()

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", , MessageBoxIcon.Error)
        Finally
        End Try

    End Sub


#End Region

#Region "Initialisierung"
    '----------------------------------------------------------------------------------
    ' InitErrorLog
    '----------------------------------------------------------------------------------
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

        ' Stores the values and initialises the shared error log with them. It always returns
        ' True, so initBnNETGeraete continues to initObject unless clsBnNETErrorLog.Init throws.
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        Return True
    End Function
    '----------------------------------------------------------------------------------
    ' initBnNETGeraete
    '----------------------------------------------------------------------------------
    Private Function initBnNETGeraete(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

        ' Saves the current cursor and restores it in Finally, unlike the public methods, which
        ' reset to Default. When called from Init, the saved cursor is already the wait cursor.
        Dim cOldCursor As Cursor = Cursor.Current
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Try
            If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnNETGeraete.", , MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = cOldCursor
        End Try

    End Function
    '----------------------------------------------------------------------------------
    ' initObject
    '----------------------------------------------------------------------------------
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' An object that already exists, from the second constructor or an earlier Init, is kept
        ' as it is and not hooked again.
        If Not IsNothing(oBnNETGeraete) Then
            Return True
        End If

        Try

            'maybe the constructor need some parameters- we wont use it

            If oTypeArraySubClass Is Nothing Then
                ' Uses default construction by full type name. If the name does not resolve, the
                ' event steps below fail, and the Catch block resets the object to Nothing.
                Me.oBnNETGeraete = assmBnNETGeraete.CreateInstance("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete")
            Else
                ' Passes oTypeArraySubClass as constructor arguments. Within this class initObject
                ' is only called without them, so the branch above is the one taken.
                Me.oBnNETGeraete = assmBnNETGeraete.CreateInstance("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMV.clsBnNETGeraete", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            Dim oEvent As System.Reflection.EventInfo = Me.oTypeBnNETGeraete.GetEvent("sUebernommeneGeraeteNummer")
            ' Binds _sUebernommeneGeraeteNummer on this instance to the event's delegate type. Its
            ' single String parameter must fit that delegate, otherwise CreateDelegate throws and
            ' initialisation fails.
            Dim oEventHandler As [Delegate] = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_sUebernommeneGeraeteNummer")
            oEvent.AddEventHandler(oBnNETGeraete, oEventHandler)

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnNETGeraete-init.", , MessageBoxIcon.Error)
            ' Clearing the object on any failure keeps a partly set-up instance out of use, and
            ' the next Init creates a fresh one.
            oBnNETGeraete = Nothing
            Return False
        End Try


    End Function

#End Region

#Region "Dispose BnNETGeraete"
    '----------------------------------------------------------------------------------
    ' DisposeBnNETGeraete
    '----------------------------------------------------------------------------------
    Private Sub DisposeBnNETGeraete()

        ' Does nothing when no object is wrapped, so repeated Dispose calls do no harm.
        If Not IsNothing(oBnNETGeraete) Then


            Dim oEvent As System.Reflection.EventInfo = Me.oTypeBnNETGeraete.GetEvent("sUebernommeneGeraeteNummer")
            Dim oEventHandler As [Delegate] = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_sUebernommeneGeraeteNummer")
            ' A newly created delegate removes the earlier one, because delegates compare equal by
            ' target and method.
            oEvent.RemoveEventHandler(oBnNETGeraete, oEventHandler)
            ' _Dispose still sees the object here, since it is cleared only on the next line.
            ' Reversing these two steps would make _Dispose log an error instead of disposing.
            Me._Dispose()
            oBnNETGeraete = Nothing
        End If

    End Sub
#End Region

End Class
End Namespace
