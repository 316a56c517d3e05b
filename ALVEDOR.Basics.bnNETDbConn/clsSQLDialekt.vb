Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Passt die Anweisungen der Teile, geschrieben für Access/Jet und SQL Server, an SQLite an, an
''' dieser einen Stelle: #Datum#-Literale, TOP n, True/False, IsNull/Nz, CBool, DateValue und CAST(.. AS DATE),
''' UNION-Teile mit eigenem ORDER BY oder TOP,
''' Now()/GetDate(), UCase/LCase/Len/Mid, [Datei].Tabelle und die DDL-Typen (AUTOINCREMENT, COUNTER,
''' IDENTITY, MEMO, YESNO, ON [PRIMARY]). Zeichenketten in '...' bleiben unberührt.
''' Datumswerte stehen in der Datenbank als 'yyyy-MM-dd HH:mm:ss'.
''' </summary>
Friend NotInheritable Class clsSQLDialekt

    Private Const OPTIONEN As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant
    Friend Const DATUMSFORMAT As String = "yyyy-MM-dd HH:mm:ss"

    Private Sub New()
    End Sub

    ''' <summary>Die SQLite-Form einer Anweisung. fnAnhaengen hängt eine [Datei] an und liefert ihren Namen.</summary>
    Friend Shared Function Anpassen(ByVal sSQL As String, Optional ByVal fnAnhaengen As Func(Of String, String) = Nothing) As String
        If String.IsNullOrEmpty(sSQL) Then Return sSQL
        Dim oLiterale As New List(Of String)
        ' Zeichenketten beiseitelegen, damit nur der Anweisungstext angepasst wird.
        Dim s As String = Regex.Replace(sSQL, "'(?:[^']|'')*'", Function(m)
                                                                   oLiterale.Add(m.Value)
                                                                   Return ChrW(1) & (oLiterale.Count - 1) & ChrW(2)
                                                               End Function)
        s = Regex.Replace(s, "#(\d{1,2})/(\d{1,2})/(\d{4})(?:\s+(\d{1,2}):(\d{2})(?::(\d{2}))?)?#", AddressOf JetDatum)
        s = Regex.Replace(s, "#(\d{4})-(\d{1,2})-(\d{1,2})(?:\s+(\d{1,2}):(\d{2})(?::(\d{2}))?)?#", AddressOf IsoDatum)
        If fnAnhaengen IsNot Nothing Then
            s = Regex.Replace(s, "\[([^\]]*[\\/][^\]]*)\]\.", Function(m) fnAnhaengen(m.Groups(1).Value) & ".")
        End If
        s = Regex.Replace(s, "\bTrue\b", "1", OPTIONEN)
        s = Regex.Replace(s, "\bFalse\b", "0", OPTIONEN)
        s = Regex.Replace(s, "\b(?:Now|GetDate)\s*\(\s*\)", "datetime('now','localtime')", OPTIONEN)
        s = Regex.Replace(s, "\bDate\s*\(\s*\)", "datetime(date('now','localtime'))", OPTIONEN)
        s = Regex.Replace(s, "\bUCase\s*\(", "upper(", OPTIONEN)
        s = Regex.Replace(s, "\bLCase\s*\(", "lower(", OPTIONEN)
        s = Regex.Replace(s, "\bLen\s*\(", "length(", OPTIONEN)
        s = Regex.Replace(s, "\bMid\s*\(", "substr(", OPTIONEN)
        s = Funktionen(s)
        s = Vereinigung(s)
        s = Top(s)
        s = Aktualisierung(s)
        s = Ddl(s)
        s = UpdateSpalten(s)
        ' Zeichenketten zurück.
        Return Regex.Replace(s, ChrW(1) & "(\d+)" & ChrW(2), Function(m) oLiterale(CInt(m.Groups(1).Value)))
    End Function

    ''' <summary>Access: UPDATE T SET T.a = 1 WHERE ...; SQLite nennt die Spalten vor dem "=" ohne Tabelle.</summary>
    Private Shared Function UpdateSpalten(ByVal s As String) As String
        Dim m As Match = Regex.Match(s, "^\s*UPDATE\s+\[?(\w+)\]?\s+SET\s", OPTIONEN)
        If Not m.Success Then Return s
        Dim mWhere As Match = Regex.Match(s, "\bWHERE\b", OPTIONEN)
        Dim iEnde As Integer = If(mWhere.Success, mWhere.Index, s.Length)
        Return Regex.Replace(s.Substring(0, iEnde), "\b" & m.Groups(1).Value & "\.(\[?\w+\]?\s*=)", "$1", OPTIONEN) & s.Substring(iEnde)
    End Function

    Private Shared Function JetDatum(ByVal m As Match) As String
        Return Datum(m.Groups(3).Value, m.Groups(1).Value, m.Groups(2).Value, m)
    End Function

    Private Shared Function IsoDatum(ByVal m As Match) As String
        Return Datum(m.Groups(1).Value, m.Groups(2).Value, m.Groups(3).Value, m)
    End Function

    Private Shared Function Datum(ByVal sJahr As String, ByVal sMonat As String, ByVal sTag As String, ByVal m As Match) As String
        Dim d As New DateTime(CInt(sJahr), CInt(sMonat), CInt(sTag), _
                              If(m.Groups(4).Success, CInt(m.Groups(4).Value), 0), _
                              If(m.Groups(5).Success, CInt(m.Groups(5).Value), 0), _
                              If(m.Groups(6).Success, CInt(m.Groups(6).Value), 0))
        Return "'" & d.ToString(DATUMSFORMAT, CultureInfo.InvariantCulture) & "'"
    End Function

    ''' <summary>IsNull(a, b) und Nz(a, b) → ifnull; IsNull(a) → -(a IS NULL), wahr ist -1 wie in Jet; CBool(a) → (a &lt;&gt; 0); DateValue(a) und CAST(a AS DATE) → Datum ohne Zeit.</summary>
    Private Shared Function Funktionen(ByVal s As String) As String
        Dim oMuster As New Regex("\b(IsNull|Nz|CBool|DateValue|CAST)\s*\(", OPTIONEN)
        Dim nStart As Integer = 0
        Do
            Dim m As Match = oMuster.Match(s, nStart)
            If Not m.Success Then Exit Do
            Dim nAuf As Integer = m.Index + m.Length - 1
            Dim nZu As Integer = KlammerEnde(s, nAuf)
            If nZu < 0 Then Exit Do
            Dim sInnen As String = s.Substring(nAuf + 1, nZu - nAuf - 1)
            Dim oArgumente As List(Of String) = Argumente(sInnen)
            Dim sNeu As String = Nothing
            Select Case m.Groups(1).Value.ToUpperInvariant
                Case "ISNULL", "NZ"
                    If oArgumente.Count = 1 Then
                        sNeu = If(m.Groups(1).Value.ToUpperInvariant = "NZ", "ifnull(" & sInnen & ", '')", "(-((" & sInnen & ") IS NULL))")
                    Else
                        sNeu = "ifnull(" & sInnen & ")"
                    End If
                Case "CBOOL"
                    sNeu = "((" & sInnen & ") <> 0)"
                Case "DATEVALUE"
                    sNeu = "datetime(date(" & sInnen & "))"
                Case "CAST"
                    Dim mTyp As Match = Regex.Match(sInnen, "^(.*)\s+AS\s+(DATE|DATETIME|SMALLDATETIME)\s*$", OPTIONEN Or RegexOptions.Singleline)
                    If mTyp.Success Then
                        sNeu = If(mTyp.Groups(2).Value.ToUpperInvariant = "DATE", "datetime(date(" & mTyp.Groups(1).Value & "))", "datetime(" & mTyp.Groups(1).Value & ")")
                    End If
            End Select
            If sNeu Is Nothing Then
                nStart = nAuf + 1
            Else
                s = s.Substring(0, m.Index) & sNeu & s.Substring(nZu + 1)
                nStart = m.Index + 1
            End If
        Loop
        Return s
    End Function

    ''' <summary>SELECT [DISTINCT] TOP n ... → SELECT [DISTINCT] ... LIMIT n, am Ende derselben Abfrage (auch in Unterabfragen).</summary>
    Private Shared Function Top(ByVal s As String) As String
        Dim oMuster As New Regex("\bSELECT(\s+DISTINCT)?\s+TOP\s+(\d+)\s+", OPTIONEN)
        Do
            Dim m As Match = oMuster.Match(s)
            If Not m.Success Then Exit Do
            Dim sKopf As String = "SELECT" & m.Groups(1).Value & " "
            Dim nEnde As Integer = AbfrageEnde(s, m.Index + m.Length)
            s = s.Substring(0, m.Index) & sKopf & s.Substring(m.Index + m.Length, nEnde - m.Index - m.Length).TrimEnd() & _
                " LIMIT " & m.Groups(2).Value & s.Substring(nEnde)
        Loop
        Return s
    End Function

    ''' <summary>
    ''' A UNION B, deren Teile ein eigenes ORDER BY (vor dem UNION) oder TOP haben, was SQLite nur in
    ''' Unterabfragen kennt: jeder Teil wird zu SELECT * FROM (Teil).
    ''' </summary>
    Private Shared Function Vereinigung(ByVal s As String) As String
        Dim oTrenner As New List(Of Match)
        For Each m As Match In Regex.Matches(s, "\bUNION(\s+ALL)?\b", OPTIONEN)
            If s.Substring(0, m.Index).Count(Function(c) c = "("c) = s.Substring(0, m.Index).Count(Function(c) c = ")"c) Then oTrenner.Add(m)
        Next
        If oTrenner.Count = 0 Then Return s
        Dim oTeile As New List(Of String)
        Dim nAnfang As Integer = 0
        For Each m As Match In oTrenner
            oTeile.Add(s.Substring(nAnfang, m.Index - nAnfang))
            nAnfang = m.Index + m.Length
        Next
        oTeile.Add(s.Substring(nAnfang))
        Dim bAnpassen As Boolean = oTeile.Any(Function(t) Regex.IsMatch(t, "\bTOP\s+\d+", OPTIONEN)) OrElse _
                                   oTeile.Take(oTeile.Count - 1).Any(Function(t) Regex.IsMatch(t, "\bORDER\s+BY\b", OPTIONEN))
        If Not bAnpassen Then Return s
        Dim sb As New StringBuilder("SELECT * FROM (" & oTeile(0).Trim & ")")
        For i As Integer = 0 To oTrenner.Count - 1
            sb.Append(" ").Append(oTrenner(i).Value).Append(" SELECT * FROM (").Append(oTeile(i + 1).Trim).Append(")")
        Next
        Return sb.ToString
    End Function

    ''' <summary>Access- und SQL-Server-DDL → SQLite.</summary>
    ''' <summary>UPDATE t SET t.a = ...: SQLite nennt die Zielspalten ohne Tabelle (Jet erlaubt t.a).</summary>
    Private Shared Function Aktualisierung(ByVal s As String) As String
        Dim m As Match = Regex.Match(s, "^\s*UPDATE\s+\[?(\w+)\]?\s+SET\s", OPTIONEN)
        If Not m.Success Then Return s
        Return Regex.Replace(s, "(?<=[\s,])\[?" & m.Groups(1).Value & "\]?\.(\[?\w+\]?\s*=)", "$1", OPTIONEN)
    End Function

    Private Shared Function Ddl(ByVal s As String) As String
        If Not Regex.IsMatch(s, "^\s*(CREATE|ALTER)\s+TABLE\b", OPTIONEN) Then Return s
        Dim bSchluessel As Boolean = False
        Dim sNeu As String = Regex.Replace(s, "\[?int\]?\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(\s+NOT\s+NULL)?|\b(AUTOINCREMENT|COUNTER)\b", _
                                           Function(m)
                                               bSchluessel = True
                                               Return "INTEGER PRIMARY KEY AUTOINCREMENT"
                                           End Function, OPTIONEN)
        If bSchluessel Then sNeu = Regex.Replace(sNeu, ",\s*CONSTRAINT\s+\[?\w+\]?\s+PRIMARY\s+KEY\s*\([^)]*\)", "", OPTIONEN)
        sNeu = Regex.Replace(sNeu, "\bMEMO\b", "TEXT", OPTIONEN)
        sNeu = Regex.Replace(sNeu, "\bYESNO\b", "BOOLEAN", OPTIONEN)
        sNeu = Regex.Replace(sNeu, "\)\s*ON\s+\[PRIMARY\]", ")", OPTIONEN)
        sNeu = Regex.Replace(sNeu, "\[(int|integer|bigint|smallint|tinyint|bit|varchar|nvarchar|char|nchar|text|ntext|datetime|smalldatetime|float|real|money|decimal|image|varbinary)\]", "$1", OPTIONEN)
        Return sNeu
    End Function

    ''' <summary>Die zur Klammer bei nAuf passende schließende Klammer, oder -1.</summary>
    Private Shared Function KlammerEnde(ByVal s As String, ByVal nAuf As Integer) As Integer
        Dim nTiefe As Integer = 0
        For i As Integer = nAuf To s.Length - 1
            If s(i) = "("c Then nTiefe += 1
            If s(i) = ")"c Then
                nTiefe -= 1
                If nTiefe = 0 Then Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>Das Ende einer Abfrage ab nStart: die Klammer, die sie umschließt, ein ";" oder das Ende.</summary>
    Private Shared Function AbfrageEnde(ByVal s As String, ByVal nStart As Integer) As Integer
        Dim nTiefe As Integer = 0
        For i As Integer = nStart To s.Length - 1
            Select Case s(i)
                Case "("c : nTiefe += 1
                Case ")"c
                    If nTiefe = 0 Then Return i
                    nTiefe -= 1
                Case ";"c
                    If nTiefe = 0 Then Return i
            End Select
        Next
        Return s.Length
    End Function

    ''' <summary>Die durch Kommas getrennten Argumente der obersten Ebene.</summary>
    Private Shared Function Argumente(ByVal s As String) As List(Of String)
        Dim oListe As New List(Of String)
        Dim nTiefe As Integer = 0, nAnfang As Integer = 0
        For i As Integer = 0 To s.Length - 1
            If s(i) = "("c Then nTiefe += 1
            If s(i) = ")"c Then nTiefe -= 1
            If s(i) = ","c AndAlso nTiefe = 0 Then
                oListe.Add(s.Substring(nAnfang, i - nAnfang))
                nAnfang = i + 1
            End If
        Next
        oListe.Add(s.Substring(nAnfang))
        Return oListe
    End Function

End Class
