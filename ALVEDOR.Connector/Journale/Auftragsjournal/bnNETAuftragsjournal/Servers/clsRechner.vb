' Exposes the Berechne method of an
' ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Servers.clsRechner object, which is
' created by late binding from bnNETAuftragsJournal.dll. The assembly is loaded once into a shared
' field and the Type is resolved once per wrapper. The held instance is either created by the
' parameterless constructor or adopted by the second one. Berechne logs the call, finds the target
' method by its single String parameter, invokes it on the held instance and unboxes the Decimal
' result. Errors are logged through clsBnNETErrorLog rather than thrown, and Dispose only releases
' the held reference.
Imports Microsoft.VisualBasic
Imports System.Reflection
Imports System.Data.OleDb
Imports ALVEDOR.Basics.bnNETBasis

Namespace Journale.Auftragsjournal.bnNETAuftragsjournal.Servers


Public Class clsRechner
    Implements IDisposable

    ''' <summary>
    ''' Shared by all clsRechner wrappers; it stays Nothing after a failed load, so the next access
    ''' tries again.
    ''' </summary>
    Private Shared _assmRechner As System.Reflection.Assembly
    Public oRechner As Object = Nothing
    Private _oTypeRechner As Type
    Private mAppPath, mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    Private ReadOnly Property assmRechner() As System.Reflection.Assembly
        Get
            Try

                If _assmRechner Is Nothing Then
                    Dim sAssemblyPath As String = clsConnectorBasis.getBinPath & "bnNETAuftragsJournal.dll"
                    _assmRechner = System.Reflection.Assembly.LoadFrom(sAssemblyPath)
                End If
                Return _assmRechner
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Rechner im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    ''Property holt sich den Typ wenn dieser nicht bereits gesetzt ist.
    Private ReadOnly Property oTypeRechner() As Type
        Get
            Try

                If _oTypeRechner Is Nothing Then
                    ' If the assembly could not be loaded, assmRechner is Nothing, so this call
                    ' raises, and the catch logs it and returns Nothing.
                    _oTypeRechner = assmRechner.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Servers.clsRechner")
                End If
                Return _oTypeRechner
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub New()
        ' A failure is only logged. oRechner then stays Nothing, and Berechne returns 0 through
        ' its own check and catch.
        initObject()
    End Sub

    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oRechner = oObject

            ' Forces the assembly load and type lookup at construction so that a failure is logged
            ' here; the local is discarded.
            Dim oTypeSelektionsKriterien As Type = oTypeRechner
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
        End Try
    End Sub

    Public Function Berechne(ByVal CodeZeile As String) As Decimal
        Try
            ' The wait cursor is set inside the Try so that the Finally resets it even when the
            ' call fails. It is reset to Default, not to the cursor that was active before.
            Cursor.Current = Cursors.WaitCursor

            Dim sClass As String = "ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Servers.clsRechner"
            Dim sFunc As String = "System.Decimal Berechne(System.String)"
            ' Records the remote class and signature before any check, so the call is logged even
            ' when no object is held.
            clsConnectorBasis.LogFunction(sClass, sFunc)

            If IsNothing(oRechner) Then Throw New Exception("Object Rechner Connector is nothing.")

            Dim TypeArray(0) As System.Type
            TypeArray.SetValue(GetType(String), 0)
            ' Matching by parameter types selects the Berechne overload that takes one String. If
            ' there is none, oMethodInfo is Nothing and the next line raises into the catch.
            Dim oMethodInfo As MethodInfo = oTypeRechner.GetMethod("Berechne", TypeArray)
            ' The array is sized from the method's own parameter count: one String parameter gives
            ' Length 1 and an upper bound of 0, so there is exactly the one slot filled next.
            Dim oParameters(oMethodInfo.GetParameters.Length - 1) As Object
            oParameters(0) = CodeZeile
            ' An exception thrown inside the remote method arrives wrapped in a
            ' TargetInvocationException, and that wrapper is what gets logged.
            Dim oOBJ As Object = oMethodInfo.Invoke(oRechner, oParameters)

            ' DirectCast only unboxes an exact Decimal; any other returned type raises
            ' InvalidCastException and ends in the catch.
            Return DirectCast(oOBJ, Decimal)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im Rechner Connector", "", MessageBoxIcon.Error)
            ' Callers receive 0 for every failure, which is the same value a real zero result
            ' gives.
            Return 0
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''Soll auf dem Client aufgerufen werden.
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeRechner()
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

        Return True
    End Function

    ''' <summary>
    ''' Erzeugt ein BnNET Rechner Objekt
    ''' </summary>
    Private Function initRechner(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oldCurs As System.Windows.Forms.Cursor
        oldCurs = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                ' InitErrorLog always returns True, so this branch is the one taken unless it
                ' raises.
                Return initObject()
            End If

            Return False
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initRechner.", "", MessageBoxIcon.Error)

            Return False
        Finally
            System.Windows.Forms.Cursor.Current = oldCurs
        End Try
    End Function

    ''' <summary>
    ''' Aus der Assembly wird ein Objekt erzeugt und in oRechner gesetzt
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' An existing instance is kept, so a wrapper built around an adopted object is never given
        ' a new one.
        If Not IsNothing(oRechner) Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                oRechner = assmRechner.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Servers.clsRechner")
            Else
                ' The array becomes the constructor arguments, and a constructor matching their
                ' count and types is chosen.
                oRechner = assmRechner.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Servers.clsRechner", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Rechner-init.", "", MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Das Rechner-Objekt wird freigegeben.
    ''' </summary>
    Private Sub DisposeRechner()
        If Not IsNothing(oRechner) Then
            oRechner = Nothing
        End If
    End Sub

End Class

End Namespace
