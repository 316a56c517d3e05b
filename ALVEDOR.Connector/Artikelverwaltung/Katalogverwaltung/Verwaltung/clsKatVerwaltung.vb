' Wraps a class of the same name that lives in bnnetKatVerwaltung.dll, which is loaded from the
' bin path at runtime, and forwards each public call to it by reflection. The loaded assembly is
' cached in a shared field for all wrappers, and the resolved type is cached per wrapper. The
' wrapped object comes either from the second constructor or from initObject, which the Init
' overloads run through initKatVerwaltung. showKatverwaltung, Katalogauswahl and _Dispose need
' that object and log an error if it is missing. Each forwarder finds the target method by name
' and exact parameter types, invokes it, copies ByRef values back, and on any exception logs it
' and returns False.
Imports System.Reflection

Imports System.Windows.Forms

Imports ALVEDOR.Common.bnNETBasis

Imports alvedor.Artikelverwaltung
Imports alvedor.Basics.bnNETBasis

Namespace Artikelverwaltung.Katalogverwaltung.Verwaltung

	Public Class clsKatVerwaltung
		Implements IDisposable

		''' <summary>
		''' Shared, so the DLL is loaded at most once for all wrapper instances; a failed load
		''' leaves it Nothing and the next access tries again.
		''' </summary>
		Private Shared _assmKatVerwaltung As Assembly
		Private ReadOnly Property assmKatVerwaltung As Assembly
			Get
				Try
					If _assmKatVerwaltung Is Nothing Then
						' The bin path is concatenated directly with the file name, so getBinPath
						' must already end with a path separator.
						Dim sFilename As String = clsConnectorBasis.getBinPath & "bnnetKatVerwaltung.dll"
						_assmKatVerwaltung = Assembly.LoadFrom(sFilename)
					End If
					Return _assmKatVerwaltung
				Catch ex As Exception
					ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly KatVerwaltung im Connector", "", MessageBoxIcon.Error)
					Return Nothing
				End Try
			End Get
		End Property

		Private _oTypeKatVerwaltung As Type
		Private ReadOnly Property oTypeKatVerwaltung As Type
			Get
				Try
					If _oTypeKatVerwaltung Is Nothing Then
						' Assembly.GetType returns Nothing for an unknown name, and that Nothing
						' is cached until the next access; if the assembly failed to load, the
						' NullReferenceException is caught and logged here.
						_oTypeKatVerwaltung = assmKatVerwaltung.GetType("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung")
					End If
					Return _oTypeKatVerwaltung
				Catch ex As Exception
					ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
					Return Nothing
				End Try
			End Get
		End Property

		''' <summary>
		''' The wrapped instance; set by the second constructor or by initObject, and reset to
		''' Nothing by DisposeKatVerwaltung.
		''' </summary>
		Public oKatVerwaltung As Object = Nothing

		Public Sub New ()

		End Sub

		''' <summary>
		''' Takes over an existing instance so that initObject later returns True without creating a
		''' new one; reading oTypeKatVerwaltung forces the DLL load and type lookup now, so a
		''' failure is logged at construction.
		''' </summary>
		Public Sub New (ByRef oObject As Object, e As enumDummy )

            Try
                oKatVerwaltung = oObject

                Dim oType As System.Type
                oType = oTypeKatVerwaltung

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
            End Try

        End Sub

		Private mAppPath As String
		Private mLoginInfo As String
		Private mEigeneGrdDaten As Boolean
		Private mParam As String
		''' <summary>
		''' Stores the values and initialises the shared error log; it must run before the object is
		''' created so that errors from initObject are logged with this setup.
		''' </summary>
		Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
			mAppPath = sAppPath
			mLoginInfo = sLoginInfo
			mEigeneGrdDaten = bEigeneGrdDaten

			ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init ( sAppPath, sLoginInfo, bEigeneGrdDaten )
			Return True
		End Function

		Private Function initKatVerwaltung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
			' The previous cursor is restored in Finally, so the wait cursor is removed even when
			' initialisation throws.
			Dim oOldCursor As Cursor = Cursor.Current
			Cursor.Current = Cursors.WaitCursor
			Try
				If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
					Return initObject()
				Else
					Return False
				End If
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initKatVerwaltung.", "", MessageBoxIcon.Error)
				Return False
			Finally
				Cursor.Current = oOldCursor
			End Try
		End Function

		''' <summary>
		''' The optional array holds constructor arguments, not types; with it, CreateInstance picks
		''' the constructor of the remote class that matches those values.
		''' </summary>
		Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
			' Existing instances are kept, so repeated Init calls reuse the object handed to the
			' constructor or created earlier.
			If Not IsNothing(oKatVerwaltung) Then Return True
			Try
				If oTypeArraySubClass Is Nothing Then
					oKatVerwaltung = assmKatVerwaltung.CreateInstance("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung")
				Else
					oKatVerwaltung = assmKatVerwaltung.CreateInstance("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
				End If
				Return True
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der KatVerwaltung-init.", "", MessageBoxIcon.Error)
				Return False
			End Try
		End Function

		Public Function showKatverwaltung(ByVal bModal As Boolean) As Boolean
			Dim oMethod As MethodInfo
			Dim oParameters() As Object
			Dim oResult As Object
			Dim oTypeArraySubClass() As Type
			Try
				Cursor.Current = Cursors.WaitCursor
				clsConnectorBasis.LogFunction("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung", "Boolean showKatverwaltung(Boolean)")
				If IsNothing(oKatVerwaltung) Then Throw New Exception("Object KatVerwaltung Connector is nothing.")
				oTypeArraySubClass = {GetType(Boolean)}
				' GetMethod matches parameter types exactly; if nothing matches it returns
				' Nothing, the next line then throws, and the caller gets False.
				oMethod = oTypeKatVerwaltung.GetMethod("showKatverwaltung", oTypeArraySubClass)
				' Sizes the argument array from the found signature, for example one parameter
				' gives ReDim oParameters(0).
				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = bModal
				oResult = oMethod.Invoke(oKatVerwaltung, oParameters)
				' Unboxes the returned Boolean; returning Nothing from the Catch block gives False
				' to the caller.
				Return DirectCast(oResult, Boolean)
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im KatVerwaltung Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		Public Function Katalogauswahl(ByVal bModal As Boolean, ByRef KatKuerzelObjekt As ALVEDOR.Artikelverwaltung.Katalogverwaltung.Srv.clsKatverwaltungSrvItem, ByRef sParam As String) As Boolean
			Dim oMethod As MethodInfo
			Dim oParameters() As Object
			Dim oResult As Object
			Dim oTypeArraySubClass() As Type
			Try
				Cursor.Current = Cursors.WaitCursor
				clsConnectorBasis.LogFunction("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung", "Boolean Katalogauswahl(Boolean, ALVEDOR.Artikelverwaltung.Katalogverwaltung.Srv.clsKatverwaltungSrvItem ByRef, System.String ByRef)")
				If IsNothing(oKatVerwaltung) Then Throw New Exception("Object KatVerwaltung Connector is nothing.")
				' MakeByRefType is needed because the target declares these two parameters ByRef;
				' plain String and item types would not match the signature.
				oTypeArraySubClass = {GetType(Boolean), GetType(ALVEDOR.Artikelverwaltung.Katalogverwaltung.Srv.clsKatverwaltungSrvItem).MakeByRefType, GetType(String).MakeByRefType}
				oMethod = oTypeKatVerwaltung.GetMethod("Katalogauswahl", oTypeArraySubClass)
				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = bModal
				oParameters(1) = KatKuerzelObjekt
				oParameters(2) = sParam
				' Invoke writes ByRef results back into oParameters, not into the local variables,
				' so they are copied out afterwards; if the target sets sParam to "A1",
				' oParameters(2) holds "A1" and the next lines pass it to the caller.
				oResult = oMethod.Invoke(oKatVerwaltung, oParameters)
				KatKuerzelObjekt = DirectCast(oParameters(1), ALVEDOR.Artikelverwaltung.Katalogverwaltung.Srv.clsKatverwaltungSrvItem)
				sParam = CStr(oParameters(2))
				Return DirectCast(oResult, Boolean)
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im KatVerwaltung Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
			Dim oMethod As MethodInfo
			Dim oParameters() As Object
			Dim oResult As Object
			Dim oTypeArraySubClass() As Type
			Try
				Cursor.Current = Cursors.WaitCursor
				clsConnectorBasis.LogFunction("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
				' The error log is set up from the shared AppPath, LoginInfo and EigeneGrundDaten
				' of clsBnNETInit, and the wrapped object is created before the remote Init
				' receives oInit.
				If Not initKatVerwaltung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False
				oTypeArraySubClass = {GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit)}
				oMethod = oTypeKatVerwaltung.GetMethod("Init", oTypeArraySubClass)
				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = oInit
				oResult = oMethod.Invoke(oKatVerwaltung, oParameters)
				Return DirectCast(oResult, Boolean)
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im KatVerwaltung Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
			Dim oMethod As MethodInfo
			Dim oParameters() As Object
			Dim oResult As Object
			Dim oTypeArraySubClass() As Type
			Try
				Cursor.Current = Cursors.WaitCursor
				clsConnectorBasis.LogFunction("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
				' Same setup as the single-argument overload; sParam is then passed ByRef and
				' copied back from oParameters(1) after the call.
				If Not initKatVerwaltung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False
				oTypeArraySubClass = {GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), GetType(String).MakeByRefType}
				oMethod = oTypeKatVerwaltung.GetMethod("Init", oTypeArraySubClass)
				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = oInit
				oParameters(1) = sParam
				oResult = oMethod.Invoke(oKatVerwaltung, oParameters)
				sParam = CStr(oParameters(1))
				Return DirectCast(oResult, Boolean)
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im KatVerwaltung Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
			Dim oMethod As MethodInfo
			Dim oParameters() As Object
			Dim oResult As Object
			Dim oTypeArraySubClass() As Type
			Try
				Cursor.Current = Cursors.WaitCursor
				clsConnectorBasis.LogFunction("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung", "Boolean Init(System.String, System.String, Boolean)")
				' Uses the caller's values both for the local error log and for the remote Init,
				' so both sides start with the same path and login data.
				If Not initKatVerwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
				oTypeArraySubClass = {GetType(String), GetType(String), GetType(Boolean)}
				oMethod = oTypeKatVerwaltung.GetMethod("Init", oTypeArraySubClass)
				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = sAppPath
				oParameters(1) = sLoginInfo
				oParameters(2) = bEigeneGrundDaten
				oResult = oMethod.Invoke(oKatVerwaltung, oParameters)
				Return DirectCast(oResult, Boolean)
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im KatVerwaltung Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
			Dim oMethod As MethodInfo
			Dim oParameters() As Object
			Dim oResult As Object
			Dim oTypeArraySubClass() As Type
			Try
				Cursor.Current = Cursors.WaitCursor
				clsConnectorBasis.LogFunction("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
				If Not initKatVerwaltung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
				' The fourth parameter is ByRef, so its updated value is read back from
				' oParameters(3) after Invoke.
				oTypeArraySubClass = {GetType(String), GetType(String), GetType(Boolean), GetType(String).MakeByRefType}
				oMethod = oTypeKatVerwaltung.GetMethod("Init", oTypeArraySubClass)
				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oParameters(0) = sAppPath
				oParameters(1) = sLoginInfo
				oParameters(2) = bEigeneGrundDaten
				oParameters(3) = sParam
				oResult = oMethod.Invoke(oKatVerwaltung, oParameters)
				sParam = CStr(oParameters(3))
				Return DirectCast(oResult, Boolean)
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im KatVerwaltung Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		Public Sub _Dispose()
			Dim oMethod As MethodInfo
			Dim oParameters() As Object
			Dim oResult As Object
			Dim oTypeArraySubClass() As Type
			Try
				Cursor.Current = Cursors.WaitCursor
				clsConnectorBasis.LogFunction("ALVEDOR.Artikelverwaltung.Katalogverwaltung.Verwaltung.clsKatVerwaltung", "Void Dispose()")
				If IsNothing(oKatVerwaltung) Then Throw New Exception("Object KatVerwaltung Connector is nothing.")
				oTypeArraySubClass = {}
				' An empty type array selects the parameterless Dispose of the remote class.
				oMethod = oTypeKatVerwaltung.GetMethod("Dispose", oTypeArraySubClass)
				' Length 0 gives ReDim oParameters(-1), which is an empty array and fits a call
				' with no arguments.
				ReDim oParameters(oMethod.GetParameters.Length - 1)
				oResult = oMethod.Invoke(oKatVerwaltung, oParameters)
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im KatVerwaltung Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		Private Sub DisposeKatVerwaltung()
			' Only calls the remote Dispose while an object is held; the reference is cleared even
			' when _Dispose logged a failure, so a second Dispose does nothing.
			If Not IsNothing(oKatVerwaltung) Then
				_Dispose()
				oKatVerwaltung = Nothing
			End If
		End Sub

		''' <summary>
		''' Errors from DisposeKatVerwaltung are logged rather than rethrown, so Dispose does not
		''' throw to the caller.
		''' </summary>
		Public Sub Dispose() Implements IDisposable.Dispose
			Try
				DisposeKatVerwaltung()
			Catch ex As Exception
				ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
			End Try
		End Sub

	End Class

End Namespace
