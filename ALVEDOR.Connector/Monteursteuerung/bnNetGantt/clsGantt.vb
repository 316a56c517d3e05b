' Wraps the Gantt scheduling module, which is loaded at runtime from bnNetGantt.dll, behind a
' class whose public methods mirror the module's own. Each method finds the module method by name
' and exact parameter types, fills an argument array and invokes it on the held instance oGantt.
' It then copies any ByRef results back to the caller and unboxes the Boolean result. An Init
' overload or the wrapping constructor must run first so that oGantt exists; until then every call
' logs an error and returns False. Exceptions are logged, never rethrown, so False means either
' the module's answer or a failure, and Dispose releases the module instance.
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Monteursteuerung.bnNetGanttSrv
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog
Imports ALVEDOR.Connector.clsConnectorBasis


Namespace Monteursteuerung.bnNetGantt
    Partial Public Class clsGantt
        Implements IDisposable


#Region "Declarations"
        ''' <summary>
        ''' Shared, so the assembly is loaded once per process and reused by every wrapper instance.
        ''' If loading fails the property logs the error and returns Nothing, and the next access
        ''' tries to load again.
        ''' </summary>
        Private Shared _assmGantt As System.Reflection.Assembly
        Private ReadOnly Property assmGantt() As System.Reflection.Assembly
            Get
                Try
                    If _assmGantt Is Nothing Then
                        ' The bin path is joined without adding a separator, so getBinPath must
                        ' already end with one.
                        Dim sAssembly As String = clsConnectorBasis.getBinPath & "bnNetGantt.dll"
                        _assmGantt = System.Reflection.Assembly.LoadFrom(sAssembly)
                    End If
                    Return _assmGantt
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Gantt im Connector")
                    Return Nothing
                End Try
            End Get
        End Property


        ''' <summary>
        ''' Cached per instance, unlike the assembly. If assmGantt is Nothing, the GetType call
        ''' throws, the error is logged and Nothing is returned; callers then fail on their own
        ''' lookups and return False through their handlers.
        ''' </summary>
        Private _oTypeGantt As Type
        Private ReadOnly Property oTypeGantt() As Type
            Get
                Try
                    If _oTypeGantt Is Nothing Then
                        _oTypeGantt = assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt")
                    End If
                    Return _oTypeGantt
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Only the integer value of this enum crosses to the module (callers pass CInt), e.g.
        ''' Benutzerkalender travels as 2, so the numbers must match the module's enum member by
        ''' member.
        ''' </summary>
        Public Enum enuBenMonstrg
            Monteursteuerung = 1
            Benutzerkalender = 2
        End Enum
        ''' <summary>
        ''' Sent to the first ShowListe overload as an integer, e.g. Geraet arrives as 5, so this
        ''' numbering must line up with the module's enum.
        ''' </summary>
        Public Enum enuBenMonstrgListe
            Projekt = 1
            Regie = 2
            Wartung = 3
            Adresse = 4
            Geraet = 5
            unerledigteTermine = 6
        End Enum


        ''' <summary>
        ''' The module's clsGantt instance that every call is invoked on. It is typed Object because
        ''' its type exists only in the loaded assembly. The wrapping constructor or initObject sets
        ''' it, and DisposeGantt clears it.
        ''' </summary>
        Public oGantt As Object = Nothing

        '++++ zur Übergabe von Parameter vom und zum Superuser ++++
        Private mAppPath As String
        ''' <summary>
        ''' These three hold the values last handed to InitErrorLog by an Init overload.
        ''' </summary>
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String
#End Region

#Region "Konstruktor, Destruktor"
        ''' <summary>
        ''' Leaves oGantt empty; an Init overload must run before any other method, because Init is
        ''' what creates the module instance.
        ''' </summary>
        Public Sub New()
        End Sub


        ''' <summary>
        ''' Wraps an existing module object; the enumDummy argument only distinguishes this overload
        ''' from the others. Reading oTypeGantt loads the assembly and resolves the type during
        ''' construction, so a load failure is logged at once. Because oGantt is then already set, a
        ''' later Init reuses this object instead of creating a new one.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            Try
                oGantt = oObject
                Dim o As Type = oTypeGantt
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
            End Try
        End Sub


#End Region

#Region "ShowListe"

        ''' <summary>
        ''' Forwards to the module's ShowListe(Boolean, enuBenMonstrgListe, String) and returns its
        ''' Boolean. Any failure, including a missing module instance, is logged and yields False.
        ''' </summary>
        Public Function ShowListe(ByVal bModal As Boolean, ByVal Vorgang As enuBenMonstrgListe, ByVal VorgangsNummer As String) As Boolean
            Try
                ' The wait cursor is set before the work and set to the default cursor in Finally
                ' whatever the outcome; the cursor from before the call is not restored.
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean ShowListe(Boolean, enuBenMonstrgListe, System.String)")
                ' Turning a missing instance into an exception routes it into the same
                ' log-and-return-False path as every other failure.
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++
                Dim oAnyParams(2) As System.Type
                oAnyParams.SetValue(GetType(System.Boolean), 0)
                ' Reflection names nested types with '+', so this resolves the module's own enum,
                ' which the lookup needs to match the parameter exactly. If the name does not
                ' resolve, the slot holds Nothing and GetMethod throws, which ends in the Catch.
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt+enuBenMonstrgListe"), 1)
                oAnyParams.SetValue(GetType(System.String), 2)

                ' GetMethod matches the name and the exact parameter types. If the module has no
                ' such overload it returns Nothing, the next line throws a NullReferenceException,
                ' and the method logs it and returns False.
                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("ShowListe", oAnyParams)
                ' The argument array is sized from the found method's own parameter list, so it
                ' always has the length Invoke expects.
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = bModal
                ' The local enum is a different type from the module's, so only its integer value
                ' is passed, e.g. Wartung goes across as 3.
                Args(1) = CInt(Vorgang)
                Args(2) = VorgangsNummer
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                ' DirectCast unboxes the module's return value; a non-Boolean result would throw
                ' InvalidCastException and end in the Catch as False.
                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function


        ''' <summary>
        ''' Same lookup, invoke and error pattern, with a date range and a user abbreviation. Both
        ''' dates are passed as given, and no order between them is checked here.
        ''' </summary>
        Public Function ShowListe(ByVal bModal As Boolean, ByVal startdate As Date, ByVal enddate As Date, ByVal Benutzerkürzel As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean ShowListe(Boolean, System.DateTime, System.DateTime, System.String)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++
                Dim oAnyParams(3) As System.Type
                oAnyParams.SetValue(GetType(System.Boolean), 0)
                oAnyParams.SetValue(GetType(System.DateTime), 1)
                oAnyParams.SetValue(GetType(System.DateTime), 2)
                oAnyParams.SetValue(GetType(System.String), 3)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("ShowListe", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = bModal
                Args(1) = startdate
                Args(2) = enddate
                Args(3) = Benutzerkürzel
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function
        ''' <summary>
        ''' Differs from the other ShowListe overloads by the ByRef Count. MakeByRefType makes
        ''' GetMethod match the Int32 ByRef parameter, and the module's value is read back from the
        ''' argument array after Invoke. If the call fails before Invoke returns, Count keeps the
        ''' caller's value.
        ''' </summary>
        Public Function ShowListe(ByVal Benutzerkürzel As String, ByVal startdate As Date, ByVal enddate As Date, ByRef Count As Integer) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean ShowListe(System.String, System.DateTime, System.DateTime, Int32 ByRef)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++
                Dim oAnyParams(3) As System.Type
                oAnyParams.SetValue(GetType(System.String), 0)
                oAnyParams.SetValue(GetType(System.DateTime), 1)
                oAnyParams.SetValue(GetType(System.DateTime), 2)
                oAnyParams.SetValue(GetType(System.Int32).MakeByRefType(), 3)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("ShowListe", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = Benutzerkürzel
                Args(1) = startdate
                Args(2) = enddate
                Args(3) = Count
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                ' Invoke writes the module's result only into Args(3) and leaves the caller's
                ' variable untouched, so this copy is what updates Count.
                Count = CInt(Args(3))
                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function

#End Region

#Region "ShowKalender"

        ''' <summary>
        ''' Forwards to the module's ShowKalender(Boolean, enuBenMonstrg), with Art sent as its
        ''' integer, e.g. Monteursteuerung as 1.
        ''' </summary>
        Public Function ShowKalender(ByVal bModal As Boolean, ByVal Art As enuBenMonstrg) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean ShowKalender(Boolean, enuBenMonstrg)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++

                Dim oAnyParams(1) As System.Type
                oAnyParams.SetValue(GetType(System.Boolean), 0)
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt+enuBenMonstrg"), 1)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("ShowKalender", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = bModal
                Args(1) = CInt(Art)
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                Return DirectCast(objRet, Boolean)


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function
        ''' <summary>
        ''' The string sits before the enum here, and oAnyParams must list the types in exactly the
        ''' module overload's order for GetMethod to find it.
        ''' </summary>
        Public Function ShowKalender(ByVal bModal As Boolean, ByVal BenutzerKuerzel As String, ByVal Art As enuBenMonstrg) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean ShowKalender(Boolean, System.String, enuBenMonstrg)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++

                Dim oAnyParams(2) As System.Type
                oAnyParams.SetValue(GetType(System.Boolean), 0)
                oAnyParams.SetValue(GetType(System.String), 1)
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt+enuBenMonstrg"), 2)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("ShowKalender", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = bModal
                Args(1) = BenutzerKuerzel
                Args(2) = CInt(Art)
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                Return DirectCast(objRet, Boolean)


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function
        ''' <summary>
        ''' Looks up ShowKalenderEXE, a module method of its own that takes the same parameter types
        ''' as the first ShowKalender overload.
        ''' </summary>
        Public Function ShowKalenderEXE(ByVal bModal As Boolean, ByVal Art As enuBenMonstrg) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean ShowKalenderEXE(Boolean, enuBenMonstrg)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++

                Dim oAnyParams(1) As System.Type
                oAnyParams.SetValue(GetType(System.Boolean), 0)
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt+enuBenMonstrg"), 1)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("ShowKalenderEXE", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = bModal
                Args(1) = CInt(Art)
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                Return DirectCast(objRet, Boolean)


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function
#End Region

#Region "Infocenter"

        ''' <summary>
        ''' Exchanges a clsArraySort array with the module. Each local clsArraySort is a wrapper
        ''' whose oArraySort holds the module-side object. The wrappers are unwrapped into a new
        ''' array of the module's element type before the call, and the returned array is wrapped
        ''' again afterwards. If arrSerie is Nothing, reading its Length throws, so False is
        ''' returned and arrSerie stays unchanged.
        ''' </summary>
        Public Function SerieInfocenter(ByVal Benutzerkuerzel As String, ByVal Firstdate As Date, ByVal LastDate As Date, ByRef arrSerie() As clsArraySort, ByVal skategorien As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean SerieInfocenter(System.String, System.DateTime, System.DateTime, ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort[] ByRef, System.String)")

                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++

                Dim oAnyParams(4) As System.Type
                oAnyParams.SetValue(GetType(System.String), 0)
                oAnyParams.SetValue(GetType(System.DateTime), 1)
                oAnyParams.SetValue(GetType(System.DateTime), 2)
                ' Appending [] to the type name yields the module's array type, and MakeByRefType
                ' matches the ByRef parameter; the lookup needs both to find the overload.
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort[]").MakeByRefType, 3) ' IN OUT
                oAnyParams.SetValue(GetType(System.String), 4)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("SerieInfocenter", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = Benutzerkuerzel
                Args(1) = Firstdate
                Args(2) = LastDate
                '++++++++++++++
                Dim oArraySort As System.Type = assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort")

                'Kopie von arrSerie anlegen und für die einzelnen Elemente die Objekte erzeugen
                Dim oArrKopie As Object = Array.CreateInstance(oArraySort, arrSerie.Length())
                Dim oArrSortElement As Object
                ' The module parameter accepts only an array of its own element type, so the local
                ' wrappers cannot be passed as they are. Each wrapper's oArraySort fills the same
                ' index of the copy, and an empty arrSerie gives an empty copy.
                For i = 0 To arrSerie.Length() - 1
                    oArrSortElement = arrSerie(i).oArraySort
                    ' SetValue is resolved late-bound on the Object variable, and it throws if an
                    ' oArraySort is not an instance of the module's clsArraySort.
                    oArrKopie.SetValue(oArrSortElement, i)
                Next
                ' The copy, not arrSerie, goes into the argument array, and through the ByRef
                ' parameter the module may hand back a different array altogether.
                Args(3) = oArrKopie
                Args(4) = skategorien
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                ' Invoke writes the module's array back into Args(3); each element comes back wrapped.
                ReDim arrSerie(Args(3).Length - 1)
                ' ReDim replaces arrSerie by a new array sized to the module's result, so three
                ' entries in and five out gives five fresh wrappers, and an empty result gives an
                ' empty arrSerie. Args(3) is typed Object, so its Length and indexer are resolved
                ' late-bound.
                For i = 0 To arrSerie.Length - 1 : arrSerie(i) = New clsArraySort(Args(3)(i), enumDummy.dummy) : Next
                Return DirectCast(objRet, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Same exchange as the overload above, with a date as the fifth argument instead of the
        ''' category string. The two overloads differ only in the type of that fifth parameter,
        ''' which is what GetMethod selects on.
        ''' </summary>
        Public Function SerieInfocenter(ByVal Benutzerkuerzel As String, ByVal Firstdate As Date, ByVal LastDate As Date, ByRef arrSerie() As clsArraySort, ByVal Wiedervorlagedatum As Date) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean SerieInfocenter(System.String, System.DateTime, System.DateTime, ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort[] ByRef, System.DateTime)")

                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++

                Dim oAnyParams(4) As System.Type
                oAnyParams.SetValue(GetType(System.String), 0)
                oAnyParams.SetValue(GetType(System.DateTime), 1)
                oAnyParams.SetValue(GetType(System.DateTime), 2)
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort[]").MakeByRefType, 3) ' IN OUT
                oAnyParams.SetValue(GetType(System.DateTime), 4)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("SerieInfocenter", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = Benutzerkuerzel
                Args(1) = Firstdate
                Args(2) = LastDate
                '++++++++++++++
                Dim oArraySort As System.Type = assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort")

                'Kopie von arrSerie anlegen und für die einzelnen Elemente die Objekte erzeugen
                Dim oArrKopie As Object = Array.CreateInstance(oArraySort, arrSerie.Length())
                Dim oArrSortElement As Object
                For i = 0 To arrSerie.Length() - 1
                    oArrSortElement = arrSerie(i).oArraySort
                    oArrKopie.SetValue(oArrSortElement, i)
                Next
                Args(3) = oArrKopie
                Args(4) = Wiedervorlagedatum
                ' If Invoke or the reading of Args(3) throws, the Catch returns False and arrSerie
                ' still holds the caller's wrappers, because it is replaced only after the
                ' module's array has been read.
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                ' Invoke writes the module's array back into Args(3); each element comes back wrapped.
                ReDim arrSerie(Args(3).Length - 1)
                For i = 0 To arrSerie.Length - 1 : arrSerie(i) = New clsArraySort(Args(3)(i), enumDummy.dummy) : Next
                Return DirectCast(objRet, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

#End Region

#Region "Detailansicht eines Termins"

        ''' <summary>
        ''' Forwards the ID as Int32 to the module's ShowDetailansicht; no range check on the ID is
        ''' made here.
        ''' </summary>
        Public Function ShowDetailansicht(ByVal bModal As Boolean, ByVal ID As Integer) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean ShowDetailansicht(Boolean, Int32)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++

                Dim oAnyParams(1) As System.Type
                oAnyParams.SetValue(GetType(System.Boolean), 0)
                oAnyParams.SetValue(GetType(System.Int32), 1)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("ShowDetailansicht", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = bModal
                Args(1) = ID
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function
#End Region


#Region "erstellt/öffnet Termin"
        ''' <summary>
        ''' clsTermin comes from the compile-time reference to bnNetGanttSrv, not from the loaded
        ''' module, so it is passed directly without wrapping. GetMethod finds the module overload
        ''' only if that overload uses this same type.
        ''' </summary>
        Public Function NeuerTermin(ByRef ObjTermin As clsTermin, ByVal Art As enuBenMonstrg) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean NeuerTermin(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin ByRef, enuBenMonstrg)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++

                Dim oAnyParams(1) As System.Type
                oAnyParams.SetValue(GetType(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin).MakeByRefType, 0) ' IN OUT
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt+enuBenMonstrg"), 1)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("NeuerTermin", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = ObjTermin
                Args(1) = CInt(Art)
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)

                ' Copying Args(0) back lets the module hand out a new or filled clsTermin through
                ' the ByRef parameter, even when the caller passed Nothing. Without the copy the
                ' caller would keep its old reference, and DirectCast throws if the module stored
                ' another type.
                ObjTermin = DirectCast(Args(0), ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin)

                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function
        ''' <summary>
        ''' Like NeuerTermin, with a participant string as the third parameter; the ByRef termin is
        ''' read back from Args(0) in the same way.
        ''' </summary>
        Public Function NeuerTerminMitTeilnehmer(ByRef ObjTermin As clsTermin, ByVal Art As enuBenMonstrg, ByVal sTeilnehmer As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean NeuerTerminMitTeilnehmer(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin ByRef, enuBenMonstrg)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++
                Dim oAnyParams(2) As System.Type
                oAnyParams.SetValue(GetType(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin).MakeByRefType, 0) ' IN OUT
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt+enuBenMonstrg"), 1)
                oAnyParams.SetValue(GetType(System.String), 2)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("NeuerTerminMitTeilnehmer", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = ObjTermin
                Args(1) = CInt(Art)
                Args(2) = sTeilnehmer
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)

                ObjTermin = DirectCast(Args(0), ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin)

                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function


        ''' <summary>
        ''' Same ByRef round trip as NeuerTermin, made against the module's OeffneTermin.
        ''' </summary>
        Public Function OeffneTermin(ByRef ObjTermin As clsTermin, ByVal Art As enuBenMonstrg) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean OeffneTermin(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin ByRef, enuBenMonstrg)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++

                Dim oAnyParams(1) As System.Type
                oAnyParams.SetValue(GetType(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin).MakeByRefType, 0) ' IN OUT
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt+enuBenMonstrg"), 1)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("OeffneTermin", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = ObjTermin
                Args(1) = CInt(Art)
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)

                ObjTermin = DirectCast(Args(0), ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin)

                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function

        ''' <summary>
        ''' The transaction number sits between the termin and the enum, and oAnyParams follows that
        ''' order so the lookup matches the module overload.
        ''' </summary>
        Public Function TerminezumVorgang(ByRef ObjTermin As clsTermin, ByVal Vorgangsnummer As String, ByVal Art As enuBenMonstrg) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean TerminezumVorgang(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin ByRef, System.String, enuBenMonstrg)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++
                Dim oAnyParams(2) As System.Type
                oAnyParams.SetValue(GetType(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin).MakeByRefType, 0) ' IN OUT
                oAnyParams.SetValue(GetType(System.String), 1)
                oAnyParams.SetValue(assmGantt.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt+enuBenMonstrg"), 2)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("TerminezumVorgang", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = ObjTermin
                Args(1) = Vorgangsnummer
                Args(2) = CInt(Art)
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)

                ObjTermin = DirectCast(Args(0), ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin)

                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function
#End Region

#Region "Auswahlcombo Monteur"

        ''' <summary>
        ''' Hands a clsUsers object to the module by reference and takes back whatever the module
        ''' leaves in Args(0). sCaption defaults to an empty string and is always sent, so the
        ''' two-parameter module overload is always the one looked up.
        ''' </summary>
        Public Function ShowMonteurauswahl(ByRef Personal As clsUsers, Optional sCaption As String = "") As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean ShowMonteurauswahl(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsUsers ByRef)")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++
                Dim oAnyParams(1) As System.Type
                oAnyParams.SetValue(GetType(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsUsers).MakeByRefType, 0) ' IN OUT
                oAnyParams.SetValue(GetType(System.String), 1)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("ShowMonteurauswahl", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = Personal
                Args(1) = sCaption
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)

                Personal = DirectCast(Args(0), ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsUsers)

                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Function
#End Region

#Region "Init-Overload-Funktionen (zu KWPAP_SuperUser_Construction_Overloads)"

        ''' <summary>
        ''' Prepares the connector before forwarding oInit: initGantt sets up the error log and
        ''' creates the module instance if none is held. initGantt takes its values from the shared
        ''' AppPath, LoginInfo and EigeneGrundDaten members of clsBnNETInit. If preparation fails,
        ''' False is returned without calling the module.
        ''' </summary>
        Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
                If Not initGantt(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False
                '++++++++++++++++++

                Dim oAnyParams(0) As System.Type
                oAnyParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("Init", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = oInit
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                Return DirectCast(objRet, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Like the overload above, plus a ByRef string that the module may change. Its new value
        ''' is read from Args(1) after Invoke, and if initGantt fails sParam keeps its value.
        ''' </summary>
        Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
                If Not initGantt(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False
                '++++++++++++++++++

                Dim oAnyParams(1) As System.Type
                oAnyParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
                oAnyParams.SetValue(GetType(System.String).MakeByRefType, 1)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("Init", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = oInit
                Args(1) = sParam
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                sParam = CStr(Args(1))

                Return DirectCast(objRet, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' The three values are used twice: first for the connector's own error log and instance
        ''' setup, then as the arguments to the module's Init.
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean Init(System.String, System.String, Boolean)")
                If Not initGantt(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
                '++++++++++++++++++

                Dim oAnyParams(2) As System.Type
                oAnyParams.SetValue(GetType(System.String), 0)
                oAnyParams.SetValue(GetType(System.String), 1)
                oAnyParams.SetValue(GetType(System.Boolean), 2)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("Init", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = sAppPath
                Args(1) = sLoginInfo
                Args(2) = bEigeneGrundDaten
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                Return DirectCast(objRet, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Four-parameter form; sParam goes in through Args(3) and its changed value is read back
        ''' from the same slot.
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
                If Not initGantt(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
                '++++++++++++++++++

                Dim oAnyParams(3) As System.Type
                oAnyParams.SetValue(GetType(System.String), 0)
                oAnyParams.SetValue(GetType(System.String), 1)
                oAnyParams.SetValue(GetType(System.Boolean), 2)
                oAnyParams.SetValue(GetType(System.String).MakeByRefType, 3)

                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("Init", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Args(0) = sAppPath
                Args(1) = sLoginInfo
                Args(2) = bEigeneGrundDaten
                Args(3) = sParam
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)
                sParam = CStr(Args(3))

                Return DirectCast(objRet, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

#End Region

#Region "Dispose"

        ''' <summary>
        ''' Invokes the module's parameterless Dispose on oGantt but leaves oGantt set; DisposeGantt
        ''' clears it afterwards. Failures, including a missing instance, are only logged.
        ''' </summary>
        Public Sub _Dispose()
            Try
                Cursor.Current = Cursors.WaitCursor
                Call LogFunction("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", "Void Dispose()")
                If IsNothing(oGantt) Then Throw New Exception("Object Gantt Connector is nothing.")
                '++++++++++++++++++
                Dim oAnyParams(-1) As System.Type

                ' oAnyParams was declared with upper bound -1, an empty Type array, so GetMethod
                ' selects the Dispose overload that takes no parameters.
                Dim MethIfc As System.Reflection.MethodInfo = oTypeGantt.GetMethod("Dispose", oAnyParams)
                Dim Args(MethIfc.GetParameters().Length - 1) As Object
                Dim objRet As Object = MethIfc.Invoke(oGantt, Args)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Gantt Connector")
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' DisposeGantt acts only while oGantt is set and clears it afterwards, so a second Dispose
        ''' does nothing.
        ''' </summary>
        Public Sub Dispose() Implements System.IDisposable.Dispose
            Try
                DisposeGantt()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
            End Try
        End Sub

#End Region

#Region "Hilfsroutinen"
        ''' <summary>
        ''' Stores the values in the fields and initializes the shared error log with them, so later
        ''' connector failures are logged under this configuration. It returns True unconditionally,
        ''' which leaves initObject to decide the result of initGantt.
        ''' </summary>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            '###nur für isrv init connector### ErrorLogs
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten
            'ErrorLog geht schon an der Connector-Assemby
            clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
            Return True
        End Function
        ''' <summary>
        ''' The error log is set up before the module instance is created, so a failure while
        ''' creating it is already logged with the new configuration. The entry cursor is saved and
        ''' restored here, but the calling Init sets the default cursor again in its own Finally.
        ''' </summary>
        Private Function initGantt(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

            Dim crsCursor As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            Try

                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then '###nur für connectoren### ErrorLogs
                    Return initObject()
                Else
                    Return False
                End If

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initGantt.")
                Return False
            Finally
                Cursor.Current = crsCursor
            End Try

        End Function
        ''' <summary>
        ''' Returns True at once if oGantt already exists, so repeated Init calls and the wrapping
        ''' constructor share one module instance. Otherwise it creates the module's clsGantt by
        ''' name, using the default constructor, or using oTypeArraySubClass as constructor
        ''' arguments when that is given.
        ''' </summary>
        Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
            If Not IsNothing(oGantt) Then
                Return True
            End If

            Try
                If oTypeArraySubClass Is Nothing Then
                    oGantt = assmGantt.CreateInstance("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt")
                Else
                    ' Uses case-sensitive type lookup, the CreateInstance binding flag, the
                    ' default binder, no culture and no activation attributes.
                    oGantt = assmGantt.CreateInstance("ALVEDOR.Monteursteuerung.bnNetGantt.clsGantt", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If

                Return True
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Gantt-init.")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Calls the module's Dispose only while an instance is held, then drops the reference so
        ''' that a later Init creates a fresh instance.
        ''' </summary>
        Private Sub DisposeGantt()
            If Not IsNothing(oGantt) Then
                _Dispose()
                oGantt = Nothing
            End If
        End Sub
#End Region

    End Class
End Namespace
