' Wraps an instance of ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsNachtrag,
' which it creates by late binding from bnNETAuftragsJournal.dll in the connector's bin path, so
' the connector needs no compile-time reference to that assembly. The assembly is loaded once into
' a shared field, and the Type is resolved once per wrapper. Each property looks up the matching
' public field of the held object by name on every access. The held object is either created by
' the parameterless constructor or adopted by the second constructor, and every property throws
' while none is held. Failures in loading, type lookup, creation and disposal are logged through
' clsBnNETErrorLog instead of being passed on.
Imports Microsoft.VisualBasic
Imports System.Reflection
Imports System.Data.OleDb
Imports ALVEDOR.Basics.bnNETBasis

Namespace Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge

Public Class clsNachtrag
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the assembly is loaded at most once for all clsNachtrag wrappers; if LoadFrom
    ''' raises, the field stays Nothing and the next access tries again.
    ''' </summary>
    Private Shared _assmNachtrag As System.Reflection.Assembly
    ''' <summary>
    ''' Public, so callers can reach the underlying object directly; Dispose sets it to Nothing,
    ''' after which every property throws.
    ''' </summary>
    Public oNachtrag As Object = Nothing
    ''' <summary>
    ''' Cached per wrapper instance, unlike the shared assembly field.
    ''' </summary>
    Private _oTypeNachtrag As Type
    Private mAppPath, mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    Private ReadOnly Property assmNachtrag() As System.Reflection.Assembly
        Get
            Try

                If _assmNachtrag Is Nothing Then
                    ' getBinPath is concatenated directly with the file name, so it has to end
                    ' with a path separator already.
                    Dim sAssemblyPath As String = clsConnectorBasis.getBinPath & "bnNETAuftragsJournal.dll"
                    _assmNachtrag = System.Reflection.Assembly.LoadFrom(sAssemblyPath)
                End If
                Return _assmNachtrag
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Nachtrag im Connector", "", MessageBoxIcon.Error)
                ' The caller gets Nothing instead of an exception, so the next call on the result,
                ' such as GetType in oTypeNachtrag, raises there and is logged a second time.
                Return Nothing
            End Try
        End Get
    End Property

    ''Property holt sich den Typ wenn dieser nicht bereits gesetzt ist.
    Private ReadOnly Property oTypeNachtrag() As Type
        Get
            Try

                If _oTypeNachtrag Is Nothing Then
                    ' Assembly.GetType with only a name returns Nothing, rather than raising, when
                    ' the assembly has no type of that name.
                    _oTypeNachtrag = assmNachtrag.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsNachtrag")
                End If
                Return _oTypeNachtrag
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    Public Property VKLohn() As Decimal
        Get
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            ' The field is looked up anew on every get and set. GetField(String) finds only public
            ' fields, so the wrapped type must expose VKLohn as a public field, not as a property.
            Dim Field As FieldInfo = oTypeNachtrag.GetField("VKLohn")
            ' CDec turns a stored Nothing into 0.
            Return CDec(Field.GetValue(Me.oNachtrag))
        End Get
        Set(ByVal Value As Decimal)
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("VKLohn")
            ' Value is boxed as Decimal, and SetValue raises if the field's type cannot take it.
            Field.SetValue(Me.oNachtrag, Value)
        End Set
    End Property

    Public Property VKMaterial() As Decimal
        Get
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("VKMaterial")
            Return CDec(Field.GetValue(Me.oNachtrag))
        End Get
        Set(ByVal Value As Decimal)
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("VKMaterial")
            Field.SetValue(Me.oNachtrag, Value)
        End Set
    End Property

    Public Property Nummer() As Integer
        Get
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("Nummer")
            Return CInt(Field.GetValue(Me.oNachtrag))
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("Nummer")
            Field.SetValue(Me.oNachtrag, Value)
        End Set
    End Property

    Public Property beautftrag() As Boolean
        Get
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("beautftrag")
            Return CBool(Field.GetValue(Me.oNachtrag))
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("beautftrag")
            Field.SetValue(Me.oNachtrag, Value)
        End Set
    End Property

    Public Property Bemerkung() As String
        Get
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("Bemerkung")
            Return CStr(Field.GetValue(Me.oNachtrag))
        End Get
        Set(ByVal Value As String)
            If IsNothing(oNachtrag) Then Throw New Exception("Object Nachtrag Connector is nothing.")

            Dim Field As FieldInfo = oTypeNachtrag.GetField("Bemerkung")
            Field.SetValue(Me.oNachtrag, Value)
        End Set
    End Property
    
    Public Sub New()
        ' The result of initObject is discarded. If creation fails, the error has already been
        ' logged and oNachtrag stays Nothing, so the first property access throws.
        initObject()
    End Sub

    ''' <summary>
    ''' Adopts an existing object instead of creating one; e is never read and only selects this
    ''' overload.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oNachtrag = oObject

            ' Reading oTypeNachtrag forces the assembly load and type lookup now, so a failure is
            ' logged at construction; the local itself is not used afterwards.
            Dim oTypeSelektionsKriterien As Type = oTypeNachtrag
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
        End Try
    End Sub

    
    ''Soll auf dem Client aufgerufen werden.
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Only the reference is dropped: the wrapped object gets no Dispose call here, and the
            ' shared assembly stays loaded.
            DisposeNachtrag()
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

        ' Sets up the error log that the catch blocks of this class write to.
        Call clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        ' Always reports success, so initNachtrag continues to initObject whenever this returns.
        Return True
    End Function

    ''' <summary>
    ''' Erzeugt ein BnNET Nachtrag Objekt
    ''' </summary>
    Private Function initNachtrag(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        Dim oldCurs As System.Windows.Forms.Cursor
        oldCurs = System.Windows.Forms.Cursor.Current
        ' The previous cursor is saved first so that the Finally block can restore it on every
        ' exit, including the early returns and exceptions.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            End If

            Return False
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initNachtrag.", "", MessageBoxIcon.Error)

            Return False
        Finally
            System.Windows.Forms.Cursor.Current = oldCurs
        End Try
    End Function

    ''' <summary>
    ''' Aus der Assembly wird ein Objekt erzeugt und in oNachtrag gesetzt
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' An object that is already held, whether created earlier or adopted by the wrapping
        ' constructor, is kept and reported as success, so repeated calls never replace it.
        If Not IsNothing(oNachtrag) Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                ' Uses the type's parameterless constructor. A name the assembly does not contain
                ' yields Nothing rather than an exception, and the function still returns True.
                oNachtrag = assmNachtrag.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsNachtrag")
            Else
                ' oTypeArraySubClass is passed as the constructor argument array, so the
                ' constructor is chosen by the number and types of its values. ignoreCase is
                ' False, and binder, culture and activation attributes are Nothing.
                oNachtrag = assmNachtrag.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsNachtrag", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Nachtrag-init.", "", MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Das Nachtrag-Objekt wird freigegeben.
    ''' </summary>
    Private Sub DisposeNachtrag()
        If Not IsNothing(oNachtrag) Then
            oNachtrag = Nothing
        End If
    End Sub

End Class

End Namespace
