Option Strict On

Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Servers
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Entry point for user data: lists users sorted by name and returns a user's groups and access
''' right per module.
''' </summary>
Public Class clsBenSrv
  Implements IBnInit

  Private myDisposedValue As Boolean

  Private myInit As clsBnNETInit

  ' IDisposable
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not myDisposedValue Then
      If disposing Then
        clsSrvGrunddaten.SrvGrdDaten.Dispose()
      End If
    End If
    ' Setting the flag makes any later Dispose call do nothing.
    myDisposedValue = True
  End Sub

  ' Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Ändern Sie diesen Code nicht. Fügen Sie oben in der Bereinigungsfunktion Bereinigungscode ein.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Public Function Init(oInit As clsBnNETInit) As Boolean Implements IBnInit.Init
    myInit = oInit
    Return True
  End Function

  ''' <summary>
  ''' All Init overloads build a clsBnNETInit and pass it to Init(oInit), so they always return
  ''' True.
  ''' </summary>
  Public Function Init(oInit As clsBnNETInit, ByRef sParam As String) As Boolean Implements IBnInit.Init
    Return Init(New clsBnNETInit(oInit, sParam))
  End Function

  Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean Implements IBnInit.Init
    Return Init(New clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten))
  End Function

  Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean Implements IBnInit.Init
    Return Init(New clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam))
  End Function

  Public Function getUserGroups(BenutzerID As String) As List(Of clsGruppe)
    Try
      ' Any failure, including an unknown ID, is logged and gives an empty list instead of an
      ' exception.
      Return clsSrvGrunddaten.SrvGrdDaten.clsSrvUser.Benutzer(BenutzerID).Gruppen
    Catch ex As Exception
      ' The error log is initialised and disposed for each error, using the current clsBnNETInit
      ' settings.
      clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
      clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Hand)
      clsBnNETErrorLog.Dispose()
      Return New List(Of clsGruppe)
    End Try
  End Function

  Public Function getUserRight(BenutzerID As String, ModulID As Integer) As enumRechte
    Try
      ' The literal ID ADMIN is given Admin without looking up the user.
      If BenutzerID = "ADMIN" Then Return enumRechte.Admin
      Return clsSrvGrunddaten.SrvGrdDaten.clsSrvUser.Benutzer(BenutzerID).Rechte()(ModulID)
    Catch ex As KeyNotFoundException
      Return enumRechte.Keine
    Catch ex As ArgumentException
      Return enumRechte.Keine
    Catch ex As Exception
      clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
      clsBnNETErrorLog.ErrorLog(ex, clsSrvGrunddaten.Programmname, ex.Message, MessageBoxIcon.Hand)
      clsBnNETErrorLog.Dispose()
      Return enumRechte.Keine
    End Try
  End Function

  ''' <summary>
  ''' Gibt den Benutzer mit der entsprechenden ID zurück, sofern vorhanden.
  ''' Bei Fehlern wird der Fehlertext ausgegeben.
  ''' </summary>
  ''' <param name="BenutzerID">ID des Benutzers (Anmeldekürzel)</param>
  ''' <returns>Benutzerobjekt der ID oder Nothing, wenn ID nicht vorhanden</returns>
  Public Function getUserInfo(BenutzerID As String) As clsUser
    Return getUserInfo(BenutzerID, True)
  End Function

  ''' <summary>
  ''' Gibt die unternehmensbezogene Benutzerliste aus einem abweichenden UserPfad zurück.
  ''' </summary>
  ''' <param name="abweichenderUserPfad">Abweichender Pfad zur Benutzer.db als String</param>
  ''' <returns>Liste der Benutzer-Objekte</returns>
  Public Function getUser(abweichenderUserPfad As String) As List(Of clsUser)
    Dim user As List(Of clsUser) = clsSrvGrunddaten.SrvGrdDaten.clsSrvUser(abweichenderUserPfad)
    ' List.Sort is not stable, so users with equal names may come out in any order.
    user.Sort(New clsBenutzerSortiererByName())
    Return user
  End Function

  ''' <summary>
  ''' Gibt die unternehmensbezogene Benutzerliste zurück.
  ''' </summary>
  ''' <returns>Liste der Benutzer-Objekte</returns>
  Public Function getUser() As List(Of clsUser)
    Dim users As List(Of clsUser) = clsSrvGrunddaten.SrvGrdDaten.clsSrvUser.Benutzer
    users.Sort(New clsBenutzerSortiererByName())
    Return users
  End Function

  ''' <summary>
  ''' Gibt die unternehmensbezogene Benutzerliste zu einer firma zurück.
  ''' </summary>
  ''' <param name="objFirma"></param>
  ''' <returns>Liste der Benutzer-Objekte</returns>
  Public Function getUser(objFirma As clsFirma) As List(Of clsUser)
    ' A company with an empty or missing Kürzel means no filter, so the full user list is
    ' returned.
    If (String.IsNullOrEmpty(objFirma.Kürzel)) Then Return getUser()

    Dim users As New List(Of clsUser)
    For Each user As clsUser In clsSrvGrunddaten.SrvGrdDaten.clsSrvUser.Benutzer
      ' The admin login is always listed, whatever its case. Company membership is tested with
      ' clsFirma's Equals.
      If String.Equals(user.Anmeldekürzel, "admin", StringComparison.CurrentCultureIgnoreCase) OrElse user.Firmen.Values.Contains(objFirma) Then users.Add(user)
    Next
    users.Sort(New clsBenutzerSortiererByName())
    Return users
  End Function

  ''' <summary>
  ''' Gibt den Benutzer mit der entsprechenden ID zurück, sofern vorhanden. Fehlermeldungen können unterdrückt werden.
  ''' </summary>
  ''' <param name="BenutzerID">ID des Benutzers (Anmeldekürzel)</param>
  ''' <param name="ErrorReportingDisabled">Wenn True, werden keine Fehlermeldungen angezeigt</param>
  ''' <returns>Benutzerobjekt der ID oder Nothing, wenn ID nicht vorhanden</returns>
  Public Function getUserInfo(BenutzerID As String, ErrorReportingDisabled As Boolean) As clsUser
    Try
      Return clsSrvGrunddaten.SrvGrdDaten.clsSrvUser.Benutzer(BenutzerID)
    Catch ex As Exception
      Throw
    End Try
  End Function
End Class
