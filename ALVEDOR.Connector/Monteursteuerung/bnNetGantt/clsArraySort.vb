' Wraps an instance of a class of the same full name that lives in bnNetGantt.dll in the bin
' folder, and passes every property, one field and the toDate call through to it by reflection.
' The assembly is loaded on first use and cached in a shared field, while the Type is looked up
' and cached per wrapper instance. The parameterless constructor creates a new wrapped instance
' through initObject, and the second constructor wraps an object that already exists, which the
' arrdrucken1 getter relies on. Every member first checks that a wrapped instance is present and
' throws if it is not. Loading, construction and toDate log their errors through clsBnNETErrorLog
' and return Nothing or False, but errors inside property accessors reach the caller.
#Region "Imports"

Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis

#End Region
Namespace Monteursteuerung.bnNetGantt
''' <summary>
''' Keeps no values of its own: each read and write goes straight to the wrapped object, so two
''' wrappers around the same object always see the same data.
''' </summary>
Public Class clsArraySort
    Implements IDisposable

#Region "Declarations"

    ''' <summary>
    ''' Shared, so the dll is loaded at most once for all wrappers in the process; after a failed
    ''' load it stays Nothing and the next access tries again.
    ''' </summary>
    Private Shared _assmArraySort As Assembly
    ''' <summary>
    ''' Public so that one wrapper can unwrap another, as the arrdrucken1 setter does with the
    ''' assigned value; while it is Nothing, every accessor throws and toDate returns the default
    ''' Date.
    ''' </summary>
    Public oArraySort As Object = Nothing
    ''' <summary>
    ''' Per-instance cache filled by the first access to oTypeArraySort; a failed lookup leaves it
    ''' Nothing, and the lookup is repeated on the next access.
    ''' </summary>
    Private _oTypeArraySort As Type
    ''' <summary>
    ''' mAppPath, mLoginInfo and mEigeneGrdDaten are written together by InitErrorLog when the error
    ''' log is set up.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String


#End Region

#Region "Properties"

    'Die Namespaces erhalten im Folgenden eine Connector Namespaces
    '__________________________________________________________________________

    Private ReadOnly Property assmArraySort() As Assembly
        Get
            ' Errors are logged and turned into Nothing here, so oTypeArraySort gets Nothing and
            ' fails in turn, where it is logged again.
            Try
                If _assmArraySort Is Nothing Then
                    ' The file name is appended without a separator, so getBinPath must already
                    ' end with one, for example a bin folder path ending in a backslash.
                    Dim path As String = clsConnectorBasis.getBinPath & "bnNetGantt.dll"
                    _assmArraySort = Assembly.LoadFrom(path)
                End If
                Return _assmArraySort
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly ArraySort im Connector")
                Return Nothing
            End Try


        End Get
    End Property

    ''' <summary>
    ''' Resolves the wrapped class by its full, case-sensitive name; if the name is not found,
    ''' GetType gives Nothing and the cache stays empty.
    ''' </summary>
    Private ReadOnly Property oTypeArraySort() As Type
        Get
            Try
                If _oTypeArraySort Is Nothing Then
                    ' If assmArraySort returned Nothing, this call throws a
                    ' NullReferenceException, which is logged below and yields Nothing.
                    _oTypeArraySort = assmArraySort.GetType("ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort")
                End If
                Return _oTypeArraySort
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    ' PROPERTIES

    Public Property arrdrucken1() As clsArraySort
        Get
            ' Same guard as every accessor below: without a wrapped instance there is nothing to
            ' read from, so it fails early with a clear message.
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            ' arrdrucken1 is a public field on the wrapped class, not a property, so GetField is
            ' used; its value is the wrapped class's own instance, not this wrapper.
            Dim fldArraySort As FieldInfo = oTypeArraySort.GetField("arrdrucken1")
            Dim o As Object = fldArraySort.GetValue(oArraySort)
            ' Nothing or an instance of this connector class is returned as it is. Any other
            ' object is wrapped in a new connector instance.
            If o Is Nothing OrElse TypeOf o Is clsArraySort Then
                ' CType on a Nothing reference yields Nothing, so an unset field reads as Nothing
                ' rather than as a wrapper around Nothing.
                Return CType(o, clsArraySort)
            End If
            ' The enumDummy argument only selects the wrapping constructor overload; no new
            ' instance is created in the loaded assembly.
            Return New clsArraySort(o, CType(Nothing, enumDummy))
        End Get
        Set(ByVal Value As clsArraySort)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim fldArraySort As FieldInfo = oTypeArraySort.GetField("arrdrucken1")
            ' Stores the raw wrapped object, not the wrapper: assigning wrapper W stores
            ' W.oArraySort, and reading the field later wraps it in a new wrapper, so the wrapper
            ' read back is a different object from W.
            fldArraySort.SetValue(oArraySort, If(Value Is Nothing, Nothing, Value.oArraySort))
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------
    Public Property ID() As Integer
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            ' Each call looks the PropertyInfo up by name without caching it; the wrapped type
            ' must expose a public property with exactly this name, otherwise GetProperty gives
            ' Nothing and the next line throws. The same pattern holds for every property below.
            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("ID")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            ' Converts the boxed value back; if the wrapped property returns Nothing, CType yields
            ' 0.
            Return CType(o, Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("ID")
            ' Value is boxed as an Object before it is passed on, so the wrapped property must
            ' accept an Integer.
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property TerminVon() As Date
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminVon")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            ' A Nothing result converts to the default Date, which is DateTime.MinValue.
            Return CType(o, Date)
        End Get
        Set(ByVal Value As Date)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminVon")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' TerminVon and TerminBis are separate remote properties, and neither accessor checks their
    ''' order relative to the other.
    ''' </summary>
    Public Property TerminBis() As Date
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminBis")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Date)
        End Get
        Set(ByVal Value As Date)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminBis")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property SerienID() As Integer
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("SerienID")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("SerienID")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property TerminID() As Integer
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminID")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminID")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Strings pass through unchanged in both directions; Nothing stays Nothing and is not turned
    ''' into an empty string.
    ''' </summary>
    Public Property Art() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Art")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Art")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Typ is a string, while BTyp further below is a separate integer property on the wrapped
    ''' object.
    ''' </summary>
    Public Property Typ() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Typ")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Typ")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property Status() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Status")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Status")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property TypNr() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TypNr")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TypNr")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property TerminArt() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminArt")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminArt")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' A Nothing result converts to False in this getter, as in the other Boolean properties.
    ''' </summary>
    Public Property WV() As Boolean
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("WV")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("WV")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property Privat() As Boolean
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Privat")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Privat")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property InternExtern() As Boolean
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("InternExtern")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("InternExtern")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property Kurzbezeichnung() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Kurzbezeichnung")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Kurzbezeichnung")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Beschreibung")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Beschreibung")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Despite the name, this value is handled as a String, not as a Date or Boolean, and is passed
    ''' on unconverted.
    ''' </summary>
    Public Property TerminDauertermin() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminDauertermin")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("TerminDauertermin")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property Adresse() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Adresse")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("Adresse")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Integer like ID; an unset remote value comes back as 0.
    ''' </summary>
    Public Property WartMK() As Integer
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("WartMK")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("WartMK")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property WartTerminNr() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("WartTerminNr")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("WartTerminNr")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Date property apart from the WV flag; setting one of them does not change the other here.
    ''' </summary>
    Public Property WVDatum() As Date
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("WVDatum")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Date)
        End Get
        Set(ByVal Value As Date)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("WVDatum")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property PersNr() As String
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("PersNr")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("PersNr")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' BTyp and BStatus are integers that read remote members separate from the string properties
    ''' Typ and Status.
    ''' </summary>
    Public Property BTyp() As Integer
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("BTyp")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("BTyp")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    Public Property BStatus() As Integer
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("BStatus")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("BStatus")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Last pass-through property; it follows the same guard, lookup and conversion steps as the
    ''' others.
    ''' </summary>
    Public Property PersArt() As Integer
        Get
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("PersArt")
            Dim o As Object = proArraySort.GetValue(oArraySort, Nothing)
            Return CType(o, Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oArraySort) Then
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            Dim proArraySort As PropertyInfo = oTypeArraySort.GetProperty("PersArt")
            proArraySort.SetValue(oArraySort, Value, Nothing)
        End Set
    End Property

#End Region

#Region "Constructors/Destructors"

    ''' <summary>
    ''' Creates a fresh instance inside the loaded assembly; if that fails, the error is only
    ''' logged, oArraySort stays Nothing, and every member of the new wrapper then throws or fails.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'initialisiere das Objekt
        initObject()
    End Sub

    ''' <summary>
    ''' Wraps an existing object and creates nothing new; the parameter is not reassigned, so the
    ''' caller's variable is left untouched.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        MyBase.New()
        Try
            oArraySort = oObject
            ' Reading the property forces the assembly load and type lookup now, so their failures
            ' are logged at construction; the local itself is not used.
            Dim oType As Type = oTypeArraySort
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try
    End Sub

#End Region

#Region "Function/Subs"

    ''' <summary>
    ''' Calls the wrapped class's parameterless toDate and returns its result, showing a wait cursor
    ''' for the duration of the call.
    ''' </summary>
    Public Function toDate() As Date

        Try
            ' Set before any work, so the wait cursor also shows while the activity log is
            ' written.
            Cursor.Current = Cursors.WaitCursor
            'Standardaktivität im Log
            Dim sClassname As String = "ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort"
            ' The signature string is only passed to LogFunction as a label for the activity log.
            Dim sFunktion As String = "System.DateTime toDate()"
            ' Logging comes before the validation, so a call is recorded even when it then fails.
            clsConnectorBasis.LogFunction(sClassname, sFunktion)

            'Validierung
            If IsNothing(oArraySort) Then
                ' Thrown inside the Try, so unlike in the property accessors this exception is
                ' caught, logged, and turned into the default Date.
                Throw New Exception("Object ArraySort Connector is nothing.")
            End If

            'Function übergabeparameter-Class erstellen
            Dim oCls As Type() = {}

            'Funktionsinfo auslesen
            Dim oFun As MethodInfo = oTypeArraySort.GetMethod("toDate", oCls)

            'From Methode Parameter (Function/Sub) holen
            Dim oPara As Object() = New Object(oFun.GetParameters.Length - 1) {}

            'Dynamisch aufrufen
            Dim oReturn As Object = oFun.Invoke(oArraySort, oPara)

            ' Rückgabeobkekt an den Aufrufer zurückgeben
            Return DirectCast(oReturn, Date)

        Catch ex As Exception
            ' Any failure, including a missing wrapped instance or method, is logged and returns
            ' Nothing, which as a Date is DateTime.MinValue; callers get no other sign of the
            ' error.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArraySort Connector")
            Return Nothing
        Finally

            ' Resets to the default cursor rather than restoring the one that was active before,
            ' which initArraySort does instead.
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Only drops the reference to the wrapped object; that object is not disposed, and the shared
    ''' assembly stays loaded.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeArraySort()
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the settings and sets up the shared error log; it returns True unless Init throws, in
    ''' which case the exception reaches initArraySort's handler.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' The error log is set up before the object is created, so any failure inside initObject is
    ''' logged with these settings.
    ''' </summary>
    Private Function initArraySort(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' Keeps the current cursor so that Finally can restore exactly it, even when the method
        ' returns early from inside the Try.
        Dim oCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            'Log initialisieren
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                'das Objekt initialisieren
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initArraySort.")
            Return False
        Finally
            Cursor.Current = oCursor
        End Try
    End Function

    ''' <summary>
    ''' Returns True at once if a wrapped instance already exists, so repeated calls do not replace
    ''' the wrapped object.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As [Object] = Nothing) As Boolean
        If Not IsNothing(oArraySort) Then
            Return True
        End If

        Try
            If oTypeArraySubClass Is Nothing Then
                ' Uses the wrapped class's public parameterless constructor.
                oArraySort = assmArraySort.CreateInstance("ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort")
            Else
                ' The array elements become constructor arguments, and the runtime picks the
                ' constructor whose parameters match them; False makes the type name match
                ' case-sensitive.
                oArraySort = assmArraySort.CreateInstance("ALVEDOR.Monteursteuerung.bnNetGantt.clsArraySort", _
                                                          False, _
                                                          BindingFlags.CreateInstance, _
                                                          Nothing, _
                                                          oTypeArraySubClass, _
                                                          Nothing, _
                                                          Nothing)
            End If
            Return True
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der ArraySort-init.")
            Return False
        End Try
    End Function

    Private Sub DisposeArraySort()
        ' Clearing the reference is all it does, so calling Dispose twice is harmless; afterwards
        ' every accessor throws.
        If Not IsNothing(oArraySort) Then
            oArraySort = Nothing
        End If
    End Sub

#End Region

End Class
End Namespace
