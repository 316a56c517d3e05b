' Forwards a fixed set of calls, each looked up by name and exact parameter types, to an inner
' object whose type comes from an assembly loaded at runtime. The assembly is cached for all
' instances and the type per instance, both on first use. The inner object comes either from the
' constructor that wraps an existing object or from an Init overload. Init goes through
' initPersVerwaltung, which sets up the error log and then calls initObject to create the object;
' every other forwarder needs that object and fails with a logged error before it exists. Each
' forwarder logs its own signature through clsConnectorBasis.LogFunction and shows the wait cursor
' while it runs, and Dispose hands the inner object its own Dispose and then drops the reference.
Imports System.Runtime.InteropServices
Imports ALVEDOR.Basics.bnNETBasis

Namespace Verwaltung.Personal
''' <summary>
''' Wraps an instance of ALVEDOR.Verwaltung.Personal.clsPersVerwaltung from bnNetPersonal.dll, which
''' is loaded at runtime, and forwards each call by reflection. Failures are written to
''' clsBnNETErrorLog and are not passed on to the caller, so a failed call looks like a normal
''' return value.
''' </summary>
Public Class clsPersVerwaltung
    Implements IDisposable

    ''' <summary>
    ''' The inner object that every forwarder invokes on. It is set either by the wrapping
    ''' constructor or by initObject and stays Nothing until then. DisposePersVerwaltung sets it
    ''' back to Nothing, after which an Init call creates a new one.
    ''' </summary>
    Public oPersVerwaltung As Object = Nothing

    ''' <summary>
    ''' Shared by all wrapper instances, so after the first successful load the file is not loaded
    ''' again in this process.
    ''' </summary>
    Private Shared _assmPersVerwaltung As Reflection.Assembly
    Private ReadOnly Property assmPersVerwaltung() As Reflection.Assembly
        Get
            Try
                If _assmPersVerwaltung Is Nothing Then
                    ' The file name is appended with no separator, so getBinPath must return a
                    ' path that already ends in one.
                    Dim sAssemblyName As String = clsConnectorBasis.getBinPath() & "bnNetPersonal.dll"
                    _assmPersVerwaltung = Reflection.Assembly.LoadFrom(sAssemblyName)
                End If

                Return _assmPersVerwaltung
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly PersVerwaltung im Connector", , MessageBoxIcon.Error)
                ' Returning Nothing leaves the cache empty, so the next access tries the load
                ' again. The caller's next member access on the Nothing value throws, and that
                ' caller's own Catch logs a second error.
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Cached per wrapper instance rather than shared, so each new wrapper resolves the type once
    ''' on first use.
    ''' </summary>
    Private _oTypePersVerwaltung As Type
    Private ReadOnly Property oTypePersVerwaltung() As Type
        Get
            Try
                If _oTypePersVerwaltung Is Nothing Then
                    ' Assembly.GetType with only a name returns Nothing instead of throwing when
                    ' the type is absent. The cache then stays Nothing, and the forwarders fail at
                    ' GetMethod and log that failure.
                    _oTypePersVerwaltung = assmPersVerwaltung.GetType("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung")
                End If

                Return _oTypePersVerwaltung

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", , MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Written by InitErrorLog with the values last used to set up the error log.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' Leaves the inner object Nothing. One of the Init overloads must run before any other
    ''' forwarder, because initObject is only reached from Init.
    ''' </summary>
    Public Sub New()
        'empty by purpose
    End Sub

    ''' <summary>
    ''' Wraps an object that already exists instead of creating one; the enumDummy argument only
    ''' tells this overload apart and is never read. Because oPersVerwaltung is then set, a later
    ''' Init skips creation in initObject and reuses this object.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oPersVerwaltung = oObject

            ' Reading the property loads the assembly and resolves the type now, so load problems
            ' are logged at construction time; the value itself is discarded.
            Dim oType As Type = oTypePersVerwaltung
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to the inner method that takes one Boolean and ignores any return value. Like every
    ''' forwarder, it resets to the default cursor afterwards, whatever cursor was showing before
    ''' the call.
    ''' </summary>
    Public Sub showPersverwaltung(ByVal bModal As Boolean)
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Void showPersverwaltung(Boolean)")
            ' Throwing here routes the missing-object case through the same Catch, so it is logged
            ' and the call returns quietly like any other failure.
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            ' GetMethod matches on exact parameter types, so this array picks the one-Boolean
            ' overload and not the Boolean-and-Int32 one further down.
            Dim sParameterTypeArray(0) As Type
            sParameterTypeArray.SetValue(GetType(Boolean), 0)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("showPersverwaltung", sParameterTypeArray)
            ' Sized from the method found. If GetMethod returned Nothing, this line throws and the
            ' failure is logged.
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = bModal

            ' Exceptions raised inside the invoked method reach the Catch wrapped in a
            ' TargetInvocationException, so the logged exception is the wrapper, with the real
            ' error as its inner exception.
            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            Return
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            Return
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Double produced by the inner method of the same name for the given key string,
    ''' or 0 when any step fails, so a zero result can mean either a real zero or an error.
    ''' </summary>
    Public Function getGleitzeitkonto(ByVal PersNr As String) As Double
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Double getGleitzeitkonto(System.String)")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            Dim sParameterTypeArray(0) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("getGleitzeitkonto", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = PersNr

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            ' DirectCast unboxes and needs the boxed value to be exactly a Double; any other type
            ' throws here and is logged.
            getGleitzeitkonto = DirectCast(oResult, Double)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            ' Assigning Nothing to a Double gives 0.0.
            getGleitzeitkonto = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as getGleitzeitkonto, forwarding to getUrlaubstage; failures also come back as
    ''' 0.
    ''' </summary>
    Public Function getUrlaubstage(ByVal PersNr As String) As Double
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Double getUrlaubstage(System.String)")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            Dim sParameterTypeArray(0) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("getUrlaubstage", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = PersNr

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            getUrlaubstage = DirectCast(oResult, Double)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            getUrlaubstage = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Passes one String and one Int32 in and receives three Doubles back through its ByRef
    ''' arguments. If any step fails before the copy-back lines, the three ByRef arguments keep the
    ''' values the caller passed in.
    ''' </summary>
    Public Sub getUrlaubstageVerfuegbar(ByVal PersNr As String, ByVal iJahreszahl As Integer, ByRef dblRestUrlaubVorjahr As Double, ByRef dblUrlaubsAnspruch As Double, ByRef dblUrlaubGenommen As Double)
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Void getUrlaubstageVerfuegbar(System.String, Int32, Double ByRef, Double ByRef, Double ByRef)")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            Dim sParameterTypeArray(4) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)
            sParameterTypeArray.SetValue(GetType(Int32), 1)
            ' MakeByRefType is needed so the lookup matches the inner method's ByRef Double
            ' parameters; a plain Double type would find no method.
            sParameterTypeArray.SetValue(GetType(Double).MakeByRefType, 2)
            sParameterTypeArray.SetValue(GetType(Double).MakeByRefType, 3)
            sParameterTypeArray.SetValue(GetType(Double).MakeByRefType, 4)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("getUrlaubstageVerfuegbar", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = PersNr
            oParameterArray(1) = iJahreszahl
            ' The caller's current values become the initial contents of the ByRef slots.
            oParameterArray(2) = dblRestUrlaubVorjahr
            oParameterArray(3) = dblUrlaubsAnspruch
            oParameterArray(4) = dblUrlaubGenommen

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            ' Invoke writes the new values of ByRef parameters back into the argument array, not
            ' into the caller's variables, so they are copied out here. Example: if the inner
            ' method sets its third parameter to 12.5, oParameterArray(2) holds 12.5 after Invoke
            ' and dblRestUrlaubVorjahr becomes 12.5.
            dblRestUrlaubVorjahr = oParameterArray(2)
            dblUrlaubsAnspruch = oParameterArray(3)
            dblUrlaubGenommen = oParameterArray(4)
            Return
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            Return
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' First makes sure the error log is set up and the inner object exists, then forwards the
    ''' clsBnNETInit to the inner Init and returns its Boolean. Returns False if that preparation
    ''' fails or if any step throws.
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            ' No IsNothing check is needed, since initPersVerwaltung creates the object. A Nothing
            ' oInit throws on the property reads, which is caught and turns into False.
            If Not initPersVerwaltung(oInit.AppPath, oInit.LoginInfo, oInit.EigeneGrundDaten) Then Return False

            Dim sParameterTypeArray(0) As Type
            sParameterTypeArray.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("Init", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = oInit

            ' If CreateInstance found no type and returned Nothing, Invoke on an instance method
            ' throws a TargetException. Init then still ends with False rather than True.
            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            ' Nothing converts to False for a Boolean.
            Init = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Like the one-argument Init, plus a ByRef String that the inner Init can read and replace.
    ''' The replacement is copied back only after a successful Invoke.
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
            If Not initPersVerwaltung(oInit.AppPath, oInit.LoginInfo, oInit.EigeneGrundDaten) Then Return False

            Dim sParameterTypeArray(1) As Type
            sParameterTypeArray.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            ' Without MakeByRefType the lookup would not match the inner ByRef String parameter.
            sParameterTypeArray.SetValue(GetType(String).MakeByRefType(), 1)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("Init", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = oInit
            oParameterArray(1) = sParam

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            ' Copies the possibly changed string out of the argument array, the same way
            ' getUrlaubstageVerfuegbar copies its Doubles.
            sParam = oParameterArray(1)
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            Init = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Takes the three values that clsBnNETInit otherwise supplies and uses them for the error log
    ''' and object creation. It then passes the same three values on to the inner Init with that
    ''' signature.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Boolean Init(System.String, System.String, Boolean)")
            If Not initPersVerwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            Dim sParameterTypeArray(2) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)
            sParameterTypeArray.SetValue(GetType(String), 1)
            sParameterTypeArray.SetValue(GetType(Boolean), 2)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("Init", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sAppPath
            oParameterArray(1) = sLoginInfo
            oParameterArray(2) = bEigeneGrundDaten

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            Init = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Combines the three-value Init with the ByRef String round trip of the clsBnNETInit overload.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
            If Not initPersVerwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            Dim sParameterTypeArray(3) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)
            sParameterTypeArray.SetValue(GetType(String), 1)
            sParameterTypeArray.SetValue(GetType(Boolean), 2)
            sParameterTypeArray.SetValue(GetType(String).MakeByRefType(), 3)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("Init", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sAppPath
            oParameterArray(1) = sLoginInfo
            oParameterArray(2) = bEigeneGrundDaten
            oParameterArray(3) = sParam

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            sParam = oParameterArray(3)
            Init = DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            Init = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Forwards to the inner object's parameterless Dispose without clearing oPersVerwaltung;
    ''' clearing is left to DisposePersVerwaltung. Called directly while the object is Nothing, it
    ''' logs an error rather than doing nothing.
    ''' </summary>
    Public Sub _Dispose()
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Void Dispose()")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            ' An upper bound of -1 declares an empty Type array, which makes GetMethod select the
            ' Dispose overload that takes no parameters.
            Dim sParameterTypeArray(-1) As Type

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("Dispose", sParameterTypeArray)
            ' GetParameters is empty here, so this also yields an empty argument array.
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            Return
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            Return
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Forwards a key string plus year and month as two Int32 values and returns the inner Double,
    ''' or 0 on failure. Year and month are passed on unchecked, so whatever range the inner method
    ''' accepts applies.
    ''' </summary>
    Public Function getRazProMonat(ByVal PersNr As String, ByVal iJahr As Integer, ByVal iMonat As Integer) As Double
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Double getRazProMonat(System.String, Int32, Int32)")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            Dim sParameterTypeArray(2) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)
            sParameterTypeArray.SetValue(GetType(Int32), 1)
            sParameterTypeArray.SetValue(GetType(Int32), 2)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("getRazProMonat", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = PersNr
            oParameterArray(1) = iJahr
            oParameterArray(2) = iMonat

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            getRazProMonat = DirectCast(oResult, Double)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            getRazProMonat = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Date is the Visual Basic name for System.DateTime, which is the type the lookup below must
    ''' match. Returns 0 on failure.
    ''' </summary>
    Public Function getRazProTag(ByVal PersNr As String, ByVal RazTagesdatum As Date) As Double
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Double getRazProTag(System.String, System.DateTime)")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            Dim sParameterTypeArray(1) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)
            sParameterTypeArray.SetValue(GetType(Date), 1)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("getRazProTag", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = PersNr
            oParameterArray(1) = RazTagesdatum

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            getRazProTag = DirectCast(oResult, Double)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            getRazProTag = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' One-string overload; the array below keeps the lookup from matching the two-parameter inner
    ''' overload.
    ''' </summary>
    Public Function getGleitzeitkontoGesamt(ByVal PersNr As String) As Double
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Double getGleitzeitkontoGesamt(System.String)")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            Dim sParameterTypeArray(0) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("getGleitzeitkontoGesamt", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = PersNr

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            getGleitzeitkontoGesamt = DirectCast(oResult, Double)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            getGleitzeitkontoGesamt = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Adds an Int32 year to the lookup. The wrapper picks the inner overload purely by this
    ''' parameter list, so both overloads must exist on the inner type with these exact types.
    ''' </summary>
    Public Function getGleitzeitkontoGesamt(ByVal PersNr As String, ByVal iJahrzahl As Integer) As Double
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Double getGleitzeitkontoGesamt(System.String, Int32)")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            Dim sParameterTypeArray(1) As Type
            sParameterTypeArray.SetValue(GetType(String), 0)
            sParameterTypeArray.SetValue(GetType(Int32), 1)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("getGleitzeitkontoGesamt", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = PersNr
            oParameterArray(1) = iJahrzahl

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            getGleitzeitkontoGesamt = DirectCast(oResult, Double)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            getGleitzeitkontoGesamt = Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Forwards a Boolean and an Int32 to the two-parameter inner showPersverwaltung. Nothing is
    ''' returned to the caller, either on success or on failure.
    ''' </summary>
    Public Sub showPersverwaltung(ByVal bModal As Boolean, ByVal iPersonalNummer As Integer)
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", "Void showPersverwaltung(Boolean, Int32)")
            If IsNothing(oPersVerwaltung) Then
                Throw New System.Exception("Object PersVerwaltung Connector is nothing.")
            End If

            Dim sParameterTypeArray(1) As Type
            sParameterTypeArray.SetValue(GetType(Boolean), 0)
            sParameterTypeArray.SetValue(GetType(Int32), 1)

            Dim oMethodInfo As Reflection.MethodInfo = oTypePersVerwaltung.GetMethod("showPersverwaltung", sParameterTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = bModal
            oParameterArray(1) = iPersonalNummer

            Dim oResult As Object = oMethodInfo.Invoke(oPersVerwaltung, oParameterArray)
            Return
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im PersVerwaltung Connector")
            Return
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Releases the inner object through DisposePersVerwaltung, logging and swallowing anything
    ''' thrown, so disposing never raises to the caller. Calling it again is harmless because the
    ''' reference is already Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposePersVerwaltung()

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the three values and initialises the shared error log with them. It returns True
    ''' whenever it completes; an exception from clsBnNETErrorLog.Init propagates to the Catch in
    ''' initPersVerwaltung instead.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Runs before every inner Init call. It sets up the error log first, so that errors raised
    ''' while creating the object are written to an initialised log, and then calls initObject.
    ''' </summary>
    Private Function initPersVerwaltung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The cursor in effect on entry is saved and restored rather than reset to Default. This
        ' keeps the wait cursor set by the calling Init on until that Init's Finally runs.
        Dim oCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                'PersVerwaltung-Objekt erzeugen
                Return initObject()
            Else
                'ErrorLog konnte nicht initiiert werden
                Return False
            End If
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initPersVerwaltung.", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = oCursor
        End Try
    End Function

    ''' <summary>
    ''' Creates the inner object only once. When oPersVerwaltung is already set, by an earlier Init
    ''' or by the wrapping constructor, it returns True without touching it.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        If Not IsNothing(oPersVerwaltung) Then Return True
        Try
            ' initPersVerwaltung passes no argument, so it always takes this branch, which uses
            ' the parameterless constructor. The other branch passes oTypeArraySubClass as
            ' constructor arguments.
            If oTypeArraySubClass Is Nothing Then

                ' Assembly.CreateInstance returns Nothing without throwing when the type name is
                ' not found, so True can be returned with no object. The forwarded call then fails
                ' and is logged.
                oPersVerwaltung = assmPersVerwaltung.CreateInstance("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung")
            Else
                oPersVerwaltung = assmPersVerwaltung.CreateInstance("ALVEDOR.Verwaltung.Personal.clsPersVerwaltung", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der PersVerwaltung-init.", "", MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Does nothing when no object exists. Otherwise it forwards Dispose and then clears the
    ''' reference even if the inner Dispose failed, since _Dispose logs instead of throwing. A later
    ''' Init therefore creates a fresh object.
    ''' </summary>
    Private Sub DisposePersVerwaltung()
        If IsNothing(oPersVerwaltung) Then Return
        Me._Dispose()
        oPersVerwaltung = Nothing
    End Sub
End Class
End Namespace
