' Looks up small icon images and display labels from the project's embedded resources: file-type
' keys map to icons, and two enumerations of transaction and reference kinds map to label strings.
' The three functions are independent lookups with no shared state and no required call order.
' Each is a single Select Case over its argument and returns as soon as a case matches. Inputs
' that match no case fall back instead of failing: unknown file types get the default icon, and
' unlisted enum members get their own member name.
Imports ALVEDOR.Common.bnNETWscript
Imports ALVEDOR.Common.bnNETBasis

Partial Public Class clsbnNETArchivSrv : Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

    ''' <summary>
    ''' The key is upper-cased before matching, so "pdf", "Pdf" and "PDF" all give fileico_pdf_16.
    ''' The key must be a bare extension: ".pdf" or "report.pdf" matches no case and falls through
    ''' to the default icon. Passing Nothing throws a NullReferenceException at ToUpper, because
    ''' nothing checks for it first.
    ''' </summary>
    Public Function getFileIcon(ByVal sDateiTyp As String) As Image
        Select Case sDateiTyp.ToUpper
            Case "BAT"
                Return My.Resources.fileico_bat_16
            Case "BMP"
                Return My.Resources.fileico_bmp_16
            Case "CMD"
                Return My.Resources.fileico_cmd_16
            Case "CSV"
                Return My.Resources.fileico_csv_16
            ' "DEFAULT" returns the same image as Case Else, so callers can ask for the fallback
            ' icon by name.
            Case "DEFAULT"
                Return My.Resources.fileico_default_16
            Case "DLL"
                Return My.Resources.fileico_dll_16
            ' Related formats share one image: DOC, DOCX, DOT and DOTX all return the doc icon.
            ' PPT/PPTX, TIF/TIFF, the four XLS variants and RAR/ZIP are grouped the same way.
            ' HTM/HTML and JPG/JPEG each keep separate resources.
            Case "DOC"
                Return My.Resources.fileico_doc_16
            Case "DOCX"
                Return My.Resources.fileico_doc_16
            Case "DOT"
                Return My.Resources.fileico_doc_16
            Case "DOTX"
                Return My.Resources.fileico_doc_16
            Case "EML"
                Return My.Resources.fileico_eml_16
            Case "GIF"
                Return My.Resources.fileico_gif_16
            Case "HTM"
                Return My.Resources.fileico_htm_16
            Case "HTML"
                Return My.Resources.fileico_html_16
            Case "JPG"
                Return My.Resources.fileico_jpg_16
            Case "JPEG"
                Return My.Resources.fileico_jpeg_16
            Case "LL"
                Return My.Resources.fileico_ll_16
            Case "MDB"
                Return My.Resources.fileico_mdb_16
            Case "MSG"
                Return My.Resources.fileico_msg_16
            Case "PDF"
                Return My.Resources.fileico_pdf_16
            Case "PPT"
                Return My.Resources.fileico_ppt_16
            Case "PPTX"
                Return My.Resources.fileico_ppt_16
            Case "RTF"
                Return My.Resources.fileico_rtf_16
            Case "TIF"
                Return My.Resources.fileico_tif_16
            Case "TIFF"
                Return My.Resources.fileico_tif_16
            Case "TXT"
                Return My.Resources.fileico_txt_16
            Case "WAV"
                Return My.Resources.fileico_wav_16
            Case "XLS"
                Return My.Resources.fileico_xls_16
            Case "XLSX"
                Return My.Resources.fileico_xls_16
            Case "XLT"
                Return My.Resources.fileico_xls_16
            Case "XLTX"
                Return My.Resources.fileico_xls_16
            Case "RAR"
                Return My.Resources.fileico_zip_16
            Case "ZIP"
                Return My.Resources.fileico_zip_16

                ' Verknüpfungen
            Case "LINK_BAT"
                ' The LINK_ block mirrors the plain block entry for entry and uses the same
                ' grouping, but returns the link_ variant of each image. For example, "link_docx"
                ' becomes "LINK_DOCX" after ToUpper and returns link_fileico_doc_16.
                Return My.Resources.link_fileico_bat_16
            Case "LINK_BMP"
                Return My.Resources.link_fileico_bmp_16
            Case "LINK_CMD"
                Return My.Resources.link_fileico_cmd_16
            Case "LINK_CSV"
                Return My.Resources.link_fileico_csv_16
            Case "LINK_DEFAULT"
                Return My.Resources.link_fileico_default_16
            Case "LINK_DLL"
                Return My.Resources.link_fileico_dll_16
            Case "LINK_DOC"
                Return My.Resources.link_fileico_doc_16
            Case "LINK_DOCX"
                Return My.Resources.link_fileico_doc_16
            Case "LINK_DOT"
                Return My.Resources.link_fileico_doc_16
            Case "LINK_DOTX"
                Return My.Resources.link_fileico_doc_16
            Case "LINK_EML"
                Return My.Resources.link_fileico_eml_16
            Case "LINK_GIF"
                Return My.Resources.link_fileico_gif_16
            Case "LINK_HTM"
                Return My.Resources.link_fileico_htm_16
            Case "LINK_HTML"
                Return My.Resources.link_fileico_html_16
            Case "LINK_JPG"
                Return My.Resources.link_fileico_jpg_16
            Case "LINK_JPEG"
                Return My.Resources.link_fileico_jpeg_16
            Case "LINK_LL"
                Return My.Resources.link_fileico_ll_16
            Case "LINK_MDB"
                Return My.Resources.link_fileico_mdb_16
            Case "LINK_MSG"
                Return My.Resources.link_fileico_msg_16
            Case "LINK_PDF"
                Return My.Resources.link_fileico_pdf_16
            Case "LINK_PPT"
                Return My.Resources.link_fileico_ppt_16
            Case "LINK_PPTX"
                Return My.Resources.link_fileico_ppt_16
            Case "LINK_RTF"
                Return My.Resources.link_fileico_rtf_16
            Case "LINK_TIF"
                Return My.Resources.link_fileico_tif_16
            Case "LINK_TIFF"
                Return My.Resources.link_fileico_tif_16
            Case "LINK_TXT"
                Return My.Resources.link_fileico_txt_16
            Case "LINK_WAV"
                Return My.Resources.link_fileico_wav_16
            Case "LINK_XLS"
                Return My.Resources.link_fileico_xls_16
            Case "LINK_XLSX"
                Return My.Resources.link_fileico_xls_16
            Case "LINK_XLT"
                Return My.Resources.link_fileico_xls_16
            Case "LINK_XLTX"
                Return My.Resources.link_fileico_xls_16
            Case "LINK_RAR"
                Return My.Resources.link_fileico_zip_16
            Case "LINK_ZIP"
                Return My.Resources.link_fileico_zip_16

            ' Empty keys and unknown keys land here. This includes unknown link keys such as
            ' "LINK_PNG", which get the plain default icon rather than link_fileico_default_16.
            Case Else
                Return My.Resources.fileico_default_16
        End Select
    End Function

    ''' <summary>
    ''' The three named transaction kinds reuse the same resource strings as the matching _00, _01
    ''' and _02 members in enum_GetLabelBezugsArt, so editing those resources changes the labels
    ''' returned by both functions.
    ''' </summary>
    Public Function enum_GetLabelVorgangsArt(ByVal eVorgangsArt As clsEnums.enuVorgangsArt) As String
        Dim sLabel As String = ""
        Select Case eVorgangsArt
            Case clsEnums.enuVorgangsArt._0_Regie
                sLabel = My.Resources.txtFunktionen.En0Regie
            Case clsEnums.enuVorgangsArt._1_Projekt
                sLabel = My.Resources.txtFunktionen.En1Projekt
            Case clsEnums.enuVorgangsArt._2_Wartungsanlage
                sLabel = My.Resources.txtFunktionen.En2WartAnlage
            ' The "none" member maps to an empty string, so it shows as a blank label rather than
            ' as its member name.
            Case clsEnums.enuVorgangsArt._n1_Keine
                sLabel = ""
            ' Any member not listed here returns its ToString text, which is the raw member name
            ' with its leading underscore and numeric prefix. An integer cast to the enum that
            ' names no member returns its number as text.
            Case Else
                sLabel = eVorgangsArt.ToString()
        End Select
        Return sLabel
    End Function
    ''' <summary>
    ''' Follows the same pattern as the function above, over a larger enumeration. The positive
    ''' members use En… resources. The negative document-type members (_n100 to _n220) use Vz…Si
    ''' resources. Select Case matches by value, so the order of the cases has no effect on the
    ''' result.
    ''' </summary>
    Public Function enum_GetLabelBezugsArt(ByVal eBezugsArt As clsEnums.enuBezugsArt) As String
        Dim sLabel As String = ""
        Select Case eBezugsArt


            ' These three cases share their resource strings with the _0, _1 and _2 cases in
            ' enum_GetLabelVorgangsArt.
            Case clsEnums.enuBezugsArt._00_Regie
                sLabel = My.Resources.txtFunktionen.En0Regie

            Case clsEnums.enuBezugsArt._01_Projekt
                sLabel = My.Resources.txtFunktionen.En1Projekt
            Case clsEnums.enuBezugsArt._02_Wartungsanlage
                sLabel = My.Resources.txtFunktionen.En2WartAnlage
            Case clsEnums.enuBezugsArt._03_Wartungsauftrag
                sLabel = My.Resources.txtFunktionen.En3WartAuftrag
            Case clsEnums.enuBezugsArt._04_Adresse
                sLabel = My.Resources.txtFunktionen.En4Adresse


            ' The member name _20_Aktivität contains an umlaut, while its resource key
            ' En20Aktivitaet spells it out. Both names must be kept exactly as written when either
            ' one is renamed.
            Case clsEnums.enuBezugsArt._20_Aktivität
                sLabel = My.Resources.txtFunktionen.En20Aktivitaet
            Case clsEnums.enuBezugsArt._21_Geraet
                sLabel = My.Resources.txtFunktionen.En21Geraet
            Case clsEnums.enuBezugsArt._23_Artikel
                sLabel = My.Resources.txtFunktionen.En23Artikel
            Case clsEnums.enuBezugsArt._24_Personal
                sLabel = My.Resources.txtFunktionen.En24Personal

            ' As in the function above, the "none" member gives an empty label rather than its
            ' member name.
            Case clsEnums.enuBezugsArt._n1_Keine
                sLabel = ""
            Case clsEnums.enuBezugsArt._n100_Angebot
                sLabel = My.Resources.txtFunktionen.Vz100AngSi
            Case clsEnums.enuBezugsArt._n110_Rechnung
                sLabel = My.Resources.txtFunktionen.Vz110RecSi
            Case clsEnums.enuBezugsArt._n120_Lieferschein
                sLabel = My.Resources.txtFunktionen.Vz120LieSi
            Case clsEnums.enuBezugsArt._n130_Gutschrift
                sLabel = My.Resources.txtFunktionen.Vz130GutSi
            Case clsEnums.enuBezugsArt._n135_Eingangsrechnung
                sLabel = My.Resources.txtFunktionen.Vz135EReSi
            Case clsEnums.enuBezugsArt._n140_Auftragsbestätigung
                sLabel = My.Resources.txtFunktionen.Vz140ABeSi
            Case clsEnums.enuBezugsArt._n150_Montageauftrag
                sLabel = My.Resources.txtFunktionen.Vz150MonSi
            Case clsEnums.enuBezugsArt._n160_Leistungsverzeichnis
                sLabel = My.Resources.txtFunktionen.Vz160LeiSi
            Case clsEnums.enuBezugsArt._n165_AnlageLeistungsverzeichnis
                sLabel = My.Resources.txtFunktionen.Vz165ALeSi
            Case clsEnums.enuBezugsArt._n170_Mahnung
                sLabel = My.Resources.txtFunktionen.Vz170MahSi
            Case clsEnums.enuBezugsArt._n180_Bestellung
                sLabel = My.Resources.txtFunktionen.Vz180BesSi
            Case clsEnums.enuBezugsArt._n190_Wartungsvertrag
                sLabel = My.Resources.txtFunktionen.Vz190WVeSi
            Case clsEnums.enuBezugsArt._n200_Kassenbeleg
                sLabel = My.Resources.txtFunktionen.Vz200KaBeSi

            ' The last two document types use longer resource keys than the abbreviated Vz…Si
            ' pattern of the cases above them.
            Case clsEnums.enuBezugsArt._n210_Preisspiegel
                sLabel = My.Resources.txtFunktionen.Vz210PreisspiegelSi
            Case clsEnums.enuBezugsArt._n220_Arbeitszeitberichte
                sLabel = My.Resources.txtFunktionen.Vz220ArbeitszeitberichteSi

            ' This case sits after the document types, but it still matches only _30_Seriennummer,
            ' because case order does not matter here. Its resource key is spelled
            ' Vz30Serinenummer and must be referenced exactly as written.
            Case clsEnums.enuBezugsArt._30_Seriennummer
                sLabel = My.Resources.txtFunktionen.Vz30Serinenummer
            ' Members without a case, including any that may later be added to enuBezugsArt,
            ' return ToString: the raw member name, or a number for an undefined value. They do
            ' not return an empty string.
            Case Else
                sLabel = eBezugsArt.ToString
        End Select
        Return sLabel
    End Function
End Class
