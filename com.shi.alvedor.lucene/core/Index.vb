Namespace core

    ''' <summary>
    ''' Beschreibt einen Volltextindex: den Ordner, die Zeichen, die beim Indizieren Wörter trennen,
    ''' und die Felder, in denen die Suche auch links trunkiert ("*teil") suchen darf.
    ''' </summary>
    Public Class Index
        Public ReadOnly Path As String
        Public SpecialCharacterList As New List(Of String)
        Public LeftTrunckFieldsNames As New List(Of String)
        ''' <summary>Vor jeder Suche den Index neu lesen, damit die letzten Änderungen gefunden werden.</summary>
        Public RefreshIndexBeforeAction As Boolean = False

        Public Sub New(ByVal sPath As String)
            Path = sPath
        End Sub

        Friend Function OpenDirectory() As Global.Lucene.Net.Store.FSDirectory
            Return Global.Lucene.Net.Store.FSDirectory.Open(New System.IO.DirectoryInfo(Path))
        End Function

        Friend Shared Function CreateAnalyzer() As Global.Lucene.Net.Analysis.Analyzer
            Return New Global.Lucene.Net.Analysis.Standard.StandardAnalyzer(Global.Lucene.Net.Util.LuceneVersion.LUCENE_48, Global.Lucene.Net.Analysis.Util.CharArraySet.EMPTY_SET)
        End Function
    End Class

End Namespace
