' Wraps classes from bnNETERBuch.UI.dll, which is loaded at runtime from the connector's bin
' folder, so callers can use them without a compile-time reference to that assembly.
' BestellwesenInitParams builds one instance of the external parameter type and forwards every
' property get and set to it by name through reflection. ErBuch builds the external ErBuch
' instance, subscribes to its closed event and forwards each call by looking up the target method
' by name and parameter types, then invoking it. The closed event is raised again on the wrapper,
' and Dispose detaches that subscription before calling the external Dispose. Each wrapper works
' only through the instance it created in its constructor.
Imports System.Windows.Forms

Namespace Eingangsrechnungsbuch.bnNETERBuch72

''' <summary>
''' Typed front for the external BestellwesenInitParams object; it holds no values of its own, so
''' every read returns whatever the external object currently holds.
''' </summary>
Public Class BestellwesenInitParams

    Private ReadOnly _assemblyErBuch As System.Reflection.Assembly
    Private ReadOnly _typeGeräteInitParams As Type
    Private ReadOnly _bestellwesenInitParams As Object
    Public Sub New()
        ' The file name is appended without a separator, so getBinPath must return a path that
        ' already ends with one.
        Dim _assemblyNamePathGeräteVw = clsConnectorBasis.getBinPath() & "bnNETERBuch.UI.dll"
        _assemblyErBuch = System.Reflection.Assembly.LoadFrom(_assemblyNamePathGeräteVw)
        ' Assembly.GetType and CreateInstance return Nothing for an unknown type name, so a
        ' renamed or moved external type only shows up later as a failure in the first property
        ' access.
        _typeGeräteInitParams = _assemblyErBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.BestellwesenInitParams")
        _bestellwesenInitParams = _assemblyErBuch.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.BestellwesenInitParams")
    End Sub

    ''' <summary>
    ''' Hands out the external instance itself, so changes made through it and through the typed
    ''' properties below land on the same object.
    ''' </summary>
    Friend ReadOnly Property a As Object
        Get
            Return _bestellwesenInitParams
        End Get
    End Property

    ''' <summary>
    ''' Each accessor looks up the PropertyInfo by name on every call, so the external property must
    ''' keep exactly this name; GetProperty returns Nothing for a missing name and the next line
    ''' then fails. The returned Object is converted implicitly to the declared type.
    ''' </summary>
    Public Property Rechnungsnummer As String
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsnummer")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As String)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsnummer")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    Public Property Lieferantenkuerzl As String
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Lieferantenkuerzl")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As String)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Lieferantenkuerzl")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    ''' <summary>
    ''' Non-nullable Date, unlike the other dates, so the external property is expected to always
    ''' hold a value rather than Nothing.
    ''' </summary>
    Public Property Rechnungsdatum As Date
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsdatum")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Date)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsdatum")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    ''' <summary>
    ''' A nullable value is boxed as either a Date or Nothing, so setting Nothing passes a null
    ''' reference and the external property must accept it.
    ''' </summary>
    Public Property Eingangsdatum As Date?
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Eingangsdatum")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Date?)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Eingangsdatum")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property


    Public Property Rechnungsbetreff As String
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsbetreff")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As String)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsbetreff")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    ''' <summary>
    ''' SetValue does not convert between numeric types, so the external property must be Decimal; a
    ''' Double or Single property there would make this setter throw an ArgumentException.
    ''' </summary>
    Public Property Nettobetrag As Decimal
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Nettobetrag")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Decimal)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Nettobetrag")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    Public Property MwSt As Decimal
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("MwSt")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Decimal)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("MwSt")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    Public Property Bruttobetrag As Decimal
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Bruttobetrag")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Decimal)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Bruttobetrag")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    Public Property Nettofälligkeit As Date?
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Nettofälligkeit")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Date?)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Nettofälligkeit")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    ''' <summary>
    ''' Nothing here means no discount percentage is set; the value is passed through unchanged,
    ''' with no check against SkontoBetrag or Bruttobetrag.
    ''' </summary>
    Public Property SkontoProzent As Decimal?
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("SkontoProzent")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Decimal?)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("SkontoProzent")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    Public Property SkontoBetrag As Decimal?
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("SkontoBetrag")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Decimal?)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("SkontoBetrag")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    Public Property SkontoDatum As Date?
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("SkontoDatum")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Date?)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("SkontoDatum")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property


    ''' <summary>
    ''' Plain Int32, so reading it always yields a number and never Nothing.
    ''' </summary>
    Public Property Abteilung As Int32
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Abteilung")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Int32)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Abteilung")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property


    Public Property Bestellnummer As String
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Bestellnummer")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As String)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Bestellnummer")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    Public Property Kostenstelle As String
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Kostenstelle")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As String)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Kostenstelle")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

    Public Property KoArt As Integer?
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("KoArt")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As Integer?)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("KoArt")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property


    ''' <summary>
    ''' Bestellwesen is 0 and Geräteverwaltung is 1; these numbers are what crosses to the external
    ''' object.
    ''' </summary>
    Public Enum EnumVorgang
        Bestellwesen = 0
        Geräteverwaltung
    End Enum

    ''' <summary>
    ''' The getter converts the returned value back by number, so an external 1 comes back as
    ''' Geräteverwaltung. The setter sends CInt(value), an Integer, so the external property is
    ''' matched by its number and not by this enum type.
    ''' </summary>
    Public Property Vorgang As EnumVorgang
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Vorgang")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As EnumVorgang)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Vorgang")
            propertyInfo.SetValue(_bestellwesenInitParams, CInt(value))
        End Set
    End Property

    Public Property Gerätenummer As String
        Get
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Gerätenummer")
            Return propertyInfo.GetValue(_bestellwesenInitParams, Nothing)
        End Get

        Set(value As String)
            Dim propertyInfo = _typeGeräteInitParams.GetProperty("Gerätenummer")
            propertyInfo.SetValue(_bestellwesenInitParams, value)
        End Set
    End Property

End Class

''' <summary>
''' Wraps the external ErBuch object and owns its lifetime: calls go through reflection, the closed
''' event is passed on, and Dispose must be called to unsubscribe and release the external instance.
''' </summary>
Public Class ErBuch : Implements IDisposable

#Region "member fields"

    ''' <summary>
    ''' Cached by the constructor and reused to resolve parameter types such as UglKopfdaten and
    ''' GeräteInitParams.
    ''' </summary>
    Private ReadOnly _assemblyErBuch As System.Reflection.Assembly
    Private ReadOnly _typeErBuch As Type
    Private ReadOnly _erBuch As Object

#End Region

#Region "constructors and initializers"

    Public Sub New()
        Dim _assemblyNamePathGeräteVw = clsConnectorBasis.getBinPath() & "bnNETERBuch.UI.dll"
        _assemblyErBuch = System.Reflection.Assembly.LoadFrom(_assemblyNamePathGeräteVw)
        _typeErBuch = _assemblyErBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.ErBuch")
        ' The instance must exist before the event handler can be attached to it below.
        _erBuch = _assemblyErBuch.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.ErBuch")

        '----- Now, add the event handler.
        Dim ei As System.Reflection.EventInfo = _typeErBuch.GetEvent("EingagsrechnungsbuchClosed")
        ' CreateDelegate binds the private handler by its name, so renaming
        ' ErBuch_EingagsrechnungsbuchClosed, or the spelling of the external event name, breaks
        ' construction at runtime. The handler's signature must match the external event's
        ' delegate type.
        Dim d As [Delegate]
        '      Create a delegate.
        d = [Delegate].CreateDelegate(ei.EventHandlerType, Me, "ErBuch_EingagsrechnungsbuchClosed")
        '      Now add it.
        ei.AddEventHandler(_erBuch, d)

    End Sub

#End Region

#Region "public properties"

    ''' <summary>
    ''' Passing the parameter types picks one overload; GetMethod by name alone would throw
    ''' AmbiguousMatchException because SetMainWindow is overloaded.
    ''' </summary>
    Public Sub SetMainWindow(windowsHandle As IntPtr)

        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("SetMainWindow", {GetType(IntPtr)})

        Dim parameters = New Object() {windowsHandle}

        method.Invoke(_erBuch, parameters)
    End Sub

    ''' <summary>
    ''' Same lookup as above, but selects the overload that takes a Form owner instead of a raw
    ''' window handle.
    ''' </summary>
    Public Sub SetMainWindow(owner As Form)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("SetMainWindow", {GetType(Form)})

        Dim parameters = New Object() {owner}

        method.Invoke(_erBuch, parameters)
    End Sub

    Public Sub AufrufAllgemein()

        ' An empty type array selects the parameterless overload only.
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufAllgemein", New Type() {})
        method.Invoke(_erBuch, New Object() {})
    End Sub

    ''' <summary>
    ''' Invoke returns Object, which is converted implicitly to String; whatever the external method
    ''' returns is passed on unchanged.
    ''' </summary>
    Public Function AufrufÜbernahme() As String
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufÜbernahme", New Type() {})
        Return method.Invoke(_erBuch, New Object() {})
    End Function

    Public Sub AufrufAdresse(adresskürzel As String)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufAdresse", {GetType(String)})

        Dim parameters = New Object() {adresskürzel}

        method.Invoke(_erBuch, parameters)
    End Sub

    Public Sub AufrufEingangsrechnung(ernummer As String)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufEingangsrechnung", {GetType(String)})

        Dim parameters = New Object() {ernummer}

        method.Invoke(_erBuch, parameters)
    End Sub

    ''' <summary>
    ''' Opens a specific incoming invoice by number and returns the external method's String result,
    ''' converted the same way as in AufrufÜbernahme.
    ''' </summary>
    Public Function AufrufEingangsrechnungMitÜbernahme(ernummer As String) As String
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufEingangsrechnungMitÜbernahme", {GetType(String)})

        Dim parameters = New Object() {ernummer}

        Return method.Invoke(_erBuch, parameters)
    End Function

    Public Sub AufrufRegie(regienummer As String)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufRegie", {GetType(String)})

        Dim parameters = New Object() {regienummer}

        method.Invoke(_erBuch, parameters)
    End Sub

    Public Sub AufrufProjekt(projektnummer As String)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufProjekt", {GetType(String)})

        Dim parameters = New Object() {projektnummer}

        method.Invoke(_erBuch, parameters)
    End Sub

    Public Sub AufrufWartung(anlagennummer As String)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufWartung", {GetType(String)})

        Dim parameters = New Object() {anlagennummer}

        method.Invoke(_erBuch, parameters)
    End Sub

    Public Sub AufrufZurPrüfung(sachbearbeiter As String)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufZurPrüfung", {GetType(String)})

        Dim parameters = New Object() {sachbearbeiter}

        method.Invoke(_erBuch, parameters)
    End Sub

    Public Sub AufrufBestellung(bestellnummer As String)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufBestellung", {GetType(String)})

        Dim parameters = New Object() {bestellnummer}

        method.Invoke(_erBuch, parameters)
    End Sub

    ''' <summary>
    ''' Selected by two String parameters, so the argument order bestellnummer then adresskürzel
    ''' must match the external signature.
    ''' </summary>
    Public Sub AufrufBestellung(bestellnummer As String, adresskürzel As String)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AufrufBestellung", {GetType(String), GetType(String)})

        Dim parameters = New Object() {bestellnummer, adresskürzel}

        method.Invoke(_erBuch, parameters)
    End Sub

    ''' <summary>
    ''' The parameter type is resolved from the loaded assembly by full name, and the wrapper's
    ''' _UglKopfdaten member is passed on, so it must be an instance of that external type.
    ''' </summary>
    Public Sub UglRechnungskontrolle(parameter As UglKopfdaten)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("UglRechnungskontrolle", {_assemblyErBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechnungskontrolle.UglKopfdaten")})

        Dim parameters = New Object() {parameter._UglKopfdaten}

        method.Invoke(_erBuch, parameters)
    End Sub

    ''' <summary>
    ''' The public name differs from the invoked external method NeuanlageAusGeräteverwaltung; only
    ''' the external name and the GeräteInitParams type are used for the lookup.
    ''' </summary>
    Public Sub GuMVRechnungskontrolle(parameter As GeräteInitParams)
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("NeuanlageAusGeräteverwaltung", {_assemblyErBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.Geräteverwaltung.GeräteInitParams")})

        Dim parameters = New Object() {parameter._GeräteInitParams}

        method.Invoke(_erBuch, parameters)
    End Sub


#End Region

#Region "public events"

    ''' <summary>
    ''' Raised only from ErBuch_EingagsrechnungsbuchClosed, that is, when the external object raises
    ''' its own closed event.
    ''' </summary>
    Public Event EingagsrechnungsbuchClosed(sender As Object, e As FormClosedEventArgs)

#End Region

#Region "public methods"

    ''' <summary>
    ''' Opens the external window without blocking; the caller learns about its closing through
    ''' EingagsrechnungsbuchClosed.
    ''' </summary>
    Public Sub AnzeigeNonModal()
        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("AnzeigeNonModal", New Type() {})
        method.Invoke(_erBuch, New Object() {})
    End Sub

#End Region

#Region "event handlers"

    ''' <summary>
    ''' Passes sender on unchanged, so handlers receive the external object that raised the event,
    ''' not this wrapper.
    ''' </summary>
    Private Sub ErBuch_EingagsrechnungsbuchClosed(sender As Object, e As FormClosedEventArgs)
        RaiseEvent EingagsrechnungsbuchClosed(sender, e)
    End Sub

#End Region

#Region "private methods"

    ''' <summary>
    ''' Unsubscribes first, then disposes the external object, so a closed event raised during
    ''' disposal no longer reaches this wrapper.
    ''' </summary>
    Private Sub DisposeErb()
        'Detach the event we attached earlier.
        Dim ei As System.Reflection.EventInfo = _typeErBuch.GetEvent("EingagsrechnungsbuchClosed")
        Dim d As [Delegate]
        ' A new delegate for the same target and method compares equal to the one added in the
        ' constructor, which is why RemoveEventHandler finds and removes the original
        ' subscription.
        d = [Delegate].CreateDelegate(ei.EventHandlerType, Me, "ErBuch_EingagsrechnungsbuchClosed")
        'Now remove it.
        ei.RemoveEventHandler(_erBuch, d)

        Dim method As System.Reflection.MethodInfo = _typeErBuch.GetMethod("Dispose", New Type() {})
        method.Invoke(_erBuch, New Object() {})
    End Sub

#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Set after the first Dispose call so that DisposeErb runs at most once.
    ''' </summary>
    Private _disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' DisposeErb runs only on the first call with disposing True; the flag is set either way,
        ' so a first call with False means the external object is never disposed through this
        ' wrapper.
        If Not Me._disposedValue Then
            If disposing Then
                DisposeErb()
            End If
        End If
        Me._disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' No finalizer is declared here, so this only affects a derived class that adds one.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

End Namespace
