' Drives the invoice journal in bnnetRechnungsjournal.dll through reflection, with no compile-time
' reference to it. The assembly is loaded from the connector's bin folder, and an instance of its
' clsbnnetRechnungsjournal is either created by Init or handed in through the wrapping
' constructor. Each Init, SHOW and _Dispose call sets a wait cursor, logs its signature through
' LogFunction, finds the matching remote overload by name and parameter types, and invokes it on
' that instance. ByRef results are copied back out of the argument array, and any exception is
' logged through clsBnNETErrorLog, giving False. An Init overload (or the wrapping constructor)
' must come before SHOW, because only they put an instance in place. Dispose releases the remote
' object and clears the reference, so a later Init builds a new one.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Connector.clsConnectorBasis
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog


Namespace Journale.bnnetRechnungsjournal

    Public Class clsbnnetRechnungsjournal

        Implements IDisposable
        Enum VorgangsartRechJourn
            Regie
            Projekt
            Wartungsrechnung
            WartungsVertragrechnung
            Vorgangslos
        End Enum

        ''' <summary>
        ''' Shared, so the DLL is loaded at most once per process and reused by every wrapper
        ''' instance. A failed load leaves the field Nothing, so the next access tries again.
        ''' </summary>
        Private Shared _assmBnnetRechnungsjournal As Reflection.Assembly
        Private ReadOnly Property assmBnnetRechnungsjournal() As Reflection.Assembly
            Get
                Try
                    If _assmBnnetRechnungsjournal Is Nothing Then
                        ' The file name is appended with no separator, so getBinPath must already
                        ' end with one.
                        Dim sDLLName As String = clsConnectorBasis.getBinPath & "bnnetRechnungsjournal.dll"
                        _assmBnnetRechnungsjournal = Reflection.Assembly.LoadFrom(sDLLName)
                    End If
                    Return _assmBnnetRechnungsjournal
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnnetRechnungsjournal im Connector", "", MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property


        ''' <summary>
        ''' The remote instance that every reflected call targets. It stays Nothing until initObject
        ''' creates it or the wrapping constructor sets it.
        ''' </summary>
        Public oBnnetRechnungsjournal As Object
        ''' <summary>
        ''' Cached per wrapper instance, unlike the shared assembly. If the assembly failed to load,
        ''' GetType is called on Nothing, and the exception is logged and Nothing returned.
        ''' </summary>
        Private _oTypeBnnetRechnungsjournal As Type
        Private ReadOnly Property oTypeBnnetRechnungsjournal() As Type
            Get
                Try
                    If _oTypeBnnetRechnungsjournal Is Nothing Then
                        _oTypeBnnetRechnungsjournal = assmBnnetRechnungsjournal.GetType _
                            ("ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal")
                    End If
                    Return _oTypeBnnetRechnungsjournal
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property

        Public Sub New()
            oBnnetRechnungsjournal = Nothing
        End Sub

        ''' <summary>
        ''' Wraps an instance that was already created elsewhere, instead of creating one.
        ''' initObject then sees a non-Nothing object and keeps this one on Init.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            oBnnetRechnungsjournal = Nothing


            Try
                oBnnetRechnungsjournal = oObject
                ' Reading the property here forces the assembly load and type lookup at
                ' construction, so a missing DLL is logged at once rather than on the first call.
                Dim oType As Type = oTypeBnnetRechnungsjournal
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Calls the remote parameterless Dispose on the held instance. It does not clear the
        ''' reference itself; DisposeBnnetRechnungsjournal does that afterwards.
        ''' </summary>
        Public Sub _Dispose()
            Try
                Cursor.Current = Cursors.WaitCursor
                LogFunction("ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal", "Void Dispose()")

                If IsNothing(oBnnetRechnungsjournal) Then
                    Throw New Exception("Object BnnetRechnungsjournal Connector is nothing.")
                End If

                Dim method As Reflection.MethodInfo
                Dim methodParam As Object()
                Dim retValue As Object

                ' An empty Type array makes GetMethod pick the overload with no parameters. If no
                ' such method exists, method is Nothing and the next line throws, which ends up in
                ' the Catch.
                Dim oType() As Type = {}
                method = oTypeBnnetRechnungsjournal.GetMethod("Dispose", oType)

                ' ReDim to Length - 1 sizes the array to the parameter count. With zero parameters
                ' this is ReDim methodParam(-1), which gives an empty array, as Invoke expects for
                ' a parameterless method.
                ReDim methodParam(method.GetParameters.Length - 1)
                retValue = method.Invoke(oBnnetRechnungsjournal, methodParam)
                Return
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetRechnungsjournal Connector", "", MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub


        ''' <summary>
        ''' Creates the remote object if needed, then forwards the clsBnNETInit to the remote
        ''' Init(clsBnNETInit) and returns its Boolean.
        ''' </summary>
        Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                LogFunction("ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                ' AppPath, LoginInfo and EigeneGrundDaten are read from the clsBnNETInit class
                ' itself (shared members), not from the oInit argument. They set up the error log
                ' before the object is created.
                If Not initBnnetRechnungsjournal(clsBnNETInit.AppPath, _
                    clsBnNETInit.LoginInfo, _
                    clsBnNETInit.EigeneGrundDaten) Then
                    Return False
                End If

                Dim method As Reflection.MethodInfo
                Dim methodParam As Object()
                Dim retValue As Object

                Dim oType(0 To 0) As Type
                oType.SetValue(GetType(clsBnNETInit), 0)
                method = oTypeBnnetRechnungsjournal.GetMethod("Init", oType)

                ReDim methodParam(method.GetParameters.Length - 1)
                methodParam(0) = oInit

                retValue = method.Invoke(oBnnetRechnungsjournal, methodParam)
                ' DirectCast requires the boxed result to be a Boolean. Any other type throws
                ' InvalidCastException, which is logged and gives False.
                Return DirectCast(retValue, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetRechnungsjournal Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                LogFunction("ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                If Not initBnnetRechnungsjournal(clsBnNETInit.AppPath, _
                    clsBnNETInit.LoginInfo, _
                    clsBnNETInit.EigeneGrundDaten) Then
                    Return False
                End If

                Dim method As Reflection.MethodInfo
                Dim methodParam As Object()
                Dim retValue As Object

                Dim oType(0 To 1) As Type
                oType.SetValue(GetType(clsBnNETInit), 0)
                ' MakeByRefType is needed so GetMethod matches a ByRef String parameter. With
                ' plain String the lookup would find no overload and return Nothing.
                oType.SetValue(GetType(String).MakeByRefType, 1)

                method = oTypeBnnetRechnungsjournal.GetMethod("Init", oType)

                ReDim methodParam(method.GetParameters.Length - 1)
                methodParam(0) = oInit
                methodParam(1) = sParam

                retValue = method.Invoke(oBnnetRechnungsjournal, methodParam)
                ' Invoke writes the remote method's ByRef result into the argument array, not into
                ' sParam, so it has to be copied back after the call. CStr of Nothing yields
                ' Nothing.
                sParam = CStr(methodParam(1))
                Return DirectCast(retValue, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetRechnungsjournal Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function
        ''' <summary>
        ''' Same as the clsBnNETInit overloads, but the caller supplies the path, login and
        ''' own-master-data flag. These are used both for the local error-log setup and as the
        ''' remote arguments.
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                LogFunction("ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal", "Boolean Init(System.String, System.String, Boolean)")

                If Not initBnnetRechnungsjournal(sAppPath, _
                    sLoginInfo, _
                    bEigeneGrundDaten) Then
                    Return False
                End If

                Dim method As Reflection.MethodInfo
                Dim methodParam As Object()
                Dim retValue As Object

                Dim oType(0 To 2) As Type
                oType.SetValue(GetType(String), 0)
                oType.SetValue(GetType(String), 1)
                oType.SetValue(GetType(Boolean), 2)
                method = oTypeBnnetRechnungsjournal.GetMethod("Init", oType)

                ReDim methodParam(method.GetParameters.Length - 1)
                methodParam(0) = sAppPath
                methodParam(1) = sLoginInfo
                methodParam(2) = bEigeneGrundDaten

                retValue = method.Invoke(oBnnetRechnungsjournal, methodParam)
                Return DirectCast(retValue, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetRechnungsjournal Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function
        ''' <summary>
        ''' Four-argument form. The trailing ByRef String is passed in and read back from slot 3
        ''' after the call.
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                LogFunction("ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If Not initBnnetRechnungsjournal(sAppPath, _
                    sLoginInfo, _
                    bEigeneGrundDaten) Then
                    Return False
                End If

                Dim method As Reflection.MethodInfo
                Dim methodParam As Object()
                Dim retValue As Object

                Dim oType(0 To 3) As Type
                oType.SetValue(GetType(String), 0)
                oType.SetValue(GetType(String), 1)
                oType.SetValue(GetType(Boolean), 2)
                oType.SetValue(GetType(String).MakeByRefType, 3)

                method = oTypeBnnetRechnungsjournal.GetMethod("Init", oType)

                ReDim methodParam(method.GetParameters.Length - 1)
                methodParam(0) = sAppPath
                methodParam(1) = sLoginInfo
                methodParam(2) = bEigeneGrundDaten
                methodParam(3) = sParam

                retValue = method.Invoke(oBnnetRechnungsjournal, methodParam)
                sParam = CStr(methodParam(3))
                Return DirectCast(retValue, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetRechnungsjournal Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Does not create the remote object: it needs a prior Init or the wrapping constructor.
        ''' Otherwise it throws at once, the exception is logged, and the result is False.
        ''' </summary>
        Public Function SHOW(ByVal bModal As Boolean, ByVal bUebernahme As Boolean, ByVal Vorgangsart As VorgangsartRechJourn, ByVal Vorgangsnummer As String, ByVal WartAuftragsNr As String, ByVal Adresskuerzel As String, ByRef Rechnungsnummer As String, ByRef sparam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                LogFunction("ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal", "Boolean SHOW(Boolean, Boolean, VorgangsartRechJourn, System.String, System.String, System.String, System.String ByRef, System.String ByRef)")

                If IsNothing(oBnnetRechnungsjournal) Then
                    Throw New Exception("Object BnnetRechnungsjournal Connector is nothing.")
                End If

                Dim method As Reflection.MethodInfo
                Dim methodParam As Object()
                Dim retValue As Object

                Dim oType(0 To 7) As Type
                oType.SetValue(GetType(Boolean), 0)
                oType.SetValue(GetType(Boolean), 1)
                ' The DLL's own nested enum type is looked up by its full name, with "+"
                ' separating the nested type from its outer class. The local VorgangsartRechJourn
                ' is a different type, so it cannot be used for the overload match.
                oType.SetValue(assmBnnetRechnungsjournal.GetType( _
                               "ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal+VorgangsartRechJourn"), 2)
                oType.SetValue(GetType(String), 3)
                oType.SetValue(GetType(String), 4)
                oType.SetValue(GetType(String), 5)
                oType.SetValue(GetType(String).MakeByRefType, 6)
                oType.SetValue(GetType(String).MakeByRefType, 7)

                method = oTypeBnnetRechnungsjournal.GetMethod("SHOW", oType)

                ReDim methodParam(method.GetParameters.Length - 1)
                methodParam(0) = bModal
                methodParam(1) = bUebernahme
                ' The value crosses as its Integer position: for example, Wartungsrechnung is
                ' passed as 2. The member order of the local enum must therefore match the DLL's
                ' enum.
                methodParam(2) = CInt(Vorgangsart)
                methodParam(3) = Vorgangsnummer
                methodParam(4) = WartAuftragsNr
                methodParam(5) = Adresskuerzel
                methodParam(6) = Rechnungsnummer
                methodParam(7) = sparam

                retValue = method.Invoke(oBnnetRechnungsjournal, methodParam)
                ' Both ByRef outputs are read back from slots 6 and 7 of the argument array after
                ' Invoke.
                Rechnungsnummer = CStr(methodParam(6))
                sparam = CStr(methodParam(7))
                Return DirectCast(retValue, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetRechnungsjournal Connector", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Set by InitErrorLog on every initialisation call, holding the values last passed to the
        ''' error log.
        ''' </summary>
        Private mAppPath, mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String

        ''' <summary>
        ''' A second call finds oBnnetRechnungsjournal already Nothing and does nothing.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                DisposeBnnetRechnungsjournal()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Re-initialises the shared error log with these values on every Init call, even when the
        ''' remote object already exists. It returns True in every case; an exception from
        ''' clsBnNETErrorLog.Init goes to the caller's Catch.
        ''' </summary>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten

            clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
            Return True
        End Function

        Private Function initBnnetRechnungsjournal(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            ' Restores the caller's cursor rather than Default, because the public Init methods
            ' have already set WaitCursor. Resetting to Default here would drop the wait cursor
            ' for the remote Init call that follows.
            Dim cu As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            Try
                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                    Return initObject()
                Else
                    Return False
                End If
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnnetRechnungsjournal.", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = cu
            End Try
        End Function
        ''' <summary>
        ''' Returns True at once when an instance already exists, so repeated Init calls reuse the
        ''' same remote object and only re-run its Init method.
        ''' </summary>
        Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean
            If Not IsNothing(oBnnetRechnungsjournal) Then
                Return True
            End If

            Try
                If oTypeArraySubClass Is Nothing Then
                    ' Without arguments, CreateInstance uses the public parameterless constructor
                    ' and matches the type name case-sensitively.
                    oBnnetRechnungsjournal = assmBnnetRechnungsjournal.CreateInstance("ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal")
                Else
                    ' With arguments, the array is passed as constructor arguments, and ignoreCase
                    ' False keeps the name match case-sensitive.
                    oBnnetRechnungsjournal = assmBnnetRechnungsjournal.CreateInstance( _
                        "ALVEDOR.Journale.bnnetRechnungsjournal.clsbnnetRechnungsjournal", False, _
                        Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If

                Return True
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnnetRechnungsjournal-init.", "", MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The reference is cleared even when _Dispose has logged an error, so a following Init
        ''' always creates a fresh instance.
        ''' </summary>
        Private Sub DisposeBnnetRechnungsjournal()
            If Not IsNothing(oBnnetRechnungsjournal) Then
                _Dispose()
                oBnnetRechnungsjournal = Nothing
            End If
        End Sub

    End Class

End Namespace
