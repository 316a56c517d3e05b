Namespace My.Resources

    ''' <summary>
    ''' Stark typisierte Ressourcen des Projekts (My\Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETLizenzierung.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>Meldung: Dongle oder Lizenzdienst nicht gefunden</summary>
        Friend ReadOnly Property DongleNichtGefunden() As String
            Get
                Return ResourceManager.GetString("DongleNichtGefunden")
            End Get
        End Property

        ''' <summary>Meldung: Eingabe des Freischaltcodes abgebrochen</summary>
        Friend ReadOnly Property EingabeFreischaltcodeAbgebrochen() As String
            Get
                Return ResourceManager.GetString("EingabeFreischaltcodeAbgebrochen")
            End Get
        End Property
    End Module
End Namespace
