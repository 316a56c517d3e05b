' Holds a company record with an ID, a code and a description, and writes the description back to
' the user database. speichern opens a connection, selects the row for this ID and edits only its
' description. Any error is wrapped in clsFirmaSaveException, and the connection is released in
' every case. Two companies are equal when their codes match, ignoring case, or when their IDs
' match.
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.BenVerwExceptions
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Servers
Imports ALVEDOR.Basics.bnNETDbConn

Namespace Datenobjekte

    Public Class clsFirma

        Private myID As Integer
        Private myKürzel As String
        Private myBezeichnung As String

#Region "Constructors"

        Public Sub New()

        End Sub

        Public Sub New(ByVal Kürzel As String, ByVal Bezeichnung As String)
            ' A company built from code and description alone gets ID -1.
            MyClass.New(-1, Kürzel, Bezeichnung)

        End Sub

        Public Sub New(ByVal ID As Integer, ByVal Kürzel As String, ByVal Bezeichnung As String)

            Me.New()
            Me.myID = ID
            Me.myKürzel = Kürzel
            Me.myBezeichnung = Bezeichnung

        End Sub

#End Region

        Public Property ID() As Integer
            Get
                Return Me.myID
            End Get
            Set(ByVal value As Integer)
                Me.myID = value
            End Set
        End Property

        Public Property Kürzel() As String
            Get
                Return Me.myKürzel
            End Get
            Set(ByVal value As String)
                Me.myKürzel = value
            End Set
        End Property

        Public Property Bezeichnung() As String
            Get
                Return Me.myBezeichnung
            End Get
            Set(ByVal value As String)
                Me.myBezeichnung = value
            End Set
        End Property

        Friend Sub speichern()

            Dim conRS As New clsConnRS()
            Dim conDB As clsConnDB = Nothing

            Try
                conDB = New clsConnDB()
                With conDB

                    ' Opens the database that the server base data names for user data.
                    .OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

                End With

                conRS.Database = conDB

                With conRS

                    ' Only the description column is selected, so Field(0) below is that column.
                    ' The code and the ID are never written.
                    .SQL("SELECT firmenBezeichnung FROM logFirmen WHERE firmenID = " & ID, "Firmen")
                    .MoveFirst()

                    .Edit()
                    .Field(0) = Bezeichnung
                    .Update()

                End With

            Catch ex As Exception
                ' The resource text is formatted with the company code, and the original error is
                ' kept as the inner exception.
                Throw New clsFirmaSaveException(String.Format(My.Resources.txtNachrichten.Fehler_FirmaSpeichern, Kürzel), ex)
            Finally
                conRS.Dispose()
                conRS = Nothing
                ' conDB stays Nothing when its constructor failed, and then there is nothing to
                ' close.
                If conDB IsNot Nothing Then
                    conDB.CloseDatabase()
                    conDB.Dispose()
                    conDB = Nothing
                End If
            End Try

        End Sub

        <System.Diagnostics.DebuggerStepThrough()> _
        Public Overrides Function ToString() As String
            Return "(" & myKürzel & ") " & myBezeichnung
        End Function

        <System.Diagnostics.DebuggerStepThrough()> _
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Try
                ' If obj is Nothing or not a clsFirma, the cast throws and the Catch returns
                ' False. Two companies with ID -1 but different codes still count as equal.
                Return (String.Equals(Kürzel, DirectCast(obj, clsFirma).Kürzel, StringComparison.CurrentCultureIgnoreCase) OrElse Me.ID = DirectCast(obj, clsFirma).ID)
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Equal companies may share only the code or only the ID, so all use one hash code.
            Return 0
        End Function

    End Class

End Namespace
