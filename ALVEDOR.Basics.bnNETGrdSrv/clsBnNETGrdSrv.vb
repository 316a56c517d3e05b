''' <summary>Wie ein Grunddatenfeld gespeichert ist: kurzer Text oder langer Text (Memo).</summary>
Public Enum enumFeldtyp
    ''' <summary>
    ''' Only Schreiben uses this value: it stores CInt(nTyp) in GrdTyp, so Alpha is saved as 0 and
    ''' t1_Memo as 1.
    ''' </summary>
    Alpha = 0
    t1_Memo = 1
End Enum

''' <summary>
''' Die Grunddaten der Firma: Felder (Schlüssel → Text) in der Tabelle Grunddaten der
''' Grunddaten-Datenbank (DBConnect.GetDBPfad(DBArten.Grunddaten)).
''' </summary>
Public Class clsBnNETGrdSrv
    Implements clsBnNETInit.IBnInit

    ''' <summary>
    ''' Stays "" until Init finds the path, and Lesen and Schreiben open this path on every call, so
    ''' Init must run first.
    ''' </summary>
    Private m_sDBPfad As String = ""

    ''' <summary>
    ''' The overloads that take oInit read the shared clsBnNETInit properties, not oInit, and every
    ''' overload ends in the four-argument Init.
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean Implements clsBnNETInit.IBnInit.Init
        Return Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, "")
    End Function

    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean Implements clsBnNETInit.IBnInit.Init
        Return Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, sParam)
    End Function

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean Implements clsBnNETInit.IBnInit.Init
        Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten, "")
    End Function

    ''' <summary>Ermittelt die Grunddaten-Datenbank. False mit Meldung in sParam, wenn bnContrl.ini sie nicht nennt.</summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean Implements clsBnNETInit.IBnInit.Init
        ' DBConnect is needed only to find the path; it is disposed at once, and only the path
        ' string is kept.
        Using oDBConnect As New DBConnect
            oDBConnect.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
            m_sDBPfad = oDBConnect.GetDBPfad(DBArten.Grunddaten)
        End Using
        ' An empty path is the only case that returns False, and only then is sParam set.
        If m_sDBPfad = "" Then
            sParam = "Die Grunddaten-Datenbank ist in bnContrl.ini nicht angegeben."
            Return False
        End If
        Return True
    End Function

    ''' <summary>Der Inhalt eines Feldes, oder sVorgabe, wenn es fehlt.</summary>
    Public Function Lesen(ByVal sFeld As String, ByVal nTyp As enumFeldtyp, Optional ByVal sVorgabe As String = "") As String
        Using oDB As New clsConnDB, oRS As New clsConnRS
            ' If the database cannot be opened, this throws instead of returning sVorgabe.
            If Not oDB.OpenDatabase(m_sDBPfad, 0S, True) Then Throw New InvalidOperationException("Die Grunddaten-Datenbank '" & m_sDBPfad & "' lässt sich nicht öffnen.")
            oRS.Database = oDB
            oRS.Abfrage("SELECT GrdInhalt FROM Grunddaten WHERE GrdFeld = @p0", sFeld)
            ' A missing row and a NULL GrdInhalt both give sVorgabe. For example, Lesen("X",
            ' Alpha, "-") returns "-" when there is no row X.
            If oRS.EOF OrElse IsDBNull(oRS.Field("GrdInhalt")) Then Return sVorgabe
            Return CStr(oRS.Field("GrdInhalt"))
        End Using
    End Function

    ''' <summary>Schreibt ein Feld; ein neues Feld wird angelegt.</summary>
    Public Function Schreiben(ByVal sFeld As String, ByVal nTyp As enumFeldtyp, ByVal sWert As String) As Boolean
        Using oDB As New clsConnDB, oRS As New clsConnRS
            If Not oDB.OpenDatabase(m_sDBPfad) Then Throw New InvalidOperationException("Die Grunddaten-Datenbank '" & m_sDBPfad & "' lässt sich nicht öffnen.")
            oRS.Database = oDB
            oRS.Abfrage("SELECT * FROM Grunddaten WHERE GrdFeld = @p0", sFeld)
            ' GrdFeld is set only on a new row, so an existing key stays as it is. GrdTyp and
            ' GrdInhalt are written in both cases.
            If oRS.EOF Then
                oRS.AddNew()
                oRS.Field("GrdFeld") = sFeld
            Else
                oRS.Edit()
            End If
            oRS.Field("GrdTyp") = CInt(nTyp)
            oRS.Field("GrdInhalt") = sWert
            oRS.Update()
        End Using
        ' Every failure surfaces as an exception, so False is never returned.
        Return True
    End Function

    ''' <summary>
    ''' Each call opens and disposes its own connection, so there is nothing to release here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
