''' <summary>Die Pfade, die die Teile außer den Konstanten aus 013 (clsBnNETRessources.vb) lesen.</summary>
Partial Public Class clsBnNETRessources

    ''' <summary>Ordner der Druckdefinitionen im Datenverzeichnis, mit abschließendem "\".</summary>
    Public Shared ReadOnly Property PRINTDEF_PATH() As String
        Get
            Return clsBnNETInit.AppPath & "Printdef\"
        End Get
    End Property

End Class
