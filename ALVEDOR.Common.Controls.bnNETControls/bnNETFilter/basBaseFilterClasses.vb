' Turns date ranges, parsed from "start" or "start|end" text, into Access-style #MM/dd/yyyy# SQL
' conditions and German display text. The shared methods join several ranges with OR. A module
' forwards CopyToDataTable calls to ObjectShredder, and clsDbParameter carries table, column, join
' and lookup settings as plain properties.
#Region "Imports"


Imports System.Text


#End Region

Namespace bnNETFilter

    Friend Class clsTimeSpan
        Public dtmStart As Date
        Public dtmEnd As Date

        Public Function toSQLWhereString(sField As String, Optional sCustomWhereClause As String = "") As String
            ' The end is pushed one day ahead so that the exclusive "<" bound still covers the
            ' whole end day: an end on the 5th gives "< #…/06/…#".
            Dim dtmEndAdded As Date = dtmEnd.AddDays(1)
            Dim dtmStartAdded As Date = dtmStart
            Dim SBBuffer As New Text.StringBuilder
            ' A custom clause is used as a format string: {0} gets the start literal and {1} gets
            ' the day after the end, while sField is ignored.
            If sCustomWhereClause <> "" Then
                Dim sFromString As String = SBBuffer.Append("#").Append(Format(dtmStartAdded, "MM")).Append("/").
            Append(Format(dtmStartAdded, "dd")).Append("/").
            Append(Format(dtmStartAdded, "yyyy")).Append("#").ToString
                ' The buffer is reused, so it must be emptied here or the until literal would
                ' begin with the from literal.
                SBBuffer.Clear()
                Dim sUntilString As String = SBBuffer.Append("#").Append(Format(dtmEndAdded, "MM")).Append("/" + Format(dtmEndAdded, "dd")).Append("/").
            Append(Format(dtmEndAdded, "yyyy")).Append("#").ToString
                Return String.Format(sCustomWhereClause, sFromString, sUntilString)
            Else
                SBBuffer.Append(sField).Append(">=").Append("#").Append(Format(dtmStartAdded, "MM")).Append("/").
            Append(Format(dtmStartAdded, "dd")).Append("/").
            Append(Format(dtmStartAdded, "yyyy")).Append("# AND ")
                SBBuffer.Append(sField).Append(" < #").Append(Format(dtmEndAdded, "MM")).Append("/" + Format(dtmEndAdded, "dd")).Append("/").
            Append(Format(dtmEndAdded, "yyyy")).Append("#")
                Return SBBuffer.ToString
            End If

        End Function

        ''' <summary>
        ''' Unlike the SQL form, no day is added here; equal bounds print one dd.MM.yyyy date,
        ''' otherwise "start und end".
        ''' </summary>
        Public Function toDisplayString() As String
            Dim dtmEndAdded As Date = dtmEnd
            Dim dtmStartAdded As Date = dtmStart
            Dim SBBuffer As New Text.StringBuilder
            If dtmStart = dtmEnd Then
                SBBuffer.Append(Format(dtmStartAdded, "dd")).Append(".").Append(Format(dtmStartAdded, "MM")).Append(".").Append(Format(dtmStartAdded, "yyyy"))
            Else
                SBBuffer.Append(Format(dtmStartAdded, "dd")).Append(".").Append(Format(dtmStartAdded, "MM")).Append(".").Append(Format(dtmStartAdded, "yyyy")).
                Append(" und ")
                SBBuffer.Append(Format(dtmEndAdded, "dd")).Append("." + Format(dtmEndAdded, "MM")).Append(".").Append(Format(dtmEndAdded, "yyyy"))
            End If
            Return SBBuffer.ToString
        End Function

        ''' <summary>
        ''' Each range is wrapped in parentheses and joined with OR inside an outer pair, so two
        ''' ranges give "((a) OR (b))". The optional null test is added inside that outer pair.
        ''' </summary>
        Public Shared Function toSQLWhereStrings(sField As String, ByRef olist As List(Of clsTimeSpan), bIncludeISNULL As Boolean, Optional sCustomWhereClause As String = "") As String
            Dim SBBuffer As New Text.StringBuilder
            Dim bFirstitem = True
            SBBuffer.Append("(")
            For Each oTimeSpan As clsTimeSpan In olist
                If bFirstitem Then
                    bFirstitem = False
                Else
                    SBBuffer.Append(" OR ")
                End If
                SBBuffer.Append("(").Append(oTimeSpan.toSQLWhereString(sField, sCustomWhereClause)).Append(")")
            Next
            If bIncludeISNULL Then
                SBBuffer.Append(" or ").Append(sField).Append(" is Null ")
            End If
            SBBuffer.Append(")")
            Return SBBuffer.ToString
        End Function

        ''' <summary>
        ''' Appends to the caller's builder. Only the first range picks the operator: " = " for a
        ''' single day, " zw. " for a span. Later ranges follow " oder ", and an empty list appends
        ''' nothing.
        ''' </summary>
        Public Shared Sub toFilterElementText(ByRef oTimeSpan As List(Of clsTimeSpan), ByRef sFilterElementText As StringBuilder)
            Dim bFirstitem = True
            For Each olvTimeSpan As clsTimeSpan In oTimeSpan
                If bFirstitem Then
                    bFirstitem = False
                    If olvTimeSpan.dtmStart = olvTimeSpan.dtmEnd Then
                        sFilterElementText.Append(" = ")
                    Else
                        sFilterElementText.Append(" zw. ")
                    End If
                    sFilterElementText.Append(olvTimeSpan.toDisplayString)
                Else
                    sFilterElementText.Append(" oder ").Append(olvTimeSpan.toDisplayString)
                End If
            Next
        End Sub

        ''' <summary>
        ''' CDate parses with the current culture and throws on text it cannot read. A single value
        ''' gives a one-day range, and any parts after the second are ignored.
        ''' </summary>
        Public Sub New(TimeSpanWerte As String)
            dtmStart = Date.MaxValue
            dtmEnd = Date.MinValue
            Dim listOfStringTimespans() As String = TimeSpanWerte.Split("|"c)
            dtmStart = CDate(listOfStringTimespans(0))
            If listOfStringTimespans.Length > 1 Then
                dtmEnd = CDate(listOfStringTimespans(1))
            Else
                dtmEnd = dtmStart
            End If
        End Sub

        ''' <summary>
        ''' Leaves an inverted range (start at MaxValue, end at MinValue) until the caller sets both
        ''' fields.
        ''' </summary>
        Public Sub New()
            dtmStart = Date.MaxValue
            dtmEnd = Date.MinValue
        End Sub
    End Class

    Friend Module CustomLINQtoDataSetMethods
#Region "public CustomLINQtoDataSetMethods"
        ' The custom method can be called throughout your application.

#Region "CopyToDataTable LINQ Extension"

        ''' <summary>
        ''' Passes neither a target table nor a load option to Shred.
        ''' </summary>
        Friend Function CopyToDataTable(Of T)(ByVal source As IEnumerable(Of T)) As DataTable
            Return New ObjectShredder(Of T)().Shred(source, Nothing, Nothing)
        End Function

        Friend Function CopyToDataTable(Of T)(ByVal source As IEnumerable(Of T), _
                                              ByVal table As DataTable, _
                                              ByVal options As LoadOption?) As System.Data.DataTable
            Return New ObjectShredder(Of T)().Shred(source, table, options)
        End Function

#End Region

#End Region

    End Module

    ''' <summary>
    ''' The strings default to "" and LookUpId to -1, but listDBs starts as Nothing, so callers must
    ''' check it before indexing.
    ''' </summary>
    Public Class clsDbParameter
        Public Property TabellenName As String = ""
        Public Property SQLJoin As String = ""
        Public Property SpaltenName As String = ""
        Public Property SpaltenTyp As String = ""
        Public Property SQLWhereGesetzeFilter As String = ""
        Public Property LookUpId As Integer = -1
        Public Property listDBs() As Integer() = Nothing
    End Class

End Namespace
