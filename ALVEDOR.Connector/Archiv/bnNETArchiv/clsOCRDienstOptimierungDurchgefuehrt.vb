' Connects to a class in bnNETArchiv.dll that is only known at run time, exposing a single date
' field of it through reflection. The DLL is loaded once and kept in a shared field; each wrapper
' resolves the type on first use and then reads or writes the field by name on the object it
' holds. The held object comes either from initObject, called by the parameterless constructor, or
' from a caller through the two-argument constructor. The property throws while no object is held,
' which is also the state after Dispose.
Imports ALVEDOR.Connector.Archiv
Imports ALVEDOR.Basics.bnNETBasis

Namespace Archiv.bnNETArchiv
Public Class clsOCRDienstOptimierungDurchgefuehrt : Implements IDisposable


#Region "Assembly-Load"
    ''' <summary>
    ''' One cached assembly for all instances of this class; only the first access pays for
    ''' LoadFrom.
    ''' </summary>
    Private Shared _assmOCRDienstOptimierungDurchgefuehrt As System.Reflection.Assembly
    ''' <summary>
    ''' Public handle on the wrapped object; it stays Nothing if creation yields nothing and is
    ''' cleared by Dispose.
    ''' </summary>
    Public oOCRDienstOptimierungDurchgefuehrt As Object = Nothing
    ''' <summary>
    ''' Per-instance cache of the resolved type; stays Nothing while the lookup finds no type.
    ''' </summary>
    Private _oTypeOCRDienstOptimierungDurchgefuehrt As Type
    Private ReadOnly Property assmOCRDienstOptimierungDurchgefuehrt() As System.Reflection.Assembly
        Get
            Try
                If _assmOCRDienstOptimierungDurchgefuehrt Is Nothing = True Then
                    ' getBinPath and the file name are joined directly, so the bin path must carry
                    ' its trailing separator.
                    Dim sDllPfad As String = clsConnectorBasis.getBinPath & "bnNETArchiv.dll"

                    _assmOCRDienstOptimierungDurchgefuehrt = System.Reflection.Assembly.LoadFrom(sDllPfad)
                End If
                Return _assmOCRDienstOptimierungDurchgefuehrt
            Catch e As Exception
                ' After logging, Nothing is returned, so oTypeOCRDienstOptimierungDurchgefuehrt
                ' hits a NullReferenceException on it, logs again and also returns Nothing.
                clsBnNETErrorLog.ErrorLog(e, "Fehler beim Laden der Assembly OCRDienstOptimierungDurchgefuehrt im Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeOCRDienstOptimierungDurchgefuehrt() As Type
        Get
            Try
                ' The type name must match the full name in the DLL exactly; a miss returns
                ' Nothing and is retried on the next access.
                If _oTypeOCRDienstOptimierungDurchgefuehrt Is Nothing = True Then _oTypeOCRDienstOptimierungDurchgefuehrt = assmOCRDienstOptimierungDurchgefuehrt.GetType("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstOptimierungDurchgefuehrt")
                Return _oTypeOCRDienstOptimierungDurchgefuehrt
            Catch e As Exception
                clsBnNETErrorLog.ErrorLog(e, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region "Eigenschaften"
    Dim mAppPath As String
    Dim mLoginInfo As String
    Dim mEigeneGrdDaten As Boolean
    Dim mParam As String

#End Region


    ''' <summary>
    ''' Reads and writes the public field dtDienstLetzteOptimierung of the wrapped object, fetching
    ''' its FieldInfo anew on each call.
    ''' </summary>
    Public Property dtDienstLetzteOptimierung() As Date
        Get
            ' Raises a plain exception instead of a reflection error when nothing is wrapped.
            If IsNothing(oOCRDienstOptimierungDurchgefuehrt) = True Then
                Throw New Exception("Object OCRDienstOptimierungDurchgefuehrt Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstOptimierungDurchgefuehrt.GetField("dtDienstLetzteOptimierung")
            ' The boxed field value is converted to Date; an unknown field name gives a Nothing
            ' FieldInfo and a NullReferenceException here.
            Return CType(prInfo.GetValue(Me.oOCRDienstOptimierungDurchgefuehrt), Date)
        End Get
        Set(ByVal Value As Date)
            If IsNothing(oOCRDienstOptimierungDurchgefuehrt) = True Then
                Throw New Exception("Object OCRDienstOptimierungDurchgefuehrt Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstOptimierungDurchgefuehrt.GetField("dtDienstLetzteOptimierung")
            prInfo.SetValue(Me.oOCRDienstOptimierungDurchgefuehrt, Value)
        End Set
    End Property

#Region "Neue Instanz von clsOCRDienstOptimierungDurchgefuehrt erzeugen"


    Public Sub New()
        MyBase.New()
        ' Its result is discarded; a wrapper whose creation logged an error stays empty until a
        ' property throws.
        initObject()
    End Sub


    ''' <summary>
    ''' Takes an existing object instead of creating one; the enumDummy argument only tells this
    ''' overload apart, and the ByRef parameter is never written back.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, dummy As enumDummy)
        MyBase.New()
        Try
            Me.oOCRDienstOptimierungDurchgefuehrt = oObject

            ' Evaluated only for its side effect of loading the DLL and resolving the type now, so
            ' problems are logged when the wrapper is built.
            Dim oT As Type = Me.oTypeOCRDienstOptimierungDurchgefuehrt
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in der Selektionskriterien-New-WrapObject.", "", System.Windows.Forms.MessageBoxIcon.Hand)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Drops the reference to the wrapped object without disposing it; calling it again is
    ''' harmless.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeOCRDienstOptimierungDurchgefuehrt()
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler beim Dispose", "", System.Windows.Forms.MessageBoxIcon.Hand)
        End Try
    End Sub


#Region "New"
    ''' <summary>
    ''' Keeps the settings in fields and initialises the shared error log with them; the result is
    ''' always True.
    ''' </summary>
    Private Shadows Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Switches to the wait cursor, sets up the error log, then creates the object; the Finally
    ''' block restores the earlier cursor on every path.
    ''' </summary>
    Private Shadows Function initOCRDienstOptimierungDurchgefuehrt(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oMousePointer As System.Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
                Return Me.initObject()
            Else
                Return False
            End If
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in  initOCRDienstOptimierungDurchgefuehrt.", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return False
        Finally
            Windows.Forms.Cursor.Current = oMousePointer
        End Try

    End Function

    Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean
        ' An object already held is kept and reported as success, so repeated calls create at most
        ' one.
        If IsNothing(oOCRDienstOptimierungDurchgefuehrt) = False Then
            Return True
        End If
        Try
            ' With no argument array the public parameterless constructor is used; otherwise the
            ' constructor whose parameters fit the array, e.g. {"abc", 3} for (String, Integer).
            If oTypeArraySubClass Is Nothing Then
                ' Reguläre Instanzierung
                Me.oOCRDienstOptimierungDurchgefuehrt = Me.assmOCRDienstOptimierungDurchgefuehrt.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstOptimierungDurchgefuehrt")
            Else
                ' Instanzierung einer Vererbung
                Me.oOCRDienstOptimierungDurchgefuehrt = Me.assmOCRDienstOptimierungDurchgefuehrt.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstOptimierungDurchgefuehrt", _
                                                      False, _
                                                      System.Reflection.BindingFlags.CreateInstance, _
                                                      Nothing, _
                                                      oTypeArraySubClass, _
                                                      Nothing, _
                                                      Nothing)
            End If
            ' Reached even when CreateInstance found no such type and returned Nothing, so True
            ' does not guarantee a wrapped object.
            Return True
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in der OCRDienstOptimierungDurchgefuehrt-init.", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return False
        End Try
    End Function

#End Region


#Region "Funktionen"

    ''' <summary>
    ''' Clears the reference so the property guards throw from now on.
    ''' </summary>
    Private Sub DisposeOCRDienstOptimierungDurchgefuehrt()
        If IsNothing(oOCRDienstOptimierungDurchgefuehrt) = False Then
            oOCRDienstOptimierungDurchgefuehrt = Nothing
        End If
    End Sub

#End Region

End Class
End Namespace
