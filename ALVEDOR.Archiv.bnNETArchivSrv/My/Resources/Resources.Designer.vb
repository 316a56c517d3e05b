Namespace My.Resources

    '''<summary>
    '''  Die Dateisymbole des Archivs (16 x 16), je Dateiendung eines für abgelegte und eines für verknüpfte Dateien.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEDOR.Archiv.bnNETArchivSrv.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property fileico_bat_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_bat_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_bmp_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_bmp_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_cmd_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_cmd_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_csv_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_csv_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_default_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_default_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_dll_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_dll_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_doc_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_doc_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_eml_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_eml_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_gif_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_gif_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_htm_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_htm_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_html_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_html_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_jpeg_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_jpeg_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_jpg_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_jpg_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_ll_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_ll_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_mdb_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_mdb_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_msg_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_msg_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_pdf_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_pdf_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_ppt_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_ppt_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_rtf_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_rtf_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_tif_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_tif_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_txt_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_txt_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_wav_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_wav_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_xls_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_xls_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileico_zip_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileico_zip_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_bat_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_bat_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_bmp_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_bmp_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_cmd_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_cmd_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_csv_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_csv_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_default_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_default_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_dll_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_dll_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_doc_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_doc_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_eml_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_eml_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_gif_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_gif_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_htm_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_htm_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_html_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_html_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_jpeg_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_jpeg_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_jpg_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_jpg_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_ll_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_ll_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_mdb_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_mdb_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_msg_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_msg_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_pdf_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_pdf_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_ppt_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_ppt_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_rtf_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_rtf_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_tif_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_tif_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_txt_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_txt_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_wav_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_wav_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_xls_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_xls_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property link_fileico_zip_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link_fileico_zip_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
