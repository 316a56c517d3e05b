' Gives this connector access to a class in bnNETArchiv.dll, which is loaded at run time and
' reached only through reflection. The assembly is loaded once into a shared field, the type is
' looked up lazily per wrapper, and each public property reads or writes the public field of the
' same name on the wrapped object. A wrapper gets its object either from the parameterless
' constructor, which creates one, or from the two-argument constructor, which takes an existing
' one. Every property access throws if neither left an object in place, and Dispose only drops the
' reference.
Imports ALVEDOR.Connector.Archiv
Imports ALVEDOR.Basics.bnNETBasis

Namespace Archiv.bnNETArchiv
Public Class clsOCRDienstInstalliert : Implements IDisposable


#Region "Assembly-Load"
    ''' <summary>
    ''' Shared by all instances of this class, so the DLL is loaded by the first access and reused
    ''' afterwards.
    ''' </summary>
    Private Shared _assmOCRDienstInstalliert As System.Reflection.Assembly
    ''' <summary>
    ''' The wrapped object; Nothing until initObject or the wrapping constructor sets it, and
    ''' Nothing again after Dispose.
    ''' </summary>
    Public oOCRDienstInstalliert As Object = Nothing
    ''' <summary>
    ''' Cached per instance, unlike the assembly, and filled on the first use of
    ''' oTypeOCRDienstInstalliert.
    ''' </summary>
    Private _oTypeOCRDienstInstalliert As Type
    Private ReadOnly Property assmOCRDienstInstalliert() As System.Reflection.Assembly
        Get
            Try
                If _assmOCRDienstInstalliert Is Nothing = True Then
                    ' The file name is appended without a separator, so getBinPath must already
                    ' end with one.
                    Dim sDllPfad As String = clsConnectorBasis.getBinPath & "bnNETArchiv.dll"

                    _assmOCRDienstInstalliert = System.Reflection.Assembly.LoadFrom(sDllPfad)
                End If
                Return _assmOCRDienstInstalliert
            Catch e As Exception
                ' A failed load is logged and yields Nothing; the type lookup below then fails on
                ' the Nothing assembly and logs a second error.
                clsBnNETErrorLog.ErrorLog(e, "Fehler beim Laden der Assembly OCRDienstInstalliert im Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeOCRDienstInstalliert() As Type
        Get
            Try
                ' GetType returns Nothing when the full type name is not in the assembly, and a
                ' Nothing result leaves the cache empty, so the lookup repeats on every access.
                If _oTypeOCRDienstInstalliert Is Nothing = True Then _oTypeOCRDienstInstalliert = assmOCRDienstInstalliert.GetType("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstInstalliert")
                Return _oTypeOCRDienstInstalliert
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
    ''' Forwards to the public field dtErstkonfiguration on the wrapped object; the FieldInfo is
    ''' fetched by name on every get and set rather than cached.
    ''' </summary>
    Public Property dtErstkonfiguration() As Date
        Get
            ' Fails early with a plain message instead of a reflection error when no object is
            ' wrapped.
            If IsNothing(oOCRDienstInstalliert) = True Then
                Throw New Exception("Object OCRDienstInstalliert Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstInstalliert.GetField("dtErstkonfiguration")
            ' CType unboxes the field value; if no field of that name exists, GetField returns
            ' Nothing and this line throws a NullReferenceException.
            Return CType(prInfo.GetValue(Me.oOCRDienstInstalliert), Date)
        End Get
        Set(ByVal Value As Date)
            If IsNothing(oOCRDienstInstalliert) = True Then
                Throw New Exception("Object OCRDienstInstalliert Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstInstalliert.GetField("dtErstkonfiguration")
            prInfo.SetValue(Me.oOCRDienstInstalliert, Value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as dtErstkonfiguration, applied to the field dtLetztekonfiguration.
    ''' </summary>
    Public Property dtLetztekonfiguration() As Date
        Get
            If IsNothing(oOCRDienstInstalliert) = True Then
                Throw New Exception("Object OCRDienstInstalliert Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstInstalliert.GetField("dtLetztekonfiguration")
            Return CType(prInfo.GetValue(Me.oOCRDienstInstalliert), Date)
        End Get
        Set(ByVal Value As Date)
            If IsNothing(oOCRDienstInstalliert) = True Then
                Throw New Exception("Object OCRDienstInstalliert Connector is nothing.")
            End If
            Dim prInfo As System.Reflection.FieldInfo = Me.oTypeOCRDienstInstalliert.GetField("dtLetztekonfiguration")
            prInfo.SetValue(Me.oOCRDienstInstalliert, Value)
        End Set
    End Property

#Region "Neue Instanz von clsOCRDienstInstalliert erzeugen"


    Public Sub New()
        MyBase.New()
        ' The Boolean result of initObject is ignored, so a creation that logs an error leaves the
        ' wrapper empty and only shows up on the first property access.
        initObject()
    End Sub


    ''' <summary>
    ''' Wraps an object created elsewhere instead of building a new one; enumDummy only makes this
    ''' signature differ from the parameterless one, and oObject is only read despite ByRef.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, dummy As enumDummy)
        MyBase.New()
        Try
            Me.oOCRDienstInstalliert = oObject

            ' Reading the property forces the assembly load and type lookup now, so a missing DLL
            ' or type is logged at construction rather than on first property access.
            Dim oT As Type = Me.oTypeOCRDienstInstalliert
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in der Selektionskriterien-New-WrapObject.", "", System.Windows.Forms.MessageBoxIcon.Hand)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Only releases the reference to the wrapped object; nothing on it is disposed, and further
    ''' calls change nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeOCRDienstInstalliert()
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler beim Dispose", "", System.Windows.Forms.MessageBoxIcon.Hand)
        End Try
    End Sub


#Region "New"
    ''' <summary>
    ''' Stores the three settings in fields and passes them to the shared error log; always returns
    ''' True.
    ''' </summary>
    Private Shadows Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Shows the wait cursor for the whole call and restores the previous cursor in Finally, so it
    ''' comes back even when initialisation throws.
    ''' </summary>
    Private Shadows Function initOCRDienstInstalliert(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oMousePointer As System.Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
                Return Me.initObject()
            Else
                Return False
            End If
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in  initOCRDienstInstalliert.", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return False
        Finally
            Windows.Forms.Cursor.Current = oMousePointer
        End Try

    End Function

    Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean
        ' Returns True at once if an object is already wrapped, so an existing object is never
        ' replaced.
        If IsNothing(oOCRDienstInstalliert) = False Then
            Return True
        End If
        Try
            ' Nothing takes the public parameterless constructor; an array selects the constructor
            ' matching its argument count and types, e.g. {"abc", 3} needs one taking (String,
            ' Integer).
            If oTypeArraySubClass Is Nothing Then
                ' Reguläre Instanzierung
                Me.oOCRDienstInstalliert = Me.assmOCRDienstInstalliert.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstInstalliert")
            Else
                ' Instanzierung einer Vererbung
                Me.oOCRDienstInstalliert = Me.assmOCRDienstInstalliert.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstInstalliert", _
                                                      False, _
                                                      System.Reflection.BindingFlags.CreateInstance, _
                                                      Nothing, _
                                                      oTypeArraySubClass, _
                                                      Nothing, _
                                                      Nothing)
            End If
            ' Assembly.CreateInstance returns Nothing when the type name is not found, and True is
            ' still returned here, so True does not prove an object exists.
            Return True
        Catch e As Exception
            clsBnNETErrorLog.ErrorLog(e, "Fehler in der OCRDienstInstalliert-init.", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return False
        End Try
    End Function

#End Region


#Region "Funktionen"

    ''' <summary>
    ''' Setting the field to Nothing makes later property access throw the guard exception.
    ''' </summary>
    Private Sub DisposeOCRDienstInstalliert()
        If IsNothing(oOCRDienstInstalliert) = False Then
            oOCRDienstInstalliert = Nothing
        End If
    End Sub

#End Region

End Class
End Namespace
