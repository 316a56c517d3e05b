' Loads bnNETPosition.dll from the connector's bin path at run time and keeps a late-bound
' instance of the class with the same full name in oUGS. The assembly is cached in a shared field
' for all wrappers, while the Type is looked up once per wrapper. The parameterless constructor
' creates the wrapped instance through initObject, and the other constructor adopts an existing
' object instead. Failures are logged through clsBnNETErrorLog and become Nothing or False rather
' than being thrown.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms.MessageBox
Imports System.Reflection
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Positionserfassung


Namespace Positionserfassung.bnNETPosition
Public Class clsUGS
    Implements IDisposable

    ''' <summary>
    ''' Because this is shared, the DLL is loaded at most once per application domain. If loading
    ''' fails, the field stays Nothing and the next access tries again.
    ''' </summary>
    Private Shared _assmUGS As System.Reflection.Assembly
    Private ReadOnly Property assmUGS As System.Reflection.Assembly
        Get
            Try
                If _assmUGS Is Nothing = True Then
                    Dim sFileName As String = clsConnectorBasis.getBinPath() + "bnNETPosition.dll"
                    _assmUGS = Assembly.LoadFrom(sFileName)
                End If
                Return _assmUGS
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly UGS im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    Public oUGS As Object = Nothing
    Private _oTypeUGS As Type
    Private ReadOnly Property oTypeUGS As Type
        Get
            Try
                If _oTypeUGS Is Nothing Then
                    ' If assmUGS returned Nothing, this line throws, and the error is logged and
                    ' Nothing is returned.
                    _oTypeUGS = assmUGS.GetType("ALVEDOR.Positionserfassung.bnNETPosition.clsUGS")
                End If
                Return _oTypeUGS
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub New()
        Call initObject()
    End Sub



    Public Sub New(ByRef oObject As Object, e As enumDummy)
        Try
            oUGS = oObject
            Dim o As Type
            ' Reading the property here forces the assembly load and type lookup to happen during
            ' construction.
            o = oTypeUGS
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Call DisposeUGS()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
        End Try
    End Sub

    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private Function InitErrorLog(sAppPath As String, sLoginInfo As String, bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    Private Function initUGS(sAppPath As String, sLoginInfo As String, bEigeneGrdDaten As Boolean) As Boolean
        ' UGS für Anmeldung und ErrorLog initialisieren
        Dim cursor_Current As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            ' InitErrorLog returns True in every path, so the result comes from initObject unless
            ' an exception is thrown.
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initUGS.", "", MessageBoxIcon.Error)
            Return False
        Finally
            ' Restores the cursor that was active before the call, whether initialization
            ' succeeded or failed.
            Cursor.Current = cursor_Current
        End Try
    End Function

    Private mParam As String
    Private Function initObject(Optional oTypeArraySubClass() As Object = Nothing) As Boolean
        ' An existing instance is kept, whether it was created earlier or passed to the second
        ' constructor, so repeated calls never replace it.
        If Not IsNothing(oUGS) Then
            Return True
        Else
            Try
                If oTypeArraySubClass Is Nothing Then
                    oUGS = assmUGS.CreateInstance("ALVEDOR.Positionserfassung.bnNETPosition.clsUGS")
                Else
                    ' The array is passed as constructor arguments, so the loaded class needs a
                    ' constructor that matches them. Otherwise CreateInstance throws, and the
                    ' method returns False.
                    oUGS = assmUGS.CreateInstance("ALVEDOR.Positionserfassung.bnNETPosition.clsUGS", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If
                Return True
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der UGS-init.", "", MessageBoxIcon.Error)
                Return False
            End Try
        End If
    End Function

    Private Sub DisposeUGS()
        ' UGS aus dem Speicher nehmen
        If IsNothing(oUGS) = False Then
            ' Clearing the field allows the next initObject call to create a new instance.
            oUGS = Nothing
        End If
    End Sub

End Class

End Namespace
