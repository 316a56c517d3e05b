' Exposes label texts kept in this assembly's embedded resource set as read-only shared
' properties. Each property asks one lazily created ResourceManager for the string under its own
' key and passes Culture along. Setting Culture once therefore switches every lookup. While
' Culture stays Nothing, the manager falls back to the calling thread's UI culture.
Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class txtLabels
        
        ''' <summary>
        ''' Created on first access to ResourceManager and reused after that; every label property
        ''' reads through it.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        ''' <summary>
        ''' Nothing until Culture is set; with Nothing, GetString uses the thread's
        ''' CurrentUICulture.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Only the first access builds the manager. The base name must match the embedded
                ' resource's name, or lookups throw MissingManifestResourceException.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ALVEDOR.Archiv.bnNETArchivSrv.txtLabels", GetType(txtLabels).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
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
        
        ''' <summary>
        ''' Each label property looks up its own name as the key. GetString returns Nothing when
        ''' neither the chosen culture nor its fallbacks hold that key.
        ''' </summary>
        Friend Shared ReadOnly Property frmBezugEingabeInfoTextAbbrechen() As String
            Get
                Return ResourceManager.GetString("frmBezugEingabeInfoTextAbbrechen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmBezugEingabeInfoTextUebernehmen() As String
            Get
                Return ResourceManager.GetString("frmBezugEingabeInfoTextUebernehmen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmBezugFreiInfoTextAbbrechen() As String
            Get
                Return ResourceManager.GetString("frmBezugFreiInfoTextAbbrechen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmBezugFreiInfoTextUebernehmen() As String
            Get
                Return ResourceManager.GetString("frmBezugFreiInfoTextUebernehmen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmOCRCheckInfoTextWeiter() As String
            Get
                Return ResourceManager.GetString("frmOCRCheckInfoTextWeiter", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
