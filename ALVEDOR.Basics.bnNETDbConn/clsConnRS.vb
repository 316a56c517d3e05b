Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports System.Runtime.CompilerServices
Imports ALVEDOR.Basics.bnNETDBConnect

<Assembly: InternalsVisibleTo("bnNETGrdSrv")>

''' <summary>
''' Eine Ergebnismenge über einer clsConnDB, zum Lesen und Bearbeiten wie ein DAO/ADO-Recordset:
''' SQL lädt alle Zeilen (RecordCount ist sofort bekannt), Field liest und setzt Spalten der
''' aktuellen Zeile, AddNew/Edit + Update schreiben sie in die Tabelle hinter dem FROM zurück; nach
''' dem Update einer neuen Zeile enthält sie die vergebene ID und die Vorgabewerte der Datenbank.
''' </summary>
Public Class clsConnRS
    Implements IDisposable

    ''' <summary>
    ''' The pending edit: Neu means m_oZeile is a detached row from AddNew that joins Rows only in
    ''' Update; Aendern means m_oZeile is the current row, taken by Edit.
    ''' </summary>
    Private Enum enumBearbeitung
        Keine
        Neu
        Aendern
    End Enum

    Private m_oDB As clsConnDB
    ''' <summary>
    ''' Laden replaces this with a fresh DataSet on every call, so a reference taken from Dataset
    ''' shows only the result of the call it came from.
    ''' </summary>
    Private m_oDataSet As New DataSet
    Private m_oTabelle As DataTable
    ''' <summary>
    ''' Index into m_oTabelle.Rows; a value equal to Rows.Count means EOF.
    ''' </summary>
    Private m_nPosition As Integer
    ''' <summary>
    ''' Name of the first table after FROM, taken by TabelleDerAbfrage; Update, Delete and
    ''' TabellenInfo write to and read the schema of this table.
    ''' </summary>
    Private m_sTabelle As String = ""
    Private m_bLeerwerte As Boolean
    Private m_nBearbeitung As enumBearbeitung = enumBearbeitung.Keine
    ''' <summary>
    ''' The row Field writes to while an edit is pending, and the row Update writes back and
    ''' Bedingung locates.
    ''' </summary>
    Private m_oZeile As DataRow

    ''' <summary>
    ''' Must be set before SQL, Abfrage, Update or Delete are called, because every command is
    ''' created through this connection's Befehl, which adapts the SQL and joins the running
    ''' transaction.
    ''' </summary>
    Public Property Database() As clsConnDB
        Get
            Return m_oDB
        End Get
        Set(ByVal value As clsConnDB)
            m_oDB = value
        End Set
    End Property

    ''' <summary>
    ''' Führt eine Anweisung aus. Eine Abfrage lädt ihre Zeilen und steht auf der ersten; andere
    ''' Anweisungen (INSERT, UPDATE, DELETE, DDL) laufen sofort. nModus 1 liefert NULL als Leerwert
    ''' ("" oder 0), sonst als DBNull. Im Fehlerfall ist nStatus -1 und der Fehler wird geworfen.
    ''' </summary>
    Public Function SQL(ByVal sSQL As String, ByVal sName As String, Optional ByRef nStatus As Short = 0, Optional ByVal nModus As Integer = 0) As Boolean
        ' On failure nStatus is set to -1 and the exception still propagates, so callers get both
        ' signals.
        Try
            Laden(sSQL, sName, nModus, New List(Of Object))
            nStatus = 0
            Return True
        Catch
            nStatus = -1
            Throw
        End Try
    End Function

    ''' <summary>Wie SQL, mit Werten für die Platzhalter @p0, @p1, ... (für die Basics selbst).</summary>
    Friend Sub Abfrage(ByVal sSQL As String, ByVal ParamArray oWerte() As Object)
        ' The values become @p0, @p1, ... in order through Befehl; mode 0 means NULL is returned
        ' as DBNull.
        Laden(sSQL, "Tabelle", 0, oWerte.ToList())
    End Sub

    Private Sub Laden(ByVal sSQL As String, ByVal sName As String, ByVal nModus As Integer, ByVal oWerte As List(Of Object))
        m_bLeerwerte = (nModus = 1)
        ' Starting a new statement drops any pending AddNew/Edit without writing it.
        m_nBearbeitung = enumBearbeitung.Keine
        m_oDataSet = New DataSet With {.EnforceConstraints = False}
        m_oTabelle = New DataTable(If(String.IsNullOrEmpty(sName), "Tabelle", sName))
        m_oDataSet.Tables.Add(m_oTabelle)
        m_nPosition = 0
        ' The target table is taken from the text before execution, so it is also set for
        ' non-query statements.
        m_sTabelle = TabelleDerAbfrage(sSQL)
        Using oBefehl As SqliteCommand = Befehl(sSQL, oWerte)
            ' Non-queries leave the new table empty, so afterwards EOF is True and RecordCount is
            ' 0.
            If IstAbfrage(sSQL) Then
                Using oLeser As SqliteDataReader = oBefehl.ExecuteReader()
                    m_oTabelle.Load(oLeser, LoadOption.PreserveChanges)
                End Using
                ' Load takes column rules over from the reader's schema; they are lifted so that
                ' Field and AddNew can hold any value, and only the database checks its rules on
                ' Update.
                For Each oSpalte As DataColumn In m_oTabelle.Columns
                    oSpalte.ReadOnly = False
                    oSpalte.AllowDBNull = True
                    oSpalte.AutoIncrement = False
                    oSpalte.MaxLength = -1
                Next
                m_oTabelle.Constraints.Clear()
                m_oTabelle.PrimaryKey = Nothing
            Else
                clsConnDB.Ausfuehren(oBefehl)
            End If
        End Using
    End Sub

    Public ReadOnly Property RecordCount() As Integer
        Get
            ' Eine mit AddNew begonnene Zeile zählt mit, wie im ADO-Recordset.
            Return If(m_oTabelle Is Nothing, 0, m_oTabelle.Rows.Count + If(m_nBearbeitung = enumBearbeitung.Neu, 1, 0))
        End Get
    End Property

    ''' <summary>
    ''' A row begun with AddNew is not in Rows, so it does not move EOF even though RecordCount
    ''' counts it.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            Return m_oTabelle Is Nothing OrElse m_nPosition >= m_oTabelle.Rows.Count
        End Get
    End Property

    Public Sub MoveFirst()
        OffeneAenderungSpeichern()
        m_nPosition = 0
    End Sub

    Public Sub MoveNext(Optional ByVal nAnzahl As Integer = 1)
        OffeneAenderungSpeichern()
        ' Clamped so the cursor stops at EOF: with 3 rows at position 2, MoveNext(5) gives Min(7,
        ' 3) = 3. A pending new row was already written by OffeneAenderungSpeichern, so
        ' RecordCount equals Rows.Count here.
        m_nPosition = Math.Min(m_nPosition + nAnzahl, RecordCount)
    End Sub

    Public Sub MoveLast()
        OffeneAenderungSpeichern()
        ' On an empty result Max(-1, 0) = 0, which equals Rows.Count, so EOF stays True.
        m_nPosition = Math.Max(RecordCount - 1, 0)
    End Sub

    ''' <summary>
    ''' Wie im ADO-Recordset: eine mit AddNew/Edit begonnene oder über Field geänderte Zeile wird
    ''' gespeichert, bevor sich der Datensatzzeiger bewegt.
    ''' </summary>
    Private Sub OffeneAenderungSpeichern()
        ' The second case covers a row changed directly through Field without Edit: its RowState
        ' becomes Modified, and Update then starts an Edit itself.
        If m_nBearbeitung <> enumBearbeitung.Keine OrElse (Not EOF AndAlso AktuelleZeile().RowState = DataRowState.Modified) Then Update()
    End Sub

    ''' <summary>Die Zeilen der letzten Abfrage; Tables(0) ist das Ergebnis.</summary>
    Public ReadOnly Property Dataset() As DataSet
        Get
            Return m_oDataSet
        End Get
    End Property

    ''' <summary>Eine Spalte der aktuellen Zeile, nach Name oder Nummer.</summary>
    Default Public Property Field(ByVal oSpalte As Object) As Object
        Get
            ' Reads the row at the cursor, not m_oZeile, so values set on a row begun with AddNew
            ' can be read only after Update has added it.
            Dim oSp As DataColumn = Spalte(oSpalte)
            Dim oWert As Object = AktuelleZeile()(oSp)
            If oWert Is DBNull.Value Then
                If Not m_bLeerwerte Then Return oWert
                ' With Leerwerte, NULL becomes "" for text, False for Boolean, Integer 0 for
                ' numeric types, and Nothing for anything else, such as a DateTime.
                If oSp.DataType Is GetType(String) Then Return ""
                If oSp.DataType Is GetType(Boolean) Then Return False
                If oSp.DataType.IsPrimitive OrElse oSp.DataType Is GetType(Decimal) Then Return 0
                Return Nothing
            End If
            ' SQLite liefert ganze Zahlen als Int64; was in Integer passt, kommt als Integer wie aus Access.
            If TypeOf oWert Is Long AndAlso CLng(oWert) >= Integer.MinValue AndAlso CLng(oWert) <= Integer.MaxValue Then Return CInt(oWert)
            Return oWert
        End Get
        Set(ByVal value As Object)
            ' Without a pending edit the value goes straight into the current row and marks it
            ' Modified, which the next move or Update writes back.
            Dim oZeile As DataRow = If(m_nBearbeitung = enumBearbeitung.Keine, AktuelleZeile(), m_oZeile)
            Dim oSp As DataColumn = Spalte(oSpalte)
            If value Is Nothing Then value = DBNull.Value
            ' An empty string for a date column becomes NULL instead of failing the conversion
            ' below.
            If oSp.DataType Is GetType(DateTime) AndAlso TypeOf value Is String AndAlso CStr(value) = "" Then value = DBNull.Value
            ' The conversion follows the current culture: under a German culture "1,5" becomes 1.5
            ' in a Double column. Columns typed Object take the value unchanged, and a value that
            ' cannot be converted throws here.
            If value IsNot DBNull.Value AndAlso Not oSp.DataType.IsInstanceOfType(value) AndAlso oSp.DataType IsNot GetType(Object) Then
                value = Convert.ChangeType(value, oSp.DataType, CultureInfo.CurrentCulture)
            End If
            oZeile(oSp) = value
        End Set
    End Property

    ''' <summary>Beginnt eine neue Zeile; Update schreibt sie.</summary>
    Public Sub AddNew()
        ' Wie im ADO-Recordset: eine noch nicht geschriebene neue oder geänderte Zeile wird zuerst gespeichert.
        If m_nBearbeitung <> enumBearbeitung.Keine Then Update()
        ' NewRow only gives a detached row with the table's columns; it is written and added in
        ' Update.
        m_oZeile = m_oTabelle.NewRow()
        m_nBearbeitung = enumBearbeitung.Neu
    End Sub

    ''' <summary>Beginnt die Änderung der aktuellen Zeile; Update schreibt sie.</summary>
    Public Sub Edit()
        ' At EOF AktuelleZeile throws, so Edit needs a current row.
        m_oZeile = AktuelleZeile()
        m_nBearbeitung = enumBearbeitung.Aendern
    End Sub

    ''' <summary>Schreibt die neue oder geänderte Zeile in die Tabelle.</summary>
    Public Sub Update()
        ' This is the path for a row changed directly through Field: the current row becomes the
        ' row to be written.
        If m_nBearbeitung = enumBearbeitung.Keine Then Edit()
        If m_sTabelle = "" Then Throw New InvalidOperationException("Die Abfrage nennt keine Tabelle, in die geschrieben werden kann.")
        ' Only result columns that exist in the table are written, so computed or joined columns
        ' are skipped.
        Dim oSpalten As List(Of String) = TabellenSpalten()
        If m_nBearbeitung = enumBearbeitung.Neu Then
            Dim oNamen As New List(Of String), oWerte As New List(Of Object)
            For Each oSp As DataColumn In m_oTabelle.Columns
                ' NULL values are left out of the INSERT, so those columns get the database's
                ' default values.
                If oSpalten.Contains(oSp.ColumnName, StringComparer.OrdinalIgnoreCase) AndAlso m_oZeile(oSp) IsNot DBNull.Value Then
                    oNamen.Add(oSp.ColumnName)
                    oWerte.Add(m_oZeile(oSp))
                End If
            Next
            ' With Name and Ort set this gives INSERT INTO [T] ([Name], [Ort]) VALUES (@p0, @p1);
            ' with nothing set it gives DEFAULT VALUES.
            Dim sSQL As String = If(oNamen.Count = 0, "INSERT INTO [" & m_sTabelle & "] DEFAULT VALUES", _
                "INSERT INTO [" & m_sTabelle & "] ([" & String.Join("], [", oNamen) & "]) VALUES (" & String.Join(", ", oNamen.Select(Function(n, i) "@p" & i)) & ")")
            Ausfuehren(sSQL, oWerte)
            ' Die neue Zeile mit ID und Vorgabewerten zurücklesen.
            Using oBefehl As SqliteCommand = m_oDB.Befehl("SELECT * FROM [" & m_sTabelle & "] WHERE rowid = last_insert_rowid()")
                Using oLeser As SqliteDataReader = oBefehl.ExecuteReader()
                    If oLeser.Read() Then
                        For i As Integer = 0 To oLeser.FieldCount - 1
                            If m_oTabelle.Columns.Contains(oLeser.GetName(i)) Then
                                Dim oSp As DataColumn = m_oTabelle.Columns(oLeser.GetName(i))
                                Dim oWert As Object = oLeser.GetValue(i)
                                If oWert IsNot DBNull.Value AndAlso Not oSp.DataType.IsInstanceOfType(oWert) AndAlso oSp.DataType IsNot GetType(Object) Then
                                    ' Values that come from the database are converted with the
                                    ' invariant culture, unlike user input in the Field setter.
                                    oWert = Convert.ChangeType(oWert, oSp.DataType, CultureInfo.InvariantCulture)
                                End If
                                m_oZeile(oSp) = oWert
                            End If
                        Next
                    End If
                End Using
            End Using
            ' The new row joins the result and the cursor moves onto it.
            m_oTabelle.Rows.Add(m_oZeile)
            m_nPosition = m_oTabelle.Rows.Count - 1
        Else
            Dim oNamen As New List(Of String), oWerte As New List(Of Object)
            For Each oSp As DataColumn In m_oTabelle.Columns
                ' A column counts as changed when its Current value differs from its Original
                ' value; setting a column to the value it already had writes nothing.
                If oSpalten.Contains(oSp.ColumnName, StringComparer.OrdinalIgnoreCase) AndAlso _
                   Not Object.Equals(m_oZeile(oSp, DataRowVersion.Current), If(m_oZeile.HasVersion(DataRowVersion.Original), m_oZeile(oSp, DataRowVersion.Original), m_oZeile(oSp, DataRowVersion.Current))) Then
                    oNamen.Add(oSp.ColumnName)
                    oWerte.Add(m_oZeile(oSp))
                End If
            Next
            ' When no column changed, no statement runs, but AcceptChanges below still clears the
            ' edit.
            If oNamen.Count > 0 Then
                ' Bedingung numbers its parameters from oWerte.Count, so they follow the SET
                ' parameters: SET [Name] = @p0, [Ort] = @p1 WHERE [ID] = @p2.
                Dim sSQL As String = "UPDATE [" & m_sTabelle & "] SET " & String.Join(", ", oNamen.Select(Function(n, i) "[" & n & "] = @p" & i)) & _
                                     " WHERE " & Bedingung(oSpalten, oWerte)
                Ausfuehren(sSQL, oWerte)
            End If
        End If
        ' Makes the written values the Original values, so the next Update compares against them
        ' and Bedingung finds the row by them. The row also becomes Unchanged, so a move does not
        ' write it again.
        m_oZeile.AcceptChanges()
        m_nBearbeitung = enumBearbeitung.Keine
    End Sub

    ''' <summary>Löscht die aktuelle Zeile aus der Tabelle.</summary>
    Public Sub Delete()
        ' Removing the row shifts the later rows down, so the unchanged position now points at the
        ' next row, or at EOF after the last one. A pending AddNew is dropped without being
        ' written.
        Dim oZeile As DataRow = AktuelleZeile()
        Dim oWerte As New List(Of Object)
        Ausfuehren("DELETE FROM [" & m_sTabelle & "] WHERE " & Bedingung(TabellenSpalten(), oWerte, oZeile), oWerte)
        m_oTabelle.Rows.Remove(oZeile)
        m_nBearbeitung = enumBearbeitung.Keine
    End Sub

    ''' <summary>
    ''' Setzt vor jede Tabelle aus den genannten Datenbanken deren Datei ([Datei].Tabelle AS Tabelle),
    ''' damit eine Abfrage Tabellen mehrerer Datenbanken verbindet. False mit Meldung, wenn eine
    ''' Datenbank nicht zu öffnen ist.
    ''' </summary>
    Public Shared Function ErsetzeTabelleDurchDBTabelleAll(ByRef sSQL As String, ByVal oDBs As List(Of DBArten), ByRef sMeldung As String) As Boolean
        Try
            Using oDBConnect As New DBConnect
                ' A database missing from bnContrl.ini yields an empty path, which OpenDatabase
                ' rejects, so the message below names it.
                oDBConnect.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                For Each nDB As DBArten In oDBs
                    Dim sPfad As String = oDBConnect.GetDBPfad(nDB)
                    Using oDB As New clsConnDB
                        ' Opened read-only only to read the names of its tables and views.
                        If Not oDB.OpenDatabase(sPfad, 0S, True) Then
                            sMeldung = "Die Datenbank " & nDB.ToString & " ('" & sPfad & "') lässt sich nicht öffnen."
                            Return False
                        End If
                        Using oBefehl As SqliteCommand = oDB.Befehl("SELECT name FROM sqlite_master WHERE type IN ('table', 'view')")
                            Using oLeser As SqliteDataReader = oBefehl.ExecuteReader()
                                While oLeser.Read()
                                    Dim sTab As String = Regex.Escape(oLeser.GetString(0))
                                    ' For example, FROM Kunden becomes FROM [path].[Kunden] AS
                                    ' [Kunden], which clsSQLDialekt turns into an attached file
                                    ' when the path contains a slash. After the rewrite FROM is
                                    ' followed by the path, so a name found in an earlier database
                                    ' in the list is not rewritten again by a later one.
                                    sSQL = Regex.Replace(sSQL, "\b(FROM|JOIN)(\s+\(*\s*)\[?" & sTab & "\]?(?=[\s,;)]|$)", _
                                                         "$1$2[" & sPfad & "].[" & oLeser.GetString(0) & "] AS [" & oLeser.GetString(0) & "]", RegexOptions.IgnoreCase)
                                End While
                            End Using
                        End Using
                    End Using
                Next
            End Using
            Return True
        Catch ex As Exception
            ' Any failure, including while reading the schema, is reported through sMeldung
            ' instead of being thrown.
            sMeldung = ex.Message
            Return False
        End Try
    End Function

    Private Function AktuelleZeile() As DataRow
        If EOF Then Throw New InvalidOperationException("Kein aktueller Datensatz (EOF).")
        Return m_oTabelle.Rows(m_nPosition)
    End Function

    Private Function Spalte(ByVal oSpalte As Object) As DataColumn
        ' Strings are looked up by column name; anything else is converted to an index. An index
        ' out of range fails inside the collection instead of reaching the ArgumentException.
        Dim oSp As DataColumn = If(TypeOf oSpalte Is String, m_oTabelle.Columns(CStr(oSpalte)), m_oTabelle.Columns(CInt(oSpalte)))
        If oSp Is Nothing Then Throw New ArgumentException("Die Spalte '" & CStr(oSpalte) & "' ist nicht in der Abfrage.")
        Return oSp
    End Function

    ''' <summary>Die WHERE-Bedingung für die bearbeitete Zeile: ihr Primärschlüssel, sonst alle ursprünglichen Werte.</summary>
    Private Function Bedingung(ByVal oSpalten As List(Of String), ByVal oWerte As List(Of Object), Optional ByVal oZeile As DataRow = Nothing) As String
        If oZeile Is Nothing Then oZeile = m_oZeile
        Dim oSchluessel As List(Of String) = Schluessel()
        ' The primary key is used only if all of its columns are in the result; otherwise every
        ' result column that exists in the table is matched.
        If oSchluessel.Count = 0 OrElse Not oSchluessel.All(Function(k) m_oTabelle.Columns.Contains(k)) Then
            oSchluessel = m_oTabelle.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).Where(Function(n) oSpalten.Contains(n, StringComparer.OrdinalIgnoreCase)).ToList()
        End If
        Dim oTeile As New List(Of String)
        For Each sSp As String In oSchluessel
            ' Original values are used, so a row changed since it was loaded is found by what the
            ' database still holds.
            Dim oWert As Object = If(oZeile.HasVersion(DataRowVersion.Original), oZeile(sSp, DataRowVersion.Original), oZeile(sSp))
            ' NULL cannot be matched with "=", so it becomes IS NULL and takes no parameter. For
            ' example, with two SET values already in oWerte, an ID of 7 gives [ID] = @p2 and adds
            ' 7.
            If oWert Is DBNull.Value Then
                oTeile.Add("[" & sSp & "] IS NULL")
            Else
                oTeile.Add("[" & sSp & "] = @p" & oWerte.Count)
                oWerte.Add(oWert)
            End If
        Next
        Return String.Join(" AND ", oTeile)
    End Function

    Private Sub Ausfuehren(ByVal sSQL As String, ByVal oWerte As List(Of Object))
        Using oBefehl As SqliteCommand = Befehl(sSQL, oWerte)
            clsConnDB.Ausfuehren(oBefehl)
        End Using
    End Sub

    ''' <summary>Ein Befehl mit den Werten für @p0, @p1, ...; Datumswerte im Format der Datenbank.</summary>
    Private Function Befehl(ByVal sSQL As String, ByVal oWerte As List(Of Object)) As SqliteCommand
        Dim oBefehl As SqliteCommand = m_oDB.Befehl(sSQL)
        For i As Integer = 0 To oWerte.Count - 1
            ' Nothing becomes NULL, and dates are passed as text in the same format that
            ' clsSQLDialekt uses for date literals.
            Dim oWert As Object = If(oWerte(i), DBNull.Value)
            If TypeOf oWert Is DateTime Then oWert = CDate(oWert).ToString(clsSQLDialekt.DATUMSFORMAT, CultureInfo.InvariantCulture)
            oBefehl.Parameters.Add(New SqliteParameter("@p" & i, oWert))
        Next
        Return oBefehl
    End Function

    Private Function TabellenSpalten() As List(Of String)
        Return TabellenInfo().Select(Function(t) t.Key).ToList()
    End Function

    Private Function Schluessel() As List(Of String)
        Return TabellenInfo().Where(Function(t) t.Value).Select(Function(t) t.Key).ToList()
    End Function

    ''' <summary>Spalten der Tabelle hinter dem FROM, mit True für Primärschlüsselspalten.</summary>
    Private Function TabellenInfo() As List(Of KeyValuePair(Of String, Boolean))
        Dim oListe As New List(Of KeyValuePair(Of String, Boolean))
        ' Runs again on every call; SQLite's pk column is 0 for non-key columns and the position
        ' in the key otherwise. For a name SQLite does not know, no rows come back and both lists
        ' are empty.
        Using oBefehl As SqliteCommand = m_oDB.Befehl("PRAGMA table_info([" & m_sTabelle & "])")
            Using oLeser As SqliteDataReader = oBefehl.ExecuteReader()
                While oLeser.Read()
                    oListe.Add(New KeyValuePair(Of String, Boolean)(CStr(oLeser("name")), CLng(oLeser("pk")) > 0))
                End While
            End Using
        End Using
        Return oListe
    End Function

    Private Shared Function IstAbfrage(ByVal sSQL As String) As Boolean
        ' Leading parentheses are allowed, so "(SELECT ...) UNION ..." counts as a query;
        ' everything else runs without a result.
        Return Regex.IsMatch(sSQL, "^\s*\(*\s*(SELECT|WITH|PRAGMA|VALUES)\b", RegexOptions.IgnoreCase)
    End Function

    Private Shared Function TabelleDerAbfrage(ByVal sSQL As String) As String
        ' Takes the first FROM in the text, which is a subquery's FROM if one stands before the
        ' main FROM. Names may contain letters, digits, underscores, hyphens and umlauts, so FROM
        ' [Kunden-Alt] gives Kunden-Alt.
        Dim m As Match = Regex.Match(sSQL, "\bFROM\s+\(*\s*\[?([\w\-äöüÄÖÜß]+)\]?", RegexOptions.IgnoreCase)
        Return If(m.Success, m.Groups(1).Value, "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the DataSet is released; the clsConnDB set through Database is not closed here.
        m_oDataSet.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
