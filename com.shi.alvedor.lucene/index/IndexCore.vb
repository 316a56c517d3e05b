Namespace index.core

    ''' <summary>
    ''' Ein Feld des Index. Store "YES" speichert den Wert, Index "TOKENIZED" zerlegt ihn in Wörter,
    ''' "UN_TOKENIZED" nimmt ihn als einen Begriff (für Schlüssel und IDs); IsIndex False legt ihn nur ab.
    ''' </summary>
    Public Class IndexFieldInfo
        Public Name As String = ""
        Public Store As String = "YES"
        Public Index As String = "TOKENIZED"
        Public IsIndex As Boolean = True
    End Class

    ''' <summary>Ein Wert für ein Feld eines Dokuments.</summary>
    Public Class IndexValue
        Public Name As String
        Public Value As String

        Public Sub New(ByVal sName As String, ByVal sValue As String)
            Name = sName
            Value = sValue
        End Sub
    End Class

End Namespace
