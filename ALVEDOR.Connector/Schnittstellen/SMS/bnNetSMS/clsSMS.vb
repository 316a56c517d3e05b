' Holds an object of the class with the same full name, created from bnNETSMS.dll in the
' connector's bin folder, and forwards each public call to it through reflection. The assembly is
' loaded once into a shared field, and the Type is cached for each wrapper. An Init overload must
' run first: it sets up the error log and creates the inner object if none is held, unless the
' wrapping constructor already supplied one. Every forwarding member shows the wait cursor, logs
' its signature, finds the target method by name and parameter types, invokes it and copies ByRef
' values back. Failures are logged and turned into False, 0 or no effect rather than thrown.
' Dispose forwards once and then drops the inner object.
Imports System.Windows.Forms

Namespace Schnittstellen.SMS.bnNetSMS
Public Class clsSMS
    Implements IDisposable
    ''' <summary>
    ''' Shared by every wrapper in the process, so the DLL is loaded only on first use; it stays
    ''' Nothing after a failed load, so the next access tries again.
    ''' </summary>
    Private Shared _assmSMS As Reflection.Assembly
    ''' <summary>
    ''' The inner object that all calls go to; Nothing means neither Init nor the wrapping
    ''' constructor has supplied one, and every member except Init then logs an error instead of
    ''' forwarding.
    ''' </summary>
    Public oSMS As Object
    ''' <summary>
    ''' Cached per wrapper instance by oTypeSMS; it is filled only when the lookup finds the type.
    ''' </summary>
    Private _oTypeSMS As System.Type
    ''' <summary>
    ''' These three fields are written by InitErrorLog with the values last passed to initSMS.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

#Region "Assembly & Type"
    ''' <summary>
    ''' Lazily loads the SMS assembly; on any failure it logs and returns Nothing, and the caller's
    ''' next member access on the result throws, which that caller's own Catch handles.
    ''' </summary>
    Private ReadOnly Property assmSMS() As System.Reflection.Assembly
        Get
            Try
                If _assmSMS Is Nothing Then
                    ' Plain concatenation, so getBinPath must return a folder path that already
                    ' ends with a directory separator, or LoadFrom looks for a wrongly named file.
                    Dim sPath As String = clsConnectorBasis.getBinPath & "bnNETSMS.dll"
                    _assmSMS = Reflection.Assembly.LoadFrom(sPath)
                End If
                Return _assmSMS
            Catch ex As Exception
                ' _assmSMS is not set on this path, so the following access repeats the load
                ' attempt and logs again if it fails again.
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly SMS im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Resolves the inner class by its full name inside the loaded assembly and caches it; if the
    ''' assembly is Nothing, the NullReferenceException is caught here, logged and Nothing is
    ''' returned.
    ''' </summary>
    Private ReadOnly Property oTypeSMS() As System.Type
        Get
            Try
                If _oTypeSMS Is Nothing Then
                    ' Assembly.GetType with only a name returns Nothing rather than throwing when
                    ' the type is missing; that Nothing is not cached, and each caller then fails
                    ' at GetMethod, inside its own Try.
                    _oTypeSMS = assmSMS.GetType("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS")
                End If
                Return _oTypeSMS
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region "Construktor"
    ''' <summary>
    ''' Leaves oSMS empty; one of the Init overloads must be called before any SendSMS, dialog or
    ''' query member can reach the inner object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        oSMS = Nothing
    End Sub

    ''' <summary>
    ''' Wraps an object the caller already holds instead of creating one; e is not read and only
    ''' makes this signature differ from the parameterless one. Dispose on this wrapper later
    ''' disposes the wrapped object too.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        MyBase.New()
        oSMS = Nothing
        Try
            oSMS = oObject
            ' Reading oTypeSMS here forces the assembly load and type lookup at construction, so a
            ' missing DLL or type is logged now, not at the first call.
            Dim oType As Type = Me.oTypeSMS
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Funktionen"
    ''' <summary>
    ''' Prepares the wrapper through initSMS, then calls the inner Init(clsBnNETInit) with oInit. A
    ''' later Init on the same wrapper reuses the existing inner object, because initObject returns
    ''' at once when oSMS is set.
    ''' </summary>
    Public Function Init(oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            ' The path, login info and flag come from shared members of clsBnNETInit, not from the
            ' oInit instance; the instance is only handed on to the inner Init.
            If Not initSMS(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeArray(0) As Type
            oTypeArray.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            ' GetMethod with a type array selects the overload whose parameters fit these types;
            ' if none fits it returns Nothing, and the next line throws NullReferenceException,
            ' which the Catch turns into False.
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("Init", oTypeArray)
            ' The argument array is sized from the method's real parameter count: here 1 parameter
            ' gives an upper bound of 0, so index 0 exists.
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = oInit
            ' An exception thrown inside the inner method arrives wrapped in a
            ' TargetInvocationException; the Catch logs that wrapper.
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            ' The inner result arrives boxed as Object; if it is anything but a Boolean,
            ' DirectCast throws and the Catch returns False.
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            ' The cursor is reset to Default, not to whatever it was before the call; initSMS, by
            ' contrast, restores its saved cursor.
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same as the one-argument form, but also exchanges a string with the inner Init through a
    ''' ByRef parameter.
    ''' </summary>
    Public Function Init(oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If Not initSMS(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeArray(1) As Type
            oTypeArray.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            ' MakeByRefType yields String&, which is needed to match a ByRef String parameter;
            ' plain GetType(String) would not find that overload.
            oTypeArray.SetValue(GetType(String).MakeByRefType, 1)
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("Init", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = oInit
            oParameterArray(1) = sParam
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)
            ' Reflection writes ByRef results back into the argument array, not into sParam, so
            ' the value is copied out by hand; for example, if the inner Init sets its parameter
            ' to "", the caller's variable becomes "".
            sParam = CStr(oParameterArray(1))

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Uses explicit path, login info and flag instead of the shared clsBnNETInit values, for
    ''' initSMS and for the inner Init alike.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean Init(System.String, System.String, Boolean)")

            If Not initSMS(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeArray(2) As Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("Init", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sAppPath
            oParameterArray(1) = sLoginInfo
            oParameterArray(2) = bEigeneGrundDaten
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            Return DirectCast(oReturn, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Explicit-values form with a ByRef string; index 3 is declared String&amp; and is copied back
    ''' after the call, as in the clsBnNETInit variant.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, _
                         ByVal sLoginInfo As String, _
                         ByVal bEigeneGrundDaten As Boolean, _
                         ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If Not initSMS(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String).MakeByRefType, 3)
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("Init", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sAppPath
            oParameterArray(1) = sLoginInfo
            oParameterArray(2) = bEigeneGrundDaten
            oParameterArray(3) = sParam
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)
            ' Skipped when Invoke or anything before it throws, so sParam then keeps the caller's
            ' value.
            sParam = CStr(oParameterArray(3))

            Return DirectCast(oReturn, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Forwards to the inner parameterless Dispose but does not clear oSMS; only DisposeSMS does,
    ''' so calling this directly and then Dispose forwards the call a second time.
    ''' </summary>
    Public Sub _Dispose()
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void Dispose()")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            ' An upper bound of -1 gives an empty Type array, which tells GetMethod to pick the
            ' overload that has no parameters.
            Dim oTypeArray(-1) As Type
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("Dispose", oTypeArray)
            ' GetParameters.Length is 0 here, so this declares an empty argument array, as Invoke
            ' expects for a method without parameters.
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Every SendSMS overload passes sParam ByVal, so nothing is copied back; the result is the
    ''' inner Boolean, or False after any logged failure.
    ''' </summary>
    Public Function SendSMS(ByVal sText As String, _
                            ByVal sEmpfängerHandynummer As String, _
                            ByVal bZeigeFenster As Boolean, _
                            ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, System.String, Boolean, System.String)")
            ' The exception is caught by this method's own Catch, so the caller sees False instead
            ' of an exception when no Init ran.
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String), 3)
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sText
            oParameterArray(1) = sEmpfängerHandynummer
            oParameterArray(2) = bZeigeFenster
            oParameterArray(3) = sParam
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' A Function without an access modifier in a class is Public in VB, so this overload is
    ''' callable like the one above.
    ''' </summary>
    Function SendSMS(ByVal sText As String, _
                     ByVal sEmpfängerHandynummern() As String, _
                     ByVal bZeigeFenster As Boolean, _
                     ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, System.String[], Boolean, System.String)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(String), 0)
            ' GetType(String()) is the String[] array type and so selects the inner overload that
            ' takes an array of numbers, not the single-string one.
            oTypeArray.SetValue(GetType(String()), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String), 3)
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sText
            oParameterArray(1) = sEmpfängerHandynummern
            oParameterArray(2) = bZeigeFenster
            oParameterArray(3) = sParam
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            Return DirectCast(oReturn, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' The address object is passed as a reference; the Adresse type used here has to be the same
    ''' loaded type that the inner method's parameter uses, or GetMethod finds nothing and the call
    ''' returns False.
    ''' </summary>
    Function SendSMS(ByVal sText As String, _
                     ByVal aAdresse As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse, _
                     ByVal bZeigeFenster As Boolean, _
                     ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse, Boolean, System.String)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String), 3)

            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sText
            oParameterArray(1) = aAdresse
            oParameterArray(2) = bZeigeFenster
            oParameterArray(3) = sParam
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Same forwarding pattern, selected by the Adressen type at index 1.
    ''' </summary>
    Function SendSMS(ByVal sText As String, _
                     ByVal aAdressen As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen, _
                     ByVal bZeigeFenster As Boolean, _
                     ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen, Boolean, System.String)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String), 3)
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)

            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sText
            oParameterArray(1) = aAdressen
            oParameterArray(2) = bZeigeFenster
            oParameterArray(3) = sParam

            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same forwarding pattern, selected by the Kontakt type at index 1.
    ''' </summary>
    Function SendSMS(ByVal sText As String, _
                     ByVal kKontakt As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakt, _
                     ByVal bZeigeFenster As Boolean, _
                     ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakt, Boolean, System.String)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakt), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String), 3)

            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sText
            oParameterArray(1) = kKontakt
            oParameterArray(2) = bZeigeFenster
            oParameterArray(3) = sParam

            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same forwarding pattern, selected by the Kontakte type at index 1.
    ''' </summary>
    Function SendSMS(ByVal sText As String, _
                     ByVal kKontakte As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakte, _
                     ByVal bZeigeFenster As Boolean, _
                     ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakte, Boolean, System.String)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(ALVEDOR.Adressverwaltung.bnNETAdrSrv.Kontakte), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String), 3)
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)

            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sText
            oParameterArray(1) = kKontakte
            oParameterArray(2) = bZeigeFenster
            oParameterArray(3) = sParam

            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' The ID is boxed into the argument array; the Int32 at index 1 is what separates this
    ''' overload from the String and String() forms.
    ''' </summary>
    Public Function SendSMS( _
ByVal sText As String, _
ByVal iKurzwahlID As Integer, _
ByVal ZeigeFenster As Boolean, _
ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(System.String, Int32, Boolean, System.String)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(Int32), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String), 3)

            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)

            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = sText
            oParameterArray(1) = iKurzwahlID
            oParameterArray(2) = ZeigeFenster
            oParameterArray(3) = sParam
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' The Boolean comes first here; that order alone separates this overload from SendSMS(String,
    ''' String, Boolean, String), so the type array must keep the same order as the parameters.
    ''' </summary>
    Public Function SendSMS(ByVal ZeigeFenster _
                            As Boolean, _
                            ByVal sText As String, _
                            ByVal sMonteurNummern As String, _
                            ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(Boolean, System.String, System.String, System.String)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(3) As Type
            oTypeArray.SetValue(GetType(Boolean), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(String), 3)

            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = ZeigeFenster
            oParameterArray(1) = sText
            oParameterArray(2) = sMonteurNummern
            oParameterArray(3) = sParam
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Five-parameter form; the extra string at index 3 is passed on before sParam, which moves to
    ''' index 4.
    ''' </summary>
    Public Function SendSMS(ByVal ZeigeFenster _
                            As Boolean, _
                            ByVal sText As String, _
                            ByVal sMonteurNummern As String, _
                            ByVal sBenutzerKuerzel As String, _
                            ByVal sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Boolean SendSMS(Boolean, System.String, System.String, System.String, System.String)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(4) As Type
            oTypeArray.SetValue(GetType(Boolean), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(String), 3)
            oTypeArray.SetValue(GetType(String), 4)

            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("SendSMS", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = ZeigeFenster
            oParameterArray(1) = sText
            oParameterArray(2) = sMonteurNummern
            oParameterArray(3) = sBenutzerKuerzel
            oParameterArray(4) = sParam
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Parameterless forwarding Sub; failures are only logged, so the caller cannot tell whether
    ''' the inner call ran.
    ''' </summary>
    Public Sub OpenVerteilerVerwaltung()
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void OpenVerteilerVerwaltung()")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(-1) As Type
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("OpenVerteilerVerwaltung", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as OpenVerteilerVerwaltung, forwarding to the inner OpenEinstellungen with no
    ''' arguments.
    ''' </summary>
    Public Sub OpenEinstellungen()
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void OpenEinstellungen()")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(-1) As Type
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("OpenEinstellungen", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The inner method may fill the list or replace it; the reference from the argument array is
    ''' copied back, so a new list reaches the caller's variable.
    ''' </summary>
    Public Sub AuswahlKurzwahlEintrag(ByRef IDs As ArrayList)
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void AuswahlKurzwahlEintrag(System.Collections.ArrayList ByRef)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(0) As Type
            ' ArrayList& is required to match the inner ByRef parameter.
            oTypeArray.SetValue(GetType(System.Collections.ArrayList).MakeByRefType, 0)
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("AuswahlKurzwahlEintrag", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = IDs
            Dim oRetrun As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            ' DirectCast accepts an ArrayList or Nothing; any other returned object throws, the
            ' Catch logs it and IDs keeps its reference from before the call.
            IDs = DirectCast(oParameterArray(0), ArrayList)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' ID goes in by value; the other six arguments are outputs and are copied back only when the
    ''' invoke succeeds.
    ''' </summary>
    Public Sub getKurzwahlInfosByID( _
        ByVal ID As Integer, _
        ByRef Name As String, _
        ByRef Bemerkung As String, _
        ByRef Kontakt As String, _
        ByRef AnzahlEmpfaenger As Integer, _
        ByRef ItemType As String, _
        ByRef Adresse As String)

        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Void getKurzwahlInfosByID(Int32, System.String ByRef, System.String ByRef, System.String ByRef, Int32 ByRef, System.String ByRef, System.String ByRef)")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            ' Index 0 is a plain Integer and indexes 1 to 6 are ByRef types, in the same order as
            ' the inner signature; one wrong entry makes GetMethod return Nothing.
            Dim oTypeArray(6) As Type
            oTypeArray.SetValue(GetType(Integer), 0)
            oTypeArray.SetValue(GetType(String).MakeByRefType, 1)
            oTypeArray.SetValue(GetType(String).MakeByRefType, 2)
            oTypeArray.SetValue(GetType(String).MakeByRefType, 3)
            oTypeArray.SetValue(GetType(Integer).MakeByRefType, 4)
            oTypeArray.SetValue(GetType(String).MakeByRefType, 5)
            oTypeArray.SetValue(GetType(String).MakeByRefType, 6)

            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("getKurzwahlInfosByID", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            oParameterArray(0) = ID
            oParameterArray(1) = Name
            oParameterArray(2) = Bemerkung
            oParameterArray(3) = Kontakt
            oParameterArray(4) = AnzahlEmpfaenger
            oParameterArray(5) = ItemType
            oParameterArray(6) = Adresse
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            ' Reads the values the inner method wrote into the array slots; without these lines
            ' the caller would see no change at all.
            Name = CStr(oParameterArray(1))
            Bemerkung = CStr(oParameterArray(2))
            Kontakt = CStr(oParameterArray(3))
            AnzahlEmpfaenger = CInt(oParameterArray(4))
            ItemType = CStr(oParameterArray(5))
            Adresse = CStr(oParameterArray(6))

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Parameterless query that forwards to the inner method and unboxes its Integer result.
    ''' </summary>
    Public Function getGuthabenBeiALVEDOR() As Integer
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", "Int32 getGuthabenBeiALVEDOR()")
            If IsNothing(oSMS) Then
                Throw New Exception("Object SMS Connector is nothing.")
            End If

            Dim oTypeArray(-1) As Type
            Dim oMethodInfo As Reflection.MethodInfo = oTypeSMS.GetMethod("getGuthabenBeiALVEDOR", oTypeArray)
            Dim oParameterArray(oMethodInfo.GetParameters.Length - 1) As Object
            Dim oReturn As Object = oMethodInfo.Invoke(oSMS, oParameterArray)

            Return DirectCast(oReturn, Integer)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im SMS Connector", "", MessageBoxIcon.Error)
            ' Return Nothing from an Integer function gives 0, so a failed lookup or call cannot
            ' be told apart from a real result of 0.
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
#End Region

#Region "bnNETSMS"
    ''' <summary>
    ''' Goes through DisposeSMS, so a second call does nothing once oSMS has been cleared.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Me.DisposeSMS()
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the three values and sets up the shared error log with them; it returns True unless
    ''' clsBnNETErrorLog.Init throws, and initSMS then returns False.
    ''' </summary>
    Private Function InitErrorLog( _
        ByVal sAppPath As String, _
        ByVal sLoginInfo As String, _
        ByVal bEigeneGrdDaten As Boolean) As Boolean

        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Runs before every inner Init: it sets up the error log first, then makes sure an inner
    ''' object exists; False stops the calling Init before any reflection call.
    ''' </summary>
    Private Function initSMS( _
        ByVal sAppPath As String, _
        ByVal sLoginInfo As String, _
        ByVal bEigeneGrdDaten As Boolean) As Boolean

        ' The previous cursor is saved and restored in Finally, so the WaitCursor set by the
        ' calling Init is still shown when control returns there.
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return Me.initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in " & " initSMS.", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = oldCursor

        End Try
    End Function

    ''' <summary>
    ''' Every caller in this class passes no array, so the default-constructor branch is the one
    ''' used; a non-Nothing array would be passed as constructor arguments.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        ' An inner object set by an earlier Init or by the wrapping constructor is kept, so
        ' repeated Init calls never replace it.
        If Not IsNothing(oSMS) Then
            Return True
        End If
        Try
            If oTypeArraySubClass Is Nothing Then
                Me.oSMS = Me.assmSMS.CreateInstance("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS")
            Else
                Me.oSMS = Me.assmSMS.CreateInstance("ALVEDOR.Schnittstellen.SMS.bnNetSMS.clsSMS", _
                    False, _
                    Reflection.BindingFlags.CreateInstance, _
                    Nothing, _
                    oTypeArraySubClass, _
                    Nothing, _
                    Nothing)
            End If
            Return True
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der " & "SMS-init.", "", MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Clears oSMS even when the inner Dispose failed, because _Dispose catches and logs its own
    ''' exceptions; later members then report that no inner object is held.
    ''' </summary>
    Private Sub DisposeSMS()
        If Not IsNothing(Me.oSMS) Then
            Me._Dispose()
            Me.oSMS = Nothing
        End If
    End Sub
#End Region

End Class

End Namespace
