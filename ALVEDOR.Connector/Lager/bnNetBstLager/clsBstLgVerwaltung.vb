' Wraps a warehouse management class that lives in bnNetBstLager.dll, loaded at runtime from the
' bin path, and forwards every call to it through reflection. The assembly is cached in a shared
' field and the resolved Type per wrapper instance, and both are loaded lazily on first use. Each
' Init overload first sets up the shared error log and creates the wrapped instance if there is
' none, then calls the matching Init on it. The other calls require the wrapped instance to exist
' already and throw otherwise. All public calls set the wait cursor, log the call, catch and log
' every exception, return False or Nothing on failure, and reset the cursor to Default.
Imports ALVEDOR.Common.bnNETBasis

Namespace Lager.bnNetBstLager
	Public Class clsBstLgVerwaltung
		Implements IDisposable

		''' <summary>
		''' The wrapped instance from bnNetBstLager. It is Nothing until initObject or the wrapping
		''' constructor sets it, and it is cleared again by DisposeBstLgVerwaltung.
		''' </summary>
		Public oBstLgVerwaltung As Object

		''' <summary>
		''' Shared, so the DLL is loaded once and reused by every wrapper instance. If loading
		''' fails, the field stays Nothing and the next access tries again.
		''' </summary>
		Private Shared _assmBstLgVerwaltung As Reflection.Assembly
		Private ReadOnly Property assmBstLgVerwaltung() As Reflection.Assembly
			Get
				Try
					If _assmBstLgVerwaltung Is Nothing Then
						Dim sAppPath As String

						' The file name is appended directly, so getBinPath must return a path
						' that ends with a separator.
						sAppPath = clsConnectorBasis.getBinPath() & "bnNetBstLager.dll"

						_assmBstLgVerwaltung = Reflection.Assembly.LoadFrom(sAppPath)
					End If

					Return _assmBstLgVerwaltung

				Catch ex As Exception
					Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BstLgVerwaltung im Connector", "", MessageBoxIcon.Error)
					' A Nothing result makes the GetType call in oTypeBstLgVerwaltung throw, so
					' one load failure is logged at more than one level.
					Return Nothing
				End Try
			End Get
		End Property

		''' <summary>
		''' Cached per wrapper instance, not shared. If Assembly.GetType finds no type of that full
		''' name, it returns Nothing, the cache stays empty, and the lookup is repeated on the next
		''' access.
		''' </summary>
		Private _oTypeBstLgVerwaltung As System.Type
		Private ReadOnly Property oTypeBstLgVerwaltung() As System.Type
			Get
				Try
					If _oTypeBstLgVerwaltung Is Nothing Then _oTypeBstLgVerwaltung = assmBstLgVerwaltung.GetType("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung")
					Return _oTypeBstLgVerwaltung

				Catch ex As Exception
					Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
					Return Nothing
				End Try
			End Get
		End Property

		Public Sub New()
			oBstLgVerwaltung = Nothing
		End Sub
		''' <summary>
		''' Wraps an object that was created elsewhere instead of creating one. The enumDummy
		''' argument only tells this overload apart from others.
		''' </summary>
		Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
			oBstLgVerwaltung = Nothing
			Try
				oBstLgVerwaltung = oObject
				' Reading the property forces the assembly load and type lookup now, so those
				' failures are logged when the wrapper is built.
				Dim oDummy As Type = oTypeBstLgVerwaltung

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
			End Try
		End Sub

		''' <summary>
		''' Zeigt das Lagerverwaltungs Fenster an und Positioniert den Datensatz
		''' </summary>
		''' <param name="bModal">Das Fenster als Dialog anzeigen</param>
		''' <param name="sUebergabeProjNr">ProjektNr oder Artikelnummer</param>
		''' <param name="sUebergabeProjArt">Projektart A = Aniost oder B = BstProj
		'''											oder bei Artikel den Tab A = Artkel und I = Istartikel</param>
		''' <remarks></remarks>
		Public Sub showLagerVerwaltung(ByVal bModal As Boolean, ByVal sUebergabeProjNr As String, ByVal sUebergabeProjArt As String)
			Try
				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung", "Void showLagerVerwaltung(Boolean, System.String, System.String)")

				' --- Nur weitermachen, wenn die Lagerverwaltung existiert
				If IsNothing(oBstLgVerwaltung) Then Throw New Exception("Object BstLgVerwaltung Connector is nothing.")

				Dim oMethod As Reflection.MethodInfo
				Dim oParameters() As Object
				Dim oReturn As Object

				' The parameter types select the exact overload. If GetMethod finds no match, it
				' returns Nothing, and the GetParameters call below throws; that exception is
				' caught and logged.
				Dim oTypes(2) As Type
				oTypes.SetValue(GetType(Boolean), 0)
				oTypes.SetValue(GetType(String), 1)
				oTypes.SetValue(GetType(String), 2)

				oMethod = oTypeBstLgVerwaltung.GetMethod("showLagerVerwaltung", oTypes)
				' The argument array is sized from the target method's real parameter count, here
				' 3, so the index range is 0 to 2.
				ReDim oParameters(oMethod.GetParameters.Length - 1)
				' --- Modal
				oParameters(0) = bModal

				' --- ProjektNr/ArtikelNr
				oParameters(1) = sUebergabeProjNr

				' ----- A = Aniost oder B = BstProj (AB Projekte)
				' ----- A = Artkel und I = Istartikel (Materialdatenbank) 
				oParameters(2) = sUebergabeProjArt

				' An exception inside the target arrives wrapped in a TargetInvocationException
				' and is logged by the handler below. The return value is not used.
				oReturn = oMethod.Invoke(oBstLgVerwaltung, oParameters)

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstLgVerwaltung Connector", "", MessageBoxIcon.Error)
			Finally
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			End Try
		End Sub

		Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
			Try
				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
				' The error log and the wrapped instance are set up from the shared clsBnNETInit
				' values. The oInit instance itself is only handed on to the target's Init.
				If Not initBstLgVerwaltung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

				Dim oMethod As Reflection.MethodInfo
				Dim oParameters() As Object
				Dim oReturn As Object

				Dim oTypes(0) As Type
				oTypes.SetValue(GetType(clsBnNETInit), 0)

				oMethod = oTypeBstLgVerwaltung.GetMethod("Init", oTypes)

				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = oInit

				oReturn = oMethod.Invoke(oBstLgVerwaltung, oParameters)

				' DirectCast works only if the target returns a boxed Boolean. Any other result
				' raises InvalidCastException and ends in False.
				Return DirectCast(oReturn, Boolean)

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstLgVerwaltung Connector", "", MessageBoxIcon.Error)
				Return False
			Finally
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			End Try
		End Function
		Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
			Try
				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
				If Not initBstLgVerwaltung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

				Dim oMethod As Reflection.MethodInfo
				Dim oParameters() As Object
				Dim oReturn As Object

				Dim oTypes(1) As Type
				oTypes.SetValue(GetType(clsBnNETInit), 0)
				' MakeByRefType is needed to match a ByRef String parameter. With a plain String
				' type, GetMethod would not find this overload.
				oTypes.SetValue(GetType(String).MakeByRefType, 1)

				oMethod = oTypeBstLgVerwaltung.GetMethod("Init", oTypes)

				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = oInit
				oParameters(1) = sParam

				oReturn = oMethod.Invoke(oBstLgVerwaltung, oParameters)
				' Reflection writes ByRef results back into the argument array, not into sParam,
				' so the value is copied back by hand. A Nothing result stays Nothing through
				' CStr.
				sParam = CStr(oParameters(1))
				Return DirectCast(oReturn, Boolean)

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstLgVerwaltung Connector", "", MessageBoxIcon.Error)
				Return False
			Finally
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			End Try
		End Function

		''' <summary>
		''' Same flow as the first Init, but the error log and the target both get the explicitly
		''' passed values.
		''' </summary>
		Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
			Try
				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung", "Boolean Init(System.String, System.String, Boolean)")
				If Not initBstLgVerwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

				Dim oMethod As Reflection.MethodInfo
				Dim oParameters() As Object
				Dim oReturn As Object

				Dim oTypes(2) As Type
				oTypes.SetValue(GetType(String), 0)
				oTypes.SetValue(GetType(String), 1)
				oTypes.SetValue(GetType(Boolean), 2)

				oMethod = oTypeBstLgVerwaltung.GetMethod("Init", oTypes)

				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = sAppPath
				oParameters(1) = sLoginInfo
				oParameters(2) = bEigeneGrundDaten

				oReturn = oMethod.Invoke(oBstLgVerwaltung, oParameters)

				Return DirectCast(oReturn, Boolean)

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstLgVerwaltung Connector", "", MessageBoxIcon.Error)
				Return False
			Finally
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			End Try
		End Function
		Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
			Try
				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
				If Not initBstLgVerwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

				Dim oMethod As Reflection.MethodInfo
				Dim oParameters() As Object
				Dim oReturn As Object

				Dim oTypes(3) As Type
				oTypes.SetValue(GetType(String), 0)
				oTypes.SetValue(GetType(String), 1)
				oTypes.SetValue(GetType(Boolean), 2)
				oTypes.SetValue(GetType(String).MakeByRefType, 3)

				oMethod = oTypeBstLgVerwaltung.GetMethod("Init", oTypes)

				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = sAppPath
				oParameters(1) = sLoginInfo
				oParameters(2) = bEigeneGrundDaten
				oParameters(3) = sParam

				oReturn = oMethod.Invoke(oBstLgVerwaltung, oParameters)
				' Copies the target's ByRef result from slot 3 back to the caller, as in the
				' two-argument overload.
				sParam = CStr(oParameters(3))

				Return DirectCast(oReturn, Boolean)

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstLgVerwaltung Connector", "", MessageBoxIcon.Error)
				Return False
			Finally
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			End Try
		End Function
		''' <summary>
		''' Calls the target's parameterless Dispose. It is used by DisposeBstLgVerwaltung, which
		''' also clears the reference afterwards.
		''' </summary>
		Public Sub _Dispose()
			Try
				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung", "Void Dispose()")
				If IsNothing(oBstLgVerwaltung) Then Throw New Exception("Object BstLgVerwaltung Connector is nothing.")

				Dim oMethod As Reflection.MethodInfo
				Dim oParameters() As Object
				Dim oReturn As Object

				' An upper bound of -1 creates an empty Type array, which makes GetMethod select
				' the overload with no parameters.
				Dim oTypes(-1) As Type

				oMethod = oTypeBstLgVerwaltung.GetMethod("Dispose", oTypes)

				ReDim oParameters(oMethod.GetParameters.Length - 1)

				oReturn = oMethod.Invoke(oBstLgVerwaltung, oParameters)

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstLgVerwaltung Connector", "", MessageBoxIcon.Error)
			Finally
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Holt die nächste Projektnummer 
		''' </summary>
		''' <returns>Gibt die nächste freie Projektnummer zurück</returns>
		''' <remarks></remarks>
		Public Function getNextBstlgNr() As String
			' On any failure, including a missing wrapped instance, the error is logged and
			' Nothing is returned instead of a number.
			Try
				Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung", "System.String getNextBstlgNr()")
				If IsNothing(oBstLgVerwaltung) Then Throw New Exception("Object BstLgVerwaltung Connector is nothing.")

				Dim oMethod As Reflection.MethodInfo
				Dim oParameters() As Object
				Dim oReturn As Object

				Dim oTypes(-1) As Type

				oMethod = oTypeBstLgVerwaltung.GetMethod("getNextBstlgNr", oTypes)

				ReDim oParameters(oMethod.GetParameters.Length - 1)

				oReturn = oMethod.Invoke(oBstLgVerwaltung, oParameters)

				Return DirectCast(oReturn, String)

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BstLgVerwaltung Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			End Try
		End Function

		''' <summary>
		''' Safe to call more than once. After the first call the reference is Nothing, so
		''' DisposeBstLgVerwaltung does nothing.
		''' </summary>
		Public Sub Dispose() Implements System.IDisposable.Dispose
			Try
				DisposeBstLgVerwaltung()

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
			End Try
		End Sub

		''' <summary>
		''' Hold the values last passed to InitErrorLog.
		''' </summary>
		Private mAppPath As String
		Private mLoginInfo As String
		Private mEigeneGrdDaten As Boolean

		''' <summary>
		''' Initializes the shared error log before the wrapped instance is created, so failures
		''' during creation can already be logged. It always returns True.
		''' </summary>
		Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
			mAppPath = sAppPath
			mLoginInfo = sLoginInfo
			mEigeneGrdDaten = bEigeneGrdDaten

			Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

			Return True
		End Function

		Private Function initBstLgVerwaltung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
			' --- Cursor
			Dim MyCursor As Cursor
			' Saves the caller's cursor and restores it in Finally instead of forcing Default.
			' This keeps the wait cursor set by the calling Init.
			MyCursor = Cursor.Current
			Windows.Forms.Cursor.Current = Cursors.WaitCursor

			Try
				If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
					' --- Wenn alles geklappt hat, können wir die Lagerverwaltung initialisieren
					Return initObject()
				Else
					Return False
				End If

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBstLgVerwaltung.", "", MessageBoxIcon.Error)
				Return False
			Finally
				'' --- evtl. Cursor Status zurücksetzen
				Cursor.Current = MyCursor
			End Try
		End Function

		''' <summary>
		''' If an instance already exists, it returns True without creating another. Repeated Init
		''' calls therefore reuse one wrapped object, and an object passed to the wrapping
		''' constructor is kept.
		''' </summary>
		Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
			' --- Wenndie Lagerverwaltung schon da ist, brauchen wir sie nicht nochmal initialisieren
			If Not IsNothing(oBstLgVerwaltung) Then Return True

			Try
				If oTypeArraySubClass Is Nothing Then
					' If the assembly failed to load, this throws a NullReferenceException, which
					' is logged and ends in False.
					oBstLgVerwaltung = assmBstLgVerwaltung.CreateInstance("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung")
				Else
					' Passes the given arguments to a matching constructor of the wrapped class
					' instead of using the parameterless one.
					oBstLgVerwaltung = assmBstLgVerwaltung.CreateInstance("ALVEDOR.Lager.bnNetBstLager.clsBstLgVerwaltung", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
				End If

				Return True

			Catch ex As Exception
				Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BstLgVerwaltung-init.", "", MessageBoxIcon.Error)
				Return False

			End Try

		End Function

		Private mParam As String

		''' <summary>
		''' Calls the target's Dispose only while a wrapped instance exists. _Dispose logs its own
		''' errors, so the reference is cleared even if the target's Dispose fails.
		''' </summary>
		Private Sub DisposeBstLgVerwaltung()
			If Not IsNothing(oBstLgVerwaltung) Then
				_Dispose()
				oBstLgVerwaltung = Nothing
			End If
		End Sub
	End Class
End Namespace
