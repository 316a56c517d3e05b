Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  Die Schlüssel der Grunddaten-Einträge (logGrunddaten.GrdFeld) der Benutzerverwaltung.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Class konstanten

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.konstanten", GetType(konstanten).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property GrdFeld_EinmalAnmeld() As String
            Get
                Return ResourceManager.GetString("GrdFeld_EinmalAnmeld", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GrdFeld_WinAnmeld() As String
            Get
                Return ResourceManager.GetString("GrdFeld_WinAnmeld", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GrdFeld_BenutzerAbmeldung() As String
            Get
                Return ResourceManager.GetString("GrdFeld_BenutzerAbmeldung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GrdFeld_Benutzerverwaltung() As String
            Get
                Return ResourceManager.GetString("GrdFeld_Benutzerverwaltung", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
