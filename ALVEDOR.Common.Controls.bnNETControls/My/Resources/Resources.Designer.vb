Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Stark typisierte Ressourcen des Projekts (My Project\Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEDOR.Common.Controls.bnNETControls.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>Symbol für eine gefilterte Spalte</summary>
        Friend ReadOnly Property filter() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("filter"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Meldung: fest vorgegebener Filter</summary>
        Friend ReadOnly Property Filter_FilterFixed() As String
            Get
                Return ResourceManager.GetString("Filter_FilterFixed")
            End Get
        End Property

        ''' <summary>Meldung: Datumsfilter ohne Datentyp DATE ({0} = Fehlermeldung)</summary>
        Friend ReadOnly Property Fehler_SQL_Server_2005() As String
            Get
                Return ResourceManager.GetString("Fehler_SQL_Server_2005")
            End Get
        End Property
    End Module
End Namespace
