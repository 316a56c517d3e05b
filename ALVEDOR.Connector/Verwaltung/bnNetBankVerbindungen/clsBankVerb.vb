Imports System.Reflection
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog

Namespace Verwaltung.bnNetBankVerbindungen
''' <summary>
''' Late-bound wrapper around the clsBankVerb class in bnNetBankVerb.dll; every call goes through
''' reflection. One of the Init overloads must succeed before showBankverw, otherwise oBankVerb is
''' Nothing.
''' </summary>
Public Class clsBankVerb : Implements IDisposable

#Region "Declares"

    ''' <summary>
    ''' Shared, so the DLL is loaded at most once per application domain and every wrapper instance
    ''' reuses it.
    ''' </summary>
    Private Shared _assmBankVerb As Assembly
    ''' <summary>Kapselt die Objektvariable clsBankVerb des Konrekten Connectors</summary>
    Public oBankVerb As Object = Nothing
    ''' <summary>Bezieht sich ebenso auf die Objektvariable clas des Konkreten Connectors aber auf die Type-Eigenschaft</summary>
    Private _oTypeBankVerb As Type

    ''' <summary>Speichert AppPath für den ErrorLog</summary>
    Private mAppPath As String
    ''' <summary>Speichert LoginInfo für den ErrorLog</summary>
    Private mLoginInfo As String
    ''' <summary>Speichert EigeneGrdDaten für den ErrorLog</summary>
    Private mEigeneGrdDaten As Boolean

    ''' <summary>Übergabeparameter nach Init</summary>
    Dim mParam As String

#End Region

#Region "Properties"
    Private ReadOnly Property assmBankVerb As Assembly
        Get
            Try
                If _assmBankVerb Is Nothing Then
                    Dim sPath As String
                    sPath = clsConnectorBasis.getBinPath()
                    sPath = sPath + "bnNetBankVerb.dll"
                    _assmBankVerb = System.Reflection.Assembly.LoadFrom(sPath)
                End If
                Return _assmBankVerb
            Catch ex As Exception
                ' Returns Nothing after logging. Callers then fail with a NullReferenceException
                ' inside their own Try and log a second time.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BankVerb im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeBankVerb As Type
        Get
            Try
                If _oTypeBankVerb Is Nothing Then
                    '...und fügen die gewünschte Klasse hinzu -
                    _oTypeBankVerb = assmBankVerb.GetType("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb")
                End If
                Return _oTypeBankVerb
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

#End Region

#Region "Create-/Dispose-Methoden"
    ''' <summary>
    ''' Leere Konstruktor
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Konstruktor für Create-Methode. Muss public sein wegen der Rückgabe-Deklaration.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oBankVerb = oObject
            ' Reading the property loads the assembly and resolves the type right away, so load
            ' errors surface when the object is created.
            Dim oTmp1 As Type = oTypeBankVerb
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Destruktor für Object: BankVerb
    ''' </summary>
    Public Sub _Dispose()
        Try
            ' The cursor is reset to Default in Finally rather than to the previous cursor.
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb", "Void Dispose()")
            If IsNothing(oBankVerb) Then
                Throw New System.Exception("Object BankVerb Connector is nothing.")
            End If

            '.NET 1.1 -
            Dim oType(-1) As Type
            ' The empty type array selects the parameterless Dispose overload of the target class.
            Dim oMethod As MethodInfo = oTypeBankVerb.GetMethod("Dispose", oType)
            'Parameter abrufen und Datensätze anpassen -
            Dim oParameter As ParameterInfo() = oMethod.GetParameters
            'Subs und Funktionen mit Parameter -
            Dim oValue(oParameter.Length - 1) As Object
            'Aufruf der Function bzw. Sub -
            Dim oReturn As Object = oMethod.Invoke(oBankVerb, oValue)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BankVerb Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Destruktor für Object: BankVerb
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            DisposeBankVerb()
        Catch ex As System.Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Public-Methoden"

    ''' <summary>
    ''' Zeigt die Bankverwaltung an.
    ''' </summary>
    ''' <param name="bModal">Modale Anzeige</param>
    Public Sub showBankverw(ByVal bModal As Boolean)
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb", "Void showBankverw(Boolean)")
            ' This throw goes to the Catch below, so the caller only sees a log entry and no
            ' exception.
            If IsNothing(oBankVerb) Then
                Throw New System.Exception("Object BankVerb Connector is nothing.")
            End If

            ' oType(0) declares a one-element array, because VB gives the upper bound. Together
            ' with the next line it selects showBankverw(Boolean).
            Dim oType(0) As Type
            oType.SetValue(GetType(Boolean), 0)
            Dim oMethod As MethodInfo = oTypeBankVerb.GetMethod("showBankverw", oType)
            'Parameter abrufen und Datensätze anpassen -
            Dim oParameter As ParameterInfo() = oMethod.GetParameters
            'Subs und Funktionen mit Parameter -
            Dim oValue(oParameter.Length - 1) As Object
            ' The index must match the position of the Boolean parameter in the target signature.
            oValue(0) = bModal
            'Aufruf der Function bzw. Sub -
            Dim oReturn As Object = oMethod.Invoke(oBankVerb, oValue)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BankVerb Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Initialisiert die Objekte. Muss als erstes aufgerufen werden !
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            ' The target object is created here, before the Init method on it is looked up and
            ' invoked.
            If initBankVerb(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then Return False

            Dim oType(0) As Type
            oType.SetValue(GetType(clsBnNETInit), 0)
            Dim oMethod As MethodInfo = oTypeBankVerb.GetMethod("Init", oType)
            'Parameter abrufen und Datensätze anpassen -
            Dim oParameter As ParameterInfo() = oMethod.GetParameters
            'Subs und Funktionen mit Parameter -
            Dim oValue(oParameter.Length - 1) As Object
            oValue(0) = oInit
            'Aufruf der Function bzw. Sub -
            Dim oReturn As Object = oMethod.Invoke(oBankVerb, oValue)
            ' If the target returns anything other than a Boolean, DirectCast throws, and the
            ' Catch turns that into False.
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BankVerb Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Initialisiert die Objekte. Muss als erstes aufgerufen werden !
    ''' </summary>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
            If initBankVerb(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then Return False

            Dim oType(1) As Type
            oType.SetValue(GetType(clsBnNETInit), 0)
            ' The ByRef String parameter only matches when its type is String&. With plain String,
            ' GetMethod returns Nothing, the next line throws, and Init logs the error and returns
            ' False.
            oType.SetValue(GetType(String).MakeByRefType(), 1)
            Dim oMethod As MethodInfo = oTypeBankVerb.GetMethod("Init", oType)
            'Parameter abrufen und Datensätze anpassen -
            Dim oParameter As ParameterInfo() = oMethod.GetParameters
            'Subs und Funktionen mit Parameter -
            Dim oValue(oParameter.Length - 1) As Object
            oValue(0) = oInit
            oValue(1) = sParam
            'Aufruf der Function bzw. Sub -
            Dim oReturn As Object = oMethod.Invoke(oBankVerb, oValue)
            ' Invoke writes ByRef results back into the argument array, not into the local, so the
            ' updated value has to be copied out of oValue(1) afterwards.
            sParam = CStr(oValue(1))
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BankVerb Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Initialisiert die Objekte. Muss als erstes aufgerufen werden !
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb", "Boolean Init(System.String, System.String, Boolean)")
            ' The error log and the target instance are set up first, so failures during the
            ' reflective call are logged with these settings.
            If initBankVerb(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

            Dim oType(2) As Type
            oType.SetValue(GetType(String), 0)
            oType.SetValue(GetType(String), 1)
            oType.SetValue(GetType(Boolean), 2)
            Dim oMethod As MethodInfo = oTypeBankVerb.GetMethod("Init", oType)
            'Parameter abrufen und Datensätze anpassen -
            Dim oParameter As ParameterInfo() = oMethod.GetParameters
            'Subs und Funktionen mit Parameter -
            Dim oValue(oParameter.Length - 1) As Object
            oValue(0) = sAppPath
            oValue(1) = sLoginInfo
            oValue(2) = bEigeneGrundDaten
            'Aufruf der Function bzw. Sub -
            Dim oReturn As Object = oMethod.Invoke(oBankVerb, oValue)
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BankVerb Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Initialisiert die Objekte. Muss als erstes aufgerufen werden !
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
            If initBankVerb(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

            Dim oType(3) As Type
            oType.SetValue(GetType(String), 0)
            oType.SetValue(GetType(String), 1)
            oType.SetValue(GetType(Boolean), 2)
            oType.SetValue(GetType(String).MakeByRefType(), 3)
            Dim oMethod As MethodInfo = oTypeBankVerb.GetMethod("Init", oType)
            'Parameter abrufen und Datensätze anpassen -
            Dim oParameter As ParameterInfo() = oMethod.GetParameters
            'Subs und Funktionen mit Parameter -
            Dim oValue(oParameter.Length - 1) As Object
            oValue(0) = sAppPath
            oValue(1) = sLoginInfo
            oValue(2) = bEigeneGrundDaten
            oValue(3) = sParam
            'Aufruf der Function bzw. Sub -
            Dim oReturn As Object = oMethod.Invoke(oBankVerb, oValue)
            sParam = CStr(oValue(3))
            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BankVerb Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

#Region "Private-Methoden"

    ''' <summary>
    ''' Muss als erstes aufgerufen werden !
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' Kept only so the error log can be initialised with the same values again later.
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Initialisiert die Objekte. Muss als erstes aufgerufen werden !
    ''' </summary>
    Private Function initBankVerb(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The previous cursor is restored rather than Default, because the public callers have
        ' already set WaitCursor and reset it in their own Finally.
        Dim oWait As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = False Then Return False
            'Connector-Init -/-
            Return initObject()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBankVerb.", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = oWait
        End Try
    End Function


    ''' <summary>
    ''' Initialisierung für die Connector-Klasse. Muss als erstes aufgerufen werden !
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' An existing instance is kept, so calling Init again reuses the same target object
        ' instead of creating a new one.
        If IsNothing(oBankVerb) = False Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                ' Uses the target's parameterless constructor. The overload below is only used
                ' when constructor arguments are passed.
                oBankVerb = assmBankVerb.CreateInstance("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb")
            Else
                'wenn der Konstruktor Parameter hat verwenden wir folgendes -
                oBankVerb = assmBankVerb.CreateInstance("ALVEDOR.Verwaltung.bnNetBankVerbindungen.clsBankVerb", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If
            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BankVerb-init.", "", MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gibt das Objekt frei. Im Gegensatz zum Connector.Dispose allerdings private.
    ''' </summary>
    Private Sub DisposeBankVerb()
        ' _Dispose logs its errors and does not rethrow them, so the reference is always cleared
        ' here. A second Dispose then does nothing.
        If IsNothing(oBankVerb) = False Then
            _Dispose()
            oBankVerb = Nothing
        End If
    End Sub

#End Region

End Class
End Namespace
