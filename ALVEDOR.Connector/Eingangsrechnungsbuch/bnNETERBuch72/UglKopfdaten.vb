' Gives typed access to an UglRechnungskontrolle.UglKopfdaten object created through reflection
' from bnNETERBuch.UI.dll, using the same load, resolve and create steps as the Geräteverwaltung
' wrappers. The constructor has to run first. After that, every property looks up its PropertyInfo
' by name on each access and reads or writes the one wrapped instance, which Friend code can take
' through _UglKopfdaten. ListeBestellnummern is the only read-only property.
Imports System.Reflection

Namespace Eingangsrechnungsbuch.bnNETERBuch72

    ''' <summary>
    ''' Values live only in the wrapped instance; the three fields are just the reflection handles.
    ''' </summary>
    Public Class UglKopfdaten
        Private ReadOnly _assemblyErBuch As [Assembly]
        Private ReadOnly _typeUglKopfdaten As Type
        Private ReadOnly _objUglKopfdaten As Object

        ''' <summary>
        ''' A missing DLL throws from LoadFrom. An unknown type name leaves the type and instance as
        ''' Nothing, so the failure only appears as a NullReferenceException on the first property
        ''' access. getBinPath() has to end with a separator, because the file name is appended
        ''' directly.
        ''' </summary>
        Public Sub New()
            Dim strPfadErBuchUI = clsConnectorBasis.getBinPath() & "bnNETERBuch.UI.dll"

            _assemblyErBuch = [Assembly].LoadFrom(strPfadErBuchUI)
            _typeUglKopfdaten = _assemblyErBuch.GetType("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechnungskontrolle.UglKopfdaten")
            _objUglKopfdaten = _assemblyErBuch.CreateInstance("ALVEDOR.Eingangsrechnungsbuch.bnNETERBuch.UglRechnungskontrolle.UglKopfdaten")
        End Sub

        ''' <summary>
        ''' Hands out the wrapped instance itself, so the receiving code sees exactly the values set
        ''' through this wrapper.
        ''' </summary>
        Friend ReadOnly Property _UglKopfdaten() As Object
            Get
                Return Me._objUglKopfdaten
            End Get
        End Property

        Public Property Rechnungsnummer As String
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Rechnungsnummer")
                Return propertyInfo.GetValue(Me._objUglKopfdaten, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Rechnungsnummer")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        ''' <summary>
        ''' Rechnungsdatum and Nettofälligkeit are non-nullable here, unlike Nettofälligkeit in
        ''' GeräteInitParams, so a Nothing from the wrapped object becomes the default Date value.
        ''' </summary>
        Public Property Rechnungsdatum As Date
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Rechnungsdatum")
                ' The one-argument GetValue overload is equivalent to passing Nothing as the
                ' index, as the other getters do.
                Return propertyInfo.GetValue(Me._objUglKopfdaten)
            End Get
            Set(value As Date)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Rechnungsdatum")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        ''' <summary>
        ''' This type's member is Lieferant, while GeräteInitParams uses Lieferantenkuerzl; each
        ''' wrapper has to use its own type's exact names.
        ''' </summary>
        Public Property Lieferant As String
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Lieferant")
                Return propertyInfo.GetValue(Me._objUglKopfdaten, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Lieferant")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        ''' <summary>
        ''' The three amounts are passed through separately, and none is derived from the others
        ''' here.
        ''' </summary>
        Public Property Nettobetrag As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Nettobetrag")
                Return propertyInfo.GetValue(Me._objUglKopfdaten, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Nettobetrag")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        Public Property MwStBetrag As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("MwStBetrag")
                Return propertyInfo.GetValue(Me._objUglKopfdaten, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("MwStBetrag")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        Public Property Bruttobetrag As Decimal
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Bruttobetrag")
                Return propertyInfo.GetValue(Me._objUglKopfdaten, Nothing)
            End Get
            Set(value As Decimal)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Bruttobetrag")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        Public Property Nettofälligkeit As Date
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Nettofälligkeit")
                Return propertyInfo.GetValue(Me._objUglKopfdaten)
            End Get
            Set(value As Date)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Nettofälligkeit")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        ''' <summary>
        ''' Named Skontofälligkeit here but SkontoDatum in GeräteInitParams. It is nullable, so an
        ''' unset date round-trips as Nothing.
        ''' </summary>
        Public Property Skontofälligkeit As Date?
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Skontofälligkeit")
                Return propertyInfo.GetValue(Me._objUglKopfdaten)
            End Get
            Set(value As Date?)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Skontofälligkeit")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        ''' <summary>
        ''' Nullable, so an unset discount reads back as Nothing instead of 0.
        ''' </summary>
        Public Property SkontoBetrag As Decimal?
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("SkontoBetrag")
                Return propertyInfo.GetValue(Me._objUglKopfdaten, Nothing)
            End Get
            Set(value As Decimal?)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("SkontoBetrag")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        Public Property SkontoProzent As Decimal?
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("SkontoProzent")
                Return propertyInfo.GetValue(Me._objUglKopfdaten, Nothing)
            End Get
            Set(value As Decimal?)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("SkontoProzent")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        Public Property Rechnungsbetreff As String
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Rechnungsbetreff")
                Return propertyInfo.GetValue(Me._objUglKopfdaten, Nothing)
            End Get
            Set(value As String)
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("Rechnungsbetreff")
                propertyInfo.SetValue(Me._objUglKopfdaten, value)
            End Set
        End Property

        ''' <summary>
        ''' With no setter, callers cannot replace the list through this wrapper. The getter returns
        ''' whatever list object the wrapped instance gives back, and the conversion works only when
        ''' that value is a List(Of String) or Nothing.
        ''' </summary>
        Public ReadOnly Property ListeBestellnummern As List(Of String)
            Get
                Dim propertyInfo As PropertyInfo = _typeUglKopfdaten.GetProperty("ListeBestellnummern")
                ' Assigning to a typed local does the same implicit Object-to-List conversion that
                ' the other getters do in their Return statements.
                Dim result As List(Of String) = propertyInfo.GetValue(_objUglKopfdaten, Nothing)
                Return result
            End Get
        End Property

    End Class

End Namespace
