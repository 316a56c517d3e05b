Namespace search.core

    ''' <summary>Eine Suche im Index: Abfrage, Seite, Sortierfeld und die zu ladenden Felder.</summary>
    Public Class SearchAttributes
        Public SearchQuery As String = ""
        Public SortMetaField As String = ""
        Public PageNummer As Integer = 1
        Public ItemsProPage As Integer = 100
        Public LoadedMetaFields As New List(Of String)
    End Class

    ''' <summary>Die Treffer einer Seite und die Zahl aller Treffer.</summary>
    Public Class ResultSet
        Public Count As Integer = 0
        Public Results As New List(Of Result)
    End Class

    ''' <summary>
    ''' Ein Treffer: Dokumentnummer, Relevanz (0-100) und die geladenen Felder
    ''' (MetaFieldValues: Feldname -> List(Of String)).
    ''' </summary>
    Public Class Result
        Public Id As Integer
        Public Context As String = ""
        Public Relevance As Integer
        Public MetaFieldValues As New Hashtable

        ''' <summary>Der erste Wert des Feldes, "" wenn der Treffer es nicht hat.</summary>
        Public Function getMetaFieldValue(ByVal sName As String) As String
            Dim lst As List(Of String) = TryCast(MetaFieldValues(sName), List(Of String))
            If lst Is Nothing OrElse lst.Count = 0 Then Return ""
            Return lst(0)
        End Function
    End Class

    ''' <summary>Ein Vorschlag der Livesuche: der ergänzte Suchtext und wie viele Dokumente er trifft.</summary>
    Public Class SearchLiveResult
        Public Count As Integer
        Public MetaField As String
        Public Value As String
        Public Query As String

        Public Sub New(ByVal iCount As Integer, ByVal sMetaField As String, ByVal sValue As String, ByVal sQuery As String)
            Count = iCount
            MetaField = sMetaField
            Value = sValue
            Query = sQuery
        End Sub
    End Class

    Public Interface ISearcher
        Sub Init(ByVal oIndex As Global.com.shi.alvedor.lucene.core.Index)
        Function Search(ByVal attributes As SearchAttributes) As ResultSet
        Function SearchLive(ByVal sQuery As String, ByVal iMax As Integer, ByVal sMetaFields() As String, ByVal sWords() As String, ByVal sOrgMetaFields() As String) As SearchLiveResult()
    End Interface

End Namespace
