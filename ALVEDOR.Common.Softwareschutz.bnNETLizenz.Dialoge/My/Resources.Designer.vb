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
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>Warnsymbol der Adresseingabe</summary>
        Friend ReadOnly Property Alerts256() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Alerts256"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Kopfleiste links</summary>
        Friend ReadOnly Property bnwin_leiste_links() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bnwin_leiste_links"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Kopfleiste Mitte</summary>
        Friend ReadOnly Property bnwin_leiste_mitte() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bnwin_leiste_mitte"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Kopfleiste rechts</summary>
        Friend ReadOnly Property bnwin_leiste_rechts() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bnwin_leiste_rechts"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Kopfleiste links (winSOFT)</summary>
        Friend ReadOnly Property winsoft_leiste_links_komp() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("winsoft_leiste_links_komp"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Kopfleiste Mitte (winSOFT)</summary>
        Friend ReadOnly Property winsoft_leiste_mitte() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("winsoft_leiste_mitte"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Kopfleiste rechts (winSOFT)</summary>
        Friend ReadOnly Property winsoft_leiste_rechts() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("winsoft_leiste_rechts"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Meldung: für die Lizenz ist keine Adresse hinterlegt</summary>
        Friend ReadOnly Property KeineAdressehinterlegt() As String
            Get
                Return ResourceManager.GetString("KeineAdressehinterlegt")
            End Get
        End Property
    End Module
End Namespace
