' A connector that loads bnNetArtikelDruck.dll from the bin path at runtime and forwards each call
' by reflection to the class of the same full name inside it. The assembly is cached in a shared
' field and the resolved Type in an instance field, so lookups happen once per load. Each Init
' overload first hands the login data to the error log, creates the inner instance if none is
' held, then looks up and invokes the matching Init on it. ByRef strings are copied back from the
' argument array after the call. The forwarding methods catch and log every exception and return
' False or nothing instead of throwing; Dispose forwards to the inner Dispose and then drops the
' reference.
Option Strict On
Option Explicit On

Imports ALVEDOR.Basics
Imports ALVEDOR.Common
Imports errLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog


Namespace Artikel.bnNetArtikelDruck
Public Class clsArtikeldruckNEU
    Implements IDisposable

    ''' <summary>
    ''' Shared by all instances, so a successful load happens once per process; a failed load leaves
    ''' it Nothing, and the next access tries again.
    ''' </summary>
    Private Shared _assmArtikeldruckNEU As System.Reflection.Assembly
    ''' <summary>
    ''' The inner object that every forwarding method invokes on. It stays Nothing until an Init
    ''' overload creates it or the wrapping constructor supplies it, and Dispose resets it to
    ''' Nothing.
    ''' </summary>
    Public oArtikeldruckNEU As Object
    ''' <summary>
    ''' Per-instance cache of the inner type, resolved from the shared assembly on first use.
    ''' </summary>
    Private _oTypeArtikeldruckNEU As System.Type
    ''' <summary>
    ''' Set by InitErrorLog from the values each Init overload passes through.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    Private ReadOnly Property assmArtikeldruckNEU() As System.Reflection.Assembly
        Get
            Try
                ' The result of getBinPath is joined to the file name with no separator added, so
                ' the file name is appended exactly as returned.
                If _assmArtikeldruckNEU Is Nothing Then
                    Dim _sArtikeldruckNEUpf As String
                    _sArtikeldruckNEUpf = clsConnectorBasis.getBinPath() & "bnNetArtikelDruck.dll"
                    _assmArtikeldruckNEU = System.Reflection.Assembly.LoadFrom(_sArtikeldruckNEUpf)
                End If
                Return _assmArtikeldruckNEU

            Catch ex As Exception
                errLog.ErrorLog(ex, "Fehler beim Laden der Assembly ArtikeldruckNEU im Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
                ' Callers then hit a NullReferenceException inside their own Try, which logs a
                ' second error.
                Return Nothing
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeArtikeldruckNEU() As System.Type
        Get
            Try
                If _oTypeArtikeldruckNEU Is Nothing Then
                    ' Assembly.GetType returns Nothing rather than throwing when the name is not
                    ' found, so a miss is not cached and is retried on the next access.
                    _oTypeArtikeldruckNEU = assmArtikeldruckNEU.GetType("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU")
                End If
                Return _oTypeArtikeldruckNEU
            Catch ex As Exception
                errLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property


    Public Sub New()
        oArtikeldruckNEU = Nothing
    End Sub

    ''' <summary>
    ''' Wraps an object that already exists instead of creating one; e is not read and only tells
    ''' this overload apart from the parameterless one.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        ' Konvertier Objekt
        oArtikeldruckNEU = Nothing
        Try
            oArtikeldruckNEU = oObject
            ' Resolving the type here makes a missing DLL show up when the object is constructed
            ' rather than on the first call.
            Dim _otest As Type = oTypeArtikeldruckNEU
        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", System.Windows.Forms.MessageBoxIcon.Hand)
        End Try
    End Sub

    Public Sub showArtdruckMaske(ByVal bModal As Boolean, ByVal KatKuerzel As String)
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU", "Void showArtdruckMaske(Boolean, System.String)")
            ' Unlike Init, the show methods never create the inner instance. Calling one before
            ' Init or the wrapping constructor only logs this error.
            If IsNothing(oArtikeldruckNEU) Then Throw New Exception("Object ArtikeldruckNEU Connector is nothing.")
            ' A VB bound of 1 gives two slots. The types must match the inner signature exactly;
            ' otherwise GetMethod returns Nothing, GetParameters throws, and the catch logs it.
            Dim _oType(1) As Type
            _oType.SetValue(GetType(System.Boolean), 0)
            _oType.SetValue(GetType(System.String), 1)
            Dim _oMi As System.Reflection.MethodInfo = oTypeArtikeldruckNEU.GetMethod("showArtdruckMaske", _oType)
            ' The array is sized from the resolved method's parameter count, which is 2 here.
            Dim oArgs(_oMi.GetParameters.Length - 1) As Object
            oArgs(0) = bModal
            oArgs(1) = KatKuerzel
            ' Exceptions thrown inside the inner method arrive wrapped in a
            ' TargetInvocationException, which the catch below logs.
            Dim oResult As Object = _oMi.Invoke(oArtikeldruckNEU, oArgs)
            Return


        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler im ArtikeldruckNEU Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return
        Finally
            ' The cursor is reset to Default, not to the value it had before the call.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Public Sub showEinzelEtikettDruck(ByVal bModal As Boolean, ByVal KatKuerzel As String, ByVal KatArtikelnummer As String)
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU", "Void showEinzelEtikettDruck(Boolean, System.String, System.String)")
            If IsNothing(oArtikeldruckNEU) Then Throw New Exception("Object ArtikeldruckNEU Connector is nothing.")
            Dim _oType(2) As Type
            _oType.SetValue(GetType(System.Boolean), 0)
            _oType.SetValue(GetType(System.String), 1)
            _oType.SetValue(GetType(System.String), 2)
            Dim _oMi As System.Reflection.MethodInfo = oTypeArtikeldruckNEU.GetMethod("showEinzelEtikettDruck", _oType)
            Dim oArgs(_oMi.GetParameters.Length - 1) As Object
            oArgs(0) = bModal
            oArgs(1) = KatKuerzel
            oArgs(2) = KatArtikelnummer
            Dim oResult As Object = _oMi.Invoke(oArtikeldruckNEU, oArgs)
            Return


        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler im ArtikeldruckNEU Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The three values passed to local setup are read as shared members of clsBnNETInit, not from
    ''' oInit. Only oInit itself is forwarded to the inner Init.
    ''' </summary>
    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            ' If the inner instance already exists, initObject keeps it. A repeated Init therefore
            ' reuses the same object but runs errLog.Init again.
            If initArtikeldruckNEU(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                          ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                          ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then Return (False)
            Dim _oType(0) As Type
            _oType.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            Dim _oMi As System.Reflection.MethodInfo = oTypeArtikeldruckNEU.GetMethod("Init", _oType)
            Dim oArgs(_oMi.GetParameters.Length - 1) As Object
            oArgs(0) = oInit
            Dim oResult As Object = _oMi.Invoke(oArtikeldruckNEU, oArgs)
            ' DirectCast requires the inner Init to return a Boolean; any other result throws
            ' InvalidCastException and yields False.
            Return (DirectCast(oResult, Boolean))

        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler im ArtikeldruckNEU Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
            If initArtikeldruckNEU(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath,
                          ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo,
                          ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then Return (False)
            Dim _oType(1) As Type
            _oType.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            ' MakeByRefType is what lets GetMethod match a ByRef String parameter rather than a
            ' ByVal one.
            _oType.SetValue(GetType(String).MakeByRefType, 1)
            Dim _oMi As System.Reflection.MethodInfo = oTypeArtikeldruckNEU.GetMethod("Init", _oType)
            Dim oArgs(_oMi.GetParameters.Length - 1) As Object
            oArgs(0) = oInit

            oArgs(1) = sParam
            Dim oResult As Object = _oMi.Invoke(oArtikeldruckNEU, oArgs)
            ' Invoke writes the ByRef result into the argument array, not into sParam. For
            ' example, if sParam is "A" and the inner Init sets "B", oArgs(1) holds "B" after
            ' Invoke and is copied back here.
            sParam = CType(oArgs(1), String)
            Return (DirectCast(oResult, Boolean))


        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler im ArtikeldruckNEU Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function


    ''' <summary>
    ''' The same three values serve both for the error log and as the arguments forwarded to the
    ''' inner Init.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String,
                         ByVal sLoginInfo As String,
                         ByVal bEigeneGrundDaten As Boolean
                         ) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU", "Boolean Init(System.String, System.String, Boolean)")
            If initArtikeldruckNEU(sAppPath,
                          sLoginInfo,
                          bEigeneGrundDaten) = False Then Return (False)
            Dim _oType(2) As Type
            _oType.SetValue(GetType(System.String), 0)
            _oType.SetValue(GetType(System.String), 1)
            _oType.SetValue(GetType(Boolean), 2)
            Dim _oMi As System.Reflection.MethodInfo = oTypeArtikeldruckNEU.GetMethod("Init", _oType)
            Dim oArgs(_oMi.GetParameters.Length - 1) As Object
            oArgs(0) = sAppPath
            oArgs(1) = sLoginInfo
            oArgs(2) = bEigeneGrundDaten
            Dim oResult As Object = _oMi.Invoke(oArtikeldruckNEU, oArgs)
            Return (DirectCast(oResult, Boolean))

        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler im ArtikeldruckNEU Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    Public Function Init(ByVal sAppPath As String,
                       ByVal sLoginInfo As String,
                       ByVal bEigeneGrundDaten As Boolean,
                       ByRef sParam As String
                      ) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
            If initArtikeldruckNEU(sAppPath,
                          sLoginInfo,
                          bEigeneGrundDaten) = False Then Return (False)
            ' A bound of 3 gives four slots; only the last is ByRef.
            Dim _oType(3) As Type
            _oType.SetValue(GetType(System.String), 0)
            _oType.SetValue(GetType(System.String), 1)
            _oType.SetValue(GetType(Boolean), 2)
            _oType.SetValue(GetType(String).MakeByRefType, 3)
            Dim _oMi As System.Reflection.MethodInfo = oTypeArtikeldruckNEU.GetMethod("Init", _oType)
            Dim oArgs(_oMi.GetParameters.Length - 1) As Object
            oArgs(0) = sAppPath
            oArgs(1) = sLoginInfo
            oArgs(2) = bEigeneGrundDaten
            oArgs(3) = sParam
            Dim oResult As Object = _oMi.Invoke(oArtikeldruckNEU, oArgs)
            ' Copies back the ByRef value that Invoke left in slot 3.
            sParam = CType(oArgs(3), String)
            Return (DirectCast(oResult, Boolean))

        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler im ArtikeldruckNEU Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Calling this directly releases the inner object but leaves oArtikeldruckNEU set. Dispose
    ''' calls it and then clears the reference.
    ''' </summary>
    Public Sub _Dispose()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU", "Void Dispose()")
            If IsNothing(oArtikeldruckNEU) Then Throw New Exception("Object ArtikeldruckNEU Connector is nothing.")
            ' A bound of -1 gives an empty Type array, so GetMethod matches only the parameterless
            ' Dispose.
            Dim _oType(-1) As Type
            Dim _oMi As System.Reflection.MethodInfo = oTypeArtikeldruckNEU.GetMethod("Dispose", _oType)
            Dim oArgs(_oMi.GetParameters.Length - 1) As Object
            Dim oResult As Object = _oMi.Invoke(oArtikeldruckNEU, oArgs)
            Return


        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler im ArtikeldruckNEU Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' A second call finds the reference already cleared and does nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeArtikeldruckNEU()
        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler beim Dispose", "", System.Windows.Forms.MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Always returns True, so the check in initArtikeldruckNEU never stops there. An exception
    ''' from errLog.Init goes to that method's catch instead.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String,
                              ByVal sLoginInfo As String,
                              ByVal bEigeneGrdDaten As Boolean) As Boolean

        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        errLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return (True)
    End Function
    Private Function initArtikeldruckNEU(ByVal sAppPath As String,
                                    ByVal sLoginInfo As String,
                                    ByVal bEigeneGrdDaten As Boolean
                                    ) As Boolean
        ' The caller's cursor is saved and restored in Finally. When called from an Init overload,
        ' the WaitCursor that Init set therefore stays on until Init's own Finally.
        Dim _Cursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = False Then Return (False)
            Return initObject()
        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler in  initArtikeldruckNEU.", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return (False)
        Finally
            System.Windows.Forms.Cursor.Current = _Cursor
        End Try
    End Function

    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        ' The early return means at most one inner instance exists per wrapper until
        ' DisposeArtikeldruckNEU clears it.
        If IsNothing(oArtikeldruckNEU) = False Then Return (True)
        Try
            If oTypeArraySubClass Is Nothing Then
                ' Uses the public parameterless constructor of the inner type.
                oArtikeldruckNEU = assmArtikeldruckNEU.CreateInstance("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU")
            Else
                ' The array is passed as constructor arguments. The only call in this class passes
                ' none, so only the branch above runs here.
                oArtikeldruckNEU = assmArtikeldruckNEU.CreateInstance("ALVEDOR.Artikel.bnNetArtikelDruck.clsArtikeldruckNEU", False, System.Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If
            Return (True)
        Catch ex As Exception
            errLog.ErrorLog(ex, "Fehler in der ArtikeldruckNEU-init.", "", System.Windows.Forms.MessageBoxIcon.Hand)
            Return (False)
        End Try

    End Function

    Private Sub DisposeArtikeldruckNEU()
        ' release unmanaged Resources
        If IsNothing(oArtikeldruckNEU) = False Then
            ' _Dispose runs while the reference is still set, because it throws and logs when the
            ' reference is Nothing.
            _Dispose()
            oArtikeldruckNEU = Nothing
        End If
    End Sub

End Class
End Namespace
