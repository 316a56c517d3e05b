' Wraps a cash-book component that lives in bnNETKassenbuch.dll and is reached only through
' reflection, so callers need no compile-time reference to it. The assembly is loaded once into a
' shared field, the type is resolved per instance, and the wrapped object is either handed to the
' constructor or created on the first successful Init call. The Init, show and dispose members
' look up the matching method on that type by name and parameter types, invoke it on the wrapped
' object, and log any exception instead of throwing it. The component's KassenbuchGeschlossen
' event is relayed through a private handler as this class's own event, and Dispose detaches that
' handler before disposing and dropping the wrapped object.
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog

Namespace Journale.Kasse.bnNETKassenbuch.GUI

    ''' <summary>
    ''' Klasse enthält den Connector zum bnNETKassenbuch-UserControl
    ''' </summary>
    ''' <remarks>
    ''' Erstellt am: 04.08.2014
    ''' </remarks>
    Public Class Kassenbuch
        Implements IDisposable

#Region "Felder"
        ''' <summary>
        ''' Shared by all instances, so the DLL is loaded at most once per process; it stays Nothing
        ''' after a failed load, so the next access tries again.
        ''' </summary>
        Private Shared _assmKassenbuch As System.Reflection.Assembly
        ''' <summary>
        ''' The wrapped component. It stays Nothing until the object constructor receives one or
        ''' initObject creates one, and it is reset to Nothing when creation fails and in
        ''' DisposeKassenbuch.
        ''' </summary>
        Public oKassenbuch As Object
        ''' <summary>
        ''' Cached per instance by oTypeKassenbuch; it stays Nothing while the type cannot be found.
        ''' </summary>
        Private _oTypeKassenbuch As System.Type
        ''' <summary>
        ''' The next three fields record the last values passed to InitErrorLog.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String
#End Region

#Region "Properties"

        ''' <summary>
        ''' Property für die Kassenbuch-Assembly
        ''' </summary>
        Private ReadOnly Property assmKassenbuch() As System.Reflection.Assembly
            Get
                Try
                    ' The DLL is loaded only on first use.
                    If _assmKassenbuch Is Nothing Then
                        Dim strKassenbuchAssm As String
                        strKassenbuchAssm = clsConnectorBasis.getBinPath()
                        ' The file name is appended without a separator, so the path returned by
                        ' getBinPath is expected to end with one.
                        strKassenbuchAssm &= "bnNETKassenbuch.dll"
                        _assmKassenbuch = System.Reflection.Assembly.LoadFrom(strKassenbuchAssm)
                    End If

                    Return _assmKassenbuch
                Catch ex As Exception

                    ' On failure the error is logged with a message box icon and Nothing is
                    ' returned. Callers then fail on their next member access and end up in their
                    ' own Catch.
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Kassenbuch im Connector", "", MessageBoxIcon.Hand)

                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Property für den Kassenbuch-Type
        ''' </summary>
        Private ReadOnly Property oTypeKassenbuch() As System.Type
            Get
                Try
                    ' If the assembly could not be loaded, assmKassenbuch is Nothing and this call
                    ' throws into the Catch below. If the type name is not found, GetType returns
                    ' Nothing without throwing, so the lookup is repeated on the next access.
                    If _oTypeKassenbuch Is Nothing Then _oTypeKassenbuch = assmKassenbuch.GetType("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch")
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                    Return Nothing
                End Try
                Return _oTypeKassenbuch
            End Get
        End Property

#End Region
#Region "EventHandler"
        ''' <summary>
        ''' Raised from _KassenbuchGeschlossen with the sender and arguments the component passed,
        ''' so handlers see the component, not this wrapper, as the sender.
        ''' </summary>
        Public Event KassenbuchGeschlossen As KassenbuchGeschlossenEventHandler
        Public Delegate Sub KassenbuchGeschlossenEventHandler(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region "Public Konstruktoren"

        ''' <summary>
        ''' Konstruktor beim erstellen ohne Übergabe eines Objektes
        ''' </summary>
        Public Sub New()
            ' With this constructor the component is created later, by Init through initObject.
            oKassenbuch = Nothing
        End Sub

        ''' <summary>
        ''' Konstruktor beim Erstellen mit Übergabe eines UserControls
        ''' </summary>
        ''' <param name="oObject">UserControl</param>
        ''' <param name="e">Enum Dummy</param>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)

            oKassenbuch = Nothing

            Try
                ' Wraps an existing component. Because initObject returns at once when oKassenbuch
                ' is already set, a later Init neither creates a second instance nor adds the
                ' event handler. In this path the event is linked only through
                ' clsConnectorBasis.EreignisseVerbinden.
                oKassenbuch = oObject

                Dim sType As Type = oTypeKassenbuch
                If Not IsNothing(oKassenbuch) Then clsConnectorBasis.EreignisseVerbinden(oKassenbuch, oTypeKassenbuch, Me, "KassenbuchGeschlossen")

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
            End Try
        End Sub
#End Region

#Region "Public Functions"

        ''' <summary>
        ''' Initialisiert die Kassenbuch-Assembly
        ''' </summary>
        ''' <param name="oInit">Init Variablen</param>
        Public Function Init(ByVal oInit As clsBnNETInit) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                ' Reads the shared members of clsBnNETInit rather than the oInit argument. Those
                ' shared values must therefore be set before this call.
                If initKassenbuch(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then Return False

                Dim oMethod As MethodInfo
                Dim oParams(), oResult As Object
                Dim hasPar As System.Type()

                ReDim hasPar(0)
                ' The type array must match the component's Init signature exactly. Otherwise
                ' GetMethod returns Nothing, oMethod.GetParameters throws, and the Catch turns
                ' that into a False result.
                hasPar.SetValue(GetType(clsBnNETInit), 0)

                oMethod = oTypeKassenbuch.GetMethod("Init", hasPar)

                ' Sized from the parameter count of the method that was found, which is one here.
                ReDim oParams(oMethod.GetParameters.Length - 1)

                oParams(0) = oInit

                oResult = oMethod.Invoke(oKassenbuch, oParams)
                ' DirectCast unboxes the Object returned by Invoke, so the component's Init must
                ' return a Boolean.
                Init = DirectCast(oResult, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Kassenbuch Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Initialisiert die Kassenbuch-Assembly
        ''' </summary>
        ''' <param name="oInit">Init Variablen</param>
        Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                If initKassenbuch(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then Return False

                Dim oMethod As MethodInfo
                Dim oParams(), oResult As Object
                Dim hasPar As System.Type()

                ReDim hasPar(1)
                hasPar.SetValue(GetType(clsBnNETInit), 0)
                ' MakeByRefType makes the lookup match a ByRef String parameter. A plain String
                ' type would not match the ByRef overload.
                hasPar.SetValue(GetType(String).MakeByRefType, 1)

                oMethod = oTypeKassenbuch.GetMethod("Init", hasPar)

                ReDim oParams(oMethod.GetParameters.Length - 1)

                oParams(0) = oInit
                oParams(1) = sParam
                oResult = oMethod.Invoke(oKassenbuch, oParams)
                ' Invoke writes a ByRef result back into the argument array, not into sParam, so
                ' it is copied back here. For example, if the component sets its parameter to "X",
                ' oParams(1) holds "X" after the call and sParam receives it.
                sParam = oParams(1)
                Init = DirectCast(oResult, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Kassenbuch Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Initialisiert die Kassenbuch-Assembly
        ''' </summary>
        ''' <param name="sAppPath">Pfad zur Anwendung</param>
        ''' <param name="sLoginInfo">Benutzerinitialen</param>
        ''' <param name="bEigeneGrundDaten">Eigene Grunddaten oder Connector-Grunddaten</param>
        Public Function Init(ByVal sAppPath As String, _
                             ByVal sLoginInfo As String, _
                             ByVal bEigeneGrundDaten As Boolean) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", "Boolean Init(System.String, System.String, Boolean)")

                ' Unlike the clsBnNETInit overloads, this one passes its own arguments both to
                ' initKassenbuch and on to the component.
                If initKassenbuch(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

                Dim oMethod As MethodInfo
                Dim oParams(), oResult As Object
                Dim hasPar As System.Type()

                ReDim hasPar(2)
                hasPar.SetValue(GetType(String), 0)
                hasPar.SetValue(GetType(String), 1)
                hasPar.SetValue(GetType(Boolean), 2)

                oMethod = oTypeKassenbuch.GetMethod("Init", hasPar)

                ReDim oParams(oMethod.GetParameters.Length - 1)

                oParams(0) = sAppPath
                oParams(1) = sLoginInfo
                oParams(2) = bEigeneGrundDaten

                oResult = oMethod.Invoke(oKassenbuch, oParams)
                Init = DirectCast(oResult, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Kassenbuch Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Initialisiert die Kassenbuch-Assembly
        ''' </summary>
        ''' <param name="sAppPath">Pfad zur Anwendung</param>
        ''' <param name="sLoginInfo">Benutzerinitialen</param>
        ''' <param name="bEigeneGrundDaten">Eigene Grunddaten oder Connector-Grunddaten</param>
        Public Function Init(ByVal sAppPath As String, _
                             ByVal sLoginInfo As String, _
                             ByVal bEigeneGrundDaten As Boolean, _
                             ByRef sParam As String) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If initKassenbuch(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

                Dim oMethod As MethodInfo
                Dim oParams(), oResult As Object
                Dim hasPar As System.Type()

                ReDim hasPar(3)
                hasPar.SetValue(GetType(String), 0)
                hasPar.SetValue(GetType(String), 1)
                hasPar.SetValue(GetType(Boolean), 2)
                hasPar.SetValue(GetType(String).MakeByRefType, 3)

                oMethod = oTypeKassenbuch.GetMethod("Init", hasPar)

                ReDim oParams(oMethod.GetParameters.Length - 1)

                oParams(0) = sAppPath
                oParams(1) = sLoginInfo
                oParams(2) = bEigeneGrundDaten
                oParams(3) = sParam
                oResult = oMethod.Invoke(oKassenbuch, oParams)
                ' Copies the ByRef result out of the argument array, the same way as the
                ' two-parameter overload but at index 3.
                sParam = oParams(3)
                Init = DirectCast(oResult, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Kassenbuch Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Zeigt die Kassenbuch-Maske an
        ''' </summary>
        Public Sub showKassenbuch()

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", "Void showKassenbuch()")

                ' Init must have succeeded first, or the object constructor must have been used.
                ' Otherwise this exception is logged by the Catch and nothing is shown.
                If IsNothing(oKassenbuch) Then Throw New Exception("Object Kassenbuch Connector is nothing.")

                Dim oMethod As MethodInfo
                Dim oParams(), oResult As Object
                Dim hasPar As System.Type()

                ' ReDim to -1 yields an empty Type array, so GetMethod selects the parameterless
                ' overload.
                ReDim hasPar(-1)
                oMethod = oTypeKassenbuch.GetMethod("showKassenbuch", hasPar)
                ReDim oParams(oMethod.GetParameters.Length - 1)
                oResult = oMethod.Invoke(oKassenbuch, oParams)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Kassenbuch Connector", "", MessageBoxIcon.Hand)
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Sub

        ''' <summary>
        ''' Zeigt die Kassenbuch-Maske an
        ''' </summary>
        Public Sub showKassenbuch(ByVal modal As Boolean)

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", "Void showKassenbuch(Boolean)")

                If IsNothing(oKassenbuch) Then Throw New Exception("Object Kassenbuch Connector is nothing.")

                Dim oMethod As MethodInfo
                Dim oParams(), oResult As Object
                Dim hasPar As System.Type()

                ReDim hasPar(0)
                hasPar.SetValue(GetType(Boolean), 0)
                oMethod = oTypeKassenbuch.GetMethod("showKassenbuch", hasPar)
                ReDim oParams(oMethod.GetParameters.Length - 1)
                ' The meaning of modal is decided by the component's own method.
                oParams(0) = modal
                oResult = oMethod.Invoke(oKassenbuch, oParams)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Kassenbuch Connector", "", MessageBoxIcon.Hand)
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Sub

        ''' <summary>
        ''' Freigeben des Kassenbuches
        ''' </summary>
        Public Sub _Dispose()

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", "Void Dispose()")

                ' _Dispose only invokes the component's Dispose; it neither detaches the handler
                ' nor clears oKassenbuch. When it is called after DisposeKassenbuch has cleared
                ' the reference, it only logs this error.
                If IsNothing(oKassenbuch) Then Throw New Exception("Object Kassenbuch Connector is nothing.")

                Dim oMethod As MethodInfo
                Dim oParams(), oResult As Object
                Dim hasPar As System.Type()

                'Alle gebrauchten Typen von Parametern
                ReDim hasPar(-1)
                ' Finds the component's parameterless Dispose.
                oMethod = oTypeKassenbuch.GetMethod("Dispose", hasPar)
                ReDim oParams(oMethod.GetParameters.Length - 1)

                oResult = oMethod.Invoke(oKassenbuch, oParams)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im Kassenbuch Connector", "", MessageBoxIcon.Hand)
            Finally
                Cursor.Current = Cursors.Default
            End Try

        End Sub

        Private Sub _KassenbuchGeschlossen(ByVal sender As Object, ByVal e As EventArgs)
            ' The event is relayed before the log call, so a handler that throws leaves the log
            ' call unreached.
            RaiseEvent KassenbuchGeschlossen(sender, e)
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", "KassenbuchGeschlossenEventHandler KassenbuchGeschlossen")
        End Sub

        ''' <summary>
        ''' Schließt das Kassenbuch -> Passende Subs für Schließen aufrufen
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose

            Try
                ' Repeated calls do nothing after the first, because DisposeKassenbuch checks for
                ' Nothing.
                DisposeKassenbuch()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
            End Try

        End Sub

#End Region

#Region "Private functions"
        ''' <summary>
        ''' Initialisiert die ErrorLogAssembly
        ''' </summary>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

            ' Stores the values and initializes the shared error log. Always returns True, so
            ' failures show up only as exceptions from clsBnNETErrorLog.Init.
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten
            clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

            Return True
        End Function

        ''' <summary>
        ''' Initialisiert die Kassenbuch-Assembly
        ''' </summary>
        ''' <param name="sAppPath">Pfad zur Anwendung</param>
        ''' <param name="sLoginInfo">Benutzerinitialen</param>
        ''' <param name="bEigeneGrdDaten">Eigene Grunddaten oder Connector-Grunddaten</param>
        Private Function initKassenbuch(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

            ' Saves the caller's cursor so that Finally restores it rather than Default. The
            ' public Init overloads have already set WaitCursor and reset it to Default in their
            ' own Finally.
            Dim oCursor As Cursor
            'Cursor Icon merken
            oCursor = Cursor.Current
            'Cursor auf Sanduhr
            Cursor.Current = Cursors.WaitCursor

            Try
                ' The error log is initialized before the component, so errors raised by
                ' initObject are logged with these settings.
                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = False Then Return False
                Return initObject()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initKassenbuch.", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = oCursor
            End Try

        End Function

        ''' <summary>
        ''' Initialisiert das Kassenbuch-Object (Assembly als Objekt)
        ''' </summary>
        Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
            ' Returns at once when a component already exists, so repeated Init calls reuse one
            ' instance and attach the handler only once.
            If Not IsNothing(oKassenbuch) Then
                Return True
            End If

            Try
                If oTypeArraySubClass Is Nothing Then
                    ' Without arguments, the parameterless constructor of the component is used.
                    oKassenbuch = assmKassenbuch.CreateInstance("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch")
                Else
                    ' oTypeArraySubClass is passed as the constructor argument list, so its
                    ' element count and types choose the constructor.
                    oKassenbuch = assmKassenbuch.CreateInstance("ALVEDOR.Journale.Kasse.bnNETKassenbuch.GUI.Kassenbuch", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If

                Dim oEventInfo As System.Reflection.EventInfo = oTypeKassenbuch.GetEvent("KassenbuchGeschlossen")
                ' Binds _KassenbuchGeschlossen on this instance to the component's own delegate
                ' type, so the handler's signature must fit that type.
                Dim oDelegate As System.Delegate = System.Delegate.CreateDelegate(oEventInfo.EventHandlerType, Me, "_KassenbuchGeschlossen")
                oEventInfo.AddEventHandler(oKassenbuch, oDelegate)

                Return True
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Kassenbuch-init.", "", MessageBoxIcon.Hand)
                ' Cleared so that a component which was created but not linked to the event is not
                ' kept, and the next Init tries again.
                oKassenbuch = Nothing
                Return False
            End Try

        End Function

        Private Sub DisposeKassenbuch()
            If IsNothing(oKassenbuch) = False Then
                ' A new delegate with the same target and method compares equal to the one added
                ' in initObject, so RemoveEventHandler detaches it. This happens before disposal,
                ' so the wrapper stops relaying events from the component it is about to release.
                Dim oEventInfo As System.Reflection.EventInfo = oTypeKassenbuch.GetEvent("KassenbuchGeschlossen")
                Dim oDelegate As System.Delegate = System.Delegate.CreateDelegate(oEventInfo.EventHandlerType, Me, "_KassenbuchGeschlossen")
                oEventInfo.RemoveEventHandler(oKassenbuch, oDelegate)

                _Dispose()
                ' Cleared only after _Dispose, which still needs the reference. A later Init then
                ' creates a fresh component.
                oKassenbuch = Nothing
            End If
        End Sub
#End Region
    End Class

End Namespace
