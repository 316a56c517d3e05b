' Gives typed access to types inside bnNETERBuch.UI.dll, which this code reaches only through
' reflection. Each class loads that assembly from the bin path, resolves one type by its full name
' and creates one instance of it. Every property then forwards to the same-named property on that
' instance, looking up the PropertyInfo again on each get and set. GeräteInitParams carries
' invoice header values and a list of bookings, and lets Friend code take its wrapped instance;
' GeräteBuchung carries the values of one booking. A wrapper has to be constructed before any
' property is used, and its values live only in the wrapped instance.
Imports System.Reflection

Namespace Eingangsrechnungsbuch.bnNETERBuch72

    ''' <summary>
    ''' Holds one instance of the loaded Geräteverwaltung.GeräteInitParams type and keeps no
    ''' property values of its own.
    ''' </summary>
    Public Class GeräteInitParams

        ''' <summary>
        ''' The assembly, the resolved type and its instance are set once in the constructor and
        ''' reused by every accessor.
        ''' </summary>
        Private ReadOnly _assemblyErBuch As [Assembly]
        Private ReadOnly _typeGeräteInitParams As Type
        Private ReadOnly _objGeräteInitParams As Object

        ''' <summary>
        ''' A missing or unloadable DLL makes LoadFrom throw here. A type name that is not found
        ''' makes GetType and CreateInstance return Nothing instead, so construction succeeds and
        ''' the first property access throws a NullReferenceException.
        ''' </summary>
        Public Sub New()
            ' The file name is appended without a separator, so getBinPath() has to end with one:
            ' ...\bin\ gives ...\bin\bnNETERBuch.UI.dll, while ...\bin would give
            ' ...\binbnNETERBuch.UI.dll.
            Dim strPfadErBuchUI = clsConnectorBasis.getBinPath() & "bnNETERBuch.UI.dll"

            ' LoadFrom on a path that is already loaded returns the loaded assembly, so each new
            ' wrapper reuses the same assembly but still creates its own instance below.
            _assemblyErBuch = [Assembly].LoadFrom(strPfadErBuchUI)
            _typeGeräteInitParams = _assemblyErBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.Geräteverwaltung.GeräteInitParams")
            ' CreateInstance calls the public parameterless constructor, so the wrapped object
            ' starts with whatever defaults that constructor sets.
            _objGeräteInitParams = _assemblyErBuch.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.Geräteverwaltung.GeräteInitParams")
        End Sub

        ''' <summary>
        ''' Returns the wrapped instance itself, so anything written through the typed properties is
        ''' what Friend code sees when it hands this object to the loaded assembly.
        ''' </summary>
        Friend ReadOnly Property _GeräteInitParams() As Object
            Get
                Return Me._objGeräteInitParams
            End Get
        End Property

        ''' <summary>
        ''' Each property looks up the PropertyInfo by its exact, case-sensitive name on every
        ''' access, then reads or writes it on the wrapped instance. If the loaded type has no
        ''' property of that name, GetProperty returns Nothing and the access throws a
        ''' NullReferenceException.
        ''' </summary>
        Public Property Rechnungsnummer As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsnummer")
                ' GetValue returns Object, and this Return depends on an implicit narrowing
                ' conversion, which compiles only with Option Strict Off; a value that cannot be
                ' converted raises an InvalidCastException at run time.
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsnummer")
                ' The two-argument SetValue passes no index. If the boxed value does not match the
                ' target property's type, the call throws an ArgumentException.
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property Lieferantenkuerzl As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Lieferantenkuerzl")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Lieferantenkuerzl")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property Rechnungsdatum As Date
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsdatum")
                ' Rechnungsdatum is a non-nullable Date, so if the wrapped property ever returns
                ' Nothing, the conversion yields the default Date value rather than an error.
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Date)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsdatum")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property Eingangsdatum As Date?
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Eingangsdatum")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Date?)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Eingangsdatum")
                ' A Date? with no value boxes to Nothing, and one with a value boxes to a plain
                ' Date, so SetValue receives either Nothing or a Date.
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property Rechnungsbetreff As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsbetreff")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Rechnungsbetreff")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        ''' <summary>
        ''' Nettobetrag, MwSt and Bruttobetrag are written independently. Nothing here derives or
        ''' checks one from the others: setting 100 and 19 does not make Bruttobetrag 119.
        ''' </summary>
        Public Property Nettobetrag As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Nettobetrag")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Nettobetrag")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property MwSt As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("MwSt")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("MwSt")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property Bruttobetrag As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Bruttobetrag")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Bruttobetrag")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property Nettofälligkeit As Date?
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Nettofälligkeit")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Date?)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Nettofälligkeit")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        ''' <summary>
        ''' The Skonto values are nullable and independent of each other, so a percentage can be set
        ''' without an amount or a date, and nothing converts between them here.
        ''' </summary>
        Public Property SkontoProzent As Decimal?
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("SkontoProzent")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Decimal?)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("SkontoProzent")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property SkontoBetrag As Decimal?
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("SkontoBetrag")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Decimal?)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("SkontoBetrag")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property SkontoDatum As Date?
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("SkontoDatum")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Date?)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("SkontoDatum")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        ''' <summary>
        ''' Abteilung is a plain Integer while KoArt is Integer?, so a Nothing from the wrapped
        ''' object reads back as 0 for Abteilung but as Nothing for KoArt.
        ''' </summary>
        Public Property Abteilung As Integer
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Abteilung")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Integer)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Abteilung")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property Kostenstelle As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Kostenstelle")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Kostenstelle")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        Public Property KoArt As Integer?
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("KoArt")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As Integer?)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("KoArt")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

        ''' <summary>
        ''' Passes the list object through in both directions. Because List(Of T) is not covariant,
        ''' the getter's conversion succeeds only when the wrapped value is a List(Of Object) or
        ''' Nothing; a typed list such as List(Of String) raises an InvalidCastException.
        ''' </summary>
        Public Property ListeBuchungen As List(Of Object)
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("ListeBuchungen")
                Return propertyInfo.GetValue(Me._objGeräteInitParams, Nothing)
            End Get
            Set(value As List(Of Object))
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("ListeBuchungen")
                propertyInfo.SetValue(Me._objGeräteInitParams, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Wraps one instance of the loaded Geräteverwaltung.GeräteBuchung type with the same loading
    ''' and forwarding pattern. It has no accessor for that instance; its values are reachable only
    ''' through the typed properties.
    ''' </summary>
    Public Class GeräteBuchung

        ''' <summary>
        ''' Despite "InitParams" in their names, these fields hold the GeräteBuchung type and its
        ''' instance, as the constructor shows.
        ''' </summary>
        Private ReadOnly _assemblyErBuch As [Assembly]
        Private ReadOnly _typeGeräteInitParams As Type
        Private ReadOnly _geräteInitParams As Object

        ''' <summary>
        ''' Loads and fails the same way as the GeräteInitParams constructor, using the
        ''' GeräteBuchung type name.
        ''' </summary>
        Public Sub New()
            Dim strPfadErBuchUI = clsConnectorBasis.getBinPath() & "bnNETERBuch.UI.dll"

            _assemblyErBuch = [Assembly].LoadFrom(strPfadErBuchUI)
            _typeGeräteInitParams = _assemblyErBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.Geräteverwaltung.GeräteBuchung")
            _geräteInitParams = _assemblyErBuch.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.Geräteverwaltung.GeräteBuchung")
        End Sub

        ''' <summary>
        ''' Every lookup below runs against the booking type held in _typeGeräteInitParams, so each
        ''' name has to exist on GeräteBuchung.
        ''' </summary>
        Public Property Kontonummer As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Kontonummer")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Kontonummer")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        Public Property Bemerkung As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Bemerkung")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Bemerkung")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        Public Property Kostenstelle As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Kostenstelle")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Kostenstelle")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        Public Property Belegnummer As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Belegnummer")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Belegnummer")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        Public Property Adresse As String
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Adresse")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Adresse")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        ''' <summary>
        ''' Steuerschlüssel and Kostenart are plain Integers, so a Nothing from the wrapped object
        ''' reads back as 0 rather than as Nothing.
        ''' </summary>
        Public Property Steuerschlüssel As Integer
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Steuerschlüssel")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As Integer)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Steuerschlüssel")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        Public Property Kostenart As Integer
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Kostenart")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As Integer)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Kostenart")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        ''' <summary>
        ''' As on the header, the three amounts are stored separately and not reconciled, and no
        ''' booking amount is added into the header totals here.
        ''' </summary>
        Public Property Nettobetrag As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Nettobetrag")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("Nettobetrag")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        Public Property MwStBetrag As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("MwStBetrag")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("MwStBetrag")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

        ''' <summary>
        ''' The name here is BruttoBetrag, while the header uses Bruttobetrag; because GetProperty
        ''' matches case-sensitively, the string has to match the booking type's member exactly.
        ''' </summary>
        Public Property BruttoBetrag As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("BruttoBetrag")
                Return propertyInfo.GetValue(Me._geräteInitParams, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeGeräteInitParams.GetProperty("BruttoBetrag")
                propertyInfo.SetValue(Me._geräteInitParams, value)
            End Set
        End Property

    End Class

End Namespace
