' Resolves the three database paths this server needs and hands them out by type. The constructor
' initialises a DBConnect from the shared clsBnNETInit settings, asks it once for each path and
' caches the results in myDctPfade. The default property DBPfad then reads that cache, and Dispose
' releases both dictionaries.
Namespace Servers
  Public Class clsSrvDB
    Implements IDisposable

    ''' <summary>
    ''' Reads the shared clsBnNETInit values, so they must be set before an instance is created.
    ''' </summary>
    Friend Sub New()
      Dim oDBC As New Basics.bnNETDBConnect.DBConnect
      oDBC.Init(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten)
      myDctPfade.Add(enumDBType.Benutzerdaten, oDBC.GetDBPfad(Basics.bnNETDBConnect.DBArten.Benutzerdaten))
      myDctPfade.Add(enumDBType.Grunddaten, oDBC.GetDBPfad(Basics.bnNETDBConnect.DBArten.Grunddaten))
      ' Adressen is filled from the Anbindung database type.
      myDctPfade.Add(enumDBType.Adressen, oDBC.GetDBPfad(Basics.bnNETDBConnect.DBArten.Anbindung))
      oDBC = Nothing
    End Sub

    Public Enum enumDBType
      Benutzerdaten = 0
      Grunddaten = 1
      Adressen = 2
    End Enum

#Region "Datenbanken"
    Default Public ReadOnly Property DBPfad(dbType As enumDBType) As String
      Get
        ' Item throws KeyNotFoundException for a type that was not added; after Dispose the
        ' dictionary is Nothing, so any read fails.
        Return myDctPfade.Item(dbType)
      End Get
    End Property

    Private myDctPfade As New Dictionary(Of enumDBType, String)

    Private myDctDBs As Dictionary(Of enumDBType, Basics.bnNETDbConn.clsConnDB)
#End Region

#Region "Methoden"
    Private Sub schließeDatenbanken()

    End Sub
#End Region

#Region "Dispose"

    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
      If Not disposedValue Then
        If disposing Then
          schließeDatenbanken()
        End If

        myDctDBs = Nothing
        myDctPfade = Nothing
      End If
      disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
      ' Ändern Sie diesen Code nicht. Fügen Sie oben in die Dispose(disposing As Boolean)-Überladung Bereinigungscode ein.
      Dispose(True)
      Basics.bnNETBasis.clsGarbageCollection.GCSuppressFinalize(Me)
    End Sub
#End Region
  End Class
End Namespace
