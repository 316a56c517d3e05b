Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog

Namespace Eingangsrechnungsbuch.bnNETERBuch
    ''' <summary>
    ''' Implements IDisposable so that releasing the connector also releases the wrapped module
    ''' object and its event hooks.
    ''' </summary>
    Public Class clsERBuch
        Implements IDisposable


        ''' <summary>
        ''' Shared, so every connector instance in the process uses one loaded assembly. A failed
        ''' load leaves it Nothing, and the next access tries LoadFrom again.
        ''' </summary>
        Private Shared _assmERBuch As Assembly
        ''' <summary>
        ''' Loads the module assembly on first use from the connector bin path joined with the file
        ''' name. Any load exception is logged here and Nothing is returned, so callers then fail on
        ''' a null reference inside their own Try block and log a second time.
        ''' </summary>
        Private ReadOnly Property assmERBuch() As Assembly
            Get
                Try
                    If _assmERBuch Is Nothing Then
                        Dim assemblyName = clsConnectorBasis.getBinPath() & "bnNETERBuch.dll"
                        _assmERBuch = Assembly.LoadFrom(assemblyName)
                    End If
                    Return _assmERBuch
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly ERBuch im Connector", , MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Cached per instance, unlike the assembly. Assembly.GetType returns Nothing for an
        ''' unknown name without throwing, so in that case nothing is cached and the lookup repeats
        ''' on each access.
        ''' </summary>
        Private _oTypeERBuch As Type
        Private ReadOnly Property oTypeERBuch() As Type
            Get
                Try
                    If _oTypeERBuch Is Nothing Then
                        ' If assmERBuch returned Nothing, this line throws a
                        ' NullReferenceException, which the Catch below logs; the property then
                        ' yields Nothing and every reflection lookup that uses it fails in turn.
                        _oTypeERBuch = assmERBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch")
                    End If
                    Return _oTypeERBuch
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", , MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The wrapped module instance that all reflective calls target. It is set by the wrapping
        ''' constructor or by initObject and cleared by DisposeERBuch; being Public, callers can
        ''' also read or replace it directly.
        ''' </summary>
        Public oERBuch As Object

        ''' <summary>
        ''' Reads and writes the module property of the same name by reflection. Unlike the methods
        ''' below it has no Try block, so a missing wrapped object or a missing property reaches the
        ''' caller as an exception.
        ''' </summary>
        Public Property AppGestartet() As Boolean
            Get
                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")
                Dim pInfo As PropertyInfo
                pInfo = oTypeERBuch.GetProperty("AppGestartet")
                ' GetValue returns Object; with Option Strict Off it is converted to Boolean
                ' implicitly on return.
                Return pInfo.GetValue(oERBuch, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")
                Dim pInfo As PropertyInfo
                pInfo = oTypeERBuch.GetProperty("AppGestartet")
                pInfo.SetValue(oERBuch, Value, Nothing)
            End Set
        End Property

#Region " Enumerationen "
        ''' <summary>
        ''' Local mirror of the module's nested enum clsERBuch+enuVorgangsart. Values cross over as
        ''' plain integers, so these numbers, Adresse 0 up to Allgemein 5, must match the module's
        ''' enum member by member.
        ''' </summary>
        Public Enum enuVorgangsart As Integer
            Adresse = 0
            Projekt = 1
            Bestellung = 2
            Regie = 3
            Wartung = 4
            Allgemein = 5
        End Enum


#End Region

#Region "Events"

        ''' <summary>
        ''' Raised again on this class by _FiBuUebergabeGeloescht once the module's event is hooked.
        ''' </summary>
        Public Event FiBuUebergabeGeloescht(ByVal pkER As Integer, ByVal ID As String, ByVal Benutzer As String, ByVal Zeitstempel As Date)
        ''' <summary>
        ''' Raised again on this class by _Closed when the module raises its Closed event.
        ''' </summary>
        Public Event Closed()
#End Region


#Region "Konstruktoren / Destruktoren"

        ''' <summary>
        ''' Leaves the connector empty; an Init overload must run next to create and hook the module
        ''' object.
        ''' </summary>
        Public Sub New()
            oERBuch = Nothing
        End Sub

        ''' <summary>
        ''' Wraps a module object created elsewhere instead of creating one; e is not read. Init can
        ''' still be called afterwards: initObject then sees oERBuch set and skips both creation and
        ''' event hooking.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            oERBuch = Nothing

            Try
                oERBuch = oObject

                'Unbenötigter Aufruf der ERBuch Klassenobject um eventuelle Fehler sofort abzufangen
                Dim iObjERBuch As Type
                iObjERBuch = oTypeERBuch
                ' Events are hooked by name through clsConnectorBasis here rather than by
                ' initObject. When oObject is Nothing nothing is hooked and the connector stays
                ' empty.
                If Not IsNothing(oERBuch) Then clsConnectorBasis.EreignisseVerbinden(oERBuch, oTypeERBuch, Me, "FiBuUebergabeGeloescht", "Closed")

            Catch ex As Exception
                ' Failures are only logged; the constructor still completes, and oERBuch may
                ' already hold oObject at that point.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", , MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Each Init overload first runs initERBuch, which prepares the error log and creates the
        ''' module object if none exists yet, and only then forwards to the module's Init with the
        ''' same signature. Returns False if either step fails.
        ''' </summary>
        Public Overloads Function Init(ByVal AppPath As String, ByVal LoginInfo As String, ByVal EigeneGrdDaten As Boolean, ByRef sParam As String) As Boolean
            Try

                ' The wait cursor is reset to Cursors.Default in Finally, not to whatever cursor
                ' was shown before.
                Cursor.Current = Cursors.WaitCursor

                ' Logged before any work, so the log records the attempt even when the call then
                ' fails.
                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If initERBuch(AppPath, LoginInfo, EigeneGrdDaten) = False Then Return False

                ' Dim ptypes(3) gives four slots, 0 to 3, one per parameter of the target
                ' overload. GetMethod needs the exact types, and a ByRef String must be given
                ' through MakeByRefType or no overload matches.
                Dim ptypes(3) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(Boolean), 2)
                ptypes.SetValue(GetType(String).MakeByRefType, 3)


                Dim pInfo As MethodInfo
                ' GetMethod returns Nothing when no overload matches; the next line then throws a
                ' NullReferenceException, which is logged and turned into False.
                pInfo = oTypeERBuch.GetMethod("Init", ptypes)
                ' Sized from the method found, e.g. four parameters give Length 4 and pParam(3),
                ' indices 0 to 3.
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = AppPath
                pParam(1) = LoginInfo
                pParam(2) = EigeneGrdDaten
                pParam(3) = sParam

                ' Invoke writes the values of ByRef parameters back into pParam, which is why the
                ' caller's ByRef argument is taken from the array afterwards and not from a local
                ' variable.
                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                'ByRef Variable übernehmen:
                sParam = pParam(3)

                ' Option Strict Off lets the Object result convert to Boolean implicitly; a
                ' Nothing result converts to False.
                Init = retValue


            Catch ex As Exception
                ' Exceptions thrown inside the module arrive wrapped in a
                ' TargetInvocationException by Invoke and are logged here as well.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Forwards oInit unchanged to the module's Init(clsBnNETInit).
        ''' </summary>
        Public Overloads Function Init(ByVal oInit As clsBnNETInit) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                ' The error-log settings come from the Shared members AppPath, LoginInfo and
                ' EigeneGrundDaten of clsBnNETInit, not from the oInit instance, so those shared
                ' values must be set before this call.
                If initERBuch(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then Return False

                Dim ptypes(0) As Type
                ' One slot for the single clsBnNETInit parameter; the module's overload must use
                ' this same type from the common library for the lookup to match.
                ptypes.SetValue(GetType(clsBnNETInit), 0)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("Init", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = oInit

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Init = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Same flow as the single-argument overload, plus a ByRef String that is copied back from
        ''' slot 1 after the call.
        ''' </summary>
        Public Overloads Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                If initERBuch(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then Return False

                Dim ptypes(1) As Type
                ptypes.SetValue(GetType(clsBnNETInit), 0)
                ptypes.SetValue(GetType(String).MakeByRefType, 1)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("Init", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = oInit
                pParam(1) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                'ByRef Variable übernehmen:
                sParam = pParam(1)

                Init = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' The plain three-argument form; its values go both to initERBuch and on to the module's
        ''' Init(String, String, Boolean).
        ''' </summary>
        Public Overloads Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean Init(System.String, System.String, Boolean)")

                If initERBuch(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

                Dim ptypes(2) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(Boolean), 2)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("Init", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = sAppPath
                pParam(1) = sLoginInfo
                pParam(2) = bEigeneGrundDaten

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Init = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Calls the module's parameterless Dispose. DisposeERBuch calls it after removing the
        ''' event handlers; called directly, it leaves the handlers attached and oERBuch set.
        ''' </summary>
        Public Overloads Sub _Dispose()
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Void Dispose()")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                ' Dim ptypes(-1) makes an empty array, which makes GetMethod pick the overload
                ' without parameters.
                Dim ptypes(-1) As Type

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("Dispose", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)


            Catch ex As Exception
                ' Errors are logged and not rethrown, so DisposeERBuch still goes on to clear
                ' oERBuch.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

#End Region


#Region "Methoden"

        ''' <summary>
        ''' Overload with ProjNr and an Integer Kostenart; the other overload takes BestellNr, LSNr
        ''' and a String Kostenart, and GetMethod picks the module method by these types. Fehler and
        ''' sParam are read back after the call.
        ''' </summary>
        Public Function EinRechBuchBuchung(ByVal ERBuchNr As String, ByVal KontoNr As String, ByVal Bemerkung As String, ByVal Betrag As Double, ByVal ProjNr As String, ByVal Kostenart As Integer, ByVal RechnungAusgeglichen As Boolean, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean EinRechBuchBuchung(System.String, System.String, System.String, Double, System.String, Int32, Boolean, System.String ByRef, System.String ByRef)")

                ' Each forwarding method from here on throws when no module object exists; the
                ' Catch turns that into a log entry and False, or into no effect for the Subs.
                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                ' Nine slots, 0 to 8; the two ByRef strings sit last at 7 and 8.
                Dim ptypes(8) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(String), 2)
                ptypes.SetValue(GetType(Double), 3)
                ptypes.SetValue(GetType(String), 4)
                ptypes.SetValue(GetType(Int32), 5)
                ptypes.SetValue(GetType(Boolean), 6)
                ptypes.SetValue(GetType(String).MakeByRefType, 7)
                ptypes.SetValue(GetType(String).MakeByRefType, 8)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("EinRechBuchBuchung", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = ERBuchNr
                pParam(1) = KontoNr
                pParam(2) = Bemerkung
                pParam(3) = Betrag
                pParam(4) = ProjNr
                pParam(5) = Kostenart
                pParam(6) = RechnungAusgeglichen
                pParam(7) = Fehler
                pParam(8) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                ' Written-back values come out of the Object slots; Option Strict Off converts
                ' them to String implicitly.
                Fehler = pParam(7)

                sParam = pParam(8)

                EinRechBuchBuchung = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Ten parameters, with the ByRef strings at slots 8 and 9.
        ''' </summary>
        Public Function EinRechBuchBuchung(ByVal ERBuchNr As String, ByVal KontoNr As String, ByVal Bemerkung As String, ByVal Betrag As Double, ByVal BestellNr As String, ByVal LSNr As String, ByVal Kostenart As String, ByVal RechnungAusgeglichen As Boolean, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean EinRechBuchBuchung(System.String, System.String, System.String, Double, System.String, System.String, System.String, Boolean, System.String ByRef, System.String ByRef)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(9) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(String), 2)
                ptypes.SetValue(GetType(Double), 3)
                ptypes.SetValue(GetType(String), 4)
                ptypes.SetValue(GetType(String), 5)
                ptypes.SetValue(GetType(String), 6)
                ptypes.SetValue(GetType(Boolean), 7)
                ptypes.SetValue(GetType(String).MakeByRefType, 8)
                ptypes.SetValue(GetType(String).MakeByRefType, 9)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("EinRechBuchBuchung", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = ERBuchNr
                pParam(1) = KontoNr
                pParam(2) = Bemerkung
                pParam(3) = Betrag
                pParam(4) = BestellNr
                pParam(5) = LSNr
                pParam(6) = Kostenart
                pParam(7) = RechnungAusgeglichen
                pParam(8) = Fehler
                pParam(9) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(8)

                sParam = pParam(9)

                EinRechBuchBuchung = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' The Sub overloads of callEinRechBuch discard the module's return value and report only
        ''' through their ByRef arguments; on error the caller gets no signal beyond the log.
        ''' </summary>
        Public Sub callEinRechBuch(ByVal Modal As Boolean, ByRef sParam As String)
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Void callEinRechBuch(Boolean, System.String ByRef)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(1) As Type
                ptypes.SetValue(GetType(Boolean), 0)
                ptypes.SetValue(GetType(String).MakeByRefType, 1)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("callEinRechBuch", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = Modal
                pParam(1) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                sParam = pParam(1)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' SuchParam is typed with the enuEinReParameter of the imported namespace, while the
        ''' lookup below uses the module assembly's own enuEinReParameter, a top-level type there.
        ''' </summary>
        Public Sub callEinRechBuch(ByVal SuchParam As enuEinReParameter, ByVal Wert As String, ByVal Modal As Boolean, ByRef Fehler As String, ByRef sParam As String)
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Void callEinRechBuch(ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReParameter, System.String, Boolean, System.String ByRef, System.String ByRef)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(4) As Type
                ' Assembly.GetType returns Nothing for an unknown name; a Nothing entry in ptypes
                ' makes GetMethod throw ArgumentNullException, which the Catch logs.
                ptypes.SetValue(assmERBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReParameter"), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(Boolean), 2)
                ptypes.SetValue(GetType(String).MakeByRefType, 3)
                ptypes.SetValue(GetType(String).MakeByRefType, 4)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("callEinRechBuch", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                ' Passed as Int32, because the caller's enum is not the module's enum type; the
                ' module receives the same number.
                pParam(0) = CInt(SuchParam)
                pParam(1) = Wert
                pParam(2) = Modal
                pParam(3) = Fehler
                pParam(4) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(3)
                sParam = pParam(4)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Seven parameters; Fehler and sParam are copied back from slots 5 and 6.
        ''' </summary>
        Public Sub callEinRechBuch(ByVal AdrKuerzelGes As String, ByVal KreditorNr As Integer, ByVal BestellNr As String, ByVal ProjNr As String, ByVal Modal As Boolean, ByRef Fehler As String, ByRef sParam As String)
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Void callEinRechBuch(System.String, Int32, System.String, System.String, Boolean, System.String ByRef, System.String ByRef)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(6) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(Int32), 1)
                ptypes.SetValue(GetType(String), 2)
                ptypes.SetValue(GetType(String), 3)
                ptypes.SetValue(GetType(Boolean), 4)
                ptypes.SetValue(GetType(String).MakeByRefType, 5)
                ptypes.SetValue(GetType(String).MakeByRefType, 6)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("callEinRechBuch", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = AdrKuerzelGes
                pParam(1) = KreditorNr
                pParam(2) = BestellNr
                pParam(3) = ProjNr
                pParam(4) = Modal
                pParam(5) = Fehler
                pParam(6) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(5)
                sParam = pParam(6)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' An Integer pkER and a String ERBuchNr select the two setFiBuUebergabe overloads of the
        ''' module; the result is the module's Boolean, or False on any error.
        ''' </summary>
        Public Function setFiBuUebergabe(ByVal pkER As Integer, ByVal Benutzer As String, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean setFiBuUebergabe(Int32, System.String, System.String ByRef, System.String ByRef)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(3) As Type
                ptypes.SetValue(GetType(Int32), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(String).MakeByRefType, 2)
                ptypes.SetValue(GetType(String).MakeByRefType, 3)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("setFiBuUebergabe", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = pkER
                pParam(1) = Benutzer
                pParam(2) = Fehler
                pParam(3) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(2)
                sParam = pParam(3)

                setFiBuUebergabe = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Same flow as the Integer overload, keyed by ERBuchNr instead of pkER.
        ''' </summary>
        Public Function setFiBuUebergabe(ByVal ERBuchNr As String, ByVal Benutzer As String, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean setFiBuUebergabe(System.String, System.String, System.String ByRef, System.String ByRef)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(3) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(String).MakeByRefType, 2)
                ptypes.SetValue(GetType(String).MakeByRefType, 3)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("setFiBuUebergabe", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = ERBuchNr
                pParam(1) = Benutzer
                pParam(2) = Fehler
                pParam(3) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(2)
                sParam = pParam(3)

                setFiBuUebergabe = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Zahlstatus crosses as its integer value and is matched against the module's
        ''' enuEinReStatus in the lookup.
        ''' </summary>
        Public Function setZahlstatus(ByVal ERBuchNr As String, ByVal Zahlstatus As enuEinReStatus, ByRef Fehler As String, ByRef sParam As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean setZahlstatus(System.String, ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReStatus, System.String ByRef, System.String ByRef)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(3) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(assmERBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReStatus"), 1)
                ptypes.SetValue(GetType(String).MakeByRefType, 2)
                ptypes.SetValue(GetType(String).MakeByRefType, 3)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("setZahlstatus", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = ERBuchNr
                pParam(1) = CInt(Zahlstatus)
                pParam(2) = Fehler
                pParam(3) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(2)
                sParam = pParam(3)

                setZahlstatus = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Twenty parameters with the two ByRef strings in the middle at slots 14 and 15, so the
        ''' copy-back reads those indices and not the last ones.
        ''' </summary>
        Public Function erzeugeERundBuchung(ByVal Rechnungsnummer As String, ByVal Lieferantenkuerzl As String, ByVal Rechnungsdatum As Date, ByVal Eingangsdatum As Date, ByVal Rechnungsbetreff As String, ByVal Nettobetrag As Double, ByVal MwStSatz As Integer, ByVal MwSt As Double, ByVal Nettofaelligkeit As Date, ByVal SkontoProzent As Double, ByVal SkontoBetrag As Double, ByVal SkontoDatum As Date, ByVal Abteilung As Integer, ByVal BestellNr As String, ByRef Fehler As String, ByRef sParam As String, ByVal iKontoNr As Integer, ByVal KstKtr As String, ByVal KoArt As Integer, ByVal Rechnungsstatus As enuEinReStatus) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean erzeugeERundBuchung(System.String, System.String, System.DateTime, System.DateTime, System.String, Double, Int32, Double, System.DateTime, Double, Double, System.DateTime, Int32, System.String, System.String ByRef, System.String ByRef, Int32, System.String, Int32, ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReStatus)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                ' Dim ptypes(19) gives 20 slots, 0 to 19, one per parameter in declaration order.
                Dim ptypes(19) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(Date), 2)
                ptypes.SetValue(GetType(Date), 3)
                ptypes.SetValue(GetType(String), 4)
                ptypes.SetValue(GetType(Double), 5)
                ptypes.SetValue(GetType(Int32), 6)
                ptypes.SetValue(GetType(Double), 7)
                ptypes.SetValue(GetType(Date), 8)
                ptypes.SetValue(GetType(Double), 9)
                ptypes.SetValue(GetType(Double), 10)
                ptypes.SetValue(GetType(Date), 11)
                ptypes.SetValue(GetType(Int32), 12)
                ptypes.SetValue(GetType(String), 13)
                ptypes.SetValue(GetType(String).MakeByRefType, 14)
                ptypes.SetValue(GetType(String).MakeByRefType, 15)
                ptypes.SetValue(GetType(Int32), 16)
                ptypes.SetValue(GetType(String), 17)
                ptypes.SetValue(GetType(Int32), 18)
                ptypes.SetValue(assmERBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.enuEinReStatus"), 19)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("erzeugeERundBuchung", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = Rechnungsnummer
                pParam(1) = Lieferantenkuerzl
                pParam(2) = Rechnungsdatum
                pParam(3) = Eingangsdatum
                pParam(4) = Rechnungsbetreff
                pParam(5) = Nettobetrag
                pParam(6) = MwStSatz
                pParam(7) = MwSt
                pParam(8) = Nettofaelligkeit
                pParam(9) = SkontoProzent
                pParam(10) = SkontoBetrag
                pParam(11) = SkontoDatum
                pParam(12) = Abteilung
                pParam(13) = BestellNr
                pParam(14) = Fehler
                pParam(15) = sParam
                pParam(16) = iKontoNr
                pParam(17) = KstKtr
                pParam(18) = KoArt
                ' Same integer crossing as in setZahlstatus.
                pParam(19) = CInt(Rechnungsstatus)

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(14)
                sParam = pParam(15)
                erzeugeERundBuchung = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Takes no arguments and returns nothing; failures show only in the log.
        ''' </summary>
        Public Sub showERBzupruefendeERs()
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Void showERBzupruefendeERs()")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(-1) As Type

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("showERBzupruefendeERs", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Rechnungsdatum as String and Nettobetrag as Decimal, with only Fehler ByRef, select the
        ''' module's seven-parameter erzeugeERundBuchung instead of the twenty-parameter one.
        ''' </summary>
        Public Function erzeugeERundBuchung(ByVal Rechnungsnummer As String, ByVal Lieferantenkuerzl As String, ByVal Rechnungsdatum As String, ByVal Rechnungsbetreff As String, ByVal Nettobetrag As Decimal, ByVal BestellNr As String, ByRef Fehler As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean erzeugeERundBuchung(System.String, System.String, System.String, System.String, System.Decimal, System.String, System.String ByRef)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(6) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(String), 2)
                ptypes.SetValue(GetType(String), 3)
                ptypes.SetValue(GetType(Decimal), 4)
                ptypes.SetValue(GetType(String), 5)
                ptypes.SetValue(GetType(String).MakeByRefType, 6)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("erzeugeERundBuchung", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = Rechnungsnummer
                pParam(1) = Lieferantenkuerzl
                pParam(2) = Rechnungsdatum
                pParam(3) = Rechnungsbetreff
                pParam(4) = Nettobetrag
                pParam(5) = BestellNr
                pParam(6) = Fehler

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(6)
                erzeugeERundBuchung = retValue


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

#Region "V 3,5,5081,18"

        ''' <summary>
        ''' sParam is ByVal here and a plain String in the lookup, so it goes to the module but is
        ''' not read back; only Fehler at slot 3 is copied back.
        ''' </summary>
        Public Sub callEinRechBuch(ByVal iVorgangsArt As enuVorgangsart, ByVal sVorgang As String, ByVal Modal As Boolean, ByRef Fehler As String, ByVal sParam As String)
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Void callEinRechBuch(enuVorgangsart, System.String, Boolean, System.String ByRef, System.String)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(4) As Type
                ' The module's enuVorgangsart is nested in its clsERBuch, so the reflection name
                ' joins the two with the '+' separator used for nested types.
                ptypes.SetValue(assmERBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch+enuVorgangsart"), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(Boolean), 2)
                ptypes.SetValue(GetType(String).MakeByRefType, 3)
                ptypes.SetValue(GetType(String), 4)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("callEinRechBuch", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = CInt(iVorgangsArt)
                pParam(1) = sVorgang
                pParam(2) = Modal
                pParam(3) = Fehler
                pParam(4) = sParam

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                Fehler = pParam(3)


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Returns the module's String result. On any error the Catch only logs, so the function
        ''' returns its default value, Nothing.
        ''' </summary>
        Public Function callEinRechBuch(ByVal iVorgangsArt As enuVorgangsart, ByVal sVorgang As String) As String
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "System.String callEinRechBuch(enuVorgangsart, System.String)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(1) As Type
                ptypes.SetValue(assmERBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch+enuVorgangsart"), 0)
                ptypes.SetValue(GetType(String), 1)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("callEinRechBuch", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = CInt(iVorgangsArt)
                pParam(1) = sVorgang

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                callEinRechBuch = retValue

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' The lookup uses String() for the third parameter, so the module overload must take a
        ''' String array; Rechnungsnummern is passed through as is, including Nothing.
        ''' </summary>
        Public Sub callEinRechBuch(ByVal BestellNummer As String, ByVal Lieferant As String, ByVal Rechnungsnummern() As String)
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Void callEinRechBuch(System.String, System.String, System.String[])")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(2) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)
                ptypes.SetValue(GetType(String()), 2)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("callEinRechBuch", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = BestellNummer
                pParam(1) = Lieferant
                pParam(2) = Rechnungsnummern

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' GetMethod tells this overload apart from the (enuVorgangsart, String) function only by
        ''' the type of the first parameter.
        ''' </summary>
        Public Sub callEinRechBuch(ByVal Bestellnunmmer As String, ByVal Lieferant As String)
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Void callEinRechBuch(System.String, System.String)")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(1) As Type
                ptypes.SetValue(GetType(String), 0)
                ptypes.SetValue(GetType(String), 1)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("callEinRechBuch", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = Bestellnunmmer
                pParam(1) = Lieferant

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)

            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub


        ''' <summary>
        ''' Kopfdaten is a wrapper; its oUglRechKopfdaten holds the module's own UglRechKopfdaten
        ''' object, which is what the module method expects. A Nothing Kopfdaten throws on that
        ''' access and yields False.
        ''' </summary>
        Public Function UglRechImport(ByVal Kopfdaten As UglRechKopfdaten, ByVal BestellNrs() As String) As Boolean
            Try

                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "Boolean UglRechImport(ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechKopfdaten, System.String[])")

                If IsNothing(oERBuch) Then Throw New Exception("Object ERBuch Connector is nothing.")

                Dim ptypes(1) As Type
                ptypes.SetValue(Me.assmERBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechKopfdaten"), 0)
                ptypes.SetValue(GetType(String()), 1)

                Dim pInfo As MethodInfo
                pInfo = oTypeERBuch.GetMethod("UglRechImport", ptypes)
                Dim pParam(pInfo.GetParameters.Length - 1) As Object

                pParam(0) = Kopfdaten.oUglRechKopfdaten
                pParam(1) = BestellNrs

                Dim retValue As Object = pInfo.Invoke(oERBuch, pParam)

                UglRechImport = retValue

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ERBuch Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

#End Region

#End Region

#Region " Ereignisroutinen "

        ''' <summary>
        ''' Target of the delegate built in initObject. The event reaches this class's listeners
        ''' first and is logged afterwards, so a listener that throws skips the log line.
        ''' </summary>
        Private Sub _FiBuUebergabeGeloescht(ByVal pkER As Integer, ByVal ID As String, ByVal Benutzer As String, ByVal Zeitstempel As Date)
            RaiseEvent FiBuUebergabeGeloescht(pkER, ID, Benutzer, Zeitstempel)
            clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "FiBuUebergabeGeloeschtEventHandler FiBuUebergabeGeloescht")
        End Sub

        ''' <summary>
        ''' Same pattern for the Closed event.
        ''' </summary>
        Private Sub _Closed()
            RaiseEvent Closed()
            clsConnectorBasis.LogFunction("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", "ClosedEventHandler Closed")
        End Sub

#End Region

#Region "IDisposable Support"

        ''' <summary>
        ''' Any exception from DisposeERBuch, such as a failed handler removal, is logged and
        ''' swallowed, and oERBuch may then stay set.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose

            Try
                DisposeERBuch()

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", , MessageBoxIcon.Error)
            End Try
        End Sub

#End Region


#Region "Private Methoden"

        ''' <summary>
        ''' Stores the three settings and hands them to clsBnNETErrorLog.Init, so later log entries
        ''' use this application path and login.
        ''' </summary>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten

            clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

            Return True

        End Function

        ''' <summary>
        ''' Copies of the last settings handed to InitErrorLog.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String

        ''' <summary>
        ''' Runs in every Init overload before the module's Init. It saves the current cursor and
        ''' restores it in Finally, so the wait cursor set by the calling Init stays until that
        ''' Init's own Finally.
        ''' </summary>
        Private Function initERBuch(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

            Dim cur As Cursor
            cur = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
            Try

                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then

                    ' Creates and hooks the module object only when none exists yet; otherwise
                    ' initObject returns True at once.
                    Return initObject()

                Else
                    Return False
                End If

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initERBuch.", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = cur
            End Try
        End Function

        ''' <summary>
        ''' Returns at once when an instance already exists, so repeated Init calls never create a
        ''' second module object or attach the event handlers twice. An object handed to the
        ''' wrapping constructor also takes this early return; its events are hooked there.
        ''' </summary>
        Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
            If Not IsNothing(oERBuch) Then Return True

            Try
                If oTypeArraySubClass Is Nothing Then
                    ' Uses the module class's public parameterless constructor.
                    oERBuch = assmERBuch.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch")
                Else
                    ' With arguments, CreateInstance looks for a constructor whose parameters fit
                    ' the values in oTypeArraySubClass.
                    oERBuch = assmERBuch.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.clsERBuch", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If

                'An Events binden 

                Dim pEvent As EventInfo
                Dim oDelegate As [Delegate]


                ' GetEvent returns Nothing if the module has no such event; the next line then
                ' throws, and the Catch clears oERBuch.
                pEvent = oTypeERBuch.GetEvent("FiBuUebergabeGeloescht")
                ' Binds by method name to this instance's private handler; the handler's parameter
                ' list must match the module event's delegate type, or CreateDelegate throws.
                oDelegate = [Delegate].CreateDelegate(pEvent.EventHandlerType, Me, "_FiBuUebergabeGeloescht")
                pEvent.AddEventHandler(oERBuch, oDelegate)

                pEvent = oTypeERBuch.GetEvent("Closed")
                oDelegate = [Delegate].CreateDelegate(pEvent.EventHandlerType, Me, "_Closed")
                pEvent.AddEventHandler(oERBuch, oDelegate)

                Return True

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der ERBuch-init.", , MessageBoxIcon.Error)
                ' Cleared so the next Init tries creation again instead of returning True early
                ' for an object that is only partly hooked.
                oERBuch = Nothing
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Order matters: handlers are removed while oERBuch still points at the module object,
        ''' then the module's Dispose runs, then the reference is dropped.
        ''' </summary>
        Private Sub DisposeERBuch()

            If IsNothing(oERBuch) Then Return

            Dim pEvent As EventInfo
            Dim oDelegate As [Delegate]


            pEvent = oTypeERBuch.GetEvent("FiBuUebergabeGeloescht")
            ' A freshly built delegate is enough for removal, since delegates compare equal when
            ' their target and method match.
            oDelegate = [Delegate].CreateDelegate(pEvent.EventHandlerType, Me, "_FiBuUebergabeGeloescht")
            pEvent.RemoveEventHandler(oERBuch, oDelegate)

            pEvent = oTypeERBuch.GetEvent("Closed")
            oDelegate = [Delegate].CreateDelegate(pEvent.EventHandlerType, Me, "_Closed")
            pEvent.RemoveEventHandler(oERBuch, oDelegate)

            '' Object löschen:
            _Dispose()
            ' With the reference gone, the next Init creates and hooks a new module object.
            oERBuch = Nothing

        End Sub

#End Region

    End Class
End Namespace
