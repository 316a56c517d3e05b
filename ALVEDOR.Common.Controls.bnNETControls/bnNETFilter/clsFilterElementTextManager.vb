' Builds readable filter captions from a column name and the chosen filter values, with one
' function for numeric ranges, one for lists of discrete values and one for dates. Each function
' returns an empty string when the value list is empty, and writes the empty-value choice as "ohne
' Wert" or "ohne Datum". A single shared instance, created on first use, serves all callers.
Namespace bnNETFilter
Friend Class clsFilterElementTextManager
    Private Shared _Instance As clsFilterElementTextManager
    Public Shared ReadOnly Property Instance() As clsFilterElementTextManager

        Get
            If (_Instance Is Nothing) Then

                _Instance = New clsFilterElementTextManager

            End If
            Instance = _Instance
        End Get
    End Property

    ''' <summary>
    ''' oWerte is read as four slots: prefix and value of the lower bound at 0 and 1, and prefix and
    ''' value of the upper bound at 2 and 3, unless slot 0 holds "ohne Wert". Example: "Preis" with
    ''' "&gt;=", "10", "&lt;=", "20" gives "Preis&gt;=10 und &lt;=20".
    ''' </summary>
    Public Function erzeugeFilterElementTextFuerZahlen(ByVal SpaltenName As String, ByVal oWerte As List(Of String)) As String
        If oWerte.Count = 0 Then

            Return ""

        End If

        Dim strFilterText As String
        strFilterText = ""

        If oWerte(0) = "ohne Wert" Then

            strFilterText = SpaltenName & "=ohne Wert"

        ElseIf oWerte(1) = "" And oWerte(3) = "" Then

            strFilterText = SpaltenName

        ElseIf oWerte(1) = "" And Not oWerte(3) = "" Then

            strFilterText = SpaltenName & oWerte(2) & oWerte(3)

        ElseIf oWerte(3) = "" And Not oWerte(1) = "" Then

            strFilterText = SpaltenName & oWerte(0) & oWerte(1)

        Else

            strFilterText = SpaltenName & oWerte(0) & oWerte(1) & " und " & oWerte(2).ToString() & oWerte(3)

        End If

        Return strFilterText
    End Function

    Public Function erzeugeFilterElementTextFuerStrukturierteDaten(ByVal SpaltenName As String, ByVal oWerte As List(Of String)) As String
        If oWerte.Count = 0 Then

            Return ""

        End If

        ' A lone "ohne Wert" needs no list, so the caption is returned at once.
        If oWerte.Contains("ohne Wert") And oWerte.Count = 1 Then

            Return SpaltenName & "=ohne Wert"

        End If


        Dim strFilterText As String
        strFilterText = ""

        strFilterText = SpaltenName & "="

        For Each strWert As String In oWerte

            If Not strWert = "ohne Wert" And Not strWert = "" Then

                strFilterText = strFilterText & strWert & ","

            End If

        Next

        If strFilterText.EndsWith(",") Then strFilterText = strFilterText.Substring(0, strFilterText.Length - 1)

        If oWerte.Contains("ohne Wert") Or oWerte.Contains("") Then

            ' An empty string counts as "ohne Wert" too. If no real value was added, the text
            ' still ends in "=", so "" with "ohne Wert" gives "Col=ohne Wert" with no stray comma.
            strFilterText += If(strFilterText.EndsWith("="), "", ",") & "ohne Wert"

        End If

        strFilterText = strFilterText.Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "")

        Return strFilterText
    End Function

    ''' <summary>
    ''' oWerte is only checked for being empty and for containing "ohne Datum". The range text comes
    ''' from clsTimeSpan.toFilterElementText, and with no ranges the caption is the column name plus
    ''' "=ohne Datum".
    ''' </summary>
    Public Function erzeugeFilterElementTextFuerDatum(ByVal SpaltenName As String, ByVal oWerte As List(Of String), ByVal oTimeSpan As List(Of clsTimeSpan)) As String
        If oWerte.Count = 0 Then

            Return ""

        End If

        Dim strFilterText As String
        strFilterText = ""

        If oTimeSpan.Count > 0 Then

            Dim oSB As New Text.StringBuilder

            oSB.Append(SpaltenName)

            clsTimeSpan.toFilterElementText(oTimeSpan, oSB)


            If oWerte.Contains("ohne Datum") Then

                oSB.Append(" oder ohne Datum")

            End If

            strFilterText = oSB.ToString

        Else

            strFilterText = SpaltenName & "=ohne Datum"

        End If

        Return strFilterText
    End Function

End Class
End Namespace
