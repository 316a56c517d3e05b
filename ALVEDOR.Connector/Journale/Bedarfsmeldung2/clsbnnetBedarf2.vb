' Forwards demand-report calls to a class of the same full name inside bnNETBedarf2.dll, which is
' loaded at runtime from the connector's bin path. The loaded assembly sits in a shared field and
' is reused by every wrapper instance, while the resolved type and the created target object are
' kept per instance. An Init overload must run first: it sets up the error log, creates the target
' object once, and then invokes the matching Init on it. Every later call looks up the target
' method by its exact parameter types and invokes it. Failures are logged and turned into a False
' result, except in the two field-backed properties, which let exceptions reach the caller.
Option Explicit On
Option Strict On

Imports System.Reflection
Imports bn = ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Journale.bnNETBedarfSrv
Imports ALVEDOR.Common.bnNETBasis
Namespace Journale.Bedarfsmeldung2
Public Class clsbnnetBedarf2
	Implements IDisposable

	''' <summary>
	''' Shared, so once a load succeeds every instance reuses it; a failed load leaves it Nothing,
	''' and the next access tries to load again.
	''' </summary>
	Shared _assmBnnetBedarf2 As Reflection.Assembly
	''' <summary>
	''' Target instance from the loaded assembly. It is Nothing until initObject runs or the
	''' wrapping constructor supplies one, and it is reset to Nothing by Dispose.
	''' </summary>
	Public oBnnetBedarf2 As Object
	''' <summary>
	''' Resolved type, cached per instance and filled lazily by oTypeBnnetBedarf2.
	''' </summary>
	Dim _oTypeBnnetBedarf2 As Type


    Public Enum EnuBestellart
        Anfrage = 0
        Bestellung = 1
    End Enum

	Private ReadOnly Property assmBnnetBedarf2 As Reflection.Assembly
		Get
			Try
				If _assmBnnetBedarf2 Is Nothing Then
					' getBinPath's result is joined directly with the file name, so it must
					' already end with a path separator.
					Dim strBnnetBedarf2DLLFile As String = clsConnectorBasis.getBinPath() & "bnNETBedarf2.dll"
					_assmBnnetBedarf2 = System.Reflection.Assembly.LoadFrom(strBnnetBedarf2DLLFile)
				End If
				Return _assmBnnetBedarf2
			Catch ex As Exception
				bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnnetBedarf2 im Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)

				' Returning Nothing makes the GetType call in oTypeBnnetBedarf2 throw, which that
				' property catches and logs in turn.
				Return Nothing
			End Try
		End Get
	End Property


	Private ReadOnly Property oTypeBnnetBedarf2 As Type
		Get
			Try
				' Looks up the type under the same full name as this wrapper. If the assembly
				' could not be loaded, the exception from calling GetType on Nothing lands in the
				' Catch below and the field stays Nothing.
				If _oTypeBnnetBedarf2 Is Nothing Then _oTypeBnnetBedarf2 = assmBnnetBedarf2.GetType("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2")
				Return _oTypeBnnetBedarf2
			Catch ex As Exception
				bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)

				Return Nothing
			End Try
		End Get
	End Property


	''' <summary>
	''' Reads and writes the public field of the same name on the target object through reflection.
	''' Nothing is caught here, so a missing target, unresolved type or missing field reaches the
	''' caller as an exception.
	''' </summary>
	Property BeadarfsIDUebernamheSCH() As Integer
		Get
			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oField As FieldInfo = oTypeBnnetBedarf2.GetField("BeadarfsIDUebernamheSCH")

			' Assigning to the property name sets the Get's return value; CType converts the boxed
			' field value to Integer.
			BeadarfsIDUebernamheSCH = CType(oField.GetValue(oBnnetBedarf2), Integer)
		End Get
		Set(ByVal value As Integer)
			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oField As FieldInfo = oTypeBnnetBedarf2.GetField("BeadarfsIDUebernamheSCH")

			oField.SetValue(oBnnetBedarf2, value)
		End Set
	End Property


	Property PosIDUebernahme() As System.Collections.Generic.List(Of Integer)
		Get
			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oField As FieldInfo = oTypeBnnetBedarf2.GetField("PosIDUebernahme")

			' Returns the list object the target field holds, so changes the caller makes to it
			' act on the target's own list.
			Return CType(oField.GetValue(oBnnetBedarf2), System.Collections.Generic.List(Of Integer))
		End Get
		Set(ByVal value As System.Collections.Generic.List(Of Integer))
			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oField As FieldInfo = oTypeBnnetBedarf2.GetField("PosIDUebernahme")

			oField.SetValue(oBnnetBedarf2, value)
		End Set
	End Property


	'Constructor ..............................................................
	Sub New()
		oBnnetBedarf2 = Nothing
	End Sub


	''' <summary>
	''' Wraps an already existing target object instead of creating one; e is not read and only
	''' separates this overload from the parameterless one.
	''' </summary>
	Sub New(ByRef oObject As Object, ByVal e As enumDummy)
		oBnnetBedarf2 = Nothing

		Try
			oBnnetBedarf2 = oObject

			' Reading the property forces the assembly load and type lookup now, so a load failure
			' is logged at construction time; oTyp itself is not used afterwards.
			Dim oTyp As Type = oTypeBnnetBedarf2

		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", System.Windows.Forms.MessageBoxIcon.Hand)
		End Try
	End Sub


	''' <summary>
	''' Sets up the error log and target from the shared AppPath, LoginInfo and EigeneGrundDaten
	''' values of clsBnNETInit rather than from oInit, then passes oInit to the target's
	''' Init(clsBnNETInit).
	''' </summary>
	Function Init(ByVal oInit As clsBnNETInit) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

			' problem beim init aufgetreten
			If Not initBnnetBedarf2(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
				Return False
			End If

			' Dim x(0) creates a one-element array. GetMethod returns Nothing when no method has
			' this exact signature, which makes the next line throw and the method return False.
			Dim oTypes(0) As Type
			oTypes.SetValue(GetType(clsBnNETInit), 0)

			Dim oMet As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("Init", oTypes)
			' Sizing the argument array from the found method keeps it equal to the signature
			' length, here one element.
			Dim oParams(oMet.GetParameters().Length - 1) As Object

			oParams(0) = oInit

			' Exceptions thrown inside the target arrive wrapped in a TargetInvocationException
			' and are logged by the Catch below.
			Dim oRet As Object = oMet.Invoke(oBnnetBedarf2, oParams)
			' DirectCast unboxes the result and throws if the target returns anything other than a
			' Boolean.
			Init = DirectCast(oRet, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


	''' <summary>
	''' Like the first overload, but hands sParam to the target by reference and copies back
	''' whatever the target leaves in it.
	''' </summary>
	Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

			' problem beim init aufgetreten
			If Not initBnnetBedarf2(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
				Return False
			End If

			Dim oTypes(1) As Type
			oTypes.SetValue(GetType(clsBnNETInit), 0)
			' MakeByRefType is needed to match a ByRef String parameter; a plain String type would
			' not find the method.
			oTypes.SetValue(GetType(String).MakeByRefType, 1)

			Dim oMet As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("Init", oTypes)
			Dim oParams(oMet.GetParameters().Length - 1) As Object

			oParams(0) = oInit
			oParams(1) = sParam

			Dim oRet As Object = oMet.Invoke(oBnnetBedarf2, oParams)
			' Invoke writes ByRef results back into the argument array, so the updated string is
			' read from oParams(1) after the call and returned to the caller through sParam.
			sParam = CType(oParams(1), String)
			Init = DirectCast(oRet, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


	''' <summary>
	''' Uses the given path, login info and flag both for the local error log and target setup and
	''' as arguments to the target's Init(String, String, Boolean).
	''' </summary>
	Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			Call clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean Init(System.String, System.String, Boolean)")

			' problem beim init aufgetreten
			If Not initBnnetBedarf2(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
				Return False
			End If

			Dim oTypes(2) As Type
			oTypes.SetValue(GetType(String), 0)
			oTypes.SetValue(GetType(String), 1)
			oTypes.SetValue(GetType(Boolean), 2)

			Dim oMet As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("Init", oTypes)
			Dim oParams(oMet.GetParameters().Length - 1) As Object

			oParams(0) = sAppPath
			oParams(1) = sLoginInfo
			oParams(2) = bEigeneGrundDaten

			Dim oRet As Object = oMet.Invoke(oBnnetBedarf2, oParams)
			Init = DirectCast(oRet, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


	''' <summary>
	''' Same as the three-argument overload plus a ByRef sParam at index 3, copied back after the
	''' call.
	''' </summary>
	Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

			' problem beim init aufgetreten
			If Not initBnnetBedarf2(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
				Return False
			End If

			Dim oTypes(3) As Type
			oTypes.SetValue(GetType(String), 0)
			oTypes.SetValue(GetType(String), 1)
			oTypes.SetValue(GetType(Boolean), 2)
			oTypes.SetValue(GetType(String).MakeByRefType, 3)

			Dim oMet As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("Init", oTypes)
			Dim oParams(oMet.GetParameters().Length - 1) As Object

			oParams(0) = sAppPath
			oParams(1) = sLoginInfo
			oParams(2) = bEigeneGrundDaten
			oParams(3) = sParam

			Dim oRet As Object = oMet.Invoke(oBnnetBedarf2, oParams)
			sParam = CType(oParams(3), String)
			Init = DirectCast(oRet, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


    ''' <summary>
    ''' Invokes the target's parameterless Dispose without clearing oBnnetBedarf2; only the path
    ''' through DisposeBnnetBedarf2 also drops the reference. With no target, the thrown exception
    ''' is logged here and does not reach the caller.
    ''' </summary>
    Sub _Dispose()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Void Dispose()")

            If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

            ' Dim oTypes(-1) makes an empty Type array, so GetMethod selects the overload with no
            ' parameters, and oParams also ends up empty.
            Dim oTypes(-1) As Type

            Dim MyMethod As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("Dispose", oTypes)
            Dim oParams(MyMethod.GetParameters().Length - 1) As Object

            Dim MyValue As Object = MyMethod.Invoke(oBnnetBedarf2, oParams)
        Catch ex As Exception
            bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub


	''' <summary>
	''' Requires a prior successful Init; with no target, the exception below is logged and False is
	''' returned.
	''' </summary>
	Function ShowBedarfsmeldung(ByRef sParam As String) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean ShowBedarfsmeldung(System.String ByRef)")

			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oTypes(0) As Type
			oTypes.SetValue(GetType(String).MakeByRefType, 0)

			Dim MyMethod As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("ShowBedarfsmeldung", oTypes)
			Dim oParams(MyMethod.GetParameters().Length - 1) As Object

			oParams(0) = sParam

			Dim MyValue As Object = MyMethod.Invoke(oBnnetBedarf2, oParams)
			' Reads the possibly changed string back from the argument array after Invoke.
			sParam = CType(oParams(0), String)
			ShowBedarfsmeldung = DirectCast(MyValue, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


	''' <summary>
	''' Passes the display settings and the defaults for a new entry to the target's three-parameter
	''' ShowBedarfsmeldung; sParam is copied back from index 2.
	''' </summary>
	Function ShowBedarfsmeldung(ByVal oInitBedarfAnzeige As clsInitBedarfAnzeige, ByVal oBedarfNeuanlageDefaultBelegung As clsBedarfNeuanlageDefaultBelegung, ByRef sParam As String) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean ShowBedarfsmeldung(ALVEDOR.Journale.bnNETBedarfSrv.clsInitBedarfAnzeige, ALVEDOR.Journale.bnNETBedarfSrv.clsBedarfNeuanlageDefaultBelegung, System.String ByRef)")

			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oTypes(2) As Type
			oTypes.SetValue(GetType(clsInitBedarfAnzeige), 0)
			oTypes.SetValue(GetType(clsBedarfNeuanlageDefaultBelegung), 1)
			oTypes.SetValue(GetType(String).MakeByRefType, 2)

			Dim MyMethod As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("ShowBedarfsmeldung", oTypes)
			Dim oParams(MyMethod.GetParameters().Length - 1) As Object

			oParams(0) = oInitBedarfAnzeige
			oParams(1) = oBedarfNeuanlageDefaultBelegung
			oParams(2) = sParam

			Dim MyValue As Object = MyMethod.Invoke(oBnnetBedarf2, oParams)
			sParam = CType(oParams(2), String)
			ShowBedarfsmeldung = DirectCast(MyValue, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


	''' <summary>
	''' Forwards an EnuVorgangsart and two strings. The enum's Type must match the target's
	''' parameter type for GetMethod to find the method, and sParam comes back from index 3.
	''' </summary>
	Function ShowBedarfsmeldung(ByVal Vorgangsart As EnuVorgangsart, ByVal Vorgangsnummer As String, ByVal sWartanlagennummer As String, ByRef sParam As String) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean ShowBedarfsmeldung(ALVEDOR.Journale.bnNETBedarfSrv.EnuVorgangsart, System.String, System.String, System.String ByRef)")

			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oTypes(3) As Type
			oTypes.SetValue(GetType(EnuVorgangsart), 0)
			oTypes.SetValue(GetType(String), 1)
			oTypes.SetValue(GetType(String), 2)
			oTypes.SetValue(GetType(String).MakeByRefType, 3)

			Dim MyMethod As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("ShowBedarfsmeldung", oTypes)
			Dim oParams(MyMethod.GetParameters().Length - 1) As Object

			oParams(0) = Vorgangsart
			oParams(1) = Vorgangsnummer
			oParams(2) = sWartanlagennummer
			oParams(3) = sParam

			Dim MyValue As Object = MyMethod.Invoke(oBnnetBedarf2, oParams)
			sParam = CType(oParams(3), String)
			ShowBedarfsmeldung = DirectCast(MyValue, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


	''' <summary>
	''' Same argument layout as the matching ShowBedarfsmeldung overload, but looks up
	''' ShowBedarfsmeldungPOS on the target.
	''' </summary>
	Function ShowBedarfsmeldungPOS(ByVal Vorgangsart As EnuVorgangsart, ByVal Vorgangsnummer As String, ByVal sWartanlagennummer As String, ByRef sParam As String) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean ShowBedarfsmeldungPOS(ALVEDOR.Journale.bnNETBedarfSrv.EnuVorgangsart, System.String, System.String, System.String ByRef)")

			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oTypes(3) As Type
			oTypes.SetValue(GetType(EnuVorgangsart), 0)
			oTypes.SetValue(GetType(String), 1)
			oTypes.SetValue(GetType(String), 2)
			oTypes.SetValue(GetType(String).MakeByRefType, 3)

			Dim MyMethod As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("ShowBedarfsmeldungPOS", oTypes)
			Dim oParams(MyMethod.GetParameters().Length - 1) As Object

			oParams(0) = Vorgangsart
			oParams(1) = Vorgangsnummer
			oParams(2) = sWartanlagennummer
			oParams(3) = sParam

			Dim MyValue As Object = MyMethod.Invoke(oBnnetBedarf2, oParams)
			sParam = CType(oParams(3), String)
			ShowBedarfsmeldungPOS = DirectCast(MyValue, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


	''' <summary>
	''' Same argument layout as the three-parameter ShowBedarfsmeldung overload, but invokes
	''' ShowBedarfsmeldungPOS; sParam comes back from index 2.
	''' </summary>
	Function ShowBedarfsmeldungPOS(ByVal oInitBedarfAnzeige As clsInitBedarfAnzeige, ByVal oBedarfNeuanlageDefaultBelegung As clsBedarfNeuanlageDefaultBelegung, ByRef sParam As String) As Boolean
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", "Boolean ShowBedarfsmeldungPOS(ALVEDOR.Journale.bnNETBedarfSrv.clsInitBedarfAnzeige, ALVEDOR.Journale.bnNETBedarfSrv.clsBedarfNeuanlageDefaultBelegung, System.String ByRef)")

			If IsNothing(oBnnetBedarf2) Then Throw New Exception("Object BnnetBedarf2 Connector is nothing.")

			Dim oTypes(2) As Type
			oTypes.SetValue(GetType(clsInitBedarfAnzeige), 0)
			oTypes.SetValue(GetType(clsBedarfNeuanlageDefaultBelegung), 1)
			oTypes.SetValue(GetType(String).MakeByRefType, 2)

			Dim MyMethod As Reflection.MethodInfo = oTypeBnnetBedarf2.GetMethod("ShowBedarfsmeldungPOS", oTypes)
			Dim oParams(MyMethod.GetParameters().Length - 1) As Object

			oParams(0) = oInitBedarfAnzeige
			oParams(1) = oBedarfNeuanlageDefaultBelegung
			oParams(2) = sParam

			Dim MyValue As Object = MyMethod.Invoke(oBnnetBedarf2, oParams)
			sParam = CType(oParams(2), String)
			ShowBedarfsmeldungPOS = DirectCast(MyValue, Boolean)
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarf2 Connector", "", System.Windows.Forms.MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Function


	' Implementierung.....................................................................................................
	Sub Dispose() Implements IDisposable.Dispose
		Try
			' DisposeBnnetBedarf2 clears the target after disposing it, so a second Dispose call
			' finds nothing to dispose and returns.
			DisposeBnnetBedarf2()
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", System.Windows.Forms.MessageBoxIcon.Hand)
		End Try
	End Sub


	''' <summary>
	''' Hold the last values passed to InitErrorLog.
	''' </summary>
	Private mAppPath As String
	Private mLoginInfo As String
	Private mEigeneGrdDaten As Boolean

	''' <summary>
	''' Stores the values and initialises the shared error log. It returns True in every case, so
	''' initBnnetBedarf2 fails only through initObject or an exception.
	''' </summary>
	Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
		mAppPath = sAppPath
		mLoginInfo = sLoginInfo
		mEigeneGrdDaten = bEigeneGrdDaten

		bn.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
		Return True
	End Function

	'Klassenvariablen ....................................................
	Private mParam As String

	'CLI .............................................................................
	Private Function initBnnetBedarf2(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
		' Saves the current cursor and restores it in Finally, so the wait cursor set by the
		' calling Init stays until that Init resets it.
		Dim CurStatus As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		Try
			If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
				' Init Objekt
				Return initObject()
			End If

			Return False
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnnetBedarf2.", "", System.Windows.Forms.MessageBoxIcon.Hand)

			Return False
		Finally
			System.Windows.Forms.Cursor.Current = CurStatus
		End Try
	End Function


	''' <summary>
	''' Creates the target object only once per wrapper, and later Init calls reuse it. The optional
	''' array is passed as constructor arguments; initBnnetBedarf2 calls it without one, so the
	''' parameterless constructor is used.
	''' </summary>
	Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
		If Not IsNothing(oBnnetBedarf2) Then Return True

		Try
			If IsNothing(oTypeArraySubClass) Then
				' Instanz erzeugen
				oBnnetBedarf2 = assmBnnetBedarf2.CreateInstance("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2")
			Else
				' ignoreCase is False and no binder, culture or activation attributes are given,
				' so only the argument array selects the constructor.
				oBnnetBedarf2 = assmBnnetBedarf2.CreateInstance("ALVEDOR.Journale.Bedarfsmeldung2.clsbnnetBedarf2", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
			End If
			Return True
		Catch ex As Exception
			bn.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnnetBedarf2-init.", "", System.Windows.Forms.MessageBoxIcon.Hand)

			Return False
		End Try
	End Function


	Private Sub DisposeBnnetBedarf2()
		If IsNothing(oBnnetBedarf2) Then Exit Sub

		_Dispose()
		' Clearing the reference makes a later Dispose exit early and makes the forwarding calls
		' fail until an Init creates a new target.
		oBnnetBedarf2 = Nothing
	End Sub

End Class
End Namespace
