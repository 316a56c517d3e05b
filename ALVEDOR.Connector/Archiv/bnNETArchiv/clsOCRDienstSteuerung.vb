' Wraps an object of the class with the same full name that lives in bnNETArchiv.dll, loaded at
' run time from the connector's bin directory, and exposes that object's public fields as typed
' properties through reflection. The loaded assembly is cached in a shared field and the looked-up
' Type in an instance field, so both are resolved lazily on first use. A wrapper either creates
' its own wrapped instance (parameterless constructor) or adopts one handed in by the caller
' (two-argument constructor). Every property accessor throws while no wrapped object is held, and
' disposing merely drops the reference, so accessors throw again after Dispose.
Imports System.ComponentModel
Imports ALVEDOR.Basics.bnNETBasis
Imports System.Reflection
Imports System.Windows.Forms

Namespace Archiv.bnNETArchiv


''' <summary>
''' Implements IDisposable only to release the reference to the wrapped object; the wrapped object
''' itself is not disposed, it just becomes eligible for garbage collection if nothing else holds
''' it.
''' </summary>
Public Class clsOCRDienstSteuerung
   Implements IDisposable

   ''' <summary>
   ''' Shared by all wrapper instances, so the DLL is loaded at most once per process after a
   ''' successful load; a failed load leaves it Nothing and the next access tries again.
   ''' </summary>
   Private Shared _assmOCRDienstSteuerung As [Assembly]

   ''' <summary>
   ''' Public, so callers can read or replace the wrapped object directly; every property below
   ''' reads and writes the fields of whatever object is stored here at the time of the call.
   ''' </summary>
   Public oOCRDienstSteuerung As Object = Nothing
   ''' <summary>
   ''' Cached per wrapper instance; it is filled on first access of oTypeOCRDienstSteuerung and then
   ''' reused by every field lookup.
   ''' </summary>
   Private _oTypeOCRDienstSteuerung As [System].[Type]

   ''' <summary>
   ''' These three fields keep the values last passed to InitErrorLog.
   ''' </summary>
   Private mAppPath As String
   Private mLoginInfo As String
   Private mEigeneGrdDaten As Boolean
   Private mParam As String

   ''' <summary>
   ''' Lazy loader: the first successful call loads the DLL and stores it in the shared field, and
   ''' later calls return the cached assembly without touching the file system.
   ''' </summary>
   Private ReadOnly Property assmOCRDienstSteuerung() As [Assembly]
      Get
         Try
            If _assmOCRDienstSteuerung Is Nothing Then
               ' The file name is appended without a separator, so getBinPath must return a path
               ' that already ends with one.
               Dim sFullPath As String = clsConnectorBasis.getBinPath & "bnNETArchiv.dll"
               _assmOCRDienstSteuerung = [Assembly].LoadFrom(sFullPath)
            End If
            Return _assmOCRDienstSteuerung
         Catch ex As System.Exception
            ' On any load failure the exception is logged and Nothing is returned without caching,
            ' so callers such as initObject then fail on the Nothing and log their own error.
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly OCRDienstSteuerung im Connector")
            Return Nothing
         End Try

      End Get
   End Property

   ''' <summary>
   ''' Resolves the wrapped class by its full name in the loaded assembly; if the assembly is
   ''' Nothing the resulting exception is caught and logged here, and Nothing is returned.
   ''' </summary>
   Private ReadOnly Property oTypeOCRDienstSteuerung() As [System].[Type]
      Get
         Try
            If _oTypeOCRDienstSteuerung Is Nothing Then
               ' Assembly.GetType returns Nothing rather than throwing when the name is not found,
               ' in which case the cache stays empty and the lookup is repeated on the next
               ' access.
               _oTypeOCRDienstSteuerung = assmOCRDienstSteuerung.[GetType]("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstSteuerung")
            End If
            Return _oTypeOCRDienstSteuerung
         Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
            Return Nothing
         End Try

      End Get
   End Property

#Region "Properties-Zugriffe"

   ''' <summary>
   ''' Every property in this region follows the same pattern: check that a wrapped object is
   ''' present, look up the public field of the same name on the cached Type, then read or write it
   ''' on the wrapped object.
   ''' </summary>
   Public Property dt_WoVonStd As Integer
      Get
         ' The plain Exception thrown here is not caught inside the class, so callers must handle
         ' it whenever no wrapped object is held, for example after Dispose or after a failed
         ' initObject.
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            ' The FieldInfo is fetched anew on every get and set rather than cached; GetField with
            ' default binding flags finds only public fields, and a missing field yields Nothing,
            ' so the following GetValue throws.
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_WoVonStd")
            ' GetValue returns the field boxed as Object, and CType unboxes it; if the field holds
            ' a different type the conversion fails with an exception.
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_WoVonStd")
            ' SetValue boxes the Integer and assigns it to the wrapped object's field; a field of
            ' an incompatible type makes SetValue throw ArgumentException.
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_WoVonMin As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_WoVonMin")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_WoVonMin")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_WoBisStd As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_WoBisStd")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_WoBisStd")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_WoBisMin As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_WoBisMin")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_WoBisMin")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   ''' <summary>
   ''' The dt_Sa... properties repeat the dt_Wo... pattern unchanged, each mapping to the field with
   ''' exactly its own name.
   ''' </summary>
   Public Property dt_SaVonStd As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SaVonStd")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SaVonStd")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_SaVonMin As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SaVonMin")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SaVonMin")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_SaBisStd As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SaBisStd")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SaBisStd")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_SaBisMin As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SaBisMin")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SaBisMin")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   ''' <summary>
   ''' The dt_So... properties likewise map one to one onto the fields with exactly their own names.
   ''' </summary>
   Public Property dt_SoVonStd As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SoVonStd")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SoVonStd")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_SoVonMin As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SoVonMin")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SoVonMin")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_SoBisStd As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SoBisStd")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SoBisStd")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property dt_SoBisMin As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SoBisMin")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("dt_SoBisMin")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   ''' <summary>
   ''' Same pattern, but the field is read and written as Boolean, so the wrapped field must hold a
   ''' Boolean for the CType below to succeed.
   ''' </summary>
   Public Property IndexOptimierungAktiv As Boolean
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungAktiv")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Boolean)
         End If
      End Get
      Set(ByVal value As Boolean)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungAktiv")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   ''' <summary>
   ''' Like the remaining properties, this one passes the Integer through unchanged; no range check
   ''' happens on this side, so any limits are up to the wrapped object.
   ''' </summary>
   Public Property IndexOptimierungArt As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungArt")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungArt")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property IndexOptimierungWoechentlichTag As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungWoechentlichTag")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungWoechentlichTag")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property IndexOptimierungUhrzeitStd As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungUhrzeitStd")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungUhrzeitStd")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


   Public Property IndexOptimierungUhrzeitMin As Integer
      Get
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungUhrzeitMin")
            Return CType(fld.GetValue(oOCRDienstSteuerung), Integer)
         End If
      End Get
      Set(ByVal value As Integer)
         If IsNothing(oOCRDienstSteuerung) Then
            Throw New Exception("Object OCRDienstSteuerung Connector is nothing.")
         Else
            Dim fld As FieldInfo = oTypeOCRDienstSteuerung.GetField("IndexOptimierungUhrzeitMin")
            fld.SetValue(oOCRDienstSteuerung, value)
         End If
      End Set
   End Property


#End Region

   ''' <summary>
   ''' Creates a fresh wrapped instance through initObject; errors there are logged rather than
   ''' thrown, so construction succeeds even when oOCRDienstSteuerung stays Nothing and the first
   ''' property access then throws.
   ''' </summary>
   Public Sub New()
      MyBase.New()

      ' The Boolean result is discarded; inspect oOCRDienstSteuerung to learn whether creation
      ' worked.
      initObject()

   End Sub

   ''' <summary>
   ''' Adopts an existing object instead of creating one; the second parameter is not used in the
   ''' body and only gives this overload a distinct signature from the parameterless one.
   ''' </summary>
   Public Sub New(ByRef oObject As Object, e As enumDummy)

      Try

         ' The object is stored without a type check; if it is not an instance of the resolved
         ' Type, later GetValue and SetValue calls throw because the target does not match the
         ' field's declaring type.
         oOCRDienstSteuerung = oObject
         'nur als Test einfach ungeprüft auf irgendwas zugreifen
         Dim lTest As Type = oTypeOCRDienstSteuerung

      Catch ex As System.Exception
         clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
      End Try

   End Sub

   ''' <summary>
   ''' Any exception from the cleanup is logged and swallowed, so Dispose never throws to its
   ''' caller.
   ''' </summary>
   Public Sub Dispose() Implements IDisposable.Dispose
      Try
         DisposeOCRDienstSteuerung()
      Catch ex As Exception
         clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
      End Try
   End Sub

   ''' <summary>
   ''' Stores the arguments in the member fields and initialises the shared error log with them; it
   ''' returns True whenever Init does not throw.
   ''' </summary>
   Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

      mAppPath = sAppPath
      mLoginInfo = sLoginInfo
      mEigeneGrdDaten = bEigeneGrdDaten
      clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)


      Return True

   End Function

   ''' <summary>
   ''' The error log is initialised before initObject runs, so any error logged during object
   ''' creation goes to the log configured with these arguments.
   ''' </summary>
   Private Function initOCRDienstSteuerung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

      ' The current cursor is saved so the Finally block can restore it on every exit path,
      ' including the early Returns and the Catch branch.
      Dim crs As Cursor = Cursor.Current
      Cursor.Current = Cursors.WaitCursor

      Try
         If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
            Return initObject()
         Else
            Return False
         End If

      Catch ex As System.Exception
         clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initOCRDienstSteuerung.")
         Return False
      Finally
         Cursor.Current = crs
      End Try

   End Function

   ''' <summary>
   ''' Returns True immediately when an object is already wrapped, so repeated calls never replace
   ''' an existing instance.
   ''' </summary>
   Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean


      If Not IsNothing(oOCRDienstSteuerung) Then Return True

      Try

         If oTypeArraySubClass Is Nothing Then
            ' Without arguments CreateInstance uses the public parameterless constructor; it
            ' returns Nothing when the type name is not found, so oOCRDienstSteuerung may still be
            ' Nothing after this branch.
            oOCRDienstSteuerung = assmOCRDienstSteuerung.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstSteuerung")
         Else
            ' The array elements become constructor arguments: ignoreCase False requires exact
            ' case in the type name, and the default binder picks the constructor whose parameters
            ' match the arguments' run-time types.
            oOCRDienstSteuerung = assmOCRDienstSteuerung.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.clsOCRDienstSteuerung", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
         End If

         Return True

      Catch ex As System.Exception
         ' Failures, including a Nothing assembly, are logged and reported as False instead of
         ' being thrown.
         clsBnNETErrorLog.ErrorLog(ex, "Fehler in der OCRDienstSteuerung-init.")
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Only clears the reference; nothing in the shown code re-creates the wrapped object
   ''' afterwards, because initObject is reached only from the parameterless constructor and
   ''' initOCRDienstSteuerung.
   ''' </summary>
   Private Sub DisposeOCRDienstSteuerung()

      If Not IsNothing(oOCRDienstSteuerung) Then
         oOCRDienstSteuerung = Nothing
      End If

   End Sub

End Class

End Namespace
