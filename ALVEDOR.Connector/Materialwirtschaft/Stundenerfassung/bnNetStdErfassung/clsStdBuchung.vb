' Wraps an hours-booking class that lives in a separately loaded assembly and forwards each call
' to it through reflection, so the connector needs no compile-time reference to that assembly. The
' assembly is loaded once and cached in a shared field, while the class's Type is looked up lazily
' for each wrapper. A caller first runs one of the Init overloads, or hands an existing instance
' to the two-argument constructor, which puts the remote object into oStdBuchung. The bucheStunden
' and bucheStdGemCtrlIni overloads then find the matching remote method by its exact parameter
' types, invoke it and copy any ByRef values back. Each forwarding method shows the wait cursor,
' logs its signature, and turns failures into an error-log entry and, where it returns a value,
' False; Dispose calls the remote Dispose and drops the reference.
Option Strict Off
Option Explicit On

Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis
Imports System.Reflection
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog

Namespace Materialwirtschaft.Stundenerfassung.bnNetStdErfassung
''' <summary>
''' Each wrapper owns at most one remote instance at a time. The state that matters for calls is
''' oStdBuchung plus the cached assembly and Type, and Dispose releases the instance.
''' </summary>
Public Class clsStdBuchung
    Implements IDisposable

#Region "Variablen..."
    ''' <summary>
    ''' The wrapped instance from bnNETStdErfassung.dll, held as Object because its type is known
    ''' only at run time. It stays Nothing until an Init overload succeeds or the wrapping
    ''' constructor assigns it. While it is Nothing, every booking method and _Dispose throw into
    ''' their own Catch. Because the field is public, callers can also read or replace it directly.
    ''' </summary>
    Public oStdBuchung As Object

    ''' <summary>
    ''' Copies of the arguments last passed to InitErrorLog; each Init call overwrites them.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' Shared, so once the assembly is loaded every wrapper instance reuses it. A failed load
    ''' leaves the field Nothing, so the next access tries the load again.
    ''' </summary>
    Private Shared _assmStdBuchung As System.Reflection.Assembly
    ''' <summary>
    ''' Loads the assembly on first use with Assembly.LoadFrom. On failure it logs the error with a
    ''' message box and returns Nothing. The caller's next member access on that Nothing then
    ''' throws, and the caller's own Catch handles it.
    ''' </summary>
    Private ReadOnly Property assmStdBuchung() As System.Reflection.Assembly
        Get
            Dim sAssemblyName As System.String

            Try
                If _assmStdBuchung Is Nothing Then
                    ' The result of getBinPath is joined directly to the file name and no
                    ' separator is added here, so that path has to end with a separator already.
                    sAssemblyName = clsConnectorBasis.getBinPath() & "bnNETStdErfassung.dll"
                    _assmStdBuchung = System.Reflection.Assembly.LoadFrom(sAssemblyName)
                End If

                Return _assmStdBuchung
            Catch ex As System.Exception
                ' Returning Nothing does not end the chain. oTypeStdBuchung then calls GetType on
                ' Nothing, fails, writes a second log entry and also returns Nothing.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly StdBuchung im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Per-instance cache of the wrapped class's Type, found by its full name inside the loaded
    ''' assembly. Every GetMethod lookup in this class goes through it.
    ''' </summary>
    Private _oTypeStdBuchung As System.Type
    Private ReadOnly Property oTypeStdBuchung() As System.Type
        Get
            Try
                If _oTypeStdBuchung Is Nothing Then
                    ' Assembly.GetType returns Nothing rather than throwing when the name is not
                    ' found. In that case nothing is cached and the lookup repeats on each access.
                    ' The failure then appears as a null reference at the caller's GetMethod call.
                    _oTypeStdBuchung = assmStdBuchung.GetType("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung")
                End If

                Return _oTypeStdBuchung
            Catch ex As System.Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region "Enums..."
    ''' <summary>
    ''' Local mirror of the remote enum. Values cross over as plain Integers, so Projekt = 0, Regie
    ''' = 1 and Wartung = 2 must match the numbers of the loaded assembly's enumKommeVonProgram.
    ''' </summary>
    Enum enumKommeVonProgram
        Projekt = 0
        Regie
        Wartung
    End Enum
    ''' <summary>
    ''' Numbering starts at 1, so Monteurssteuerung = 1, Positionserfassung = 2 and
    ''' Montageauftragsjournal = 3. These numbers, not the names, are what reach the remote
    ''' enumHerkunft parameter.
    ''' </summary>
    Enum enumHerkunft
        Monteurssteuerung = 1
        Positionserfassung
        Montageauftragsjournal
    End Enum
#End Region

#Region "SubNew..."
    ''' <summary>
    ''' Creates an empty wrapper. An Init overload must run before any booking call; otherwise those
    ''' calls find oStdBuchung Nothing, log the error and return False.
    ''' </summary>
    Public Sub New()
        oStdBuchung = Nothing
    End Sub
    ''' <summary>
    ''' Wraps an already created remote instance instead of building a new one, so no Init is
    ''' required before booking calls. If Init is called later anyway, initObject sees the assigned
    ''' object and reuses it. The parameter e is never read here, and oObject is only read, so the
    ''' caller's variable is left unchanged.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        oStdBuchung = Nothing

        Try
            oStdBuchung = oObject
            ' Only the getter's side effect matters here. It loads the assembly and caches the
            ' Type up front, so loading errors are logged at construction rather than at the first
            ' booking.
            Dim t As System.Type = oTypeStdBuchung
        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try
    End Sub
#End Region

#Region "Init..."
    ''' <summary>
    ''' Creates the remote instance if none exists, then calls its Init(clsBnNETInit) with the same
    ''' oInit. The logging setup and instance creation use AppPath, LoginInfo and EigeneGrundDaten,
    ''' read through the clsBnNETInit type name rather than from oInit. Returns the remote Init's
    ''' Boolean, or False on any failure.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Dim objReturn As Object

        Try
            ' The Finally block resets the cursor to Default even when the call fails, so a cursor
            ' the caller set before the call is not restored.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' The class name and signature text are logged before anything else, so the call is
            ' recorded even if the instance cannot be created.
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            'Instanz erzeugen...
            If Not initStdBuchung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                ' initStdBuchung logs on every path that returns False, so the remote Init is
                ' simply skipped here.
                Return False
            End If

            ' GetMethod with a Type array selects the overload whose parameter types match
            ' position by position. If none matches it returns Nothing, and the GetParameters call
            ' below throws into the Catch.
            Dim oTypeArray(0) As System.Type
            oTypeArray.SetValue(GetType(clsBnNETInit), 0)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("Init", oTypeArray)
            ' Sizing the argument array from the found method keeps its length equal to the
            ' parameter count. For example, one parameter gives upper bound 0, which is one slot.
            Dim oParameters(oMethod.GetParameters.Length - 1) As Object
            oParameters(0) = oInit
            ' The call is late bound on oStdBuchung. An exception raised inside the remote method
            ' arrives wrapped in a TargetInvocationException and is logged by the Catch below.
            objReturn = oMethod.Invoke(oStdBuchung, oParameters)

            ' DirectCast unboxes the Object result, so it succeeds only when the remote Init
            ' returns a Boolean.
            Return DirectCast(objReturn, Boolean)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            ' Nothing converted to Boolean is False, so each failure reaches the caller as False.
            Return Nothing
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Works like the single-argument Init, but also forwards a ByRef String and copies back
    ''' whatever the remote Init stored in it.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            'Instanz erzeugen...
            If Not initStdBuchung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeArray(1) As System.Type
            oTypeArray.SetValue(GetType(clsBnNETInit), 0)
            ' MakeByRefType yields String&, which is required to match a ByRef parameter. A plain
            ' String type in this slot would find no method.
            oTypeArray.SetValue(GetType(String).MakeByRefType(), 1)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("Init", oTypeArray)
            Dim oParameters(oMethod.GetParameters.Length - 1) As Object
            oParameters(0) = oInit
            ' Invoke works on this array, not on sParam itself. The remote method writes its ByRef
            ' result into slot 1, which is why the slot is read back after the call. If the call
            ' throws, sParam keeps the caller's value.
            oParameters(1) = sParam
            objReturn = oMethod.Invoke(oStdBuchung, oParameters)

            ' Assigning an Object to a String without a cast relies on Option Strict Off.
            sParam = oParameters(1)

            Return DirectCast(objReturn, Boolean)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return Nothing
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Variant that takes the login data as separate values. The same three values set up logging
    ''' here and are forwarded unchanged to the remote Init(String, String, Boolean).
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, _
                               ByVal sLoginInfo As String, _
                               ByVal bEigeneGrundDaten As Boolean) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "Boolean Init(System.String, System.String, Boolean)")

            'Instanz erzeugen...
            If Not initStdBuchung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            ' Three slots (upper bound 2) in the order String, String, Boolean, matching the
            ' remote Init exactly.
            Dim oTypeArray(2) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("Init", oTypeArray)
            Dim oParameters(oMethod.GetParameters.Length - 1) As Object
            oParameters(0) = sAppPath
            oParameters(1) = sLoginInfo
            oParameters(2) = bEigeneGrundDaten
            objReturn = oMethod.Invoke(oStdBuchung, oParameters)

            Return DirectCast(objReturn, Boolean)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return Nothing
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Four-argument form that combines explicit login values with a ByRef String. Like the
    ''' clsBnNETInit variant with sParam, it copies the string back, here from slot 3.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, _
                         ByVal sLoginInfo As String, _
                         ByVal bEigeneGrundDaten As Boolean, _
                         ByRef sParam As String) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            'Instanz erzeugen...
            If Not initStdBuchung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeArray(3) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String).MakeByRefType(), 3)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("Init", oTypeArray)
            Dim oParameters(oMethod.GetParameters.Length - 1) As Object
            oParameters(0) = sAppPath
            oParameters(1) = sLoginInfo
            oParameters(2) = bEigeneGrundDaten
            oParameters(3) = sParam
            objReturn = oMethod.Invoke(oStdBuchung, oParameters)

            ' This line runs only after a successful Invoke. An exception before it leaves sParam
            ' as the caller passed it.
            sParam = oParameters(3)

            Return DirectCast(objReturn, Boolean)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return Nothing
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
#End Region

#Region "_Dispose..."
    ''' <summary>
    ''' Calls the remote instance's Dispose without parameters. Because it is public, callers can
    ''' release the remote side while oStdBuchung stays set; Dispose goes through DisposeStdBuchung,
    ''' which calls this and then drops the reference. Every error, including a call with no
    ''' instance, is only logged and never rethrown.
    ''' </summary>
    Public Sub _Dispose()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "Void Dispose()")

            ' Throwing here routes the missing-instance case through the same logging path as
            ' reflection failures.
            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Upper bound -1 creates an empty Type array, so GetMethod selects the Dispose with no
            ' parameters. The argument array built next is empty as well.
            Dim oTypeArray(-1) As System.Type
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("Dispose", oTypeArray)
            Dim oParameter(oMethod.GetParameters.Length - 1) As Object
            ' The value returned by the remote Dispose is not used.
            Dim oReturn As Object = oMethod.Invoke(oStdBuchung, oParameter)
        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region "bucheStunden..."
    ''' <summary>
    ''' Books hours through the remote bucheStunden by passing fourteen values in the declared
    ''' order. Returns False on any failure. On success the remote result goes through a String cast
    ''' and then an implicit conversion to the Boolean return type.
    ''' </summary>
    Public Function bucheStunden(ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStunden(System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double)")

            ' Booking methods never create the instance themselves. Without a prior Init or the
            ' wrapping constructor, this throw sends control to the Catch and the call returns
            ' False.
            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Upper bound 13 gives the fourteen slots of the remote signature. The type order must
            ' match the remote parameter order exactly, because GetMethod compares the types
            ' position by position.
            Dim oTypeArray(13) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(Integer), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(Date), 6)
            oTypeArray.SetValue(GetType(Single), 7)
            oTypeArray.SetValue(GetType(String), 8)
            oTypeArray.SetValue(GetType(Integer), 9)
            oTypeArray.SetValue(GetType(Integer), 10)
            oTypeArray.SetValue(GetType(String), 11)
            oTypeArray.SetValue(GetType(String), 12)
            oTypeArray.SetValue(GetType(Double), 13)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStunden", oTypeArray)
            Dim oParameter(oMethod.GetParameters.Length - 1) As Object
            oParameter(0) = sBelegNr
            oParameter(1) = iPersNr
            oParameter(2) = sName
            oParameter(3) = iLohnArt
            oParameter(4) = sLohnMerker
            oParameter(5) = sProjektNr
            oParameter(6) = dDatum
            oParameter(7) = siStdAnzahl
            oParameter(8) = sBemerkung
            oParameter(9) = iKoArt
            oParameter(10) = iVorgangsArt
            oParameter(11) = sKTR
            oParameter(12) = sKST
            oParameter(13) = dblBerechTage
            ' The value-type arguments (Integer, Date, Single, Double) are boxed into the Object
            ' array, and Invoke unboxes them for the remote parameters.
            objReturn = oMethod.Invoke(oStdBuchung, oParameter)

            ' DirectCast requires the remote result to be a String. With Option Strict Off that
            ' String is then converted to Boolean: text such as "True" or "1" gives True and "0"
            ' gives False. Any other text raises an InvalidCastException, which the Catch turns
            ' into False.
            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            ' The Return sits inside the Catch, so a failed String-to-Boolean conversion on the
            ' line above also ends here.
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Adds siBetrag as a fifteenth value, typed Single, at slot 14; otherwise identical to the
    ''' fourteen-value form.
    ''' </summary>
    Public Function bucheStunden(ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double, _
                                       ByVal siBetrag As Single) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStunden(System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double, Single)")

            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Upper bound 14 gives fifteen slots; slot 14 must be Single to match the remote
            ' overload.
            Dim oTypeArray(14) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(Integer), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(Date), 6)
            oTypeArray.SetValue(GetType(Single), 7)
            oTypeArray.SetValue(GetType(String), 8)
            oTypeArray.SetValue(GetType(Integer), 9)
            oTypeArray.SetValue(GetType(Integer), 10)
            oTypeArray.SetValue(GetType(String), 11)
            oTypeArray.SetValue(GetType(String), 12)
            oTypeArray.SetValue(GetType(Double), 13)
            oTypeArray.SetValue(GetType(Single), 14)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStunden", oTypeArray)
            Dim oParameter(oMethod.GetParameters.Length - 1) As Object
            oParameter(0) = sBelegNr
            oParameter(1) = iPersNr
            oParameter(2) = sName
            oParameter(3) = iLohnArt
            oParameter(4) = sLohnMerker
            oParameter(5) = sProjektNr
            oParameter(6) = dDatum
            oParameter(7) = siStdAnzahl
            oParameter(8) = sBemerkung
            oParameter(9) = iKoArt
            oParameter(10) = iVorgangsArt
            oParameter(11) = sKTR
            oParameter(12) = sKST
            oParameter(13) = dblBerechTage
            oParameter(14) = siBetrag
            objReturn = oMethod.Invoke(oStdBuchung, oParameter)

            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Adds sPosKey and a ByRef Integer that receives a value from the remote call. The remote
    ''' signature has Integer&amp; at slot 16. The caller's variable is updated only when Invoke
    ''' returns normally.
    ''' </summary>
    Public Function bucheStunden(ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double, _
                                       ByVal siBetrag As Single, _
                                       ByVal sPosKey As String, _
                                   ByRef sRueckgabeStdID As Integer) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStunden(System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double, Single, System.String, Int32 ByRef)")

            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Upper bound 16 gives seventeen slots, one each for the seventeen parameters of this
            ' overload.
            Dim oTypeArray(16) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(Integer), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(Date), 6)
            oTypeArray.SetValue(GetType(Single), 7)
            oTypeArray.SetValue(GetType(String), 8)
            oTypeArray.SetValue(GetType(Integer), 9)
            oTypeArray.SetValue(GetType(Integer), 10)
            oTypeArray.SetValue(GetType(String), 11)
            oTypeArray.SetValue(GetType(String), 12)
            oTypeArray.SetValue(GetType(Double), 13)
            oTypeArray.SetValue(GetType(Single), 14)
            oTypeArray.SetValue(GetType(String), 15)
            ' Integer& is used for the ByRef slot; without MakeByRefType the lookup finds no
            ' method.
            oTypeArray.SetValue(GetType(Integer).MakeByRefType(), 16)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStunden", oTypeArray)
            Dim oParameters(oMethod.GetParameters.Length - 1) As Object
            oParameters(0) = sBelegNr
            oParameters(1) = iPersNr
            oParameters(2) = sName
            oParameters(3) = iLohnArt
            oParameters(4) = sLohnMerker
            oParameters(5) = sProjektNr
            oParameters(6) = dDatum
            oParameters(7) = siStdAnzahl
            oParameters(8) = sBemerkung
            oParameters(9) = iKoArt
            oParameters(10) = iVorgangsArt
            oParameters(11) = sKTR
            oParameters(12) = sKST
            oParameters(13) = dblBerechTage
            oParameters(14) = siBetrag
            oParameters(15) = sPosKey
            oParameters(16) = sRueckgabeStdID
            objReturn = oMethod.Invoke(oStdBuchung, oParameters)

            ' CInt converts the boxed value the remote method left in slot 16. If the remote side
            ' did not assign it, the caller's original value comes back unchanged.
            sRueckgabeStdID = CInt(oParameters(16))

            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Variant with two extra strings in place of siBetrag, so slots 14 and 15 are both String.
    ''' This overload therefore differs from the siBetrag form in both parameter count and type. The
    ''' wrapper does not check the content of sVonHHdpMM or sBisHHdpMM.
    ''' </summary>
    Public Function bucheStunden(ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double, _
                                       ByVal sVonHHdpMM As String, _
                                       ByVal sBisHHdpMM As String) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStunden(System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double, System.String, System.String)")

            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Sixteen slots (upper bound 15), with the two time strings at 14 and 15.
            Dim oTypeArray(15) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(Integer), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(Date), 6)
            oTypeArray.SetValue(GetType(Single), 7)
            oTypeArray.SetValue(GetType(String), 8)
            oTypeArray.SetValue(GetType(Integer), 9)
            oTypeArray.SetValue(GetType(Integer), 10)
            oTypeArray.SetValue(GetType(String), 11)
            oTypeArray.SetValue(GetType(String), 12)
            oTypeArray.SetValue(GetType(Double), 13)
            oTypeArray.SetValue(GetType(String), 14)
            oTypeArray.SetValue(GetType(String), 15)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStunden", oTypeArray)
            Dim oParameter(oMethod.GetParameters.Length - 1) As Object
            oParameter(0) = sBelegNr
            oParameter(1) = iPersNr
            oParameter(2) = sName
            oParameter(3) = iLohnArt
            oParameter(4) = sLohnMerker
            oParameter(5) = sProjektNr
            oParameter(6) = dDatum
            oParameter(7) = siStdAnzahl
            oParameter(8) = sBemerkung
            oParameter(9) = iKoArt
            oParameter(10) = iVorgangsArt
            oParameter(11) = sKTR
            oParameter(12) = sKST
            oParameter(13) = dblBerechTage
            oParameter(14) = sVonHHdpMM
            oParameter(15) = sBisHHdpMM
            objReturn = oMethod.Invoke(oStdBuchung, oParameter)

            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Combines siBetrag at slot 14 with the two time strings at slots 15 and 16, seventeen values
    ''' in all. Its type list differs from the ByRef form with sPosKey only at slot 16 (String
    ''' instead of Integer&amp;). That single difference is enough for GetMethod to tell the two
    ''' overloads apart.
    ''' </summary>
    Public Function bucheStunden(ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double, _
                                       ByVal siBetrag As Single, _
                                       ByVal sVonHHdpMM As String, _
                                       ByVal sBisHHdpMM As String) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStunden(System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double, Single, System.String, System.String)")

            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Seventeen slots, the same count as the sPosKey form, so the exact type at slot 16 is
            ' what selects the remote overload.
            Dim oTypeArray(16) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(Integer), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(Date), 6)
            oTypeArray.SetValue(GetType(Single), 7)
            oTypeArray.SetValue(GetType(String), 8)
            oTypeArray.SetValue(GetType(Integer), 9)
            oTypeArray.SetValue(GetType(Integer), 10)
            oTypeArray.SetValue(GetType(String), 11)
            oTypeArray.SetValue(GetType(String), 12)
            oTypeArray.SetValue(GetType(Double), 13)
            oTypeArray.SetValue(GetType(Single), 14)
            oTypeArray.SetValue(GetType(String), 15)
            oTypeArray.SetValue(GetType(String), 16)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStunden", oTypeArray)
            Dim oParameter(oMethod.GetParameters.Length - 1) As Object
            oParameter(0) = sBelegNr
            oParameter(1) = iPersNr
            oParameter(2) = sName
            oParameter(3) = iLohnArt
            oParameter(4) = sLohnMerker
            oParameter(5) = sProjektNr
            oParameter(6) = dDatum
            oParameter(7) = siStdAnzahl
            oParameter(8) = sBemerkung
            oParameter(9) = iKoArt
            oParameter(10) = iVorgangsArt
            oParameter(11) = sKTR
            oParameter(12) = sKST
            oParameter(13) = dblBerechTage
            oParameter(14) = siBetrag
            oParameter(15) = sVonHHdpMM
            oParameter(16) = sBisHHdpMM
            objReturn = oMethod.Invoke(oStdBuchung, oParameter)

            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Extends the seventeen-value form with enumHerkunft and HerkunftKey at slots 17 and 18,
    ''' nineteen values in all.
    ''' </summary>
    Public Function bucheStunden(ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double, _
                                       ByVal siBetrag As Single, _
                                       ByVal sVonHHdpMM As String, _
                                       ByVal sBisHHdpMM As String, _
                                       ByVal Herkunft As enumHerkunft, _
                                       ByVal HerkunftKey As String) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStunden(System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double, Single, System.String, System.String, enumHerkunft, System.String)")

            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Nineteen slots (upper bound 18).
            Dim oTypeArray(18) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(Integer), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(Date), 6)
            oTypeArray.SetValue(GetType(Single), 7)
            oTypeArray.SetValue(GetType(String), 8)
            oTypeArray.SetValue(GetType(Integer), 9)
            oTypeArray.SetValue(GetType(Integer), 10)
            oTypeArray.SetValue(GetType(String), 11)
            oTypeArray.SetValue(GetType(String), 12)
            oTypeArray.SetValue(GetType(Double), 13)
            oTypeArray.SetValue(GetType(Single), 14)
            oTypeArray.SetValue(GetType(String), 15)
            oTypeArray.SetValue(GetType(String), 16)
            ' The remote enum type is fetched by its reflection name, in which + separates the
            ' nested enumHerkunft from its enclosing clsStdBuchung. The local enumHerkunft is a
            ' different type and would not match here. If the name is not found, the slot holds
            ' Nothing, and GetMethod then throws an ArgumentNullException that the Catch logs.
            oTypeArray.SetValue(assmStdBuchung.GetType("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung+enumHerkunft"), 17)
            oTypeArray.SetValue(GetType(String), 18)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStunden", oTypeArray)
            Dim oParameter(oMethod.GetParameters.Length - 1) As Object
            oParameter(0) = sBelegNr
            oParameter(1) = iPersNr
            oParameter(2) = sName
            oParameter(3) = iLohnArt
            oParameter(4) = sLohnMerker
            oParameter(5) = sProjektNr
            oParameter(6) = dDatum
            oParameter(7) = siStdAnzahl
            oParameter(8) = sBemerkung
            oParameter(9) = iKoArt
            oParameter(10) = iVorgangsArt
            oParameter(11) = sKTR
            oParameter(12) = sKST
            oParameter(13) = dblBerechTage
            oParameter(14) = siBetrag
            oParameter(15) = sVonHHdpMM
            oParameter(16) = sBisHHdpMM
            ' Only the Integer value goes into the argument array, so the remote enum must use the
            ' same numbering. For example, Positionserfassung goes across as 2.
            oParameter(17) = CInt(Herkunft)
            oParameter(18) = HerkunftKey
            objReturn = oMethod.Invoke(oStdBuchung, oParameter)

            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' The ByRef form with sPosKey, extended by the two time strings at slots 17 and 18. The ByRef
    ''' Integer stays at slot 16 and is read back from there.
    ''' </summary>
    Public Function bucheStunden(ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double, _
                                       ByVal siBetrag As Single, _
                                       ByVal sPosKey As String, _
                                   ByRef sRueckgabeStdID As Integer, _
                                       ByVal sVonHHdpMM As String, _
                                       ByVal sBisHHdpMM As String) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStunden(System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double, Single, System.String, Int32 ByRef, System.String, System.String)")

            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Nineteen slots, the same count as the enumHerkunft form. Here slot 16 is Integer&
            ' and slot 17 is String, where that form has String and the remote enum, so the two
            ' lookups stay distinct.
            Dim oTypeArray(18) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(Integer), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(Date), 6)
            oTypeArray.SetValue(GetType(Single), 7)
            oTypeArray.SetValue(GetType(String), 8)
            oTypeArray.SetValue(GetType(Integer), 9)
            oTypeArray.SetValue(GetType(Integer), 10)
            oTypeArray.SetValue(GetType(String), 11)
            oTypeArray.SetValue(GetType(String), 12)
            oTypeArray.SetValue(GetType(Double), 13)
            oTypeArray.SetValue(GetType(Single), 14)
            oTypeArray.SetValue(GetType(String), 15)
            oTypeArray.SetValue(GetType(Integer).MakeByRefType(), 16)
            oTypeArray.SetValue(GetType(String), 17)
            oTypeArray.SetValue(GetType(String), 18)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStunden", oTypeArray)
            Dim oParameters(oMethod.GetParameters.Length - 1) As Object
            oParameters(0) = sBelegNr
            oParameters(1) = iPersNr
            oParameters(2) = sName
            oParameters(3) = iLohnArt
            oParameters(4) = sLohnMerker
            oParameters(5) = sProjektNr
            oParameters(6) = dDatum
            oParameters(7) = siStdAnzahl
            oParameters(8) = sBemerkung
            oParameters(9) = iKoArt
            oParameters(10) = iVorgangsArt
            oParameters(11) = sKTR
            oParameters(12) = sKST
            oParameters(13) = dblBerechTage
            oParameters(14) = siBetrag
            oParameters(15) = sPosKey
            oParameters(16) = sRueckgabeStdID
            oParameters(17) = sVonHHdpMM
            oParameters(18) = sBisHHdpMM
            objReturn = oMethod.Invoke(oStdBuchung, oParameters)

            sRueckgabeStdID = CInt(oParameters(16))

            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
#End Region

#Region "bucheStdGemCtrlIni..."
    ''' <summary>
    ''' Forwards to the remote bucheStdGemCtrlIni. Its parameter list starts with an
    ''' enumKommeVonProgram value and sAdrKuerzelFuerBemerkung, then repeats the booking values
    ''' shifted by two slots. Because of that shift, the ByRef Integer sits at slot 18 here instead
    ''' of 16 as in bucheStunden.
    ''' </summary>
    Public Function bucheStdGemCtrlIni(ByVal AusProg As enumKommeVonProgram, _
                                       ByVal sAdrKuerzelFuerBemerkung As String, _
                                       ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double, _
                                       ByVal siBetrag As Single, _
                                       ByVal sPosKey As String, _
                                       ByRef sRueckgabeStdID As Integer, _
                                       ByVal sVonHHdpMM As String, _
                                       ByVal sBisHHdpMM As String) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStdGemCtrlIni(enumKommeVonProgram, System.String, System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double, Single, System.String, Int32 ByRef, System.String, System.String)")

            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Twenty-one slots (upper bound 20).
            Dim oTypeArray(20) As System.Type
            ' The remote enumKommeVonProgram is resolved by its nested-type name, the same way as
            ' enumHerkunft. It goes first because the remote signature starts with it.
            oTypeArray.SetValue(assmStdBuchung.GetType("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung+enumKommeVonProgram"), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(Integer), 5)
            oTypeArray.SetValue(GetType(String), 6)
            oTypeArray.SetValue(GetType(String), 7)
            oTypeArray.SetValue(GetType(Date), 8)
            oTypeArray.SetValue(GetType(Single), 9)
            oTypeArray.SetValue(GetType(String), 10)
            oTypeArray.SetValue(GetType(Integer), 11)
            oTypeArray.SetValue(GetType(Integer), 12)
            oTypeArray.SetValue(GetType(String), 13)
            oTypeArray.SetValue(GetType(String), 14)
            oTypeArray.SetValue(GetType(Double), 15)
            oTypeArray.SetValue(GetType(Single), 16)
            oTypeArray.SetValue(GetType(String), 17)
            oTypeArray.SetValue(GetType(Integer).MakeByRefType(), 18)
            oTypeArray.SetValue(GetType(String), 19)
            oTypeArray.SetValue(GetType(String), 20)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStdGemCtrlIni", oTypeArray)
            Dim oParameter(oMethod.GetParameters.Length - 1) As Object
            ' Sent as its Integer value: Projekt 0, Regie 1, Wartung 2.
            oParameter(0) = CInt(AusProg)
            oParameter(1) = sAdrKuerzelFuerBemerkung
            oParameter(2) = sBelegNr
            oParameter(3) = iPersNr
            oParameter(4) = sName
            oParameter(5) = iLohnArt
            oParameter(6) = sLohnMerker
            oParameter(7) = sProjektNr
            oParameter(8) = dDatum
            oParameter(9) = siStdAnzahl
            oParameter(10) = sBemerkung
            oParameter(11) = iKoArt
            oParameter(12) = iVorgangsArt
            oParameter(13) = sKTR
            oParameter(14) = sKST
            oParameter(15) = dblBerechTage
            oParameter(16) = siBetrag
            oParameter(17) = sPosKey
            oParameter(18) = sRueckgabeStdID
            oParameter(19) = sVonHHdpMM
            oParameter(20) = sBisHHdpMM
            objReturn = oMethod.Invoke(oStdBuchung, oParameter)

            ' Both bucheStdGemCtrlIni forms read the ByRef Integer from slot 18, because of the
            ' two leading parameters.
            sRueckgabeStdID = CInt(oParameter(18))

            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Same as the twenty-one-value form, plus enumHerkunft and HerkunftKey at slots 21 and 22,
    ''' twenty-three values in all.
    ''' </summary>
    Public Function bucheStdGemCtrlIni(ByVal AusProg As enumKommeVonProgram, _
                                       ByVal sAdrKuerzelFuerBemerkung As String, _
                                       ByVal sBelegNr As String, _
                                       ByVal iPersNr As Integer, _
                                       ByVal sName As String, _
                                       ByVal iLohnArt As Integer, _
                                       ByVal sLohnMerker As String, _
                                       ByVal sProjektNr As String, _
                                       ByVal dDatum As Date, _
                                       ByVal siStdAnzahl As Single, _
                                       ByVal sBemerkung As String, _
                                       ByVal iKoArt As Integer, _
                                       ByVal iVorgangsArt As Integer, _
                                       ByVal sKTR As String, _
                                       ByVal sKST As String, _
                                       ByVal dblBerechTage As Double, _
                                       ByVal siBetrag As Single, _
                                       ByVal sPosKey As String, _
                                       ByRef sRueckgabeStdID As Integer, _
                                       ByVal sVonHHdpMM As String, _
                                       ByVal sBisHHdpMM As String, _
                                       ByVal Herkunft As enumHerkunft, _
                                       ByVal HerkunftKey As String) As Boolean
        Dim objReturn As Object

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", _
                                          "System.String bucheStdGemCtrlIni(enumKommeVonProgram, System.String, System.String, Int32, System.String, Int32, System.String, System.String, System.DateTime, Single, System.String, Int32, Int32, System.String, System.String, Double, Single, System.String, Int32 ByRef, System.String, System.String, enumHerkunft, System.String)")

            If IsNothing(oStdBuchung) Then Throw New System.Exception("Object StdBuchung Connector is nothing.")
            ' Twenty-three slots (upper bound 22).
            Dim oTypeArray(22) As System.Type
            oTypeArray.SetValue(assmStdBuchung.GetType("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung+enumKommeVonProgram"), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(Integer), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(Integer), 5)
            oTypeArray.SetValue(GetType(String), 6)
            oTypeArray.SetValue(GetType(String), 7)
            oTypeArray.SetValue(GetType(Date), 8)
            oTypeArray.SetValue(GetType(Single), 9)
            oTypeArray.SetValue(GetType(String), 10)
            oTypeArray.SetValue(GetType(Integer), 11)
            oTypeArray.SetValue(GetType(Integer), 12)
            oTypeArray.SetValue(GetType(String), 13)
            oTypeArray.SetValue(GetType(String), 14)
            oTypeArray.SetValue(GetType(Double), 15)
            oTypeArray.SetValue(GetType(Single), 16)
            oTypeArray.SetValue(GetType(String), 17)
            oTypeArray.SetValue(GetType(Integer).MakeByRefType(), 18)
            oTypeArray.SetValue(GetType(String), 19)
            oTypeArray.SetValue(GetType(String), 20)
            ' This signature needs two remote enum types, at slots 0 and 21. Each lookup goes
            ' through assmStdBuchung, which returns the cached assembly after the first load.
            oTypeArray.SetValue(assmStdBuchung.GetType("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung+enumHerkunft"), 21)
            oTypeArray.SetValue(GetType(String), 22)
            Dim oMethod As MethodInfo = oTypeStdBuchung.GetMethod("bucheStdGemCtrlIni", oTypeArray)
            Dim oParameter(oMethod.GetParameters.Length - 1) As Object
            oParameter(0) = CInt(AusProg)
            oParameter(1) = sAdrKuerzelFuerBemerkung
            oParameter(2) = sBelegNr
            oParameter(3) = iPersNr
            oParameter(4) = sName
            oParameter(5) = iLohnArt
            oParameter(6) = sLohnMerker
            oParameter(7) = sProjektNr
            oParameter(8) = dDatum
            oParameter(9) = siStdAnzahl
            oParameter(10) = sBemerkung
            oParameter(11) = iKoArt
            oParameter(12) = iVorgangsArt
            oParameter(13) = sKTR
            oParameter(14) = sKST
            oParameter(15) = dblBerechTage
            oParameter(16) = siBetrag
            oParameter(17) = sPosKey
            oParameter(18) = sRueckgabeStdID
            oParameter(19) = sVonHHdpMM
            oParameter(20) = sBisHHdpMM
            ' Passed as its number; for example, Montageauftragsjournal goes across as 3.
            oParameter(21) = CInt(Herkunft)
            oParameter(22) = HerkunftKey
            objReturn = oMethod.Invoke(oStdBuchung, oParameter)

            sRueckgabeStdID = CInt(oParameter(18))

            Return DirectCast(objReturn, String)

        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im StdBuchung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
#End Region

#Region "Dispose..."
    ''' <summary>
    ''' IDisposable entry point that releases the remote instance only if one exists. Because
    ''' DisposeStdBuchung clears oStdBuchung, a second call does nothing. Errors are logged rather
    ''' than thrown, so a Using block still ends normally.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeStdBuchung()
        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try
    End Sub
#End Region

#Region "PrivateMethoden..."
    ''' <summary>
    ''' Stores the login values in the member fields and initialises the error log with them before
    ''' any remote object exists, so failures while creating the instance can already be logged. It
    ''' either returns True or lets an exception from clsBnNETErrorLog.Init reach the Catch in
    ''' initStdBuchung.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, _
                                           ByVal sLoginInfo As String, _
                                           ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        'Das Init des Connectors...
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function
    'Instanz der Assembly holen
    Private Function initStdBuchung(ByVal sAppPath As String, _
                                             ByVal sLoginInfo As String, _
                                             ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' Saves the caller's cursor and restores it in Finally, whereas the public methods reset
        ' to Default. When called from Init, the saved cursor is already the wait cursor.
        Dim oActCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                ' Logging is set up before initObject runs, so initObject's own failures are
                ' written to the freshly initialised log.
                Return initObject()
            Else
                Return False
            End If

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initStdBuchung.", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = oActCursor
        End Try
    End Function
    ''' <summary>
    ''' Creates the remote instance only when none exists, so repeated Init calls reuse the same
    ''' object and only the logging setup is repeated. Called without an argument, as initStdBuchung
    ''' does, it runs the remote class's parameterless constructor. A given array is passed as
    ''' constructor arguments instead.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        If Not IsNothing(oStdBuchung) Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                ' Assembly.CreateInstance returns Nothing when the type name is not found. In that
                ' case this method returns True while oStdBuchung is still Nothing, and the next
                ' booking call throws its is-nothing exception into its own Catch.
                oStdBuchung = assmStdBuchung.CreateInstance("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung")
            Else
                oStdBuchung = assmStdBuchung.CreateInstance("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsStdBuchung", False, System.Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der StdBuchung-init.", "", MessageBoxIcon.Hand)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Called from Dispose. _Dispose catches its own errors, so the reference is cleared even when
    ''' the remote Dispose fails, and a later Init then creates a fresh instance.
    ''' </summary>
    Private Sub DisposeStdBuchung()
        If IsNothing(oStdBuchung) Then Exit Sub

        Call _Dispose()

        oStdBuchung = Nothing
    End Sub
#End Region
End Class
End Namespace
