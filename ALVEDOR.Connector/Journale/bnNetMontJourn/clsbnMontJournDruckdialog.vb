' Wraps a print dialog class that lives in a separately loaded assembly and reaches it only
' through reflection. The assembly is loaded once per process from the bin path and cached in a
' shared field, while the type is looked up lazily per wrapper instance. The inner object is
' either created by an Init overload (initBnMontJournDruckdialog, then InitErrorLog, then
' initObject) or handed in through the two-argument constructor. showDruckdialog, bausMontjourn
' and _Dispose all need that object and throw when it is missing. The public methods that catch
' errors log them and return False instead of passing them on.
Imports System.Windows.Forms
Imports System.Reflection
Imports ALVEDOR.Common.bnNETBasis

Namespace Journale.bnNetMontJourn
Public Class clsbnMontJournDruckdialog
    Implements IDisposable

    ''' <summary>
    ''' Shared across all wrapper instances, so the assembly is loaded on first access only and
    ''' later instances reuse it.
    ''' </summary>
    Private Shared _assmBnMontJournDruckdialog As [Assembly]
    ''' <summary>
    ''' The wrapped instance from the loaded assembly; it stays Nothing until Init or the wrapping
    ''' constructor sets it, and DisposeBnMontJournDruckdialog resets it to Nothing.
    ''' </summary>
    Public oBnMontJournDruckdialog As Object
    ''' <summary>
    ''' Cached per instance by oTypeBnMontJournDruckdialog; unlike the assembly it is not shared.
    ''' </summary>
    Private _oTypeBnMontJournDruckdialog As System.Type
    ''' <summary>
    ''' mAppPath, mLoginInfo and mEigeneGrdDaten keep the values last passed to InitErrorLog.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' On a load failure the error is logged and Nothing is returned, so the next member access on
    ''' the result raises an exception inside the caller's own Try.
    ''' </summary>
    Private ReadOnly Property assmBnMontJournDruckdialog() As [Assembly]
        Get

            Try

                If _assmBnMontJournDruckdialog Is Nothing Then
                    ' The file name is appended directly to getBinPath, so that path has to end
                    ' with a directory separator.
                    Dim Path As String = clsConnectorBasis.getBinPath() & "bnNetMontJourn.dll"
                    _assmBnMontJournDruckdialog = [Assembly].LoadFrom(Path)
                End If

                Return _assmBnMontJournDruckdialog

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnMontJournDruckdialog im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Assembly.GetType returns Nothing for an unknown name without throwing, and Nothing is not
    ''' cached, so a failed lookup is retried on every access.
    ''' </summary>
    Private ReadOnly Property oTypeBnMontJournDruckdialog() As System.Type
        Get

            Try

                If _oTypeBnMontJournDruckdialog Is Nothing Then
                    _oTypeBnMontJournDruckdialog = assmBnMontJournDruckdialog.GetType("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog")
                End If

                Return _oTypeBnMontJournDruckdialog

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the public field bausMontjourn of the inner object by reflection; there is
    ''' no Catch here, so a missing inner object or field reaches the caller as an exception.
    ''' </summary>
    Public Property bausMontjourn() As Boolean

        Get

            If IsNothing(oBnMontJournDruckdialog) = True Then
                Throw (New Exception("Object BnMontJournDruckdialog Connector is nothing."))
            End If

            Dim field As FieldInfo = oTypeBnMontJournDruckdialog.GetField("bausMontjourn")
            ' CBool unboxes the field value returned as Object.
            Return CBool(field.GetValue(oBnMontJournDruckdialog))

        End Get

        Set(ByVal value As Boolean)

            If IsNothing(oBnMontJournDruckdialog) = True Then
                Throw (New Exception("Object BnMontJournDruckdialog Connector is nothing."))
            End If

            Dim field As FieldInfo = oTypeBnMontJournDruckdialog.GetField("bausMontjourn")
            field.SetValue(oBnMontJournDruckdialog, value)

        End Set

    End Property

    ''' <summary>
    ''' Leaves the wrapper empty; one of the Init overloads must run before showDruckdialog,
    ''' bausMontjourn or _Dispose can be used.
    ''' </summary>
    Public Sub New()
        oBnMontJournDruckdialog = Nothing
    End Sub

    ''' <summary>
    ''' Wraps an existing inner object instead of creating one, so no Init call is required before
    ''' using it.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, e As enumDummy)
        oBnMontJournDruckdialog = Nothing
        Try
            oBnMontJournDruckdialog = oObject
            ' Reading the property forces the assembly load and type lookup now, so a load failure
            ' is logged at construction rather than on first use.
            Dim CheckTyp As System.Type = oTypeBnMontJournDruckdialog
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
        End Try
    End Sub

#Region "public function´s"

    Public Enum Status
        erzeugt = 10
        wartend = 20
        freigegeben = 30
        anMonteurausgegeben = 40
        inArbeit = 50
        rueckgemeldet = 60
        inBearbeitung = 70
        erledigt = 80
    End Enum

    ''' <summary>
    ''' Its values are passed to the loaded assembly as plain numbers (see showDruckdialog), so they
    ''' must match the nested enum of the same name there.
    ''' </summary>
    Public Enum Montageauftragsart
        Montageauftrag = 0
        Bedarfsmeldung = 1
    End Enum

    ''' <summary>
    ''' Builds the exact seven-type signature of the inner showDruckdialog, invokes it, and copies
    ''' the two ByRef results back to the caller; any failure is logged and yields False.
    ''' </summary>
    Public Function showDruckdialog(bModal As Boolean, Vorgangsart As VorgangsartMontJourn, Vorgangsnummer As String, ByRef WartungaauftragsNr As String, bNurErzeugen As Boolean, Montageauftragsart As Montageauftragsart, ByRef sParam As String) As Boolean

        Try

            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog", "Boolean showDruckdialog(Boolean, ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, System.String, System.String ByRef, Boolean, Montageauftragsart, System.String ByRef)")

            If IsNothing(Me.oBnMontJournDruckdialog) = True Then
                Throw (New Exception("Object BnMontJournDruckdialog Connector is nothing."))
            End If

            Dim bindFlagsAll As System.Type()
            ' ReDim with upper bound 6 gives seven slots, indices 0 to 6, one per parameter.
            ReDim bindFlagsAll(6)

            bindFlagsAll.SetValue(GetType(Boolean), 0)
            ' Both enum types are taken from the loaded assembly, because the local
            ' Montageauftragsart is a different type and would not match the signature; the nested
            ' one is named with '+'.
            bindFlagsAll.SetValue(Me.assmBnMontJournDruckdialog.GetType("ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn"), 1)
            bindFlagsAll.SetValue(GetType(String), 2)
            ' MakeByRefType is needed for ByRef parameters, otherwise GetMethod would not match
            ' the overload.
            bindFlagsAll.SetValue(GetType(String).MakeByRefType(), 3)
            bindFlagsAll.SetValue(GetType(Boolean), 4)
            bindFlagsAll.SetValue(Me.assmBnMontJournDruckdialog.GetType("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog+Montageauftragsart"), 5)
            bindFlagsAll.SetValue(GetType(String).MakeByRefType(), 6)

            ' GetMethod returns Nothing when no overload matches; the following GetParameters call
            ' then throws, which is logged and turns into False.
            Dim MthInf As MethodInfo = oTypeBnMontJournDruckdialog.GetMethod("showDruckdialog", bindFlagsAll)
            Dim paramInfoArray As Object()
            ReDim paramInfoArray(MthInf.GetParameters().Length - 1)
            paramInfoArray(0) = bModal
            ' The enums are passed as their Integer values via CInt.
            paramInfoArray(1) = CInt(Vorgangsart)
            paramInfoArray(2) = Vorgangsnummer
            paramInfoArray(3) = WartungaauftragsNr
            paramInfoArray(4) = bNurErzeugen
            paramInfoArray(5) = CInt(Montageauftragsart)
            paramInfoArray(6) = sParam

            Dim objRet As Object = MthInf.Invoke(Me.oBnMontJournDruckdialog, paramInfoArray)

            ' Invoke writes the callee's ByRef results back into the argument array, so the values
            ' are read from slots 3 and 6 to update the caller's variables.
            WartungaauftragsNr = CStr(paramInfoArray(3))
            sParam = CStr(paramInfoArray(6))

            Return DirectCast(objRet, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJournDruckdialog Connector", "", MessageBoxIcon.Error)
            ' Assigning to the function name sets the return value, because this Catch has no
            ' Return statement.
            showDruckdialog = False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function


    ''' <summary>
    ''' The error log and the inner object are set up from the shared members of clsBnNETInit, not
    ''' from oInit; oInit itself is passed only to the inner Init(clsBnNETInit).
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean

        Try

            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            ' initObject keeps an existing inner object, so a repeated Init call reuses the same
            ' instance and only runs the inner Init again.
            If Not Me.initBnMontJournDruckdialog(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim bindFlagsAll As System.Type()
            ReDim bindFlagsAll(0)
            bindFlagsAll.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

            Dim MthInf As MethodInfo = oTypeBnMontJournDruckdialog.GetMethod("Init", bindFlagsAll)

            Dim paramInfoArray As Object()
            ReDim paramInfoArray(MthInf.GetParameters().Length - 1)
            paramInfoArray(0) = oInit

            Dim objRet As Object = MthInf.Invoke(Me.oBnMontJournDruckdialog, paramInfoArray)

            Return DirectCast(objRet, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJournDruckdialog Connector", "", MessageBoxIcon.Error)
            Init = False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Same as the overload above, with sParam sent in and the value the inner Init leaves in slot
    ''' 1 copied back to the caller.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean

        Try

            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If Not Me.initBnMontJournDruckdialog(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim bindFlagsAll As System.Type()
            ReDim bindFlagsAll(1)
            bindFlagsAll.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            bindFlagsAll.SetValue(GetType(String).MakeByRefType(), 1)
            Dim MthInf As MethodInfo = oTypeBnMontJournDruckdialog.GetMethod("Init", bindFlagsAll)

            Dim paramInfoArray As Object()
            ReDim paramInfoArray(MthInf.GetParameters().Length - 1)
            paramInfoArray(0) = oInit
            paramInfoArray(1) = sParam

            Dim objRet As Object = MthInf.Invoke(Me.oBnMontJournDruckdialog, paramInfoArray)
            sParam = CStr(paramInfoArray(1))

            Return DirectCast(objRet, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJournDruckdialog Connector", "", MessageBoxIcon.Error)
            Init = False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Sets up the error log and inner object from the given values, then forwards the same three
    ''' values to the inner Init(String, String, Boolean).
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try

            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog", "Boolean Init(System.String, System.String, Boolean)")

            If Not Me.initBnMontJournDruckdialog(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim bindFlagsAll As System.Type()
            ReDim bindFlagsAll(2)
            bindFlagsAll.SetValue(GetType(String), 0)
            bindFlagsAll.SetValue(GetType(String), 1)
            bindFlagsAll.SetValue(GetType(Boolean), 2)

            Dim MthInf As MethodInfo = oTypeBnMontJournDruckdialog.GetMethod("Init", bindFlagsAll)

            Dim paramInfoArray As Object()
            ReDim paramInfoArray(MthInf.GetParameters().Length - 1)
            paramInfoArray(0) = sAppPath
            paramInfoArray(1) = sLoginInfo
            paramInfoArray(2) = bEigeneGrundDaten

            Dim objRet As Object = MthInf.Invoke(Me.oBnMontJournDruckdialog, paramInfoArray)

            Return DirectCast(objRet, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJournDruckdialog Connector", "", MessageBoxIcon.Error)
            Init = False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Like the three-argument overload, plus a ByRef sParam whose value is copied back from slot 3
    ''' after the call.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try

            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If Not Me.initBnMontJournDruckdialog(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim bindFlagsAll As System.Type()
            ReDim bindFlagsAll(3)
            bindFlagsAll.SetValue(GetType(String), 0)
            bindFlagsAll.SetValue(GetType(String), 1)
            bindFlagsAll.SetValue(GetType(Boolean), 2)
            bindFlagsAll.SetValue(GetType(String).MakeByRefType(), 3)

            Dim MthInf As MethodInfo = oTypeBnMontJournDruckdialog.GetMethod("Init", bindFlagsAll)

            Dim paramInfoArray As Object()
            ReDim paramInfoArray(MthInf.GetParameters().Length - 1)
            paramInfoArray(0) = sAppPath
            paramInfoArray(1) = sLoginInfo
            paramInfoArray(2) = bEigeneGrundDaten
            paramInfoArray(3) = sParam

            Dim objRet As Object = MthInf.Invoke(Me.oBnMontJournDruckdialog, paramInfoArray)
            sParam = CStr(paramInfoArray(3))

            Return DirectCast(objRet, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJournDruckdialog Connector", "", MessageBoxIcon.Error)
            Init = False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Calls the inner object's parameterless Dispose by reflection; a missing inner object throws
    ''' at the guard, which the Catch logs.
    ''' </summary>
    Public Sub _Dispose()
        Try

            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog", "Void Dispose()")

            If IsNothing(Me.oBnMontJournDruckdialog) = True Then
                Throw (New Exception("Object BnMontJournDruckdialog Connector is nothing."))
            End If

            Dim bindFlagsAll As System.Type()
            ' ReDim with upper bound -1 gives an empty Type array, which GetMethod reads as "no
            ' parameters".
            ReDim bindFlagsAll(-1)
            Dim MthInf As MethodInfo = oTypeBnMontJournDruckdialog.GetMethod("Dispose", bindFlagsAll)
            Dim paramInfoArray As Object()
            ReDim paramInfoArray(MthInf.GetParameters().Length - 1)
            Dim objRet As Object = MthInf.Invoke(Me.oBnMontJournDruckdialog, paramInfoArray)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJournDruckdialog Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Goes through DisposeBnMontJournDruckdialog, which returns early when there is no inner
    ''' object, so a second Dispose call does nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeBnMontJournDruckdialog()
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
        End Try
    End Sub


#End Region

#Region "private function´s"

    ''' <summary>
    ''' Stores the settings and initialises the shared error log; it always returns True.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Saves the current cursor and restores exactly that one in Finally, while the public methods
    ''' reset to the default cursor.
    ''' </summary>
    Private Function initBnMontJournDruckdialog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            If Not Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return False
            End If

            Return initObject()
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnMontJournDruckdialog.", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = oldCursor
        End Try
    End Function

    ''' <summary>
    ''' Returns True at once when an inner object already exists, so it never replaces one.
    ''' Otherwise it creates the instance with the parameterless constructor, or passes
    ''' oTypeArraySubClass as constructor arguments.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        If Not IsNothing(oBnMontJournDruckdialog) Then Return True
        Try
            If oTypeArraySubClass Is Nothing Then
                oBnMontJournDruckdialog = assmBnMontJournDruckdialog.CreateInstance("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog")
            Else
                ' The arguments are: case-sensitive name lookup, BindingFlags.CreateInstance,
                ' default binder, the constructor arguments, and no culture or activation
                ' attributes.
                oBnMontJournDruckdialog = assmBnMontJournDruckdialog.CreateInstance("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJournDruckdialog", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If
            Return True
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnMontJournDruckdialog-init.", "", MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' _Dispose must run before the field is cleared because it needs the inner object; clearing it
    ''' afterwards makes any later call skip the inner Dispose.
    ''' </summary>
    Private Sub DisposeBnMontJournDruckdialog()
        If IsNothing(oBnMontJournDruckdialog) = True Then Exit Sub
        _Dispose()
        oBnMontJournDruckdialog = Nothing
    End Sub

#End Region

End Class
End Namespace
