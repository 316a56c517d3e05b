Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Class txtNachrichten

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.txtNachrichten", GetType(txtNachrichten).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AppName_bnWin() As String
            Get
                Return ResourceManager.GetString("AppName_bnWin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AppName_winSOFT() As String
            Get
                Return ResourceManager.GetString("AppName_winSOFT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BenutzerNichtVorhanden() As String
            Get
                Return ResourceManager.GetString("BenutzerNichtVorhanden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BenutzerNichtVorhandenErweitert() As String
            Get
                Return ResourceManager.GetString("BenutzerNichtVorhandenErweitert", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DatenbankFehler() As String
            Get
                Return ResourceManager.GetString("DatenbankFehler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fehler_BenutzerLöschen() As String
            Get
                Return ResourceManager.GetString("Fehler_BenutzerLöschen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fehler_DatenErmitteln() As String
            Get
                Return ResourceManager.GetString("Fehler_DatenErmitteln", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fehler_FirmaAnlegen() As String
            Get
                Return ResourceManager.GetString("Fehler_FirmaAnlegen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fehler_FirmaLöschen() As String
            Get
                Return ResourceManager.GetString("Fehler_FirmaLöschen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fehler_FirmaSpeichern() As String
            Get
                Return ResourceManager.GetString("Fehler_FirmaSpeichern", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fehler_RechteKatNichtVorhanden() As String
            Get
                Return ResourceManager.GetString("Fehler_RechteKatNichtVorhanden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fehler_RechteUnterkategorie() As String
            Get
                Return ResourceManager.GetString("Fehler_RechteUnterkategorie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fehler_RechtNichtVorhanden() As String
            Get
                Return ResourceManager.GetString("Fehler_RechtNichtVorhanden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerBenutzerverwaltungAktivLesen() As String
            Get
                Return ResourceManager.GetString("FehlerBenutzerverwaltungAktivLesen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerBenutzerverwaltungAktivSchreiben() As String
            Get
                Return ResourceManager.GetString("FehlerBenutzerverwaltungAktivSchreiben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerEinmaligeAnmeldungLesen() As String
            Get
                Return ResourceManager.GetString("FehlerEinmaligeAnmeldungLesen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerEinmaligeAnmeldungSchreiben() As String
            Get
                Return ResourceManager.GetString("FehlerEinmaligeAnmeldungSchreiben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerIDFehlt() As String
            Get
                Return ResourceManager.GetString("FehlerIDFehlt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerLadenID() As String
            Get
                Return ResourceManager.GetString("FehlerLadenID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerWinLogonLesen() As String
            Get
                Return ResourceManager.GetString("FehlerWinLogonLesen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerWinLogonSchreiben() As String
            Get
                Return ResourceManager.GetString("FehlerWinLogonSchreiben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerZugriffGrdDaten() As String
            Get
                Return ResourceManager.GetString("FehlerZugriffGrdDaten", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IdNichtVorhanden() As String
            Get
                Return ResourceManager.GetString("IdNichtVorhanden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KonfigFehlt() As String
            Get
                Return ResourceManager.GetString("KonfigFehlt", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
