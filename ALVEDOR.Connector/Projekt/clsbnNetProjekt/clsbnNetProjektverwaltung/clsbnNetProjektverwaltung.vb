' Wraps a project-management object that lives in bnnetProjektverwaltung.dll, which is loaded at
' run time from the bin path, so that callers can use it without a compile-time reference. The
' wrapped instance is either handed in through the two-argument constructor or created by
' initObject the first time an Init overload runs. Each public method builds a Type array matching
' the target signature, with ByRef parameters marked by MakeByRefType. It then looks up the method
' by name and those types, invokes it, and copies ByRef results back out of the argument array.
' The target's Close, RefreshBackground and CallPositionsverwaltung events are bound to private
' handlers that raise this class's events of the same names. Dispose unhooks those handlers, calls
' the target's Dispose and clears the reference, so show, Neuanlage, _Dispose and
' AuftragOeffnenausMenue need an Init or the injecting constructor first.
Imports System.Reflection
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog

Namespace Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung
Public Class clsbnNetProjektverwaltung
    Implements IDisposable

    REM Assemblies - easy access to the assemblies
    Private Shared _assmBnNetProjektverwaltung As [Assembly]

#Region "Public Objects"
    'The casted BnNET Object from the core assembly
    Public oBnNetProjektverwaltung As Object
#End Region

    REM Types - easy access to the types
    Private _oTypeBnNetProjektverwaltung As Type

    ''' <summary>
    ''' These three fields keep the values last passed to InitErrorLog.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

#Region "Easy Types Access"

    Private ReadOnly Property assmBnNetProjektverwaltung As [Assembly]
        Get
            Try
                ' A failed load leaves the cache Nothing, so the next access tries LoadFrom again.
                If _assmBnNetProjektverwaltung Is Nothing Then
                    ' The bin path is concatenated directly with the file name, so getBinPath must
                    ' already end with a directory separator.
                    Dim strPath As String = clsConnectorBasis.getBinPath & "bnnetProjektverwaltung.dll"
                    _assmBnNetProjektverwaltung = System.Reflection.Assembly.LoadFrom(strPath)
                End If
                Return _assmBnNetProjektverwaltung
            Catch exp As Exception
                ' Failures are logged and turned into Nothing, so callers see a Nothing assembly
                ' rather than an exception.
                Call clsBnNETErrorLog.ErrorLog(exp, "Fehler beim Laden der Assembly BnNetProjektverwaltung im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Erzeugt den TypeAccess für die Klasse clsBnNetProjektverwaltung
    ''' </summary>
    ''' <returns>Datentyp 'type'</returns>
    Private ReadOnly Property oTypeBnNetProjektverwaltung As Type
        Get
            Try
                ' If the assembly could not be loaded, GetType is called on Nothing and throws;
                ' the Catch below logs this and returns Nothing. Type.GetType-style lookup on an
                ' assembly returns Nothing for an unknown name, which also leaves the cache empty
                ' for a retry.
                If _oTypeBnNetProjektverwaltung Is Nothing Then
                    ' The full namespace-qualified name must match the class inside the loaded DLL
                    ' exactly, or every reflected call below fails.
                    _oTypeBnNetProjektverwaltung = assmBnNetProjektverwaltung.GetType("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung")
                End If
                Return _oTypeBnNetProjektverwaltung
            Catch exp As Exception
                clsBnNETErrorLog.ErrorLog(exp, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                Return Nothing
            End Try
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Reads and writes the target's public field mdlAuthor by reflection. There is no Try here, so
    ''' a missing object or field reaches the caller as an exception instead of being logged.
    ''' </summary>
    Public Property  mdlAuthor As System.Windows.Forms.Form
        Get
            If IsNothing(oBnNetProjektverwaltung) Then Throw New Exception("Object BnNetProjektverwaltung Connector is nothing.")

            'Feld Holen und durch den Cast von Object gehen
            Dim fi As FieldInfo = oTypeBnNetProjektverwaltung.GetField("mdlAuthor")
            ' GetValue returns Object, and it is converted to Form on return; a non-Form value
            ' would fail at that conversion.
            Return fi.GetValue(oBnNetProjektverwaltung)
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            If IsNothing(oBnNetProjektverwaltung) Then Throw New Exception("Object BnNetProjektverwaltung Connector is nothing.")

            'Feld holen und setzen
            Dim fi As FieldInfo = oTypeBnNetProjektverwaltung.GetField("mdlAuthor")
            fi.SetValue(oBnNetProjektverwaltung, value)
        End Set
    End Property

#Region "Declare Events"
    ''' <summary>
    ''' These events are raised only from _Close, _RefreshBackground and _CallPositionsverwaltung,
    ''' which forward the target's events of the same names.
    ''' </summary>
    Public Event Close()
    Public Event RefreshBackground()
    Public Event CallPositionsverwaltung(ByVal VorgangsNr As String, ByVal VorgangsTyp As Integer)
#End Region

#Region "Public Methods"
    REM Constructor
    ''' <summary>
    '''     Konstruktor
    ''' </summary>
    Public Sub New()
        ' Creating the wrapper with this constructor makes no target object; an Init overload must
        ' run before the calls that require one.
        oBnNetProjektverwaltung = Nothing
    End Sub

    REM Constructor to Inject Object BnNet
    ''' <summary>
    '''     Konstruktor und Übernahme des Projekt-Objekts von der BnNet-Seite.
    ''' </summary>
    ''' <param name="oObject">Übergabe des Projektobjekts. Muß auf den Datentyp Object gecastet werden.</param>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        oBnNetProjektverwaltung = Nothing
        Try
            ' The object passed in is stored as is and becomes the target of every reflected call;
            ' initObject then sees it as non-Nothing and does not create a second instance.
            oBnNetProjektverwaltung = oObject 'Das Objekt aus der Seite speichern
            ' Reading the property forces the assembly load and type lookup now, so a missing DLL
            ' or type is logged during construction.
            Dim oTyp As Type = oTypeBnNetProjektverwaltung 'Test 
            ' Event wiring here goes through clsConnectorBasis.EreignisseVerbinden with the three
            ' event names, instead of the delegate code in initObject.
            If Not IsNothing(oBnNetProjektverwaltung) Then clsConnectorBasis.EreignisseVerbinden(oBnNetProjektverwaltung, oTypeBnNetProjektverwaltung, Me, "Close", "RefreshBackground", "CallPositionsverwaltung")
        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function show(ByVal MDI As Boolean, ByRef Parentform As System.Windows.Forms.Form, ByRef bModal As Boolean _
                         , ByVal UebergabeProjektnummer As String, ByRef sParam As String) As Boolean
        Try
            ' The wait cursor is shown during the reflected call and reset to the default cursor
            ' in Finally on every path.
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean show(Boolean, System.Windows.Forms.Form ByRef, Boolean ByRef, System.String, System.String ByRef)")

            ' Throwing here sends control to the Catch, so a missing target is logged and show
            ' returns False.
            If IsNothing(oBnNetProjektverwaltung) Then Throw New Exception("Object BnNetProjektverwaltung Connector is nothing.")

            ' New Type(4) has five slots (indices 0 to 4), one per parameter of the target show.
            ' The ByRef types from MakeByRefType are needed for GetMethod to match the ByRef
            ' parameters of that signature.
            Dim oTypeArrayProp As Type() = New Type(4) {}
            oTypeArrayProp.SetValue(GetType(Boolean), 0)
            oTypeArrayProp.SetValue(GetType(System.Windows.Forms.Form).MakeByRefType, 1)
            oTypeArrayProp.SetValue(GetType(Boolean).MakeByRefType, 2)
            oTypeArrayProp.SetValue(GetType(String), 3)
            oTypeArrayProp.SetValue(GetType(String).MakeByRefType, 4)
            Dim oMehode As MethodInfo
            ' If no method matches name and types, GetMethod returns Nothing and the next line
            ' throws, which is logged and returns False.
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("show", oTypeArrayProp)

            ' The argument array is sized from the resolved method's parameter count, which is 5
            ' for this signature, so indices 0 to 4 are valid.
            Dim oArgs(oMehode.GetParameters.Length - 1) As Object
            oArgs(0) = MDI
            oArgs(1) = Parentform
            oArgs(2) = bModal
            oArgs(3) = UebergabeProjektnummer
            oArgs(4) = sParam


            ' Invoke writes ByRef outputs back into oArgs, not into the local variables, so the
            ' copies below are what return them to the caller.
            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)
            'Properties zurück übernehmen
            Parentform = oArgs(1)
            bModal = oArgs(2)
            sParam = oArgs(4)

            ' The result is a boxed Boolean; any other return type would throw
            ' InvalidCastException, which the Catch turns into False.
            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function Neuanlage(ByVal MDI As Boolean, ByRef Parentform As System.Windows.Forms.Form, ByRef bModal As Boolean _
                              , ByRef sProjektnummer As String, ByVal sBezeichnung As String, ByVal sAdrNrGES As String _
                              , ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean Neuanlage(Boolean, System.Windows.Forms.Form ByRef, Boolean ByRef, System.String ByRef, System.String, System.String, System.String ByRef)")

            If IsNothing(oBnNetProjektverwaltung) Then Throw New Exception("Object BnNetProjektverwaltung Connector is nothing.")

            ' Seven slots, indices 0 to 6; parameters 1, 2, 3 and 6 are ByRef, which matches the
            ' copy-back of those four positions after Invoke.
            Dim oTypeArrayProp As Type() = New Type(6) {}
            oTypeArrayProp.SetValue(GetType(Boolean), 0)
            oTypeArrayProp.SetValue(GetType(System.Windows.Forms.Form).MakeByRefType, 1)
            oTypeArrayProp.SetValue(GetType(Boolean).MakeByRefType, 2)
            oTypeArrayProp.SetValue(GetType(String).MakeByRefType, 3)
            oTypeArrayProp.SetValue(GetType(String), 4)
            oTypeArrayProp.SetValue(GetType(String), 5)
            oTypeArrayProp.SetValue(GetType(String).MakeByRefType, 6)
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("Neuanlage", oTypeArrayProp)

            Dim oArgs(oMehode.GetParameters.Length - 1) As Object
            oArgs(0) = MDI
            oArgs(1) = Parentform
            oArgs(2) = bModal
            oArgs(3) = sProjektnummer
            oArgs(4) = sBezeichnung
            oArgs(5) = sAdrNrGES
            oArgs(6) = sParam


            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)
            'Properties zurück übernehmen
            Parentform = oArgs(1)
            bModal = oArgs(2)
            ' The project number is ByRef so the target can return the number it assigned; the
            ' description and address number are passed in only.
            sProjektnummer = oArgs(3)
            sParam = oArgs(6)

            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function CloseProjekt() As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean CloseProjekt()")

            ' With no target there is nothing to close, so this reports success instead of an
            ' error, unlike show and Neuanlage.
            If IsNothing(oBnNetProjektverwaltung) Then Return True

            ' New Type(-1) is an empty array, which makes GetMethod select the parameterless
            ' overload of CloseProjekt.
            Dim oTypeArrayProp As Type() = New Type(-1) {}
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("CloseProjekt", oTypeArrayProp)

            ' GetParameters.Length - 1 is -1 here, giving an empty argument array for the
            ' parameterless call.
            Dim oArgs(oMehode.GetParameters.Length - 1) As Object

            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)
            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function Pos_Closed() As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean Pos_Closed()")

            ' As in CloseProjekt, a missing target counts as success.
            If IsNothing(oBnNetProjektverwaltung) Then Return True

            Dim oTypeArrayProp As Type() = New Type(-1) {}
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("Pos_Closed", oTypeArrayProp)

            Dim oArgs(oMehode.GetParameters.Length - 1) As Object

            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)
            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        ' The wait cursor set here stays through initBnNetProjektverwaltung, which restores the
        ' cursor it found, and is reset to the default cursor in Finally.
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            ' The error log and object creation take the path, login info and flag from the shared
            ' members of clsBnNETInit, not from oInit. oInit itself is passed only to the target's
            ' Init below.
            If Not initBnNetProjektverwaltung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

            Dim oTypeArrayProp As Type() = New Type(0) {}
            ' The target overload is chosen by its single clsBnNETInit parameter, so this type
            ' must be the same one the loaded DLL uses.
            oTypeArrayProp.SetValue(GetType(clsBnNETInit), 0)
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("Init", oTypeArrayProp)

            Dim oArgs(oMehode.GetParameters.Length - 1) As Object
            oArgs(0) = oInit


            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)

            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            ' Creates or reuses the target first; on failure this returns False before any
            ' reflected call is tried.
            If Not initBnNetProjektverwaltung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

            ' Two slots: the init object and a ByRef string, which is copied back after Invoke.
            Dim oTypeArrayProp As Type() = New Type(1) {}
            oTypeArrayProp.SetValue(GetType(clsBnNETInit), 0)
            oTypeArrayProp.SetValue(GetType(String).MakeByRefType, 1)
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("Init", oTypeArrayProp)

            Dim oArgs(oMehode.GetParameters.Length - 1) As Object
            oArgs(0) = oInit
            oArgs(1) = sParam


            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)

            ' The target may change sParam; the new value comes from the argument array after
            ' Invoke.
            sParam = oArgs(1)

            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean Init(System.String, System.String, Boolean)")

            ' The caller's values go to both the error log and this wrapper's fields before the
            ' target's own Init receives them.
            If Not initBnNetProjektverwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            ' Three slots (String, String, Boolean), all by value, so nothing is copied back after
            ' Invoke.
            Dim oTypeArrayProp As Type() = New Type(2) {}
            oTypeArrayProp.SetValue(GetType(String), 0)
            oTypeArrayProp.SetValue(GetType(String), 1)
            oTypeArrayProp.SetValue(GetType(Boolean), 2)
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("Init", oTypeArrayProp)

            Dim oArgs(oMehode.GetParameters.Length - 1) As Object
            oArgs(0) = sAppPath
            oArgs(1) = sLoginInfo
            oArgs(2) = bEigeneGrundDaten


            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)

            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If Not initBnNetProjektverwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            ' Four slots; only index 3 is ByRef, so only sParam is copied back after Invoke.
            Dim oTypeArrayProp As Type() = New Type(3) {}
            oTypeArrayProp.SetValue(GetType(String), 0)
            oTypeArrayProp.SetValue(GetType(String), 1)
            oTypeArrayProp.SetValue(GetType(Boolean), 2)
            oTypeArrayProp.SetValue(GetType(String).MakeByRefType, 3)
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("Init", oTypeArrayProp)

            Dim oArgs(oMehode.GetParameters.Length - 1) As Object
            oArgs(0) = sAppPath
            oArgs(1) = sLoginInfo
            oArgs(2) = bEigeneGrundDaten
            oArgs(3) = sParam

            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)

            sParam = oArgs(3)

            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>Geerbt vom Interface</summary>
    Public Sub _Dispose()
        Try
            Cursor.Current = Cursors.WaitCursor

            ' The logged signature names Dispose because this method invokes the target's
            ' parameterless Dispose.
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Void Dispose()")

            ' Thrown and then caught below, so calling this without a target only logs an error.
            ' It neither unhooks events nor clears oBnNetProjektverwaltung;
            ' DisposeBnNetProjektverwaltung does both around this call.
            If IsNothing(oBnNetProjektverwaltung) Then Throw New Exception("Object BnNetProjektverwaltung Connector is nothing.")

            Dim oTypeArrayProp As Type() = New Type(-1) {}
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("Dispose", oTypeArrayProp)

            Dim oArgs(oMehode.GetParameters.Length - 1) As Object


            ' The returned value is not used because the target's Dispose is a Sub.
            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>Geerbt vom Interface</summary>
    ''' <returns>True oder False</returns>
    Public Function AuftragOeffnenausMenue(ByVal sUebergabeProjektnummer As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "Boolean AuftragOeffnenausMenue(System.String)")

            If IsNothing(oBnNetProjektverwaltung) Then Throw New Exception("Object BnNetProjektverwaltung Connector is nothing.")

            ' One slot for the project number passed by value.
            Dim oTypeArrayProp As Type() = New Type(0) {}
            oTypeArrayProp.SetValue(GetType(String), 0)
            Dim oMehode As MethodInfo
            oMehode = oTypeBnNetProjektverwaltung.GetMethod("AuftragOeffnenausMenue", oTypeArrayProp)

            Dim oArgs(oMehode.GetParameters.Length - 1) As Object
            oArgs(0) = sUebergabeProjektnummer

            Dim oResult As Object = oMehode.Invoke(oBnNetProjektverwaltung, oArgs)
            Return DirectCast(oResult, Boolean)

        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler im BnNetProjektverwaltung Connector", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

#Region "Private Methods"
    ''' <summary>Raises the Close Event that was coming from BnNet</summary>
    Private Sub _Close()
        ' Runs when the target raises Close, through the delegate bound in initObject. This
        ' class's subscribers are notified before the log entry is written.
        RaiseEvent Close()
        clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "CloseEventHandler Close")
    End Sub

    ''' <summary>Raises the RefreshBackground Event that was coming from BnNet</summary>
    Private Sub _RefreshBackground()
        ' Runs when the target raises RefreshBackground and forwards it with no arguments.
        RaiseEvent RefreshBackground()
        clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "RefreshBackgroundEventHandler RefreshBackground")
    End Sub

    ''' <summary>Raises the CallPositionsverwaltung Event that was coming from BnNet</summary>
    Private Sub _CallPositionsverwaltung(ByVal VorgangsNr As String, ByVal VorgangsTyp As Integer)
        ' The process number and type from the target are passed through unchanged to this class's
        ' subscribers.
        RaiseEvent CallPositionsverwaltung(VorgangsNr, VorgangsTyp)
        clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", "CallPositionsverwaltungEventHandler CallPositionsverwaltung")
    End Sub

    ''' <summary>Geerbt vom Interface</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Errors from unhooking or disposing are logged, so Dispose does not throw to the
            ' caller.
            DisposeBnNetProjektverwaltung()
        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler beim Dispose", "", MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Initialisiert die ErrorLog-Funktion des Connectors
    ''' </summary>
    ''' <param name="sAppPath">App_path für die ini-Datei</param>
    ''' <param name="sLoginInfo">die ADONETLoginInfo-Fileein der appPath/bin-Directory liegen muß</param>
    ''' <param name="bEigeneGrdDaten">Kenner ob die Eigenen Grunddaten gezogen werden sollen oder nicht</param>
    ''' <returns>True oder False-Kenner</returns>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The values are stored before clsBnNETErrorLog.Init is called, so they are kept even if
        ' that call throws into the caller's Catch.
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Initialisiert die Member im Core und übergibt die ini-Settings
    ''' </summary>
    ''' <param name="sAppPath">App_path für die ini-Datei</param>
    ''' <param name="sLoginInfo">die ADONETLoginInfo-Fileein der appPath/bin-Directory liegen muß</param>
    ''' <param name="bEigeneGrdDaten">Kenner ob die Eigenen Grunddaten gezogen werden sollen oder nicht</param>
    ''' <returns>True oder False-Kenner</returns>
    Private Function initBnNetProjektverwaltung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The current cursor is saved and restored in Finally, so when this runs inside an Init
        ' overload the wait cursor stays until that overload's own Finally.
        Dim myCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Order matters: the error log is set up before the object is created, so failures in
            ' initObject are logged with the given settings.
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnNetProjektverwaltung.", "", MessageBoxIcon.Error)
            Return False
        Finally
            Cursor.Current = myCursor
        End Try
    End Function

    ''' <summary>
    ''' Initialisiert die Class im Core
    ''' </summary>
    ''' <returns>True oder False- Abhängig vom Execute</returns>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        'Verhindern das man versucht die oTypeBnNetProjektverwaltung zu erzeugen
        If Not IsNothing(oBnNetProjektverwaltung) Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                ' The parameterless form creates the target with its default constructor.
                oBnNetProjektverwaltung = assmBnNetProjektverwaltung.CreateInstance("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung")
            Else
                ' The array is passed as constructor arguments for the target type.
                oBnNetProjektverwaltung = assmBnNetProjektverwaltung.CreateInstance("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnNetProjektverwaltung", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            'EventHandler mapping Close 
            Dim evClose As System.Reflection.EventInfo = oTypeBnNetProjektverwaltung.GetEvent("Close")
            ' CreateDelegate binds this instance's private _Close by name; its signature must fit
            ' the event's delegate type or an exception is thrown and caught below.
            Dim deClose As System.Delegate = System.Delegate.CreateDelegate(evClose.EventHandlerType, Me, "_Close")
            ' From here on, Close raised by the target calls _Close on this wrapper.
            evClose.AddEventHandler(oBnNetProjektverwaltung, deClose)

            'EventHandler mapping RefreshBackground 
            Dim evRefreshBackground As System.Reflection.EventInfo = oTypeBnNetProjektverwaltung.GetEvent("RefreshBackground")
            Dim deRefreshBackground As System.Delegate = System.Delegate.CreateDelegate(evRefreshBackground.EventHandlerType, Me, "_RefreshBackground")
            evRefreshBackground.AddEventHandler(oBnNetProjektverwaltung, deRefreshBackground)

            'EventHandler mapping CallPositionsverwaltung 
            Dim evCallPositionsverwaltung As System.Reflection.EventInfo = oTypeBnNetProjektverwaltung.GetEvent("CallPositionsverwaltung")
            Dim deCallPositionsverwaltung As System.Delegate = System.Delegate.CreateDelegate(evCallPositionsverwaltung.EventHandlerType, Me, "_CallPositionsverwaltung")
            evCallPositionsverwaltung.AddEventHandler(oBnNetProjektverwaltung, deCallPositionsverwaltung)

            Return True
        Catch exp As Exception
            Call clsBnNETErrorLog.ErrorLog(exp, "Fehler in der BnNetProjektverwaltung-init.", "", MessageBoxIcon.Error)
            ' Clearing the reference after a failure makes the next Init try creating the object
            ' again instead of returning True at the guard above.
            oBnNetProjektverwaltung = Nothing
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Disposed die BnNetProjektverwaltung Class
    ''' </summary>
    Private Sub DisposeBnNetProjektverwaltung()
        ' When there is no target this does nothing, so a second Dispose call has no effect.
        If Not IsNothing(oBnNetProjektverwaltung) Then
            'EventHandler un-mapping Close 
            Dim evClose As System.Reflection.EventInfo = oTypeBnNetProjektverwaltung.GetEvent("Close")
            ' A new delegate with the same target and method compares equal to the one attached in
            ' initObject, which is what lets RemoveEventHandler find and detach it.
            Dim deClose As System.Delegate = System.Delegate.CreateDelegate(evClose.EventHandlerType, Me, "_Close")
            evClose.RemoveEventHandler(oBnNetProjektverwaltung, deClose)

            'EventHandler un-mapping RefreshBackground
            Dim evRefreshBackground As System.Reflection.EventInfo = oTypeBnNetProjektverwaltung.GetEvent("RefreshBackground")
            Dim deRefreshBackground As System.Delegate = System.Delegate.CreateDelegate(evRefreshBackground.EventHandlerType, Me, "_RefreshBackground")
            evRefreshBackground.RemoveEventHandler(oBnNetProjektverwaltung, deRefreshBackground)

            'EventHandler un-mapping CallPositionsverwaltung
            Dim evCallPositionsverwaltung As System.Reflection.EventInfo = oTypeBnNetProjektverwaltung.GetEvent("CallPositionsverwaltung")
            Dim deCallPositionsverwaltung As System.Delegate = System.Delegate.CreateDelegate(evCallPositionsverwaltung.EventHandlerType, Me, "_CallPositionsverwaltung")
            evCallPositionsverwaltung.RemoveEventHandler(oBnNetProjektverwaltung, deCallPositionsverwaltung)

            ' Handlers are removed before the target's Dispose runs, so events raised while it
            ' disposes no longer reach this wrapper.
            _Dispose()
            ' Clearing the reference marks the wrapper as disposed; later calls to show or
            ' Neuanlage then fail their Nothing check and return False.
            oBnNetProjektverwaltung = Nothing
        End If
    End Sub
#End Region

End Class
End Namespace
