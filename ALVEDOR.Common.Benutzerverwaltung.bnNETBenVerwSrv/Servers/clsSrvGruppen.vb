' Loads the user groups from the logGruppen table of the user database on first use and keeps them
' in a list that the Gruppen property hands out and Find searches. Loading happens lazily inside
' the property getter. Every access re-sorts the cached list with GruppenComparer before returning
' it, so each Find call also triggers a sort. Errors during loading are logged through the shared
' error log rather than rethrown, which leaves an empty or partial list in place. Dispose drops
' the cached list, and a later access to Gruppen loads it again.
Option Explicit On
Option Infer Off

Imports System.Linq
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte
Imports ALVEDOR.Basics.bnNETDbConn.ConnData

Namespace Servers

    Public Class clsSrvGruppen
        Implements IDisposable

#Region " IDisposable Support "
        Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
            Dispose(True)
            ALVEDOR.Basics.bnNETBasis.clsGarbageCollection.GCSuppressFinalize(Me)
        End Sub

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                myListGruppen = Nothing
            End If
            Me.disposedValue = True
        End Sub


#End Region

#Region " Eigenschaften "

        ''' <summary>
        ''' Cache filled by ladeGruppen. Nothing means not yet loaded or disposed; an empty list
        ''' means the table had no rows or a database error occurred.
        ''' </summary>
        Private myListGruppen As List(Of clsGruppe)

        Public ReadOnly Property Gruppen() As List(Of clsGruppe)
            Get
                If myListGruppen Is Nothing Then ladeGruppen()

                ' Sorting in place on each read means callers already holding the returned list
                ' see it reordered too, and the SQL ORDER BY is superseded by GruppenComparer.
                myListGruppen.Sort(New GruppenComparer())

                ' Returns the cached list itself, so additions or removals by a caller change what
                ' Find and later readers see.
                Return myListGruppen
            End Get
        End Property

#End Region

#Region " Methoden "

#End Region

#Region " Methoden für die Datenaufbereitung "

        ''' <summary>
        ''' A fresh list is assigned before querying, so even a failed load leaves a non-Nothing
        ''' list and the getter does not retry on the next access.
        ''' </summary>
        Private Sub ladeGruppen()
            Dim myConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim myConnDB As ALVEDOR.Basics.bnNETDbConn.clsConnDB = Nothing
            Dim myError As Short
            Dim mySQL As String = String.Empty

            myListGruppen = New List(Of clsGruppe)

            mySQL = "SELECT logGruppen.ID ,logGruppen.Gruppenname, logGruppen.Beschreibung " &
                "FROM logGruppen " &
                "ORDER BY logGruppen.Gruppenname;"

            Try
                myConnDB = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
                myConnDB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten), 0)

                myConnRS.Database = myConnDB

                myConnRS.SQL(mySQL, "LadeGruppen", 0)

                myConnRS.MoveFirst()
                Do Until myConnRS.EOF
                    ' Columns are taken by position: 0 is ID, 1 is Gruppenname and 2 is
                    ' Beschreibung, matching the order of the SELECT above.
                    myListGruppen.Add(New clsGruppe(myConnRS.Field(0), myConnRS.Field(1), myConnRS.Field(2)))

                    myConnRS.MoveNext()
                Loop

            Catch ex As System.Data.Common.DbException
                ' The error log is initialised, written and disposed around each entry; the SQL
                ' text is appended to the message to show which query failed.
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex,
                                               clsSrvGrunddaten.Programmname,
                                               My.Resources.txtNachrichten.DatenbankFehler & vbNewLine & mySQL,
                                               MessageBoxIcon.Error)
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()

                ' A database error discards rows already read; any other exception keeps them
                ' in the list.
                myListGruppen = New List(Of clsGruppe)

            Catch ex As System.Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex,
                                               clsSrvGrunddaten.Programmname,
                                               ex.Message,
                                               MessageBoxIcon.Error)
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()

            Finally
                ' Cleanup runs on every path. myConnDB is checked for Nothing because the
                ' clsConnDB constructor may throw before the variable is assigned.
                myConnRS.Dispose()
                myConnRS = Nothing

                If myConnDB IsNot Nothing Then
                    myConnDB.CloseDatabase()
                    myConnDB.Dispose()
                    myConnDB = Nothing
                End If

            End Try

        End Sub

        ''' <summary>
        ''' Linear search through the sorted list where the first group with a matching ID wins; an
        ''' unknown ID raises ArgumentException instead of returning Nothing.
        ''' </summary>
        Public Function Find(ByVal ID As Integer) As clsGruppe
            For Each item As clsGruppe In Me.Gruppen
                If item.ID = ID Then
                    Return item
                End If
            Next

            Throw New ArgumentException(My.Resources.txtNachrichten.IdNichtVorhanden)
        End Function

#End Region


    End Class

End Namespace
