' Wraps a class that lives in the separately loaded bnNETGAEBBietertext.dll, so callers can use
' its members without a compile-time reference to that assembly. The assembly is loaded once per
' process and the class type is looked up once per wrapper. One of the Init overloads must create
' or reuse the wrapped instance in oNETGAEBBietertext before the other members can forward to it.
' Each forwarding member builds an exact parameter-type array, finds the matching overload with
' GetMethod, invokes it on the wrapped instance and copies ByRef arguments back from the argument
' array. Errors are logged through clsBnNETErrorLog and turned into a False result, and the wait
' cursor is shown while each call runs.
Option Explicit On
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Positionserfassung.bnNETPosSrv

Namespace Schnittstellen.GAEB

''' <summary>
''' Implements IDisposable so that disposing this wrapper also calls Dispose on the wrapped instance
''' and releases it.
''' </summary>
Public Class clsNETGAEBBietertext
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the assembly is loaded at most once per process and every wrapper instance reuses
    ''' it; after a failed load it stays Nothing and the next access tries LoadFrom again.
    ''' </summary>
    Private Shared _assmNETGAEBBietertext As System.Reflection.Assembly
    ''' <summary>
    ''' Lazily loads the assembly from the application's bin folder. On any failure the error is
    ''' logged and Nothing is returned, which makes the type lookup below fail in turn.
    ''' </summary>
    Private ReadOnly Property assmNETGAEBBietertext() As System.Reflection.Assembly
        Get
            Try
                If _assmNETGAEBBietertext Is Nothing Then
                    ' The file name is appended directly to the string from getBinPath, so that
                    ' path has to end with a directory separator.
                    Dim cNETGAEBBietertextPath As String = clsConnectorBasis.getBinPath() & "bnNETGAEBBietertext.dll"

                    _assmNETGAEBBietertext = System.Reflection.Assembly.LoadFrom(cNETGAEBBietertextPath)
                End If
                Return _assmNETGAEBBietertext
            Catch ex As Exception
                Call clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly NETGAEBBietertext im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    Private _oTypeNETGAEBBietertext As System.Type
    ''' <summary>
    ''' Resolves the wrapped class by its full name inside the loaded assembly and caches it per
    ''' wrapper instance. If the assembly property returned Nothing, calling GetType on it throws,
    ''' the error is logged and Nothing is returned; the forwarding methods then fail at GetMethod
    ''' and return False.
    ''' </summary>
    Private ReadOnly Property oTypeNETGAEBBietertext() As System.Type
        Get
            Try
                If _oTypeNETGAEBBietertext Is Nothing Then
                    ' Assembly.GetType returns Nothing rather than throwing when the name is not
                    ' found, so in that case the field stays Nothing and the lookup is repeated on
                    ' the next access.
                    _oTypeNETGAEBBietertext = Me.assmNETGAEBBietertext.GetType("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext")
                End If
                Return _oTypeNETGAEBBietertext
            Catch ex As Exception
                Call clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Instance of the class from the loaded assembly that all calls are forwarded to. It is filled
    ''' by initObject or by the wrapping constructor and reset to Nothing by Dispose; being public,
    ''' it can be handed to another wrapper through the second constructor.
    ''' </summary>
    Public oNETGAEBBietertext As Object = Nothing

    ''' <summary>
    ''' Leaves oNETGAEBBietertext empty; one of the Init overloads must run first, otherwise every
    ''' forwarding method throws inside its Try and returns False.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Wraps an already created instance instead of creating one; the second parameter only selects
    ''' this overload and is not used. Because initObject returns early when oNETGAEBBietertext is
    ''' set, a later Init keeps this instance and only calls its Init.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, e As enumDummy)
        MyBase.New()
        Try
            oNETGAEBBietertext = oObject
            ' Reading the property here forces the assembly load and type lookup at construction,
            ' so load errors are logged right away; the local variable itself is not used further.
            Dim oTypeNETGAEBBietertext As System.Type = Me.oTypeNETGAEBBietertext
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the error log and the wrapped instance, then calls the wrapped class's
    ''' Init(clsBnNETInit) with oInit. The values for initNETGAEBBietertext are read from shared
    ''' members of clsBnNETInit, not from the oInit argument.
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
        Try
            ' Each public method sets the wait cursor and resets it to Default in Finally,
            ' regardless of which cursor was showing before.
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            ' False here means the error log setup or the instance creation failed; the wrapped
            ' Init is then not called at all.
            If Me.initNETGAEBBietertext(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then
                Return False
            Else
                ' VB arrays are declared by upper bound, so (0) gives one element: the exact
                ' parameter list that GetMethod must match.
                Dim oSubtypeArray(0) As Type
                oSubtypeArray.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

                ' GetMethod returns Nothing when no public overload matches; the next line then
                ' throws, and the Catch logs the error and returns False.
                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("Init", oSubtypeArray)
                ' Sized from the method that was found, so for one parameter the upper bound is 0
                ' and the array holds exactly one argument.
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = oInit
                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)

                ' The Object result is converted to Boolean on return; a boxed True or False
                ' passes through unchanged and Nothing becomes False.
                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            ' A failure reaches the caller as False, the same value the wrapped method may return
            ' for a regular negative result.
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same as the single-argument Init, but forwards sParam by reference and hands back whatever
    ''' value the wrapped Init left in it.
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
            If Me.initNETGAEBBietertext(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then
                Return False
            Else
                Dim oSubtypeArray(1) As Type
                oSubtypeArray.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
                ' MakeByRefType is needed so GetMethod matches a ByRef String parameter; the plain
                ' String type would not find that overload.
                oSubtypeArray.SetValue(GetType(String).MakeByRefType, 1)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("Init", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = oInit
                ' The current value of sParam is placed in the argument array; any new value the
                ' wrapped method assigns appears in that array slot, not in sParam.
                oRetObject(1) = sParam
                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)

                ' Invoke writes ByRef results into the argument array, so the value is copied back
                ' from slot 1 explicitly.
                sParam = oRetObject(1)

                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Like the clsBnNETInit overloads, but both the error log and the wrapped Init receive the
    ''' three values given here.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean Init(System.String, System.String, Boolean)")
            If Me.initNETGAEBBietertext(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then
                Return False
            Else
                ' Upper bound 2 gives three entries, matching the wrapped Init(String, String,
                ' Boolean) in that order.
                Dim oSubtypeArray(2) As Type
                oSubtypeArray.SetValue(GetType(String), 0)
                oSubtypeArray.SetValue(GetType(String), 1)
                oSubtypeArray.SetValue(GetType(Boolean), 2)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("Init", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = sAppPath
                oRetObject(1) = sLoginInfo
                oRetObject(2) = bEigeneGrundDaten

                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)

                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Combination of the explicit-value Init and the ByRef sParam overload; the wrapped method
    ''' sees sParam in slot 3.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean Init(System.String, System.String, " & _
                                                                         "Boolean, System.String ByRef)")
            If Me.initNETGAEBBietertext(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then
                Return False
            Else
                Dim oSubtypeArray(3) As Type
                oSubtypeArray.SetValue(GetType(String), 0)
                oSubtypeArray.SetValue(GetType(String), 1)
                oSubtypeArray.SetValue(GetType(Boolean), 2)
                oSubtypeArray.SetValue(GetType(String).MakeByRefType, 3)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("Init", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = sAppPath
                oRetObject(1) = sLoginInfo
                oRetObject(2) = bEigeneGrundDaten
                oRetObject(3) = sParam

                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)

                ' Slot 3 holds the value the wrapped Init left in its ByRef parameter, copied back
                ' to the caller here.
                sParam = oRetObject(3)

                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Calls the wrapped instance's parameterless Dispose through reflection but does not clear
    ''' oNETGAEBBietertext; DisposeNETGAEBBietertext does that afterward. All errors are only
    ''' logged, never rethrown.
    ''' </summary>
    Public Sub _Dispose()
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Void Dispose()")
            ' The exception is thrown inside the Try, so calling _Dispose before Init only writes
            ' a log entry.
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                ' An upper bound of -1 creates an empty Type array, so GetMethod looks for the
                ' overload of Dispose without parameters.
                Dim oSubtypeArray(-1) As Type

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("Dispose", oSubtypeArray)
                ' GetParameters.Length is 0 here, so the upper bound is -1 and the argument array
                ' is empty.
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '---------------------------------------------------------- ALVEDOR.Schnittstellen.GAEB -----------------------------------------------------------
    Public Function EditGAEPBietertextByPosition(ByRef oPosition As ALVEDOR.Positionserfassung.bnNETPosSrv.Position, ByVal sVorgangsBezeichnung As String, _
                                            ByVal sVorgangsadresse As String, ByVal bOENORM As Boolean) As Boolean
        ' Forwards a Position by reference together with the two text values and the bOENORM flag,
        ' and hands the possibly replaced Position back to the caller. Without a prior Init it
        ' throws inside the Try, logs and returns False.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean EditGAEPBietertextByPosition(ALVEDOR.Positionserfassung.bnNETPosSrv.Position ByRef, System.String, System.String, Boolean)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(3) As Type
                ' GetMethod compares parameter types by identity, so this only matches if the
                ' wrapped method uses the same Position type that this project references, in its
                ' ByRef form.
                oSubtypeArray.SetValue(GetType(Position).MakeByRefType, 0)
                oSubtypeArray.SetValue(GetType(String), 1)
                oSubtypeArray.SetValue(GetType(String), 2)
                oSubtypeArray.SetValue(GetType(Boolean), 3)

                ' All four types must match the wrapped signature in order; a mismatch in any
                ' position yields Nothing and the call ends as False.
                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("EditGAEPBietertextByPosition", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = oPosition
                oRetObject(1) = sVorgangsBezeichnung
                oRetObject(2) = sVorgangsadresse
                oRetObject(3) = bOENORM

                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
                ' Copies the ByRef result back; if the wrapped method assigned a new Position, the
                ' caller's variable now refers to it.
                oPosition = oRetObject(0)
                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function EditGAEPBietertextByPosition(ByRef oTextPosition As ALVEDOR.Positionserfassung.bnNETPosSrv.TextPosition, ByVal sVorgangsBezeichnung As String, _
                                            ByVal sVorgangsadresse As String, ByVal bOENORM As Boolean) As Boolean
        ' Same forwarding as the Position overload, for a TextPosition passed by reference.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean EditGAEPBietertextByPosition(ALVEDOR.Positionserfassung.bnNETPosSrv.TextPosition ByRef, System.String, System.String, Boolean)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(3) As Type
                oSubtypeArray.SetValue(GetType(TextPosition).MakeByRefType, 0)
                oSubtypeArray.SetValue(GetType(String), 1)
                oSubtypeArray.SetValue(GetType(String), 2)
                oSubtypeArray.SetValue(GetType(Boolean), 3)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("EditGAEPBietertextByPosition", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = oTextPosition
                oRetObject(1) = sVorgangsBezeichnung
                oRetObject(2) = sVorgangsadresse
                oRetObject(3) = bOENORM

                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
                ' Invoke leaves the updated reference in slot 0, so it is copied into the caller's
                ' TextPosition here.
                oTextPosition = oRetObject(0)
                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function EditGAEPBietertextByPosition(ByRef sVorgangsNr As String, ByVal enuVorgangsart As Vorgangsart, ByVal sVorgangsBezeichnung As String, _
                                            ByVal sVorgangsadresse As String, ByVal sPosKey As String, ByVal bOENORM As Boolean) As Boolean
        ' Variant that identifies the target by sVorgangsNr, enuVorgangsart and sPosKey instead of
        ' a position object; only sVorgangsNr is ByRef and copied back from slot 0.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean EditGAEPBietertextByPosition(System.String ByRef, ALVEDOR.Schnittstellen.GAEB.Vorgangsart, " & _
                                                                         "System.String, System.String, System.String, Boolean)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(5) As Type
                oSubtypeArray.SetValue(GetType(String).MakeByRefType, 0)
                ' The Vorgangsart parameter type is taken from the loaded assembly, since that is
                ' the type the wrapped signature declares; if the name is not found, the Nothing
                ' entry makes GetMethod throw and the call returns False.
                oSubtypeArray.SetValue(assmNETGAEBBietertext.GetType("ALVEDOR.Schnittstellen.GAEB.Vorgangsart"), 1)
                oSubtypeArray.SetValue(GetType(String), 2)
                oSubtypeArray.SetValue(GetType(String), 3)
                oSubtypeArray.SetValue(GetType(String), 4)
                oSubtypeArray.SetValue(GetType(Boolean), 5)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("EditGAEPBietertextByPosition", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = sVorgangsNr
                ' Passes the integer value of the caller's enum rather than the enum value itself,
                ' since the parameter type above is the Vorgangsart resolved from the loaded
                ' assembly.
                oRetObject(1) = CInt(enuVorgangsart)
                oRetObject(2) = sVorgangsBezeichnung
                oRetObject(3) = sVorgangsadresse
                oRetObject(4) = sPosKey
                oRetObject(5) = bOENORM

                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
                ' Slot 0 holds the ByRef value as the wrapped method left it, so any change to the
                ' number reaches the caller.
                sVorgangsNr = oRetObject(0)
                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function EditGAEPBietertextByProjekt(ByVal sVorgangsnr As String, ByVal enuVorgangsart As Vorgangsart, ByVal sVorgangsBezeichnung As String, _
                                            ByVal sVorgangsadresse As String, ByVal bOENORM As Boolean) As Boolean
        ' Forwards by sVorgangsnr and enuVorgangsart to the wrapped EditGAEPBietertextByProjekt;
        ' all parameters are ByVal, so nothing is copied back and the Invoke result is returned
        ' directly.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean EditGAEPBietertextByProjekt(System.String, ALVEDOR.Schnittstellen.GAEB.Vorgangsart, " & _
                                                                         "System.String, System.String, Boolean)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(4) As Type
                oSubtypeArray.SetValue(GetType(String), 0)
                oSubtypeArray.SetValue(assmNETGAEBBietertext.GetType("ALVEDOR.Schnittstellen.GAEB.Vorgangsart"), 1)
                oSubtypeArray.SetValue(GetType(String), 2)
                oSubtypeArray.SetValue(GetType(String), 3)
                oSubtypeArray.SetValue(GetType(Boolean), 4)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("EditGAEPBietertextByProjekt", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = sVorgangsnr
                oRetObject(1) = CInt(enuVorgangsart)
                oRetObject(2) = sVorgangsBezeichnung
                oRetObject(3) = sVorgangsadresse
                oRetObject(4) = bOENORM

                ' Returning the Object from Invoke converts it to Boolean, so Nothing becomes
                ' False.
                Return oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function EnthaeltPositionBieterergaenzungen(ByRef oPosition As ALVEDOR.Positionserfassung.bnNETPosSrv.Position) As Boolean
        ' Asks the wrapped instance for its Boolean check on the Position; the Position is passed
        ' ByRef and copied back from slot 0 afterward.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean EnthaeltPositionBieterergaenzungen(ALVEDOR.Positionserfassung.bnNETPosSrv.Position ByRef)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(0) As Type
                oSubtypeArray.SetValue(GetType(Position).MakeByRefType, 0)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("EnthaeltPositionBieterergaenzungen", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = oPosition
                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
                ' Copied back because the wrapped signature takes the Position ByRef and may
                ' replace it.
                oPosition = oRetObject(0)
                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function EnthaeltTextPositionBieterergaenzungen(ByRef oPosition As ALVEDOR.Positionserfassung.bnNETPosSrv.TextPosition) As Boolean
        ' Same check for a TextPosition; MakeByRefType on TextPosition is what matches the ByRef
        ' signature of the wrapped method.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean EnthaeltTextPositionBieterergaenzungen(ALVEDOR.Positionserfassung.bnNETPosSrv.TextPosition ByRef)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(0) As Type
                oSubtypeArray.SetValue(GetType(TextPosition).MakeByRefType, 0)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("EnthaeltTextPositionBieterergaenzungen", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = oPosition
                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
                oPosition = oRetObject(0)
                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function EnthaeltLangTextXMLBieterergaenzungen(ByVal sLangTextXML As String) As Boolean
        ' Checks a long text given as an XML string; the string is passed by value, so only the
        ' Boolean result comes back.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean EnthaeltLangTextXMLBieterergaenzungen(System.String)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(0) As Type
                oSubtypeArray.SetValue(GetType(String), 0)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("EnthaeltLangTextXMLBieterergaenzungen", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = sLangTextXML
                Return oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function EnthaeltLangTextBieterergaenzungen(ByVal sLangText As String) As Boolean
        ' Counterpart of the XML variant for a plain long-text string, forwarded the same way.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean EnthaeltLangTextBieterergaenzungen(System.String)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(0) As Type
                oSubtypeArray.SetValue(GetType(String), 0)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("EnthaeltLangTextBieterergaenzungen", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = sLangText
                Return oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function GetXMLTextBieterergaenzungen(ByVal sXMLLangText As String, ByRef sBietertextList As System.Collections.Generic.List(Of String), _
                                            ByRef sMarkLblList As System.Collections.Generic.List(Of String)) As Boolean
        ' Forwards the XML text and two string lists by reference; the wrapped method can fill the
        ' given lists or assign new ones, and both references are copied back after the call.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean GetXMLTextBieterergaenzungen(System.String, System.Collections.Generic.List`1[System.String] ByRef, " & _
                                                                         "System.Collections.Generic.List`1[System.String] ByRef)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(2) As Type
                oSubtypeArray.SetValue(GetType(String), 0)
                ' Both list parameters need MakeByRefType, otherwise GetMethod would look for an
                ' overload taking the lists by value and find none.
                oSubtypeArray.SetValue(GetType(System.Collections.Generic.List(Of String)).MakeByRefType, 1)
                oSubtypeArray.SetValue(GetType(System.Collections.Generic.List(Of String)).MakeByRefType, 2)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("GetXMLTextBieterergaenzungen", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = sXMLLangText
                oRetObject(1) = sBietertextList
                oRetObject(2) = sMarkLblList

                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
                ' Slots 1 and 2 hold the lists as the wrapped method left them; assigning them
                ' here makes replaced lists visible to the caller.
                sBietertextList = oRetObject(1)
                sMarkLblList = oRetObject(2)
                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function GetLTextBieterergaenzungen(ByVal sLLangText As String, ByRef sBietertextList As System.Collections.Generic.List(Of String), _
                                            ByRef sMarkLblList As System.Collections.Generic.List(Of String), ByVal bOENORM As Boolean) As Boolean
        ' Like GetXMLTextBieterergaenzungen, but for the long-text string and with an extra
        ' bOENORM flag in fourth position.
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Call clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext", "Boolean GetLTextBieterergaenzungen(System.String, System.Collections.Generic.List`1[System.String] ByRef, " & _
                                                                         "System.Collections.Generic.List`1[System.String] ByRef, Boolean)")
            If IsNothing(Me.oNETGAEBBietertext) Then
                Throw New Exception("Object NETGAEBBietertext Connector is nothing.")
            Else
                Dim oSubtypeArray(3) As Type
                oSubtypeArray.SetValue(GetType(String), 0)
                oSubtypeArray.SetValue(GetType(System.Collections.Generic.List(Of String)).MakeByRefType, 1)
                oSubtypeArray.SetValue(GetType(System.Collections.Generic.List(Of String)).MakeByRefType, 2)
                ' The order String, List ByRef, List ByRef, Boolean must match the wrapped
                ' signature exactly, as GetMethod does no reordering or conversion of types.
                oSubtypeArray.SetValue(GetType(Boolean), 3)

                Dim oMethodInfo As System.Reflection.MethodInfo = Me.oTypeNETGAEBBietertext.GetMethod("GetLTextBieterergaenzungen", oSubtypeArray)
                Dim oRetObject(oMethodInfo.GetParameters.Length - 1) As Object
                oRetObject(0) = sLLangText
                oRetObject(1) = sBietertextList
                oRetObject(2) = sMarkLblList
                oRetObject(3) = bOENORM

                Dim oPara As Object = oMethodInfo.Invoke(Me.oNETGAEBBietertext, oRetObject)
                sBietertextList = oRetObject(1)
                sMarkLblList = oRetObject(2)
                Return oPara
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler im NETGAEBBietertext Connector")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

#Region "Dispose"

    ''' <summary>
    ''' IDisposable entry point; it disposes and releases the wrapped instance only if one exists,
    ''' so a second call does nothing.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            Call DisposeNETGAEBBietertext()
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

#End Region

#Region "Initialisieren"

    ''' <summary>
    ''' Last values passed to InitErrorLog, kept on the instance.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    ''' <summary>
    ''' Stores the values and initializes the shared error log with them; it always returns True, so
    ''' initNETGAEBBietertext proceeds to initObject unless clsBnNETErrorLog.Init throws.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        'Das Initialisieren des Errorlog sollte in Connectoren selbst, und nicht 
        'in clsConnectorBasis passieren, da in der clsConnectorBasis nicht 
        'dynamisch der Connector aufgerufen wird (mit System.Type), wodurch eine
        'loose-Kopplung entstehen würde

        Call clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        Return True
    End Function

    Private mParam As String

    ''' <summary>
    ''' Common first step of every Init overload: error log, then the wrapped instance. The current
    ''' cursor is saved and restored rather than set to Default, so the calling Init keeps its wait
    ''' cursor until its own Finally.
    ''' </summary>
    Private Function initNETGAEBBietertext(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim mCursor As Cursor = Cursor.Current
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Try
            ' The error log is initialized before the instance is created, so failures in
            ' initObject are written with the settings just given.
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initNETGAEBBietertext.")
            Return False
        Finally
            Cursor.Current = mCursor
        End Try
    End Function

    ''' <summary>
    ''' Creates the wrapped instance once; when one already exists, from an earlier Init or from the
    ''' wrapping constructor, it is kept and True is returned. oTypeArraySubClass holds constructor
    ''' arguments, and the only caller here passes none.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean
        If Not IsNothing(Me.oNETGAEBBietertext) Then
            Return True
        Else
            Try
                If oTypeArraySubClass Is Nothing Then
                    ' Uses the public parameterless constructor. If the assembly failed to load,
                    ' calling CreateInstance on Nothing throws and the Catch returns False.
                    Me.oNETGAEBBietertext = Me.assmNETGAEBBietertext.CreateInstance("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext")
                Else
                    ' Passes the given arguments to a matching constructor, with case-sensitive
                    ' name lookup and no binder, culture or activation attributes.
                    Me.oNETGAEBBietertext = Me.assmNETGAEBBietertext.CreateInstance("ALVEDOR.Schnittstellen.GAEB.clsNETGAEBBietertext",
                                                                    False,
                                                                    System.Reflection.BindingFlags.CreateInstance,
                                                                    Nothing,
                                                                    oTypeArraySubClass,
                                                                    Nothing, Nothing)

                End If
                Return True
            Catch ex As Exception
                Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in der NETGAEBBietertext-init.")
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Calls the wrapped Dispose first and then drops the reference, so the next Init creates a
    ''' fresh instance instead of reusing the disposed one.
    ''' </summary>
    Private Sub DisposeNETGAEBBietertext()
        If Not IsNothing(Me.oNETGAEBBietertext) Then
            _Dispose()
            ' Cleared even if _Dispose logged an error, since _Dispose catches all exceptions
            ' itself.
            Me.oNETGAEBBietertext = Nothing
        End If
    End Sub

#End Region

End Class

End Namespace
