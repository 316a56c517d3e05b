' Manages the lifetime of a late-bound
' ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen object from
' bnNETAuftragsJournal.dll. It wraps none of that object's members, so callers work with the
' instance through the public oAuftragsZahlen field. The assembly is loaded once into a shared
' field and the Type is resolved per wrapper. The instance is either created by the parameterless
' constructor or adopted by the second constructor. Errors in loading, lookup, creation and
' disposal are caught and logged through clsBnNETErrorLog rather than passed to the caller.
Imports Microsoft.VisualBasic
Imports System.Reflection
Imports System.Data.OleDb
Imports ALVEDOR.Basics.bnNETBasis

Namespace Journale.Auftragsjournal.bnNETAuftragsjournal

Public Class clsAuftragsZahlen
    Implements IDisposable

    ''' <summary>
    ''' Shared across all clsAuftragsZahlen wrappers; it remains Nothing after a failed load, so the
    ''' next access tries again.
    ''' </summary>
    Private Shared _assmAuftragsZahlen As System.Reflection.Assembly
    ''' <summary>
    ''' The only access to the wrapped object. It is Nothing if creation failed or after Dispose.
    ''' </summary>
    Public oAuftragsZahlen As Object = Nothing
    Private _oTypeAuftragsZahlen As Type
    Private mAppPath, mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    Private ReadOnly Property assmAuftragsZahlen() As System.Reflection.Assembly
        Get
            Try

                If _assmAuftragsZahlen Is Nothing Then
                    ' The file name is appended directly, so getBinPath has to end with a path
                    ' separator.
                    Dim sAssemblyPath As String = clsConnectorBasis.getBinPath & "bnNETAuftragsJournal.dll"
                    _assmAuftragsZahlen = System.Reflection.Assembly.LoadFrom(sAssemblyPath)
                End If
                Return _assmAuftragsZahlen
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly AuftragsZahlen im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    ''Property holt sich den Typ wenn dieser nicht bereits gesetzt ist.
    Private ReadOnly Property oTypeAuftragsZahlen() As Type
        Get
            Try

                If _oTypeAuftragsZahlen Is Nothing Then
                    ' Returns Nothing when the assembly holds no such type; if the assembly itself
                    ' is Nothing, the call raises and the catch logs it.
                    _oTypeAuftragsZahlen = assmAuftragsZahlen.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen")
                End If
                Return _oTypeAuftragsZahlen
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub New()
        ' The Boolean result is ignored; on failure oAuftragsZahlen simply stays Nothing.
        initObject()
    End Sub

    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oAuftragsZahlen = oObject

            ' Reading the property triggers the assembly load and type lookup now, so problems are
            ' logged at construction.
            Dim oTypeSelektionsKriterien As Type = oTypeAuftragsZahlen
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
        End Try
    End Sub
    
    ''Soll auf dem Client aufgerufen werden.
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Drops the reference only; nothing is called on the wrapped object.
            DisposeAuftragsZahlen()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Initialisiert den ErrorLog-Handler
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        Call clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        ' Always True, so initAuftragsZahlen goes on to initObject.
        Return True
    End Function

    ''' <summary>
    ''' Erzeugt ein BnNET AuftragsZahlen Objekt
    ''' </summary>
    Private Function initAuftragsZahlen(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oldCurs As System.Windows.Forms.Cursor
        oldCurs = System.Windows.Forms.Cursor.Current
        ' The old cursor is kept so the Finally block restores it on every exit.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            End If

            Return False
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initAuftragsZahlen.", "", MessageBoxIcon.Error)

            Return False
        Finally
            System.Windows.Forms.Cursor.Current = oldCurs
        End Try
    End Function

    ''' <summary>
    ''' Aus der Assembly wird ein Objekt erzeugt und in oAuftragsZahlen gesetzt
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' An object that is already held counts as success and is never replaced.
        If Not IsNothing(oAuftragsZahlen) Then Return True

        Try

            If oTypeArraySubClass Is Nothing Then
                ' A type name missing from the assembly gives Nothing here, not an exception, and
                ' True is still returned.
                oAuftragsZahlen = assmAuftragsZahlen.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen")
            Else
                ' The array is used as the constructor arguments, selecting the constructor by
                ' their count and types.
                oAuftragsZahlen = assmAuftragsZahlen.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der AuftragsZahlen-init.", "", MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Das AuftragsZahlen-Objekt wird freigegeben.
    ''' </summary>
    Private Sub DisposeAuftragsZahlen()
        If Not IsNothing(oAuftragsZahlen) Then
            oAuftragsZahlen = Nothing
        End If
    End Sub

End Class

End Namespace
