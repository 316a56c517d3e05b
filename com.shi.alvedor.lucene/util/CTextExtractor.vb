Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions

Namespace util

    ''' <summary>
    ''' Liest den Text einer Datei für den Volltextindex: PDF (PdfPig), Office-Dateien im
    ''' Open-XML-Format (docx, xlsx, pptx, odt) und Textdateien; andere Dateien geben "".
    ''' </summary>
    Public Class CTextExtractor
        ''' <summary>
        ''' Files with these extensions are read as plain text, so RTF arrives raw, with its control
        ''' words.
        ''' </summary>
        Private Shared ReadOnly TextEndungen As String() = {".txt", ".csv", ".xml", ".htm", ".html", ".log", ".ini", ".rtf", ".json", ".vb", ".cs"}

        Public Shared Function extract(ByVal sPath As String) As String
            ' Matching is case-insensitive, and a file without an extension falls through to "".
            Dim sEndung As String = Path.GetExtension(sPath).ToLower
            Select Case sEndung
                Case ".pdf"
                    Using doc = UglyToad.PdfPig.PdfDocument.Open(sPath)
                        ' Page texts are joined with a space.
                        Return String.Join(" ", doc.GetPages().Select(Function(p) p.Text))
                    End Using
                Case ".docx", ".xlsx", ".pptx", ".odt", ".ods"
                    Dim sb As New System.Text.StringBuilder
                    Using zip As ZipArchive = ZipFile.OpenRead(sPath)
                        For Each eintrag As ZipArchiveEntry In zip.Entries
                            ' Only entries that carry text are read: the Word body, headers and
                            ' footers, Excel shared strings, slides, and the ODF content.xml.
                            If Regex.IsMatch(eintrag.FullName, "^(word/document|word/header\d*|word/footer\d*|xl/sharedStrings|ppt/slides/slide\d+|content)\.xml$") Then
                                Using sr As New StreamReader(eintrag.Open())
                                    ' Tags become spaces so that words in neighbouring elements
                                    ' stay apart.
                                    sb.Append(" ").Append(Regex.Replace(sr.ReadToEnd(), "<[^>]+>", " "))
                                End Using
                            End If
                        Next
                    End Using
                    ' Entities are decoded after the tags are removed, and runs of whitespace
                    ' collapse to one space.
                    Return Regex.Replace(System.Net.WebUtility.HtmlDecode(sb.ToString()), "\s{2,}", " ").Trim()
                Case Else
                    ' ReadAllText detects the encoding from a byte order mark and otherwise reads
                    ' UTF-8.
                    If Array.IndexOf(TextEndungen, sEndung) >= 0 Then Return File.ReadAllText(sPath)
                    Return ""
            End Select
        End Function
    End Class

End Namespace
