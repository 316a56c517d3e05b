Imports System.Reflection

Namespace bnNETFilter
''' <summary>
''' Überträgt eine Folge von Objekten (z.B. das Ergebnis einer LINQ-Abfrage mit anonymem Typ) in
''' eine DataTable: je öffentlicher Eigenschaft und öffentlichem Feld von T eine Spalte, je Objekt
''' eine Zeile.
''' </summary>
Friend Class ObjectShredder(Of T)
    Private ReadOnly _Felder() As FieldInfo
    Private ReadOnly _Eigenschaften() As PropertyInfo

    Public Sub New()
        _Felder = GetType(T).GetFields()
        _Eigenschaften = GetType(T).GetProperties()
    End Sub

    ''' <summary>
    ''' Füllt table (oder eine neue DataTable) mit den Objekten aus source. Fehlende Spalten werden
    ''' angelegt; mit options werden die Zeilen über LoadDataRow geladen.
    ''' </summary>
    Public Function Shred(ByVal source As IEnumerable(Of T), ByVal table As DataTable, ByVal options As LoadOption?) As DataTable
        If table Is Nothing Then table = New DataTable(GetType(T).Name)
        For Each oFeld As FieldInfo In _Felder
            SpalteAnlegen(table, oFeld.Name, oFeld.FieldType)
        Next
        For Each oEigenschaft As PropertyInfo In _Eigenschaften
            SpalteAnlegen(table, oEigenschaft.Name, oEigenschaft.PropertyType)
        Next
        table.BeginLoadData()
        For Each oObjekt As T In source
            Dim oWerte(table.Columns.Count - 1) As Object
            For Each oFeld As FieldInfo In _Felder
                oWerte(table.Columns(oFeld.Name).Ordinal) = oFeld.GetValue(oObjekt)
            Next
            For Each oEigenschaft As PropertyInfo In _Eigenschaften
                oWerte(table.Columns(oEigenschaft.Name).Ordinal) = oEigenschaft.GetValue(oObjekt, Nothing)
            Next
            If options.HasValue Then
                table.LoadDataRow(oWerte, options.Value)
            Else
                table.LoadDataRow(oWerte, True)
            End If
        Next
        table.EndLoadData()
        Return table
    End Function

    Private Shared Sub SpalteAnlegen(ByVal table As DataTable, ByVal sName As String, ByVal oTyp As Type)
        If table.Columns.Contains(sName) Then Exit Sub
        ' Nullable(Of X) wird als X angelegt, Object bleibt Object.
        Dim oBasisTyp As Type = If(Nullable.GetUnderlyingType(oTyp), oTyp)
        table.Columns.Add(sName, oBasisTyp)
    End Sub
End Class
End Namespace
