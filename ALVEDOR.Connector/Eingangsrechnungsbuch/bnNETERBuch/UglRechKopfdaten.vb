' Wraps an invoice header object that lives in bnNETERBuch.dll and exposes its properties through
' late-bound reflection, so the connector has no compile-time reference to that assembly. The
' assembly is loaded on first use into a shared field, and the target type is then resolved and
' cached per instance. A wrapper either creates its own target through initObject in the
' parameterless constructor, or adopts an existing object through the two-argument constructor.
' Every public property looks up the same-named property on the target and reads or writes it, and
' throws if no target is held. Dispose only drops the reference to the target.
Imports ALVEDOR.Basics.bnNETBasis

Namespace Eingangsrechnungsbuch.bnNETERBuch
Public Class UglRechKopfdaten
    Implements IDisposable
    ''' <summary>
    ''' Shared by all wrapper instances, so a successful load happens once and later wrappers reuse
    ''' the loaded assembly.
    ''' </summary>
    Private Shared _assmUglRechKopfdaten As Reflection.Assembly

    Private ReadOnly Property assmUglRechKopfdaten As Reflection.Assembly
        Get
            Try
                ' A failed load leaves the field Nothing, so the next access tries LoadFrom again
                ' instead of caching the failure.
                If _assmUglRechKopfdaten Is Nothing Then
                    ' The bin path is concatenated directly with the file name, so getBinPath must
                    ' already end with a path separator.
                    Dim AssemblyFile As String = clsConnectorBasis.getBinPath & "bnNETERBuch.dll"
                    _assmUglRechKopfdaten = Reflection.Assembly.LoadFrom(AssemblyFile)
                End If
                Return _assmUglRechKopfdaten
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly UglRechKopfdaten im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Cached per instance, unlike the assembly, but filled from the shared assembly.
    ''' </summary>
    Private _oTypeUglRechKopfdaten As Type
    Private ReadOnly Property oTypeUglRechKopfdaten As Type
        Get
            Try
                If _oTypeUglRechKopfdaten Is Nothing Then
                    ' If the assembly could not be loaded, this dereference throws, and the
                    ' handler below returns Nothing. If the assembly does not contain the type
                    ' name, GetType returns Nothing without throwing, and the next access looks it
                    ' up again.
                    _oTypeUglRechKopfdaten = Me.assmUglRechKopfdaten.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechKopfdaten")
                End If
                Return _oTypeUglRechKopfdaten
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    '@PropertyWrap;
    Public Property Rechnungsnummer() As String
        Get
            ' Only the target object is checked. If the type could not be resolved or lacks this
            ' property, the following lookup or GetValue call fails with a NullReferenceException
            ' instead.
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Rechnungsnummer")
            ' The property is looked up by name on every access, with no PropertyInfo cache. A
            ' Nothing value from the target converts to a Nothing String.
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), String)
        End Get
        Set(ByVal value As String)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Rechnungsnummer")
            ' SetValue boxes the value, and the target property must accept a String or the call
            ' throws.
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property Rechnungsdatum() As Date
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Rechnungsdatum")
            ' If the target returns Nothing here, for example from a nullable property, the VB
            ' conversion yields the default Date, Date.MinValue, instead of failing.
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Date)
        End Get
        Set(ByVal value As Date)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Rechnungsdatum")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property Lieferant() As String
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Lieferant")
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), String)
        End Get
        Set(ByVal value As String)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Lieferant")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property Nettobetrag() As Decimal
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Nettobetrag")
            ' The same conversion rule applies to the Decimal wrappers: a Nothing from the target
            ' comes back as 0.
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Decimal)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Nettobetrag")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property MwStSatz() As Decimal
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("MwStSatz")
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Decimal)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("MwStSatz")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property MwStBetrag() As Decimal
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("MwStBetrag")
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Decimal)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("MwStBetrag")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property Bruttobetrag() As Decimal
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Bruttobetrag")
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Decimal)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Bruttobetrag")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property Nettofälligkeit() As Date
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            ' Lookup names are matched exactly and case-sensitively, umlaut included, so they must
            ' stay identical to the target's property names.
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Nettofälligkeit")
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Date)
        End Get
        Set(ByVal value As Date)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Nettofälligkeit")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property Skontofälligkeit() As Date
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Skontofälligkeit")
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Date)
        End Get
        Set(ByVal value As Date)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("Skontofälligkeit")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property SkontoBetrag() As Decimal
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("SkontoBetrag")
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Decimal)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("SkontoBetrag")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    '@PropertyWrap;
    Public Property SkontoProzent() As Decimal
        Get
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("SkontoProzent")
            Return CType(oPI.GetValue(Me.oUglRechKopfdaten, Nothing), Decimal)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oUglRechKopfdaten) Then Throw New Exception("Object UglRechKopfdaten Connector is nothing.")
            Dim oPI As Reflection.PropertyInfo
            oPI = Me.oTypeUglRechKopfdaten.GetProperty("SkontoProzent")
            oPI.SetValue(Me.oUglRechKopfdaten, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Public so callers can pass the underlying object elsewhere. Every wrapper property reads and
    ''' writes through this reference, and the guard in each property tests it.
    ''' </summary>
    Public oUglRechKopfdaten As Object = Nothing

#Region "New UglRechKopfdaten        "

    ''' <summary>
    ''' The result of initObject is discarded, so a failed creation only shows up later, when a
    ''' property throws because the target is Nothing.
    ''' </summary>
    Public Sub New()
        initObject()
    End Sub
    ''' <summary>
    ''' oObject is only read, never reassigned, and e is not read at all. The object is adopted as
    ''' is, without checking that it has the expected type.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oUglRechKopfdaten = oObject
            ' Reading the property forces the assembly load and type lookup now, so any failure is
            ' logged at construction. The local value itself is never used.
            Dim test As System.Type = Me.oTypeUglRechKopfdaten
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try
    End Sub
#End Region

#Region "Dispose            "
    'primäre overloaded Version von Dispose - muss implementiert werden
    '@ClassCall;
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Exceptions from the release are logged and swallowed, so Dispose never throws to the
            ' caller.
            Me.DisposeUglRechKopfdaten()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

    ''' <summary>
    ''' These four fields are only written, by InitErrorLog, and nothing shown here reads them.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

#End Region

#Region "UglRechKopfdaten.init            "
    '@ClassInit;
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        ' Configures the shared error log with the same three values, so errors logged afterwards
        ' use this configuration.
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Initializes the error log before the target is created, so a failure inside initObject is
    ''' logged under that configuration.
    ''' </summary>
    Private Function initUglRechKopfdaten(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oldCursor As Cursor = Cursor.Current
        ' The cursor saved above is restored in the Finally block, on success, on False and on an
        ' exception alike.
        Cursor.Current = Cursors.WaitCursor
        Try
            ' InitErrorLog always returns True, so in practice this returns the result of
            ' initObject and the following Return False is reached only if that changes.
            If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then Return Me.initObject()
            Return False
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initUglRechKopfdaten.")
            Return False
        Finally
            Cursor.Current = oldCursor
        End Try
    End Function
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        ' An existing target, whether created earlier or adopted through the second constructor,
        ' is kept and never replaced, which makes repeated calls harmless.
        If Not IsNothing(oUglRechKopfdaten) Then Return True
        Try
            If oTypeArraySubClass Is Nothing Then
                ' This uses the target's public parameterless constructor. If the type name is not
                ' found, CreateInstance yields Nothing, and the function still returns True with
                ' no target held.
                oUglRechKopfdaten = assmUglRechKopfdaten.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechKopfdaten")
            Else
                ' The array elements are passed as constructor arguments, and reflection picks the
                ' constructor whose parameters match them. The type name is matched
                ' case-sensitively because ignoreCase is False.
                oUglRechKopfdaten = assmUglRechKopfdaten.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechKopfdaten", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If
            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der UglRechKopfdaten-init.")
            Return False
        End Try
    End Function

    '@ClassDispose;

    Private Sub DisposeUglRechKopfdaten()
        ' Returning early on an empty reference makes repeated Dispose calls harmless.
        If IsNothing(oUglRechKopfdaten) Then Exit Sub
        ' Only the wrapper's reference is cleared. The target is not disposed, so an object
        ' adopted through the second constructor stays usable by whoever else holds it.
        oUglRechKopfdaten = Nothing
    End Sub


#End Region

End Class
End Namespace
