' Wraps a class that lives in bnNETStdErfassung.dll, which is loaded at runtime from the bin path,
' so callers need no compile-time reference to it. Each public call builds a Type array matching
' the target signature and finds the method by reflection. It then invokes that method on the held
' instance oSollRAZermitteln and copies any ByRef results back out of the argument array. An Init
' overload, or the wrapping constructor, must supply that instance before ermittleRAZ is used.
' Errors are logged and swallowed, and a wait cursor is shown during each call.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog
Imports ALVEDOR.Connector.clsConnectorBasis


Namespace Materialwirtschaft.Stundenerfassung.bnNetStdErfassung

Public Class clsSollRAZermitteln
    Implements IDisposable

#Region " Start REM-Konstanten/Variablen "
    ''' <summary>
    ''' Shared, so the assembly is loaded at most once per process and reused by every wrapper
    ''' instance; if loading fails the field stays Nothing and the next access tries again.
    ''' </summary>
    Shared _assmSollRAZermitteln As System.Reflection.Assembly
    ''' <summary>
    ''' Target instance that every forwarding method invokes on; it comes either from the wrapping
    ''' constructor or from initObject.
    ''' </summary>
    Public oSollRAZermitteln As Object = Nothing
    ''' <summary>
    ''' Per-instance cache of the resolved target type, filled on first access of
    ''' oTypeSollRAZermitteln.
    ''' </summary>
    Dim _oTypeSollRAZermitteln As System.Type
#End Region


#Region " Start REM-Eigenschaften "
    Private ReadOnly Property assmSollRAZermitteln() As System.Reflection.Assembly
        Get
            Try
                If _assmSollRAZermitteln Is Nothing Then
                    ' The file name is appended directly to the bin path, with no separator added
                    ' here.
                    Dim sPath As String = getBinPath() & "bnNETStdErfassung.dll"
                    _assmSollRAZermitteln = System.Reflection.Assembly.LoadFrom(sPath)
                End If
                Return _assmSollRAZermitteln
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, String.Format("Fehler beim Laden der Assembly SollRAZermitteln im Connector"))
                ' On failure Nothing is returned, so GetType in oTypeSollRAZermitteln then fails
                ' on a null reference and is caught and logged there as well.
                Return Nothing
            End Try
        End Get
    End Property

    Private ReadOnly Property oTypeSollRAZermitteln() As System.Type
        Get
            '********************************************************************
            'Eigenschaft: aktueller Klassen-Type abrufen
            '********************************************************************
            Try
                If _oTypeSollRAZermitteln Is Nothing Then
                    ' Assembly.GetType with only a name returns Nothing instead of throwing when
                    ' the type is absent, so the cache stays empty and the later GetMethod call
                    ' fails in the caller's Try block.
                    _oTypeSollRAZermitteln = assmSollRAZermitteln.GetType("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln")
                End If
                Return _oTypeSollRAZermitteln
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                Return Nothing
            End Try
        End Get
    End Property
#End Region


#Region " Start REM-Methoden "
    'CONSTRUCTOR 
    Sub New()
        ' Creates no target instance; one of the Init overloads must be called to create it.
        MyBase.New()
    End Sub
    'CONSTRUCTOR 
    Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            ' Adopts an already existing target object instead of creating one, so a later Init
            ' reuses it because initObject returns early.
            oSollRAZermitteln = oObject

            ' Reading the property forces the assembly load and type lookup now, so a load failure
            ' is logged at construction rather than on the first forwarded call.
            Dim odummy As System.Type = Me.oTypeSollRAZermitteln

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try
    End Sub

    Public Function ermittleRAZ(ByVal vonZeit As Date, ByVal bisZeit As Date, ByVal iMonteur As Integer, ByRef rueckgabeStunden As Single, ByRef rueckgabeFehlerMeldung As String) As String
        Dim oMethod As System.Reflection.MethodInfo
        Dim oParams() As Object
        Try
            ' The Finally block resets the cursor to Default even when an exception is logged.
            Cursor.Current = Cursors.WaitCursor

            LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln", "System.String ermittleRAZ(System.DateTime, System.DateTime, Int32, Single ByRef, System.String ByRef)")

            ' ermittleRAZ does not initialise the instance itself; this exception is caught below,
            ' so the caller only sees a Nothing result and a log entry.
            If IsNothing(oSollRAZermitteln) Then Throw New Exception("Object SollRAZermitteln Connector is nothing.")

            ' The bound is an upper index, so (4) gives five slots; the ByRef slots need
            ' MakeByRefType, or GetMethod would not match the Single ByRef and String ByRef
            ' parameters and would return Nothing.
            Dim oParamTypes(4) As Type
            oParamTypes.SetValue(GetType(Date), 0)
            oParamTypes.SetValue(GetType(Date), 1)
            oParamTypes.SetValue(GetType(Integer), 2)
            oParamTypes.SetValue(GetType(Single).MakeByRefType, 3)
            oParamTypes.SetValue(GetType(String).MakeByRefType, 4)

            ' If no overload matches, oMethod is Nothing and the next line throws, which ends in
            ' the Catch block.
            oMethod = oTypeSollRAZermitteln.GetMethod("ermittleRAZ", oParamTypes)

            ' Sized from the found method's parameter count: 5 parameters give indices 0 to 4.
            ReDim oParams(oMethod.GetParameters.Length - 1)
            oParams(0) = vonZeit
            oParams(1) = bisZeit
            oParams(2) = iMonteur
            ' ByRef values go in boxed; Invoke writes the callee's updated values back into this
            ' array, not into the caller's variables, which is why they are copied back after the
            ' call.
            oParams(3) = rueckgabeStunden
            oParams(4) = rueckgabeFehlerMeldung

            Dim oReturn As Object = oMethod.Invoke(oSollRAZermitteln, oParams)

            ' Without these copy-backs the caller would keep its old values for the hours and the
            ' error text.
            rueckgabeStunden = CType(oParams(3), Single)
            rueckgabeFehlerMeldung = CType(oParams(4), String)

            ' DirectCast works only if the target returns a String or Nothing.
            Return DirectCast(oReturn, String)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SollRAZermitteln Connector")
            ' On any failure the ByRef arguments keep the values they came in with, because the
            ' copy-back was skipped.
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same forwarding as the five-argument overload, with sParm as an extra ByRef string, so six
    ''' types are matched and six values are copied.
    ''' </summary>
    Public Function ermittleRAZ(ByVal vonZeit As Date, ByVal bisZeit As Date, ByVal iMonteur As Integer, ByRef rueckgabeStunden As Single, ByRef rueckgabeFehlerMeldung As String, ByRef sParm As String) As String
        Dim oMethod As System.Reflection.MethodInfo
        Dim oParams() As Object
        Try
            Cursor.Current = Cursors.WaitCursor

            LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln", "System.String ermittleRAZ(System.DateTime, System.DateTime, Int32, Single ByRef, System.String ByRef, System.String ByRef)")

            If IsNothing(oSollRAZermitteln) Then Throw New Exception("Object SollRAZermitteln Connector is nothing.")

            Dim oParamTypes(5) As Type
            oParamTypes.SetValue(GetType(Date), 0)
            oParamTypes.SetValue(GetType(Date), 1)
            oParamTypes.SetValue(GetType(Integer), 2)
            oParamTypes.SetValue(GetType(Single).MakeByRefType, 3)
            oParamTypes.SetValue(GetType(String).MakeByRefType, 4)
            oParamTypes.SetValue(GetType(String).MakeByRefType, 5)

            oMethod = oTypeSollRAZermitteln.GetMethod("ermittleRAZ", oParamTypes)

            ReDim oParams(oMethod.GetParameters.Length - 1)
            oParams(0) = vonZeit
            oParams(1) = bisZeit
            oParams(2) = iMonteur
            oParams(3) = rueckgabeStunden
            oParams(4) = rueckgabeFehlerMeldung
            oParams(5) = sParm

            Dim oReturn As Object = oMethod.Invoke(oSollRAZermitteln, oParams)

            rueckgabeStunden = CType(oParams(3), Single)
            rueckgabeFehlerMeldung = CType(oParams(4), String)
            ' sParm is copied back from slot 5 just like the other ByRef outputs.
            sParm = CType(oParams(5), String)

            Return DirectCast(oReturn, String)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SollRAZermitteln Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Dim oMethod As System.Reflection.MethodInfo
        Dim oParams() As Object
        Try
            Cursor.Current = Cursors.WaitCursor

            LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            ' The local setup reads the shared AppPath, LoginInfo and EigeneGrundDaten of
            ' clsBnNETInit, not values from oInit; oInit itself is only passed on to the target's
            ' Init.
            If Not initSollRAZermitteln(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            ' One-element array matching the target's Init(clsBnNETInit) overload.
            Dim oParamTypes(0) As Type
            oParamTypes.SetValue(GetType(clsBnNETInit), 0)

            oMethod = oTypeSollRAZermitteln.GetMethod("Init", oParamTypes)

            ReDim oParams(oMethod.GetParameters.Length - 1)
            oParams(0) = oInit

            Dim oReturn As Object = oMethod.Invoke(oSollRAZermitteln, oParams)

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SollRAZermitteln Connector")
            ' Nothing in a Boolean function yields False, so callers cannot tell a failed lookup
            ' from a target that returned False.
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Dim oMethod As System.Reflection.MethodInfo
        Dim oParams() As Object
        Try
            Cursor.Current = Cursors.WaitCursor

            LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            ' Runs on every call, but initObject creates the target only once; the target's own
            ' Init is invoked each time.
            If Not initSollRAZermitteln(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oParamTypes(1) As Type
            oParamTypes.SetValue(GetType(clsBnNETInit), 0)
            oParamTypes.SetValue(GetType(String).MakeByRefType, 1)

            oMethod = oTypeSollRAZermitteln.GetMethod("Init", oParamTypes)

            ReDim oParams(oMethod.GetParameters.Length - 1)
            oParams(0) = oInit
            oParams(1) = sParam

            Dim oReturn As Object = oMethod.Invoke(oSollRAZermitteln, oParams)

            ' Returns the target's possibly changed sParam to the caller.
            sParam = CType(oParams(1), String)

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SollRAZermitteln Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Dim oMethod As System.Reflection.MethodInfo
        Dim oParams() As Object
        Try
            Cursor.Current = Cursors.WaitCursor

            LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln", "Boolean Init(System.String, System.String, Boolean)")

            ' Here the caller's own values feed both the error log setup and the target's Init.
            If Not initSollRAZermitteln(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oParamTypes(2) As Type
            oParamTypes.SetValue(GetType(String), 0)
            oParamTypes.SetValue(GetType(String), 1)
            oParamTypes.SetValue(GetType(Boolean), 2)

            oMethod = oTypeSollRAZermitteln.GetMethod("Init", oParamTypes)

            ReDim oParams(oMethod.GetParameters.Length - 1)
            oParams(0) = sAppPath
            oParams(1) = sLoginInfo
            oParams(2) = bEigeneGrundDaten

            Dim oReturn As Object = oMethod.Invoke(oSollRAZermitteln, oParams)

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SollRAZermitteln Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Dim oMethod As System.Reflection.MethodInfo
        Dim oParams() As Object
        Try
            Cursor.Current = Cursors.WaitCursor

            LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            ' Same setup as the three-argument overload; sParam is only sent to the target's Init.
            If Not initSollRAZermitteln(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oParamTypes(3) As Type
            oParamTypes.SetValue(GetType(String), 0)
            oParamTypes.SetValue(GetType(String), 1)
            oParamTypes.SetValue(GetType(Boolean), 2)
            oParamTypes.SetValue(GetType(String).MakeByRefType, 3)

            oMethod = oTypeSollRAZermitteln.GetMethod("Init", oParamTypes)

            ReDim oParams(oMethod.GetParameters.Length - 1)
            oParams(0) = sAppPath
            oParams(1) = sLoginInfo
            oParams(2) = bEigeneGrundDaten
            oParams(3) = sParam

            Dim oReturn As Object = oMethod.Invoke(oSollRAZermitteln, oParams)

            ' Slot 3 holds the value the target wrote to its ByRef string.
            sParam = CType(oParams(3), String)

            Return DirectCast(oReturn, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SollRAZermitteln Connector")
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Forwards to the target's parameterless Dispose; it is reached through Dispose via
    ''' DisposeSollRAZermitteln.
    ''' </summary>
    Public Sub _Dispose()
        Dim oMethod As System.Reflection.MethodInfo
        Dim oParams() As Object
        Try
            Cursor.Current = Cursors.WaitCursor

            LogFunction("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln", "Void Dispose()")

            If IsNothing(oSollRAZermitteln) Then Throw New Exception("Object SollRAZermitteln Connector is nothing.")

            ' An upper bound of -1 gives an empty array, which makes GetMethod pick the
            ' parameterless Dispose overload.
            Dim oParamTypes(-1) As Type

            oMethod = oTypeSollRAZermitteln.GetMethod("Dispose", oParamTypes)

            ' With zero parameters this ReDim also yields an empty argument array.
            ReDim oParams(oMethod.GetParameters.Length - 1)

            Dim oReturn As Object = oMethod.Invoke(oSollRAZermitteln, oParams)

            Return
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im SollRAZermitteln Connector")
            Return
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region


#Region " Start REM-Methoden IDisposable "
    ''' <summary>
    ''' Safe to call repeatedly, because DisposeSollRAZermitteln acts only while a target instance
    ''' is held.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            DisposeSollRAZermitteln()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Last values passed to InitErrorLog are stored here for this wrapper instance.
    ''' </summary>
    Dim mAppPath As String
    Dim mLoginInfo As String
    Dim mEigeneGrdDaten As Boolean
    Dim mParam As String

#Region " Start REM-Funktionen/Subs "

    ''' <summary>
    ''' Initialises the shared error log with the given settings and returns True in every case.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    Private Function initSollRAZermitteln(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The previous cursor is restored rather than Default, so the wait cursor set by the
        ' calling Init stays until that caller's Finally block runs.
        Dim oCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Only after the error log is set up is the target instance created, so creation
            ' failures can be logged with these settings.
            If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return Me.initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initSollRAZermitteln.")
            Return False
        Finally
            Cursor.Current = oCursor
        End Try
    End Function

    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        ' An existing instance, from the wrapping constructor or an earlier Init, is kept, so
        ' repeated Init calls never replace it.
        If Not IsNothing(oSollRAZermitteln) Then Return True
        Try
            ' initSollRAZermitteln passes no argument, so the parameterless constructor of the
            ' target type is used.
            If oTypeArraySubClass Is Nothing Then
                oSollRAZermitteln = assmSollRAZermitteln.CreateInstance("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln")
            Else
                ' With arguments, the match is case-sensitive (ignoreCase False) and the
                ' constructor is chosen from the types of the supplied objects.
                oSollRAZermitteln = assmSollRAZermitteln.CreateInstance("ALVEDOR.Materialwirtschaft.Stundenerfassung.bnNetStdErfassung.clsSollRAZermitteln", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If
            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der SollRAZermitteln-init.")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The field is cleared after forwarding, so a second Dispose does nothing; _Dispose logs its
    ''' own errors, so the field is cleared even when the target's Dispose fails.
    ''' </summary>
    Private Sub DisposeSollRAZermitteln()
        If Not IsNothing(oSollRAZermitteln) Then
            _Dispose()
            oSollRAZermitteln = Nothing
        End If
    End Sub
#End Region

End Class
End Namespace
