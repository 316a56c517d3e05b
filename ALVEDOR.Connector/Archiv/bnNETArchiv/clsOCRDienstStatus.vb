' Lets the connector read and set the running flag and the last start and stop times held by a
' class in bnNETArchiv.dll, which is loaded at run time and reached only through reflection. The
' assembly is loaded once into a shared field, and each wrapper resolves the type on first use,
' then forwards every property to the public field of the same name on the object it holds. That
' object is created by the parameterless constructor through initObject or handed in through the
' two-argument constructor. All three properties throw while no object is held, as after Dispose.
Imports ALVEDOR.Connector.Archiv
Imports ALVEDOR.Basics.bnNETBasis

Namespace Archiv.bnNETArchiv
Public Class clsOCRDienstStatus : Implements IDisposable


#Region "Assembly-Load"
    ''' <summary>
    ''' Shared by every instance of this class, so the DLL is loaded once and reused by later
    ''' wrappers.
    ''' </summary>
    Private Shared _assmOCRDienstStatus As System.Reflection.Assembly
    ''' <summary>
    ''' The wrapped object; all properties below work on it and throw while it is Nothing.
    ''' </summary>
    Public oOCRDienstStatus As Object = Nothing
    ''' <summary>
    ''' Resolved type cached per instance; a failed lookup leaves it Nothing so the next access
    ''' tries again.
    ''' </summary>
    Private _oTypeOCRDienstStatus As Type
    Private ReadOnly Property assmOCRDienstStatus() As System.Reflection.Assembly
        Get
            Try
                If _assmOCRDienstStatus Is Nothing = True Then
                    ' No separator is inserted, so getBinPath has to end with one for the path to
                    ' name a file in the bin folder.
                    Dim sDllPfad As String = clsConnectorBasis.getBinPath & "bnNETArchiv.dll"

                    _assmOCRDienstStatus = System.Reflection.Assembly.LoadFrom(sDllPfad)
                End If
                Return _assmOCRDienstStatus
            Catch e As Exception
                ' Logs and returns Nothing; the type property then fails on the Nothing assembly,
                ' logs a second error and returns Nothing too.
                clsBnNETErrorLog.ErrorLog(e, "Fehler beim Laden der Assembly OCRDienstStatus im Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeOCRDienstStatus() As Type
        Get
            Try
                ' A type name that is not found in the assembly yields Nothing, which is returned
                ' but not cached.
                If _oTypeOCRDienstStatus Is Nothing = True Then _oTypeOCRDienstStatus = assmOCRDienstStatus.GetType("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstStatus")
                Return _oTypeOCRDienstStatus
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
    ''' Forwards to the Boolean field dtDienstLaeuft on the wrapped object; the FieldInfo is fetched
    ''' by name on every get and set.
    ''' </summary>
    Public Property dtDienstLaeuft() As Boolean
        Get
            ' Throws a plain exception rather than letting reflection fail when no object is
            ' wrapped.
            If IsNothing(oOCRDienstStatus) = True Then
                Throw New Exception("Object OCRDienstStatus Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstStatus.GetField("dtDienstLaeuft")
            ' The boxed field value is converted to Boolean; if the field does not exist, GetField
            ' returns Nothing and this line throws a NullReferenceException.
            Return CType(prInfo.GetValue(Me.oOCRDienstStatus), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oOCRDienstStatus) = True Then
                Throw New Exception("Object OCRDienstStatus Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstStatus.GetField("dtDienstLaeuft")
            prInfo.SetValue(Me.oOCRDienstStatus, Value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as dtDienstLaeuft, but converts the field dtDienstLetzterStart to Date.
    ''' </summary>
    Public Property dtDienstLetzterStart() As Date
        Get
            If IsNothing(oOCRDienstStatus) = True Then
                Throw New Exception("Object OCRDienstStatus Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstStatus.GetField("dtDienstLetzterStart")
            Return CType(prInfo.GetValue(Me.oOCRDienstStatus), Date)
        End Get
        Set(ByVal Value As Date)
            If IsNothing(oOCRDienstStatus) = True Then
                Throw New Exception("Object OCRDienstStatus Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstStatus.GetField("dtDienstLetzterStart")
            prInfo.SetValue(Me.oOCRDienstStatus, Value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern again for the Date field dtDienstLetztesBeenden.
    ''' </summary>
    Public Property dtDienstLetztesBeenden() As Date
        Get
            If IsNothing(oOCRDienstStatus) = True Then
                Throw New Exception("Object OCRDienstStatus Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstStatus.GetField("dtDienstLetztesBeenden")
            Return CType(prInfo.GetValue(Me.oOCRDienstStatus), Date)
        End Get
        Set(ByVal Value As Date)
            If IsNothing(oOCRDienstStatus) = True Then
                Throw New Exception("Object OCRDienstStatus Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstStatus.GetField("dtDienstLetztesBeenden")
            prInfo.SetValue(Me.oOCRDienstStatus, Value)
        End Set
    End Property

#Region "Neue Instanz von clsOCRDienstStatus erzeugen"


    Public Sub New()
        MyBase.New()
        ' The Boolean result is not checked, so a creation that only logged an error leaves the
        ' wrapper empty and the first property access throws.
        initObject()
    End Sub


    ''' <summary>
    ''' Wraps an object created elsewhere; enumDummy serves only to give this overload its own
    ''' signature, and oObject is never assigned despite ByRef.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, dummy As enumDummy)
        MyBase.New()
        Try
            Me.oOCRDienstStatus = oObject

            ' The local is never used; reading the property loads the DLL and resolves the type at
            ' construction, so failures are logged here instead of on first property access.
            Dim oT As Type = Me.oTypeOCRDienstStatus
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in der Selektionskriterien-New-WrapObject.", "", System.Windows.Forms.MessageBoxIcon.Hand)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Only clears the reference to the wrapped object, which itself is not disposed; repeated
    ''' calls have no further effect.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeOCRDienstStatus()
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler beim Dispose", "", System.Windows.Forms.MessageBoxIcon.Hand)
        End Try
    End Sub


#Region "New"
    ''' <summary>
    ''' Keeps the three settings in fields and initialises the shared error log with them; it
    ''' returns True on every call.
    ''' </summary>
    Private Shadows Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Shows the wait cursor while the error log is set up and the object created; Finally restores
    ''' the earlier cursor whether this returns normally or throws.
    ''' </summary>
    Private Shadows Function initOCRDienstStatus(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oMousePointer As System.Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
                Return Me.initObject()
            Else
                Return False
            End If
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in  initOCRDienstStatus.", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return False
        Finally
            Windows.Forms.Cursor.Current = oMousePointer
        End Try

    End Function

    Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean
        ' Returns True without creating anything when an object is already wrapped, so calling
        ' this again never replaces it.
        If IsNothing(oOCRDienstStatus) = False Then
            Return True
        End If
        Try
            ' Nothing selects the public parameterless constructor; an array selects the
            ' constructor matching its argument count and types, e.g. {"abc", 3} needs one taking
            ' (String, Integer).
            If oTypeArraySubClass Is Nothing Then
                ' Reguläre Instanzierung
                Me.oOCRDienstStatus = Me.assmOCRDienstStatus.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstStatus")
            Else
                ' Instanzierung einer Vererbung
                Me.oOCRDienstStatus = Me.assmOCRDienstStatus.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstStatus", _
                                                      False, _
                                                      System.Reflection.BindingFlags.CreateInstance, _
                                                      Nothing, _
                                                      oTypeArraySubClass, _
                                                      Nothing, _
                                                      Nothing)
            End If
            ' Also reached when CreateInstance returned Nothing because the type name was not
            ' found, so True alone does not mean an object is wrapped.
            Return True
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in der OCRDienstStatus-init.", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return False
        End Try
    End Function

#End Region


#Region "Funktionen"

    ''' <summary>
    ''' Clearing the field puts the wrapper back into the state where every property throws.
    ''' </summary>
    Private Sub DisposeOCRDienstStatus()
        If IsNothing(oOCRDienstStatus) = False Then
            oOCRDienstStatus = Nothing
        End If
    End Sub

#End Region

End Class
End Namespace
