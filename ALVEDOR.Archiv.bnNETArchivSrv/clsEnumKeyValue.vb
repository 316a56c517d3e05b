''' <summary>
''' Klasse für die Anzeige in den Listboxen für die Suchdialoge (bTree-Suche deaktivieren sowie Ergebnistypen)
''' </summary>
''' <remarks></remarks>
Public Class clsEnumKeyValue
    ''' <summary>Key (gleich EnumWert) Unterer Grenzwert für Archiv, Ordnersuche, oberer wert der Liste (Sofern wertebelegung der Liste undefiniert</summary>
    ''' <remarks></remarks>
    Private _Key As Integer = 0

    ''' <summary>Wert der Listbox Unterer Wertebereich Archiv, Ordnersuche</summary>
    ''' <remarks></remarks>
    Private _Value As String = ""

    ''' <summary>
    ''' Erzeugt eine neue Instanz eines KeyValue für den Combo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'allg. Werte setzen
        _Key = 0
        ' Default pair: key 0 with an empty text.
        _Value = ""
    End Sub

    ''' <summary>
    ''' Erzeugt eine neue Instanz eines KeyValue für den Combo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal iKey As Integer, ByVal sValue As String)
        'allg. Werte setzen
        _Key = iKey
        ' Key and Value are stored unchecked and only exposed through read-only properties, so the
        ' pair cannot change after construction.
        _Value = sValue
    End Sub

    ''' <summary>
    ''' Gibt den Key für den Combo zurück
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Key() As Integer
        Get
            Return _Key
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Wert des Combos zurück
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Value() As String
        Get
            Return _Value
        End Get
    End Property

End Class
