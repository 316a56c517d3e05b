Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class txtFunktionen
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ALVEDOR.Archiv.bnNETArchivSrv.txtFunktionen", GetType(txtFunktionen).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property En0Regie() As String
            Get
                Return ResourceManager.GetString("En0Regie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property En1Projekt() As String
            Get
                Return ResourceManager.GetString("En1Projekt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property En20Aktivitaet() As String
            Get
                Return ResourceManager.GetString("En20Aktivitaet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property En21Geraet() As String
            Get
                Return ResourceManager.GetString("En21Geraet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property En23Artikel() As String
            Get
                Return ResourceManager.GetString("En23Artikel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property En24Personal() As String
            Get
                Return ResourceManager.GetString("En24Personal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property En2WartAnlage() As String
            Get
                Return ResourceManager.GetString("En2WartAnlage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property En3WartAuftrag() As String
            Get
                Return ResourceManager.GetString("En3WartAuftrag", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property En4Adresse() As String
            Get
                Return ResourceManager.GetString("En4Adresse", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz1000SonPl() As String
            Get
                Return ResourceManager.GetString("Vz1000SonPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz1000SonSi() As String
            Get
                Return ResourceManager.GetString("Vz1000SonSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz1000SonTooltip() As String
            Get
                Return ResourceManager.GetString("Vz1000SonTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz100AngPl() As String
            Get
                Return ResourceManager.GetString("Vz100AngPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz100AngSi() As String
            Get
                Return ResourceManager.GetString("Vz100AngSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz100AngTooltip() As String
            Get
                Return ResourceManager.GetString("Vz100AngTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz10AllePl() As String
            Get
                Return ResourceManager.GetString("Vz10AllePl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz10AlleSi() As String
            Get
                Return ResourceManager.GetString("Vz10AlleSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz10AlleTooltip() As String
            Get
                Return ResourceManager.GetString("Vz10AlleTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz110RecPl() As String
            Get
                Return ResourceManager.GetString("Vz110RecPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz110RecSi() As String
            Get
                Return ResourceManager.GetString("Vz110RecSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz110RecTooltip() As String
            Get
                Return ResourceManager.GetString("Vz110RecTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz120LiePl() As String
            Get
                Return ResourceManager.GetString("Vz120LiePl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz120LieSi() As String
            Get
                Return ResourceManager.GetString("Vz120LieSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz120LieTooltip() As String
            Get
                Return ResourceManager.GetString("Vz120LieTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz130GutPl() As String
            Get
                Return ResourceManager.GetString("Vz130GutPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz130GutSi() As String
            Get
                Return ResourceManager.GetString("Vz130GutSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz130GutTooltip() As String
            Get
                Return ResourceManager.GetString("Vz130GutTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz135ERePl() As String
            Get
                Return ResourceManager.GetString("Vz135ERePl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz135EReSi() As String
            Get
                Return ResourceManager.GetString("Vz135EReSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz135EReTooltip() As String
            Get
                Return ResourceManager.GetString("Vz135EReTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz140ABePl() As String
            Get
                Return ResourceManager.GetString("Vz140ABePl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz140ABeSi() As String
            Get
                Return ResourceManager.GetString("Vz140ABeSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz140ABeTooltip() As String
            Get
                Return ResourceManager.GetString("Vz140ABeTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz150MonPl() As String
            Get
                Return ResourceManager.GetString("Vz150MonPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz150MonSi() As String
            Get
                Return ResourceManager.GetString("Vz150MonSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz150MonTooltip() As String
            Get
                Return ResourceManager.GetString("Vz150MonTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz160LeiPl() As String
            Get
                Return ResourceManager.GetString("Vz160LeiPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz160LeiSi() As String
            Get
                Return ResourceManager.GetString("Vz160LeiSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz160LeiTooltip() As String
            Get
                Return ResourceManager.GetString("Vz160LeiTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz165ALePl() As String
            Get
                Return ResourceManager.GetString("Vz165ALePl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz165ALeSi() As String
            Get
                Return ResourceManager.GetString("Vz165ALeSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz165ALeTooltip() As String
            Get
                Return ResourceManager.GetString("Vz165ALeTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz170MahPl() As String
            Get
                Return ResourceManager.GetString("Vz170MahPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz170MahSi() As String
            Get
                Return ResourceManager.GetString("Vz170MahSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz170MahTooltip() As String
            Get
                Return ResourceManager.GetString("Vz170MahTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz180BesPl() As String
            Get
                Return ResourceManager.GetString("Vz180BesPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz180BesSi() As String
            Get
                Return ResourceManager.GetString("Vz180BesSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz180BesTooltip() As String
            Get
                Return ResourceManager.GetString("Vz180BesTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz190WVePl() As String
            Get
                Return ResourceManager.GetString("Vz190WVePl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz190WVeSi() As String
            Get
                Return ResourceManager.GetString("Vz190WVeSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz190WVeTooltip() As String
            Get
                Return ResourceManager.GetString("Vz190WVeTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz200KaBePl() As String
            Get
                Return ResourceManager.GetString("Vz200KaBePl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz200KaBeSi() As String
            Get
                Return ResourceManager.GetString("Vz200KaBeSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz200KaBeToolTip() As String
            Get
                Return ResourceManager.GetString("Vz200KaBeToolTip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz210PreisspiegelPl() As String
            Get
                Return ResourceManager.GetString("Vz210PreisspiegelPl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz210PreisspiegelSi() As String
            Get
                Return ResourceManager.GetString("Vz210PreisspiegelSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz210PreisspiegelToolTip() As String
            Get
                Return ResourceManager.GetString("Vz210PreisspiegelToolTip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz220ArbeitszeitberichtePl() As String
            Get
                Return ResourceManager.GetString("Vz220ArbeitszeitberichtePl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz220ArbeitszeitberichteSi() As String
            Get
                Return ResourceManager.GetString("Vz220ArbeitszeitberichteSi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz220ArbeitszeitberichteToolTip() As String
            Get
                Return ResourceManager.GetString("Vz220ArbeitszeitberichteToolTip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vz30Serinenummer() As String
            Get
                Return ResourceManager.GetString("Vz30Serinenummer", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
