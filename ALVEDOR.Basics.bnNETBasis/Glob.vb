Namespace Global.ALVEDOR.Basics.bnNETBasisApp

    ''' <summary>Globale Pfade der Anwendung, wie sie 012 (modErrorLog) unqualifiziert liest.</summary>
    Public Class Glob

        ''' <summary>Der lokale bnwinlocal-Ordner (siehe clsBnNETRessources.BNWINLOCAL_PATH).</summary>
        Public Shared ReadOnly Property BNWINLOCAL_PATH() As String
            Get
                Return ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.BNWINLOCAL_PATH
            End Get
        End Property

    End Class

End Namespace
