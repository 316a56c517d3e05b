Option Explicit On
Option Infer Off
Option Strict On
#Region " Imports "
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte
#End Region ' Imports

Namespace Servers
#Region " clsSrvFirmen "
    Public Class clsSrvFirmen
        Implements IDisposable

#Region " Eigenschaften "
        ''' <summary>Die Liste aller Firmen</summary>
        Private myListFirmen As SortedList(Of String, clsFirma)

#End Region ' Eigenschaften

#Region " IDisposable - Member "

        'IDisposable
        Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    If Me.myListFirmen IsNot Nothing Then
                        Me.myListFirmen.Clear()
                        Me.myListFirmen = Nothing
                    End If

                End If

            End If
            ' The flag is set even when disposing is False, so later calls clean up nothing.
            Me.disposedValue = True
        End Sub

        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(ByVal disposing As Boolean) Bereinigungscode ein.
            Dispose(True)
            Call clsGarbageCollection.GCSuppressFinalize(Me)
        End Sub

#End Region ' IDisposable - Member

#Region " Properties "
        ''' <summary>Die Liste aller Firmen.</summary>
        Public ReadOnly Property Firmen() As SortedList(Of String, clsFirma)
            Get
                ' Loading happens only while the list is Nothing. After Dispose the list is
                ' Nothing again, so the next access reads the database anew.
                If Me.myListFirmen Is Nothing Then
                    Call Me.FirmenLaden()
                End If

                Return Me.myListFirmen
            End Get
        End Property

        ''' <summary>Die Firma mit der entsprechenden ID</summary>
        ''' <param name="ID">ID der gesuchten Firma.</param>
        ''' <returns>Die Firma mit der ID</returns>
        ''' <exception cref="ArgumentOutOfRangeException">
        ''' Wird geworfen, wenn die ID nicht in der Collection vorhanden ist.</exception>
        Public ReadOnly Property Firmen(ByVal ID As Integer) As clsFirma
            Get
                ' The list is keyed by Kürzel, not by ID, so the lookup by ID walks all entries.
                For Each objFirma As clsFirma In Me.Firmen.Values
                    If objFirma.ID = ID Then Return objFirma
                Next

                Throw New ArgumentOutOfRangeException(My.Resources.txtNachrichten.FehlerIDFehlt)
            End Get
        End Property

#End Region ' Properties

#Region " Exists / Laden / Speichern "
        ''' <summary>Lädt alle Firmen</summary>
        Private Sub FirmenLaden()
            Dim objDB As clsConnDB = Nothing
            Dim objRS As New clsConnRS
            Dim sSQL As String

            ' The list is created before the Try. After a failed load it is reset to Nothing and
            ' the error is passed on, so the next access loads again.
            Me.myListFirmen = New SortedList(Of String, clsFirma)

            Try
                objDB = New clsConnDB
                objDB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

                sSQL = "SELECT FirmenID, FirmenKuerzel, FirmenBezeichnung FROM logFirmen;"
                objRS.Database = objDB
                objRS.SQL(sSQL, "clsSrvFirmen:Laden")

                objRS.MoveFirst()
                Do While Not objRS.EOF
                    Dim objNeueFirma As New clsFirma
                    objNeueFirma.ID = CInt(objRS.Field("FirmenID"))
                    objNeueFirma.Bezeichnung = CType(objRS.Field("FirmenBezeichnung"), String)
                    objNeueFirma.Kürzel = CType(objRS.Field("FirmenKuerzel"), String)
                    ' The list is keyed by Kürzel, so a duplicate Kürzel in logFirmen makes Add
                    ' throw. Loading then stops in the Catch, which discards the rows read so far.
                    Me.myListFirmen.Add(objNeueFirma.Kürzel, objNeueFirma)
                    objRS.MoveNext()
                Loop

            Catch ex As Exception
                Call clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                Call clsBnNETErrorLog.ErrorLog(ex, My.Resources.txtNachrichten.Fehler_DatenErmitteln, ex.Message)
                Call clsBnNETErrorLog.Dispose()
                Me.myListFirmen = Nothing
                Throw

            Finally
                objRS.Dispose()
                objRS = Nothing
                If objDB IsNot Nothing Then
                    objDB.CloseDatabase()
                    objDB.Dispose()
                    objDB = Nothing
                End If

            End Try
        End Sub

        ''' <summary>Speichert die Firma in der Datenbank</summary>
        ''' <param name="objFirma">Das zu speichernde Objekt</param>
        ''' <remarks>Prüft ob die Firma schon vorhanden ist und legt diese ggfs an.</remarks>
        Public Sub FirmaSpeichern(ByVal objFirma As clsFirma)

            ' The Kürzel is the list key and is needed to match an existing company.
            If String.IsNullOrEmpty(objFirma.Kürzel) Then
                Throw New ArgumentException("Es muss ein Kürzel definiert sein.")

            ElseIf Me.Firmen.ContainsKey(objFirma.Kürzel) Then
                ' For an existing company only the Bezeichnung is copied to the cached object, and
                ' that object is saved. The passed object then gets the stored ID.
                Me.Firmen()(objFirma.Kürzel).Bezeichnung = objFirma.Bezeichnung
                Me.Firmen()(objFirma.Kürzel).speichern()
                objFirma.ID = Me.Firmen()(objFirma.Kürzel).ID

            Else
                Try
                    ' The data files are copied before the record is inserted, so a failed copy
                    ' creates no record. A failed insert leaves the copied files in place.
                    Call clsSrvGrunddaten.KopiereDats(objFirma.Kürzel, True)
                    Call Me.FirmaAnlegen(objFirma)
                    ' The company is added to the list only after both steps succeed. Errors are
                    ' logged and passed on to the caller.
                    Me.myListFirmen.Add(objFirma.Kürzel, objFirma)

                Catch ex As Exception
                    Call clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                    Call clsBnNETErrorLog.ErrorLog(ex, My.Resources.txtNachrichten.Fehler_FirmaAnlegen, ex.Message)
                    Call clsBnNETErrorLog.Dispose()
                    Throw

                End Try

            End If
        End Sub

        ''' <summary>Zum Speichern, neu anlegen</summary>
        ''' <param name="objFirma">zu speichernde FIrma</param>
        ''' <returns>True = Firma wurde eingetragen</returns>
        Private Function FirmaAnlegen(ByVal objFirma As clsFirma) As Boolean
            Dim objRS As New clsConnRS
            Dim objDB As clsConnDB = Nothing

            Try
                objDB = New clsConnDB
                objDB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

                ' Datensatz zum Firmenkürzel holen
                objRS.Database = objDB
                objRS.SQL("SELECT logFirmen.firmenKuerzel, logFirmen.firmenBezeichnung FROM logFirmen;", "Firmen")

                objRS.AddNew()
                objRS.Field("firmenKuerzel") = objFirma.Kürzel
                objRS.Field("firmenBezeichnung") = objFirma.Bezeichnung
                objRS.Update()

                ' The new ID is taken as the highest firmenID. This relies on the row just added
                ' holding that value.
                objRS.SQL("SELECT Max(logFirmen.firmenID) FROM logFirmen;", "Firmen2")
                objRS.MoveFirst()
                objFirma.ID = CType(objRS.Field(0), Integer)

                Return True

            Catch ex As Exception
                ' FirmaSpeichern catches this exception and logs it.
                Throw New BenVerwExceptions.clsFirmaSaveException(My.Resources.txtNachrichten.Fehler_FirmaAnlegen, ex)

            Finally
                objRS.Dispose()
                objRS = Nothing
                If objDB IsNot Nothing Then
                    objDB.CloseDatabase()
                    objDB.Dispose()
                    objDB = Nothing
                End If
            End Try
        End Function
#End Region


#Region " Löschen "
        Public Function FirmaLöschen(ByVal objFirma As clsFirma) As Boolean
            Dim objRS As New clsConnRS
            Dim objDB As clsConnDB = Nothing

            Try
                objDB = New clsConnDB
                objDB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten))

                ' Datensatz zum Kürzel
                objRS.Database = objDB
                objRS.SQL("SELECT * FROM logFirmen WHERE firmenID = " & objFirma.ID, "FirmaLöschen")

                objRS.MoveFirst()
                objRS.Delete()
                ' The company leaves the list only after the database delete has succeeded.
                Me.Firmen.Remove(objFirma.Kürzel)

                Return True

            Catch ex As System.Runtime.InteropServices.COMException
                ' This error code is taken to mean that users still reference the company. It is
                ' logged with the Kürzel, False is returned, and the list keeps the company.
                If ex.ErrorCode = -2147217873 Then
                    ' ErrorCode = -2147217873 
                    ' Description = "Der Vorgang '_T_LISTOBJEKT_PERSONEN' für das DataObjekt '_T_LISTOBJEKT_PERSONEN' wurde aufgrund von Sperrproblemen abgebrochen; Der Vorgang wurde abgebrochen; Der Vorgang konnte nicht auf das Objekt zugreifen; die Sperrung auf '_T_LISTOBJEKT_PERSONEN' oder einen davon abhängigen Datensatz verhinderte dies." 
                    Call clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                    Call clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, String.Format("Der Firma '{0}' sind noch Benutzer zugewiesen. Die Firma kann nicht gelöscht werden!", objFirma.Kürzel))
                    Call clsBnNETErrorLog.Dispose()
                    Return False

                End If
                Throw New BenVerwExceptions.clsFirmaSaveException(My.Resources.txtNachrichten.Fehler_FirmaLöschen, ex)

            Catch ex As Exception
                Throw New BenVerwExceptions.clsFirmaSaveException(My.Resources.txtNachrichten.Fehler_FirmaLöschen, ex)

            Finally
                objRS.Dispose()
                objRS = Nothing
                If objDB IsNot Nothing Then
                    objDB.CloseDatabase()
                    objDB.Dispose()
                    objDB = Nothing
                End If
            End Try
        End Function
#End Region

    End Class
#End Region ' clsSrvFirmen

End Namespace
