' Wraps a class loaded at runtime from bnNETAdress.dll, found in the directory given by
' clsConnectorBasis.getBinPath, so callers use typed methods and events while every call is made
' by reflection. The assembly is cached in a shared field, the type is cached per instance, and
' the target object comes from a constructor or from Init; when initObject creates it, its eleven
' events are hooked to private translator subs that re-raise them on this class. Each wrapper
' method looks up the target overload by its exact parameter types, invokes it and casts the
' result, sending any failure to ErrorLog and returning False or Nothing instead. Dispose unhooks
' the events, calls the target's SchliesseProgramm and drops the reference.
Imports System.Reflection
Imports ALVEDOR.Basics.bnNETBasis.clsBnNETError
Imports ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

#Const WithBasicsDll = True 'Niemals löschen - Da von bnNETConnect eine neue Version generiert wird!!! - Muss auf true stehen.
#Const ManagerDll = True 'Niemals löschen - Da von bnNETConnect eine neue Version generiert wird!!! - Muss auf true stehen.

Namespace Adressverwaltung.bnNETAdress

''' <summary>
''' Each wrapper method and event names a counterpart of the target class by string, so a rename on
''' either side only shows up when the call is made, and then as a logged error with a False or
''' Nothing result, not as a thrown exception.
''' </summary>
Public Class clsBnNETAdress
	Implements IDisposable

#Region "Const private variables"
#End Region
#Region "Shared private variables"
	''' <summary>
	''' Shared by every instance of this wrapper, so bnNETAdress.dll is loaded at most once per
	''' application domain once a load has succeeded.
	''' </summary>
	Private Shared _assmBnNETAdress As System.Reflection.Assembly
#End Region

#Region "Public variables"
	''' <summary>
	''' The late-bound target instance. It is Nothing until a constructor or Init creates it, and
	''' again after Dispose. Each wrapper method checks it first and fails without calling anything
	''' while it is Nothing.
	''' </summary>
	Public oBnNETAdress As Object = Nothing
#End Region
#Region "Non-Shared private variables"
	''' <summary>
	''' Cached per instance, unlike the assembly, and filled on first access to oTypeBnNETAdress.
	''' </summary>
	Private _oTypeBnNETAdress As Type
	''' <summary>
	''' These three keep the settings last passed to InitErrorLog.
	''' </summary>
	Private mAppPath As String
	Private mLoginInfo As String
	Private mEigeneGrdDaten As Boolean
	Private mParam As String

#End Region
#Region "Shared readonly property"
	''' <summary>
	''' Loads the assembly lazily. A failed load leaves the shared field at Nothing, so the next
	''' access tries LoadFrom again instead of keeping the failure.
	''' </summary>
	Private ReadOnly Property assmBnNETAdress() As System.Reflection.Assembly
		Get
			Try
				If _assmBnNETAdress Is Nothing Then
					' The file name is appended with plain string concatenation, so the path
					' returned by getBinPath must already end with a directory separator.
					Dim sName As String = clsConnectorBasis.getBinPath() + "bnNETAdress.dll"
					_assmBnNETAdress = System.Reflection.Assembly.LoadFrom(sName)
				End If
				Return _assmBnNETAdress
			Catch ex As Exception
				ErrorLog(ex, "Fehler beim Laden der Assembly BnNETAdress im Connector", "", MessageBoxIcon.Hand)
				' A caller that uses this Nothing directly, such as oTypeBnNETAdress calling
				' GetType on it, gets a NullReferenceException that its own Catch logs a second
				' time.
				Return Nothing
			End Try
		End Get
	End Property
#End Region
#Region "Non-shared readonly Property"
	''' <summary>
	''' Resolves the target type by full name inside the loaded assembly. It returns Nothing when
	''' the assembly could not be loaded or the name is not found, and then it tries again on the
	''' next access.
	''' </summary>
	Private ReadOnly Property oTypeBnNETAdress() As System.Type
		Get
			Try
				If _oTypeBnNETAdress Is Nothing Then
					' Assembly.GetType returns Nothing for an unknown name without throwing, so
					' that case is not logged here; it surfaces at the caller's next member access
					' on the returned Nothing.
					_oTypeBnNETAdress = assmBnNETAdress.GetType("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress")
				End If
				Return _oTypeBnNETAdress
			Catch ex As Exception
				ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
				Return Nothing
			End Try
		End Get
	End Property
#End Region

#Region "Public Events from class"
	''' <summary>
	''' These events are re-raised from the target object by the private translator subs below. Each
	''' event with the Int suffix carries its kind as a plain Integer, while its partner uses one of
	''' the enums at the end of this class.
	''' </summary>
	Public Event AdrClosed()
	Public Event AdrÜbernahme(ByVal sAdrNrGes As String)
	Public Event KonditionsNrChanged(ByVal nKonditionsNr As Integer)
	Public Event Wartung(ByVal sAnlagenNr As String, ByVal nWartungsAdrType As enuWartungsAdrType)
	Public Event WartungInt(ByVal sAnlagenNr As String, ByVal nWartungsAdrType As Integer)
	Public Event AuftragOeffnen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt)
	Public Event AuftragOeffnenInt(ByVal sVorgangsNr As String, ByVal nVorgangsArt As Integer)
	Public Event AuftragUebernehmen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt)
	Public Event AuftragUebernehmenInt(ByVal sVorgangsNr As String, ByVal nVorgangsArt As Integer)
	Public Event NeuerVorgang(ByVal nVorgangsArt As enuVorgangsArt, ByVal oAdresse As Adresse)
	Public Event NeuerVorgangInt(ByVal nVorgangsArt As Integer, ByVal oAdresse As Adresse)
#End Region

	''' <summary>
	''' Leaves oBnNETAdress at Nothing. Init must run before any other wrapper method, or each of
	''' them fails its null check and returns False or Nothing.
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Creates the target through its six-argument constructor. If anything fails, the error is
	''' logged, oBnNETAdress stays Nothing and the constructor still returns normally, so callers
	''' cannot tell from construction alone whether it worked.
	''' </summary>
	Public Sub New(ByVal AppPath As String, ByVal sLoginInfo As String _
								 , ByVal bBenutztEigeneGrdDaten As Boolean, ByVal bDemoVersion As Boolean _
								 , ByVal LizenzOrt As String, ByVal FibuFreigeschaltet As Boolean)
		' The previous cursor is saved and restored in Finally. Most wrapper methods instead reset
		' the cursor to Cursors.Default.
		Dim oOldCursor As Cursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor
		Try
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Void new(System.String, System.String, Boolean, Boolean, System.String, Boolean)")
			'create object - user parameters
			Dim oConstructor As System.Reflection.ConstructorInfo
			Dim o() As System.Type

			' Runs before the constructor lookup, so the error-log settings are stored before any
			' later step can fail and log.
			InitErrorLog(AppPath, sLoginInfo, bBenutztEigeneGrdDaten)

			' ReDim o(5) gives six slots, 0 to 5. Their order (String, String, Boolean, Boolean,
			' String, Boolean) must match the target constructor exactly, or GetConstructor finds
			' no match.
			ReDim o(5)
			o.SetValue(Type.GetType("System.String"), 0)
			o.SetValue(Type.GetType("System.String"), 1)
			o.SetValue(Type.GetType("System.Boolean"), 2)
			o.SetValue(Type.GetType("System.Boolean"), 3)
			o.SetValue(Type.GetType("System.String"), 4)
			o.SetValue(Type.GetType("System.Boolean"), 5)
			' GetConstructor returns Nothing when no public instance constructor has these exact
			' types. The next line then throws NullReferenceException and the target is never
			' created.
			oConstructor = oTypeBnNETAdress.GetConstructor(o)
			' The argument array is sized from the constructor's parameter count: six parameters
			' give Length 6, so the array is declared up to index 5.
			Dim oParams(oConstructor.GetParameters().Length - 1) As Object

			oParams.SetValue(AppPath, 0)
			oParams.SetValue(sLoginInfo, 1)
			oParams.SetValue(bBenutztEigeneGrdDaten, 2)
			oParams.SetValue(bDemoVersion, 3)
			oParams.SetValue(LizenzOrt, 4)
			oParams.SetValue(FibuFreigeschaltet, 5)
			' The constructor info is used only to size this array. The instance itself is created
			' inside initObject, which passes the six values to Assembly.CreateInstance.
			initObject(oParams)
		Catch ex As Exception
			ErrorLog(ex, "Fehler beim New", "", MessageBoxIcon.Hand)
		Finally
			Cursor.Current = oOldCursor
		End Try
	End Sub

	''' <summary>
	''' Wraps a target object that already exists instead of creating one. The object is stored even
	''' if the event hookup fails, so later wrapper calls still reach it.
	''' </summary>
	Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
		Try
			Me.oBnNETAdress = oObject
			' Reading the property resolves and caches the target type, or logs the failure,
			' before the event hookup below runs.
			Dim k As Type = oTypeBnNETAdress
			' The hookup runs only for a non-Nothing object. It passes the object, its type, this
			' wrapper and the names of all eleven events declared above.
			If Not IsNothing(Me.oBnNETAdress) Then clsConnectorBasis.EreignisseVerbinden(Me.oBnNETAdress, oTypeBnNETAdress, Me, "AdrClosed", "AdrÜbernahme", "KonditionsNrChanged", "Wartung", "WartungInt", "AuftragOeffnen", "AuftragOeffnenInt", "AuftragUebernehmen", "AuftragUebernehmenInt", "NeuerVorgang", "NeuerVorgangInt")
		Catch ex As Exception
			ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
		End Try
	End Sub

#Region "Init der Komponente - nur anzuwenden für OleDB Komponente"
	''' <summary>
	''' Two steps in a fixed order: initBnNETAdress makes sure an instance exists, using the
	''' parameterless constructor if none was created yet, and then the target's own six-argument
	''' Init runs on that instance with the same values.
	''' </summary>
	Public Function Init(ByVal AppPath As String, ByVal sLoginInfo As String _
										, ByVal bBenutztEigeneGrdDaten As Boolean, ByVal bDemoVersion As Boolean _
										, ByVal LizenzOrt As String, ByVal FibuFreigeschaltet As Boolean) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean Init(System.String, System.String, Boolean, Boolean, System.String, Boolean)")
			' If the instance already exists, for example from the six-argument constructor,
			' initObject returns True at once and only the target's Init call follows.
			If Not initBnNETAdress(AppPath, sLoginInfo, bBenutztEigeneGrdDaten) Then Return False
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(5)
			oParams2.SetValue(Type.GetType("System.String"), 0)
			oParams2.SetValue(Type.GetType("System.String"), 1)
			oParams2.SetValue(Type.GetType("System.Boolean"), 2)
			oParams2.SetValue(Type.GetType("System.Boolean"), 3)
			oParams2.SetValue(Type.GetType("System.String"), 4)
			oParams2.SetValue(Type.GetType("System.Boolean"), 5)
			' GetMethod with a Type array matches only a public method whose parameter types are
			' exactly these, in this order. With no match it returns Nothing, and the next line
			' throws.
			oMethode = oTypeBnNETAdress.GetMethod("Init", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(AppPath, 0)
			oParams.SetValue(sLoginInfo, 1)
			oParams.SetValue(bBenutztEigeneGrdDaten, 2)
			oParams.SetValue(bDemoVersion, 3)
			oParams.SetValue(LizenzOrt, 4)
			oParams.SetValue(FibuFreigeschaltet, 5)
			' An exception thrown inside the target method reaches the Catch below wrapped in a
			' TargetInvocationException, so the logged exception is the wrapper and the original
			' is its InnerException.
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			' DirectCast unboxes the returned Object. It needs an actual Boolean, or the cast
			' throws and the Catch returns False.
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			' The cursor is reset to Default rather than to the cursor that was active before the
			' call.
			Cursor.Current = Cursors.Default
		End Try
	End Function
#End Region

	''' <summary>
	''' Each AdressVerwaltung overload below differs only in the Type array it builds. That array
	''' alone picks the target overload, so a Boolean and a String in swapped positions reach a
	''' different method or none.
	''' </summary>
	Public Function AdressVerwaltung(ByVal bModal As Boolean) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean AdressVerwaltung(Boolean)")

			' This check runs before any reflection. Without an instance, the exception goes
			' straight to the Catch, is logged, and the method returns False.
			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			' ReDim oParams2(0) makes a one-element array, so only the target overload that takes
			' a single Boolean matches.
			ReDim oParams2(0)
			oParams2.SetValue(Type.GetType("System.Boolean"), 0)
			oMethode = oTypeBnNETAdress.GetMethod("AdressVerwaltung", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(bModal, 0)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Selects the target overload that takes (Boolean, String).
	''' </summary>
	Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean AdressVerwaltung(Boolean, System.String)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(1)
			oParams2.SetValue(Type.GetType("System.Boolean"), 0)
			oParams2.SetValue(Type.GetType("System.String"), 1)
			oMethode = oTypeBnNETAdress.GetMethod("AdressVerwaltung", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(bModal, 0)
			oParams.SetValue(sAdressen, 1)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Selects (Boolean, String, Boolean). Its Type array is the same as the one built by
	''' AdressVerwaltungImport, but the two methods look up different names.
	''' </summary>
	Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean AdressVerwaltung(Boolean, System.String, Boolean)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(2)
			oParams2.SetValue(Type.GetType("System.Boolean"), 0)
			oParams2.SetValue(Type.GetType("System.String"), 1)
			oParams2.SetValue(Type.GetType("System.Boolean"), 2)
			oMethode = oTypeBnNETAdress.GetMethod("AdressVerwaltung", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(bModal, 0)
			oParams.SetValue(sAdressen, 1)
			oParams.SetValue(bÜbernahme, 2)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Selects (Boolean, String, Boolean, Boolean), the longest of the String-carrying overloads.
	''' </summary>
	Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean, ByVal bTerminAnzeige As Boolean) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean AdressVerwaltung(Boolean, System.String, Boolean, Boolean)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(3)
			oParams2.SetValue(Type.GetType("System.Boolean"), 0)
			oParams2.SetValue(Type.GetType("System.String"), 1)
			oParams2.SetValue(Type.GetType("System.Boolean"), 2)
			oParams2.SetValue(Type.GetType("System.Boolean"), 3)
			oMethode = oTypeBnNETAdress.GetMethod("AdressVerwaltung", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(bModal, 0)
			oParams.SetValue(sAdressen, 1)
			oParams.SetValue(bÜbernahme, 2)
			oParams.SetValue(bTerminAnzeige, 3)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Selects (Boolean, Boolean). It is told apart from the (Boolean, String) overload only by the
	''' type in the second slot.
	''' </summary>
	Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean AdressVerwaltung(Boolean, Boolean)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(1)
			oParams2.SetValue(Type.GetType("System.Boolean"), 0)
			oParams2.SetValue(Type.GetType("System.Boolean"), 1)
			oMethode = oTypeBnNETAdress.GetMethod("AdressVerwaltung", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(bModal, 0)
			oParams.SetValue(bÜbernahme, 1)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Selects (Boolean, Boolean, Boolean), which is three Booleans with no String.
	''' </summary>
	Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean, ByVal bTerminAnzeige As Boolean) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean AdressVerwaltung(Boolean, Boolean, Boolean)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(2)
			oParams2.SetValue(Type.GetType("System.Boolean"), 0)
			oParams2.SetValue(Type.GetType("System.Boolean"), 1)
			oParams2.SetValue(Type.GetType("System.Boolean"), 2)
			oMethode = oTypeBnNETAdress.GetMethod("AdressVerwaltung", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(bModal, 0)
			oParams.SetValue(bÜbernahme, 1)
			oParams.SetValue(bTerminAnzeige, 2)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Selects (Boolean, Boolean, Boolean, String). It has four parameters like the overload at
	''' 251, but the String sits last instead of second.
	''' </summary>
	Public Function AdressVerwaltung(ByVal bModal As Boolean, ByVal bÜbernahme As Boolean, ByVal bAufragsAufruf As Boolean, ByVal sParam As String) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean AdressVerwaltung(Boolean, Boolean, Boolean, System.String)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(3)
			oParams2.SetValue(Type.GetType("System.Boolean"), 0)
			oParams2.SetValue(Type.GetType("System.Boolean"), 1)
			oParams2.SetValue(Type.GetType("System.Boolean"), 2)
			oParams2.SetValue(Type.GetType("System.String"), 3)
			oMethode = oTypeBnNETAdress.GetMethod("AdressVerwaltung", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(bModal, 0)
			oParams.SetValue(bÜbernahme, 1)
			oParams.SetValue(bAufragsAufruf, 2)
			oParams.SetValue(sParam, 3)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Returns the Adresse object built by the target method, or Nothing on any failure, so callers
	''' must check for Nothing before they use the result.
	''' </summary>
	Public Function AdressUebernahme(ByVal sAdressen As String) As Adresse
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse AdressUebernahme(System.String)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(0)
			oParams2.SetValue(Type.GetType("System.String"), 0)
			oMethode = oTypeBnNETAdress.GetMethod("AdressUebernahme", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(sAdressen, 0)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			' DirectCast succeeds only if the returned object is an Adresse or a type derived from
			' it. Any other type throws InvalidCastException, which is logged, and the method
			' returns Nothing.
			Return DirectCast(oResult, Adresse)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return Nothing
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Uses the same argument pattern as AdressVerwaltung(Boolean, String, Boolean) but calls the
	''' target's AdressVerwaltungImport method.
	''' </summary>
	Public Function AdressVerwaltungImport(ByVal bModal As Boolean, ByVal sAdressen As String, ByVal bÜbernahme As Boolean) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean AdressVerwaltungImport(Boolean, System.String, Boolean)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(2)
			oParams2.SetValue(Type.GetType("System.Boolean"), 0)
			oParams2.SetValue(Type.GetType("System.String"), 1)
			oParams2.SetValue(Type.GetType("System.Boolean"), 2)
			oMethode = oTypeBnNETAdress.GetMethod("AdressVerwaltungImport", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(bModal, 0)
			oParams.SetValue(sAdressen, 1)
			oParams.SetValue(bÜbernahme, 2)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' The parameterless ShowKonditionen overload. It is chosen by an empty Type array, so it
	''' cannot match the Int32 overload below.
	''' </summary>
	Public Function ShowKonditionen() As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean ShowKonditionen()")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			' ReDim with upper bound -1 creates a zero-length array. GetMethod then matches only a
			' parameterless ShowKonditionen.
			ReDim oParams2(-1)
			oMethode = oTypeBnNETAdress.GetMethod("ShowKonditionen", oParams2)
			' With zero parameters, Length - 1 is -1, which again gives an empty argument array,
			' as Invoke expects for a parameterless method.
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' The Type array holds System.Int32, so the matching target overload must take a 32-bit
	''' Integer, the same type as nKonditionsNr.
	''' </summary>
	Public Function ShowKonditionen(ByVal nKonditionsNr As Integer) As Boolean
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "Boolean ShowKonditionen(Int32)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(0)
			oParams2.SetValue(Type.GetType("System.Int32"), 0)
			oMethode = oTypeBnNETAdress.GetMethod("ShowKonditionen", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(nKonditionsNr, 0)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, Boolean)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return False
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' The target's parameterless GetDate overload, selected by an empty Type array.
	''' </summary>
	Public Function GetDate() As String
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "System.String GetDate()")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(-1)
			oMethode = oTypeBnNETAdress.GetMethod("GetDate", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, String)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			' Failure gives Nothing here, not an empty string, so callers that compare the result
			' as text must handle Nothing.
			Return Nothing
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Selects the target's GetDate overload that takes a DateTime. The value is boxed into the
	''' argument array and passed unchanged.
	''' </summary>
	Public Function GetDate(ByVal dtInitDate As DateTime) As String
		Try
			Cursor.Current = Cursors.WaitCursor
			clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "System.String GetDate(System.DateTime)")

			If IsNothing(Me.oBnNETAdress) Then Throw New Exception("Object BnNETAdress Connector is nothing.")
			Dim oMethode As System.Reflection.MethodInfo
			Dim oParams() As Object, oParams2() As System.Type
			Dim oResult As Object

			ReDim oParams2(0)
			oParams2.SetValue(Type.GetType("System.DateTime"), 0)
			oMethode = oTypeBnNETAdress.GetMethod("GetDate", oParams2)
			ReDim oParams(oMethode.GetParameters().Length - 1)

			oParams.SetValue(dtInitDate, 0)
			oResult = oMethode.Invoke(Me.oBnNETAdress, oParams)
			Return DirectCast(oResult, String)
		Catch ex As Exception
			ErrorLog(ex, "Fehler im BnNETAdress Connector", "", MessageBoxIcon.Hand)
			Return Nothing
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

#Region "Translator from BnNETAdress: Event to Connector: Event"
	''' <summary>
	''' The translator subs are found by name through Delegate.CreateDelegate in initObject and
	''' DisposeBnNETAdress. Renaming one breaks the hookup at runtime, and each signature must fit
	''' the delegate type of the matching target event.
	''' </summary>
	Private Sub _AdrClosed()
		' The event is raised before logging, and the handlers run synchronously. The log entry is
		' therefore written after every subscriber returns, and it is skipped if a subscriber
		' throws, because the exception then goes back to wherever the target raised its event.
		RaiseEvent AdrClosed()
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "AdrClosedEventHandler AdrClosed")
	End Sub
	Private Sub _AdrÜbernahme(ByVal sAdrNrGes As String)
		RaiseEvent AdrÜbernahme(sAdrNrGes)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "AdrÜbernahmeEventHandler AdrÜbernahme")
	End Sub
	Private Sub _KonditionsNrChanged(ByVal nKonditionsNr As Integer)
		RaiseEvent KonditionsNrChanged(nKonditionsNr)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "KonditionsNrChangedEventHandler KonditionsNrChanged")
	End Sub
	Private Sub _Wartung(ByVal sAnlagenNr As String, ByVal nWartungsAdrType As enuWartungsAdrType)
		RaiseEvent Wartung(sAnlagenNr, nWartungsAdrType)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "WartungEventHandler Wartung")
	End Sub
	Private Sub _WartungInt(ByVal sAnlagenNr As String, ByVal nWartungsAdrType As Integer)
		RaiseEvent WartungInt(sAnlagenNr, nWartungsAdrType)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "WartungIntEventHandler WartungInt")
	End Sub
	Private Sub _AuftragOeffnen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt)
		RaiseEvent AuftragOeffnen(sVorgangsNr, nVorgangsArt)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "AuftragOeffnenEventHandler AuftragOeffnen")
	End Sub
	Private Sub _AuftragOeffnenInt(ByVal sVorgangsNr As String, ByVal nVorgangsArt As Integer)
		RaiseEvent AuftragOeffnenInt(sVorgangsNr, nVorgangsArt)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "AuftragOeffnenIntEventHandler AuftragOeffnenInt")
	End Sub
	Private Sub _AuftragUebernehmen(ByVal sVorgangsNr As String, ByVal nVorgangsArt As enuVorgangsArt)
		RaiseEvent AuftragUebernehmen(sVorgangsNr, nVorgangsArt)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "AuftragUebernehmenEventHandler AuftragUebernehmen")
	End Sub
	Private Sub _AuftragUebernehmenInt(ByVal sVorgangsNr As String, ByVal nVorgangsArt As Integer)
		RaiseEvent AuftragUebernehmenInt(sVorgangsNr, nVorgangsArt)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "AuftragUebernehmenIntEventHandler AuftragUebernehmenInt")
	End Sub
	Private Sub _NeuerVorgang(ByVal nVorgangsArt As enuVorgangsArt, ByVal oAdresse As Adresse)
		RaiseEvent NeuerVorgang(nVorgangsArt, oAdresse)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "NeuerVorgangEventHandler NeuerVorgang")
	End Sub
	Private Sub _NeuerVorgangInt(ByVal nVorgangsArt As Integer, ByVal oAdresse As Adresse)
		RaiseEvent NeuerVorgangInt(nVorgangsArt, oAdresse)
		clsConnectorBasis.LogFunction("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", "NeuerVorgangIntEventHandler NeuerVorgangInt")
	End Sub

#End Region

	''' <summary>
	''' Any exception from the unhooking is logged here instead of escaping Dispose.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Try
			DisposeBnNETAdress()

		Catch ex As Exception
			ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
		End Try
	End Sub

#Region "Init der Komponente - nur anzuwenden für OleDB Komponente"
	''' <summary>
	''' Stores the three settings in the instance fields and passes them on to
	''' clsBnNETErrorLog.Init. Any exception from that call goes to the caller, because this
	''' function has no Catch.
	''' </summary>
	Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
		mAppPath = sAppPath
		mLoginInfo = sLoginInfo
		mEigeneGrdDaten = bEigeneGrdDaten
		ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
		' Returns True in every case that reaches this line, so the False branch in
		' initBnNETAdress runs only if this function throws.
		Return True
	End Function

	''' <summary>
	''' Used by Init. It creates the instance with the parameterless constructor and restores the
	''' caller's cursor afterwards, so the WaitCursor set by Init stays until Init's own Finally.
	''' </summary>
	Private Function initBnNETAdress(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
		Dim oldCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		Try
			If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
				' initObject is called without arguments here, so an instance created on this path
				' comes from the target's parameterless constructor.
				Return initObject()
			Else
				Return False
			End If
		Catch ex As Exception
			ErrorLog(ex, "Fehler in  initBnNETAdress.", "", MessageBoxIcon.Hand)
			Return False
		Finally
			System.Windows.Forms.Cursor.Current = oldCursor
		End Try
	End Function
#End Region

	'------------------------------------------------------------------------------------------------------------
	Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean 'Erstellt ein neues Object - falls noch kein Objekt erstellt wurde.
		' Returns True at once when an instance already exists. This keeps a second Init from
		' replacing the object and from hooking its events twice.
		If Not IsNothing(Me.oBnNETAdress) Then Return True
		Try
			' Without arguments CreateInstance uses the target's parameterless constructor.
			' Otherwise the overload below passes the array as constructor arguments, and the
			' target's constructor is then chosen from their types.
			If oTypeArraySubClass Is Nothing Then
				Me.oBnNETAdress = assmBnNETAdress.CreateInstance("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress")
			Else
				Me.oBnNETAdress = assmBnNETAdress.CreateInstance("ALVEDOR.Adressverwaltung.bnNETAdress.clsBnNETAdress", False, System.Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
			End If

#Region "Wire up Events: Connector to BnNETAdresse"
			' If any step of this wiring throws, oBnNETAdress is cleared in the Catch, so a later
			' initObject call creates and wires a fresh instance.
			Dim oEvent As System.Reflection.EventInfo
			Dim oD As [Delegate]

			oEvent = oTypeBnNETAdress.GetEvent("AdrClosed")
			' CreateDelegate binds to a private method of this object by name. If the method is
			' missing or its signature does not fit oEvent.EventHandlerType, it throws and the
			' Catch below runs.
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AdrClosed")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("AdrÜbernahme")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AdrÜbernahme")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("KonditionsNrChanged")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_KonditionsNrChanged")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("Wartung")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Wartung")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("WartungInt")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_WartungInt")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("AuftragOeffnen")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AuftragOeffnen")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("AuftragOeffnenInt")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AuftragOeffnenInt")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("AuftragUebernehmen")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AuftragUebernehmen")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("AuftragUebernehmenInt")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AuftragUebernehmenInt")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("NeuerVorgang")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_NeuerVorgang")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
			oEvent = oTypeBnNETAdress.GetEvent("NeuerVorgangInt")
			oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_NeuerVorgangInt")
			oEvent.AddEventHandler(Me.oBnNETAdress, oD)
#End Region
			' True here means the instance was created and all eleven events were hooked.
			Return True
		Catch ex As Exception
			ErrorLog(ex, "Fehler in der BnNETAdress-init.", "", MessageBoxIcon.Hand)
			' Clearing the reference keeps the null checks in the wrapper methods working. Any
			' handlers already added to the discarded object remain attached to it.
			Me.oBnNETAdress = Nothing
			Return False
		End Try
	End Function

	''' <summary>
	''' Undoes initObject in reverse: it removes the handlers, then calls SchliesseProgramm, then
	''' clears the reference. It returns at once when there is no instance, so calling Dispose twice
	''' is harmless.
	''' </summary>
	Private Sub DisposeBnNETAdress()
		If IsNothing(Me.oBnNETAdress) Then Exit Sub
		Dim oEvent As System.Reflection.EventInfo
		Dim oD As [Delegate]
		' These removals are outside the local Try. An exception here goes to Dispose, which logs
		' it, and the SchliesseProgramm call and the clearing of oBnNETAdress are then skipped.
		oEvent = oTypeBnNETAdress.GetEvent("AdrClosed")
		' A new delegate works for removal because delegates compare equal when they have the same
		' target object and method, so it matches the one added in initObject.
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AdrClosed")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("AdrÜbernahme")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AdrÜbernahme")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("KonditionsNrChanged")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_KonditionsNrChanged")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("Wartung")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Wartung")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("WartungInt")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_WartungInt")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("AuftragOeffnen")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AuftragOeffnen")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("AuftragOeffnenInt")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AuftragOeffnenInt")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("AuftragUebernehmen")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AuftragUebernehmen")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("AuftragUebernehmenInt")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_AuftragUebernehmenInt")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("NeuerVorgang")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_NeuerVorgang")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)
		oEvent = oTypeBnNETAdress.GetEvent("NeuerVorgangInt")
		oD = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_NeuerVorgangInt")
		oEvent.RemoveEventHandler(Me.oBnNETAdress, oD)

		Try
			'Hauptform schliessen, falls noch vorhanden ist:
			Dim oMethode As System.Reflection.MethodInfo = oTypeBnNETAdress.GetMethod("SchliesseProgramm")
			' GetMethod by name alone finds the public method SchliesseProgramm, and Invoke passes
			' Nothing as the argument list because that method takes no parameters.
			oMethode.Invoke(Me.oBnNETAdress, Nothing)
		Catch ex As Exception
			'When Shut Down of prog, BnNETAdress is already unloaded - and this generates an exception. Don't do anything here.
		End Try

		' After this, wrapper calls fail their null check, and a later Init creates and hooks a
		' new instance.
		Me.oBnNETAdress = Nothing
	End Sub

	''' <summary>
	''' Backed by Integer, so for example CInt(enuVorgangsArt.Wartung) is 3. This is the value the
	''' Integer-typed Vorgang events would carry for the same kind.
	''' </summary>
	Public Enum enuVorgangsArt As Integer
		None = 0
		Projekt = 1
		Regie = 2
		Wartung = 3
	End Enum

	''' <summary>
	''' Backed by Integer from 0 to 6. For example CInt(enuWartungsAdrType.MieterAdr) is 2, the
	''' value the WartungInt event would carry for the same kind.
	''' </summary>
	Public Enum enuWartungsAdrType As Integer
		AnlagenAdr = 0
		EigentuemerAdr = 1
		MieterAdr = 2
		HausverwalterAdr = 3
		HausmeisterAdr = 4
		PaechterAdr = 5
		RechnungsAdr = 6
	End Enum

End Class

End Namespace
