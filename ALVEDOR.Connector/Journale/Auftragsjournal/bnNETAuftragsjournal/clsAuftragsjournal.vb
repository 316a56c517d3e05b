' Makes a journal class that lives in a separately loaded DLL usable through a typed wrapper,
' forwarding every call by reflection. The DLL is loaded once into a shared field and the target
' type is resolved on first use; an Init overload then stores the settings, sets up the error log
' and creates one remote instance, whose JournalGeschlossen event is re-raised here. Each
' forwarding member follows the same path: wait cursor, call log, null check, a Type array that
' selects the remote overload, Invoke, then conversion or wrapping of the result. Init, or the
' wrapping constructor, must come before the show, figure and selection calls, and Dispose
' detaches the event before disposing the remote object. Errors are logged and swallowed, so
' callers see False or Nothing rather than an exception, except from isAlive.
Option Strict Off
Option Explicit On


Namespace Journale.Auftragsjournal.bnNETAuftragsjournal
    Public Class clsAuftragsjournal
        Implements IDisposable

#Region "für Connector notwendig"
        ''' <summary>
        ''' Shared across all wrapper instances, so the DLL is loaded at most once per application
        ''' domain. Every later instance reuses the same Assembly object.
        ''' </summary>
        Shared _assmAuftragsjournal As System.Reflection.Assembly
        ''' <summary>
        ''' Loads the assembly on first access and caches it. If loading fails, the error is logged
        ''' and Nothing is returned; callers then fail with a NullReferenceException inside their
        ''' own Try block, and that exception is logged a second time.
        ''' </summary>
        Private ReadOnly Property assmAuftragsjournal() As System.Reflection.Assembly
            Get
                Try
                    If _assmAuftragsjournal Is Nothing Then
                        ' The file name is appended to getBinPath's result directly, with no
                        ' separator inserted, so that result must already end with one.
                        Dim sAWPath As String = clsConnectorBasis.getBinPath() & "bnNETAuftragsJournal.dll"
                        _assmAuftragsjournal = System.Reflection.Assembly.LoadFrom(sAWPath)
                    End If
                    Return _assmAuftragsjournal
                Catch ex As Exception
                    ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Auftragsjournal im Connector", , MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' The wrapped instance from the loaded DLL. It stays Nothing until initObject or the
        ''' wrapping constructor sets it. Every forwarding member checks this field before invoking,
        ''' and DisposeAuftragsjournal clears it again.
        ''' </summary>
        Public oAuftragsjournal As Object = Nothing
        ''' <summary>
        ''' Cached per wrapper instance, unlike the shared assembly field. If GetType finds no type
        ''' with that name it returns Nothing, so the cache stays empty and the lookup is repeated
        ''' on the next access.
        ''' </summary>
        Private _oTypeAuftragsjournal As Type
        Private ReadOnly Property oTypeAuftragsjournal() As Type
            Get
                Try
                    If _oTypeAuftragsjournal Is Nothing Then
                        ' When the assembly could not be loaded, this line throws a
                        ' NullReferenceException. The Catch below logs it and returns Nothing.
                        _oTypeAuftragsjournal = Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal")
                    End If
                    Return _oTypeAuftragsjournal
                Catch ex As Exception
                    ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", , MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Raised from _JournalGeschlossen whenever the wrapped journal raises its own event of the
        ''' same name. This lets callers subscribe without touching reflection.
        ''' </summary>
        Public Event JournalGeschlossen()
        ''' <summary>
        ''' Set by InitErrorLog together with the next two fields, keeping the values last used to
        ''' initialise the error log.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String
#End Region

#Region "neuer Kontext"
        ''' <summary>
        ''' Leaves oAuftragsjournal empty; one of the Init overloads must be called to create the
        ''' remote instance.
        ''' </summary>
        Public Sub New()
        End Sub


        ''' <summary>
        '''   Neues Objekt erstellen. Achtung new New nicht das WrapObject verwenden
        '''   und neues Objekt initialiseren
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            ' This constructor wraps an existing remote object instead of creating one; the
            ' enumDummy argument is never read and only separates this overload from the others.
            ' Because the field is filled here, a later initObject returns True at once and does
            ' not attach a second handler.
            Try
                oAuftragsjournal = oObject
                ' The value is discarded; reading the property forces the assembly load and type
                ' lookup before events are connected.
                Dim o As Type = Me.oTypeAuftragsjournal
                ' Event wiring happens only when an object was actually passed in. The object, its
                ' type, this wrapper and the event name are handed to EreignisseVerbinden.
                If Not IsNothing(oAuftragsjournal) Then clsConnectorBasis.EreignisseVerbinden(oAuftragsjournal, Me.oTypeAuftragsjournal, Me, "JournalGeschlossen")
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", , MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Invokes the remote parameterless Dispose. DisposeAuftragsjournal calls this only after
        ''' it has removed the event handler. When no remote object exists, the thrown exception is
        ''' logged and the method simply returns.
        ''' </summary>
        Public Sub _Dispose()
            Try
                ' The Finally block always resets the cursor to Default, even when the call fails
                ' partway.
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void Dispose()")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                ' An empty Type array, so GetMethod matches only the parameterless overload of the
                ' remote method.
                Dim aParams(-1) As Type

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Dispose", aParams)

                ' The argument array is sized from the resolved method's parameter list, so zero
                ' parameters give an empty array. If GetMethod found nothing, oMethod is Nothing
                ' and the resulting exception goes to the Catch block.
                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Forwards get and set to the remote property of the same name. Unlike the other members
        ''' it has no Try block, so a missing object or a reflection failure reaches the caller as
        ''' an exception. With Option Strict Off, the Object returned by GetValue is converted to
        ''' Boolean implicitly.
        ''' </summary>
        Property isAlive() As Boolean
            Get
                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim oProp As System.Reflection.PropertyInfo = Me.oTypeAuftragsjournal.GetProperty("isAlive")
                Return oProp.GetValue(oAuftragsjournal, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim oProp As System.Reflection.PropertyInfo = Me.oTypeAuftragsjournal.GetProperty("isAlive")
                oProp.SetValue(oAuftragsjournal, Value, Nothing)
            End Set
        End Property

        ''' <summary>
        ''' The setup step uses the shared AppPath, LoginInfo and EigeneGrundDaten of clsBnNETInit,
        ''' not values taken from oInit. The oInit instance itself goes only to the remote Init.
        ''' </summary>
        Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                If Not initAuftragsjournal(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Return False
                Dim aParams(0) As Type
                ' The overload is selected by this assembly's clsBnNETInit type. The lookup
                ' therefore succeeds only if the loaded DLL's Init parameter is bound to that very
                ' same Type.
                aParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Init", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = oInit
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                ' The remote Init returns a boxed Boolean. Any other return type causes an
                ' InvalidCastException, which is logged, and the method then returns False.
                Return DirectCast(oResult, Boolean)

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Same path as the single-argument overload, but sParam is passed in both directions to
        ''' the remote method.
        ''' </summary>
        Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                If Not initAuftragsjournal(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Return False
                Dim aParams(1) As Type
                aParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
                ' MakeByRefType is required here: a plain String type would not match a ByRef
                ' String parameter, and GetMethod would return Nothing.
                aParams.SetValue(GetType(String).MakeByRefType(), 1)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Init", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = oInit
                oParams(1) = sParam
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)
                ' Invoke writes the callee's ByRef result back into the argument array, so the
                ' updated value is read from oParams(1) and copied to sParam.
                sParam = CType(oParams(1), String)
                Return DirectCast(oResult, Boolean)

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Passes the three explicit settings both to the local setup and to the remote
        ''' Init(String, String, Boolean).
        ''' </summary>
        Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Boolean Init(System.String, System.String, Boolean)")

                If Not initAuftragsjournal(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
                Dim aParams(2) As Type
                aParams.SetValue(GetType(String), 0)
                aParams.SetValue(GetType(String), 1)
                aParams.SetValue(GetType(Boolean), 2)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Init", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = sAppPath
                oParams(1) = sLoginInfo
                oParams(2) = bEigeneGrundDaten
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return DirectCast(oResult, Boolean)

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function


        ''' <summary>
        ''' Four-argument form; the fourth parameter is ByRef and is copied back after the call, as
        ''' in the two-argument overload.
        ''' </summary>
        Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If Not initAuftragsjournal(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
                Dim aParams(3) As Type
                aParams.SetValue(GetType(String), 0)
                aParams.SetValue(GetType(String), 1)
                aParams.SetValue(GetType(Boolean), 2)
                aParams.SetValue(GetType(String).MakeByRefType(), 3)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Init", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = sAppPath
                oParams(1) = sLoginInfo
                oParams(2) = bEigeneGrundDaten
                oParams(3) = sParam
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                ' The callee may have replaced the string, so the value is taken from oParams(3)
                ' after Invoke.
                sParam = CType(oParams(3), String)
                Return DirectCast(oResult, Boolean)

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Forwards show(Boolean) to the remote journal; any return value is ignored.
        ''' </summary>
        Sub show(ByVal Modal As Boolean)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void show(Boolean)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(0) As Type
                aParams.SetValue(GetType(Boolean), 0)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("show", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = Modal
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' The enum parameter type is looked up by name in the loaded DLL, so the correct remote
        ''' overload is found. The value itself is sent as its Integer, so the connector enum and
        ''' the remote enum must use the same numbers for the same members.
        ''' </summary>
        Sub show(ByVal Modal As Boolean, ByVal VorgangsArt As enumVorgangsArt, ByVal VorgangsNummer As String)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void show(Boolean, ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt, System.String)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(2) As Type
                aParams.SetValue(GetType(Boolean), 0)
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt"), 1)
                aParams.SetValue(GetType(String), 2)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("show", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = Modal
                oParams(1) = CInt(VorgangsArt)
                oParams(2) = VorgangsNummer
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Unlike the other forwarders, this one returns quietly when no remote object exists
        ''' instead of throwing and logging an error.
        ''' </summary>
        Sub Close()
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void Close()")

                If IsNothing(oAuftragsjournal) Then Return
                ' An empty type list selects the parameterless remote Close.
                Dim aParams(-1) As Type

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Close", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Status and address-range are connector-side enums and are passed on as Integers. For
        ''' example, Adressbereich Lieferadresse arrives at the remote method as 4 and is
        ''' interpreted by the remote enum's numbering.
        ''' </summary>
        Sub showRegie(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer, ByVal Status As ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiRegie, ByVal Kategorie As String, ByVal Sachbearbeiter As String, ByVal VorgangsNrVon As String, ByVal VorgangsNrBis As String, ByVal Adresskürzel As String, ByVal Adressbereich As enumAdressbereichRegie, ByVal AnlageDatumVon As Date, ByVal AnlageDatumBis As Date)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void showRegie(Boolean, Int32, ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiRegie, System.String, System.String, System.String, System.String, System.String, enumAdressbereichRegie, System.DateTime, System.DateTime)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(10) As Type
                aParams.SetValue(GetType(Boolean), 0)
                aParams.SetValue(GetType(Integer), 1)
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiRegie"), 2)
                aParams.SetValue(GetType(String), 3)
                aParams.SetValue(GetType(String), 4)
                aParams.SetValue(GetType(String), 5)
                aParams.SetValue(GetType(String), 6)
                aParams.SetValue(GetType(String), 7)
                ' In a reflection type name, the '+' marks a nested type: the enum is declared
                ' inside the remote clsAuftragsjournal, mirroring how it is nested in this class.
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal+enumAdressbereichRegie"), 8)
                aParams.SetValue(GetType(Date), 9)
                aParams.SetValue(GetType(Date), 10)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("showRegie", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = Modal
                oParams(1) = AbteilungsNr
                oParams(2) = CInt(Status)
                oParams(3) = Kategorie
                oParams(4) = Sachbearbeiter
                oParams(5) = VorgangsNrVon
                oParams(6) = VorgangsNrBis
                oParams(7) = Adresskürzel
                oParams(8) = CInt(Adressbereich)
                oParams(9) = AnlageDatumVon
                oParams(10) = AnlageDatumBis
                ' The eleven arguments must stay in the same order as the eleven types in aParams
                ' above. A mismatch either picks no method or passes values into the wrong
                ' parameters.
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Same shape as showRegie, but with the maintenance status and address-range enums.
        ''' </summary>
        Sub showWartung(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer, ByVal Status As ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiWartung, ByVal Kategorie As String, ByVal Sachbearbeiter As String, ByVal VorgangsNrVon As String, ByVal VorgangsNrBis As String, ByVal Adresskürzel As String, ByVal Adressbereich As enumAdressbereichWartung, ByVal AnlageDatumVon As Date, ByVal AnlageDatumBis As Date)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void showWartung(Boolean, Int32, ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiWartung, System.String, System.String, System.String, System.String, System.String, enumAdressbereichWartung, System.DateTime, System.DateTime)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(10) As Type
                aParams.SetValue(GetType(Boolean), 0)
                aParams.SetValue(GetType(Integer), 1)
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiWartung"), 2)
                aParams.SetValue(GetType(String), 3)
                aParams.SetValue(GetType(String), 4)
                aParams.SetValue(GetType(String), 5)
                aParams.SetValue(GetType(String), 6)
                aParams.SetValue(GetType(String), 7)
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal+enumAdressbereichWartung"), 8)
                aParams.SetValue(GetType(Date), 9)
                aParams.SetValue(GetType(Date), 10)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("showWartung", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = Modal
                oParams(1) = AbteilungsNr
                oParams(2) = CInt(Status)
                oParams(3) = Kategorie
                oParams(4) = Sachbearbeiter
                oParams(5) = VorgangsNrVon
                oParams(6) = VorgangsNrBis
                oParams(7) = Adresskürzel
                ' For example, Hausverwaltungsadresse is sent as 32 and Pächteradresse as 128.
                oParams(8) = CInt(Adressbereich)
                oParams(9) = AnlageDatumVon
                oParams(10) = AnlageDatumBis
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Same shape as showRegie, extended to 19 parameters; indices 9 to 18 are all Date values.
        ''' </summary>
        Sub showProjekte(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer, ByVal Status As ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiProjekt, ByVal Kategorie As String, ByVal Sachbearbeiter As String, ByVal VorgangsNrVon As String, ByVal VorgangsNrBis As String, ByVal Adresskürzel As String, ByVal Adressbereich As enumAdressbereichProjekt, ByVal AnlageDatumVon As Date, ByVal AnlageDatumBis As Date, ByVal ProjektBeginnVon As Date, ByVal ProjektBeginnBis As Date, ByVal ProjektFertigstellungVon As Date, ByVal ProjektFertigstellungBis As Date, ByVal AuftragsdatumVon As Date, ByVal AuftragsdatumBis As Date, ByVal MonatlicheAbgrenzugVon As Date, ByVal MonatlicheAbgrenzungBis As Date)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void showProjekte(Boolean, Int32, ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiProjekt, System.String, System.String, System.String, System.String, System.String, enumAdressbereichProjekt, System.DateTime, System.DateTime, System.DateTime, System.DateTime, System.DateTime, System.DateTime, System.DateTime, System.DateTime, System.DateTime, System.DateTime)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(18) As Type
                aParams.SetValue(GetType(Boolean), 0)
                aParams.SetValue(GetType(Integer), 1)
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiProjekt"), 2)
                aParams.SetValue(GetType(String), 3)
                aParams.SetValue(GetType(String), 4)
                aParams.SetValue(GetType(String), 5)
                aParams.SetValue(GetType(String), 6)
                aParams.SetValue(GetType(String), 7)
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal+enumAdressbereichProjekt"), 8)
                aParams.SetValue(GetType(Date), 9)
                aParams.SetValue(GetType(Date), 10)
                aParams.SetValue(GetType(Date), 11)
                aParams.SetValue(GetType(Date), 12)
                aParams.SetValue(GetType(Date), 13)
                aParams.SetValue(GetType(Date), 14)
                aParams.SetValue(GetType(Date), 15)
                aParams.SetValue(GetType(Date), 16)
                aParams.SetValue(GetType(Date), 17)
                ' Every Date slot from index 9 to 18 is typed individually, so adding a date
                ' filter means extending both aParams and oParams at the same index.
                aParams.SetValue(GetType(Date), 18)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("showProjekte", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = Modal
                oParams(1) = AbteilungsNr
                oParams(2) = CInt(Status)
                oParams(3) = Kategorie
                oParams(4) = Sachbearbeiter
                oParams(5) = VorgangsNrVon
                oParams(6) = VorgangsNrBis
                oParams(7) = Adresskürzel
                oParams(8) = CInt(Adressbereich)
                oParams(9) = AnlageDatumVon
                oParams(10) = AnlageDatumBis
                oParams(11) = ProjektBeginnVon
                oParams(12) = ProjektBeginnBis
                oParams(13) = ProjektFertigstellungVon
                oParams(14) = ProjektFertigstellungBis
                oParams(15) = AuftragsdatumVon
                oParams(16) = AuftragsdatumBis
                oParams(17) = MonatlicheAbgrenzugVon
                ' Dates pass through unchanged; a Date left at Nothing arrives as
                ' DateTime.MinValue.
                oParams(18) = MonatlicheAbgrenzungBis
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Forwards showOffen(Boolean, Integer); showPotentielle and showHalbfertige follow the
        ''' same two-argument pattern.
        ''' </summary>
        Sub showOffen(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void showOffen(Boolean, Int32)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(1) As Type
                aParams.SetValue(GetType(Boolean), 0)
                aParams.SetValue(GetType(Integer), 1)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("showOffen", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = Modal
                oParams(1) = AbteilungsNr
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Calls the parameterless remote Auftragszahlen and wraps the returned remote object in
        ''' the connector's clsAuftragsZahlen through its wrapping constructor. On any failure the
        ''' result is Nothing.
        ''' </summary>
        Function Auftragszahlen() As clsAuftragsZahlen
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen Auftragszahlen()")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(-1) As Type

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Auftragszahlen", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                ' The enumDummy.dummy argument selects the wrapping constructor of
                ' clsAuftragsZahlen, the same pattern this class uses for itself.
                Return New clsAuftragsZahlen(oResult, enumDummy.dummy)
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Variant that takes a process type and number. The enum goes across as its Integer value,
        ''' with the remote enum type used only to choose the overload.
        ''' </summary>
        Function Auftragszahlen(ByVal VorgangsArt As enumVorgangsArt, ByVal VorgangsNummer As String) As clsAuftragsZahlen
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen Auftragszahlen(ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt, System.String)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(1) As Type
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt"), 0)
                aParams.SetValue(GetType(String), 1)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Auftragszahlen", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = CInt(VorgangsArt)
                oParams(1) = VorgangsNummer
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return New clsAuftragsZahlen(oResult, enumDummy.dummy)
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Adds a date range to the previous variant; the four entries in aParams and oParams must
        ''' stay in the same order.
        ''' </summary>
        Function Auftragszahlen(ByVal VorgangsArt As enumVorgangsArt, ByVal VorgangsNummer As String, ByVal MonatlicheAbgrenzungVon As Date, ByVal MonatlicheAbgrenzungBis As Date) As clsAuftragsZahlen
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsZahlen Auftragszahlen(ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt, System.String, System.DateTime, System.DateTime)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(3) As Type
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt"), 0)
                aParams.SetValue(GetType(String), 1)
                aParams.SetValue(GetType(Date), 2)
                aParams.SetValue(GetType(Date), 3)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Auftragszahlen", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = CInt(VorgangsArt)
                oParams(1) = VorgangsNummer
                oParams(2) = MonatlicheAbgrenzungVon
                oParams(3) = MonatlicheAbgrenzungBis
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return New clsAuftragsZahlen(oResult, enumDummy.dummy)
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Same two-argument forwarding as showOffen, aimed at the remote showPotentielle.
        ''' </summary>
        Sub showPotentielle(ByVal Modal As Boolean, ByVal AbteilungsNr As Integer)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void showPotentielle(Boolean, Int32)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(1) As Type
                aParams.SetValue(GetType(Boolean), 0)
                aParams.SetValue(GetType(Integer), 1)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("showPotentielle", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = Modal
                oParams(1) = AbteilungsNr
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub


        ''' <summary>
        ''' Same two-argument forwarding as showOffen, aimed at the remote showHalbfertige.
        ''' </summary>
        Sub showHalbfertige(ByVal modal As Boolean, ByVal AbteilungsNr As Integer)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void showHalbfertige(Boolean, Int32)")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(1) As Type
                aParams.SetValue(GetType(Boolean), 0)
                aParams.SetValue(GetType(Integer), 1)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("showHalbfertige", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = modal
                oParams(1) = AbteilungsNr
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Every member except alle is a distinct power of two, and alle is -1, whose bits cover
        ''' all of them. Members are passed on as their Integer value; for example, Bauherrnadresse
        ''' is 8.
        ''' </summary>
        Public Enum enumAdressbereichProjekt
            alle = -1
            Projektadresse = 2
            Rechnungsadresse = 4
            Bauherrnadresse = 8
            Architektenadresse = 16
        End Enum

        ''' <summary>
        ''' Used by showRegie; the numbers must equal those of the enum with the same name nested in
        ''' the remote class.
        ''' </summary>
        Public Enum enumAdressbereichRegie
            alle = -1
            Rechnungsadresse = 2
            Lieferadresse = 4
            Komissionsadresse = 8
        End Enum

        ''' <summary>
        ''' Used by showWartung; the values run from 2 up to 128 by powers of two, with alle as -1.
        ''' </summary>
        Public Enum enumAdressbereichWartung
            alle = -1
            Anlagenadresse = 2
            Rechnungsadresse = 4
            Eigentümeradresse = 8
            Mieteradresse = 16
            Hausverwaltungsadresse = 32
            Hausmeisteradresse = 64
            Pächteradresse = 128
        End Enum

        ''' <summary>
        ''' Connector-side mirror of the remote selection class. Unternehmenszahlen builds a remote
        ''' instance from the process type and then transfers these fields onto it.
        ''' </summary>
        Public Class clsSelektionskriterien
            ''' <summary>
            ''' No explicit values are given, so Regie is 0, Wartung 1 and Projekt 2.
            ''' Unternehmenszahlen converts by that number into the remote nested enum.
            ''' </summary>
            Public Enum eVorgangsart
                Regie
                Wartung
                Projekt
            End Enum
            ''' <summary>
            ''' Has no public setter, so it can be fixed only through the constructor. For the same
            ''' reason it goes to the remote object as a constructor argument.
            ''' </summary>
            Private _VorgangsArt As clsSelektionskriterien.eVorgangsart
            Public AbteilungsNr As Integer
            Public StatusRegie As ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiRegie
            Public StatusProjekt As ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiProjekt
            Public StautsWartung As ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.enumStatiWartung

            Friend Status As Integer

            Public Kategorie As String
            Public KategorieExakt As Boolean
            Public Sachbearbeiter As String
            Public VorgangsNrVon As String
            Public VorgangsNrBis As String
            Public AnlageDatumVon As Date
            Public AnlageDatumBis As Date
            Public ZugriffVon As Date
            Public ZugriffBis As Date
            Public ProjektBeginnVon As Date
            Public ProjektBeginnBis As Date
            Public ProjektFertigstellungVon As Date
            Public ProjektFertigstellungBis As Date
            Public ISTGrenzeVon As Date
            Public ISTGrenzeBis As Date
            Public AuftragsDatumVon As Date
            Public AuftragsDatumBis As Date

            ReadOnly Property Vorgangsart() As eVorgangsart
                Get
                    Return _VorgangsArt
                End Get
            End Property

            ''' <summary>
            ''' Sets defaults that represent "no filter": AbteilungsNr -1, every status undefiniert,
            ''' empty strings and KategorieExakt True. All dates are set to Nothing, which for the
            ''' Date value type is DateTime.MinValue.
            ''' </summary>
            Public Sub New(ByVal VorgangsArt As eVorgangsart)
                _VorgangsArt = VorgangsArt
                AbteilungsNr = -1
                StatusRegie = Aufträge.enumStatiRegie.undefiniert
                StatusProjekt = Aufträge.enumStatiProjekt.undefiniert
                StautsWartung = Aufträge.enumStatiWartung.undefiniert
                Kategorie = ""
                KategorieExakt = True
                Sachbearbeiter = ""
                VorgangsNrVon = ""
                VorgangsNrBis = ""
                AnlageDatumVon = Nothing
                AnlageDatumBis = Nothing
                ZugriffVon = Nothing
                ZugriffBis = Nothing
                ProjektBeginnVon = Nothing
                ProjektBeginnBis = Nothing
                ProjektFertigstellungVon = Nothing
                ProjektFertigstellungBis = Nothing
                ISTGrenzeVon = Nothing
                ISTGrenzeBis = Nothing
                AuftragsDatumVon = Nothing
                AuftragsDatumBis = Nothing
            End Sub

        End Class


        ''' <summary>
        ''' Creates the remote selection object, transfers the criteria into it, calls the remote
        ''' Unternehmenszahlen, and wraps each returned element in a connector clsAuftrag. Unlike
        ''' the other forwarders, it does not call LogFunction.
        ''' </summary>
        Function Unternehmenszahlen(ByVal objSelekt As clsAuftragsjournal.clsSelektionskriterien) As ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsAuftrag()
            Try
                Cursor.Current = Cursors.WaitCursor
                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If

                Dim aParams(0) As Type
                Dim aInit(0) As Object

                ' Enum.ToObject produces a boxed value of the remote nested enum, so the argument
                ' has the exact type the remote constructor expects. For example, Projekt becomes
                ' the remote eVorgangsart with value 2.
                aInit.SetValue([Enum].ToObject(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal+clsSelektionskriterien+eVorgangsart"), CInt(objSelekt.Vorgangsart)), 0)
                ' CreateInstance picks the remote constructor that matches the single argument in
                ' aInit. If none matches, it throws, and the whole call logs the error and returns
                ' Nothing.
                Dim oSelection As Object = Me.assmAuftragsjournal.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal+clsSelektionskriterien",
                                                                                  False, Reflection.BindingFlags.CreateInstance, Nothing, aInit, Nothing, Nothing)
                Dim oTypeSelektionskriterien As Type = Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal+clsSelektionskriterien")

                ' The criteria set on objSelekt are transferred onto the freshly created remote
                ' object before it is passed on.
                clsConnectorBasis.HardCopyObject(objSelekt, oSelection)

                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal+clsSelektionskriterien"), 0)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("Unternehmenszahlen", aParams)


                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                ' The remote method receives the remote selection object, not the connector's own
                ' objSelekt.
                oParams(0) = oSelection

                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                oSelection = Nothing
                ' The result is treated as an array. An empty result gives an empty connector
                ' array; a Nothing result throws here, is logged, and the method returns Nothing.
                Dim oAuftraege(CType(oResult, Array).Length - 1) As ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsAuftrag
                Dim i As Integer = 0
                ' Each remote element is wrapped in order, with i tracking the target index, so
                ' the output keeps the same order and length as the remote array.
                For Each oAdresse As Object In CType(oResult, Array)
                    Dim oNew As New ALVEDOR.Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsAuftrag(oAdresse, enumDummy.dummy)
                    oAuftraege(i) = oNew
                    i += 1
                Next
                Return oAuftraege
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Typing the third parameter as String() selects the array overload of the remote show
        ''' rather than the overload taking a single String. The array is passed as is.
        ''' </summary>
        Sub show(ByVal Modal As Boolean, ByVal VorgangsArt As enumVorgangsArt, ByVal VorgangsNummern() As String)
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "Void show(Boolean, ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt, System.String[])")

                If IsNothing(oAuftragsjournal) Then
                    Throw New Exception("Object Auftragsjournal Connector is nothing.")
                End If
                Dim aParams(2) As Type
                aParams.SetValue(GetType(Boolean), 0)
                aParams.SetValue(Me.assmAuftragsjournal.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.enumVorgangsArt"), 1)
                aParams.SetValue(GetType(String()), 2)

                Dim oMethod As System.Reflection.MethodInfo = Me.oTypeAuftragsjournal.GetMethod("show", aParams)

                Dim oParams(oMethod.GetParameters.Length - 1) As Object
                oParams(0) = Modal
                oParams(1) = CInt(VorgangsArt)
                oParams(2) = VorgangsNummern
                Dim oResult As Object = oMethod.Invoke(oAuftragsjournal, oParams)

                Return

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Auftragsjournal Connector", , MessageBoxIcon.Error)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

#End Region

#Region "von Connector aufzurufen"

        ''' <summary>
        ''' The delegate target used by initObject and DisposeAuftragsjournal, which find this
        ''' method by its name string, so renaming it breaks both. It raises the wrapper's event
        ''' first and logs afterwards.
        ''' </summary>
        Private Sub _JournalGeschlossen()
            RaiseEvent JournalGeschlossen()
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", "JournalGeschlossenEventHandler JournalGeschlossen")
        End Sub

        ''' <summary>
        ''' Unhooks and disposes the remote object. Any exception is logged and not passed on to the
        ''' caller.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                DisposeAuftragsjournal()
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", , MessageBoxIcon.Error)
            End Try
        End Sub
#End Region

#Region "Initialisierung"
        ''' <summary>
        ''' Keeps the settings in fields and initialises the shared error log. It returns True
        ''' unless clsBnNETErrorLog.Init throws.
        ''' </summary>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
            Return True
        End Function

        ''' <summary>
        ''' Called at the start of every Init overload. It restores the cursor it found instead of
        ''' resetting it to Default, so the wait cursor set by the calling Init stays on for the
        ''' rest of that call.
        ''' </summary>
        Private Function initAuftragsjournal(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            Dim oldCursor As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
            Try
                'Hier können Initialisierungen eingetragen werden
                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                    ' Creation happens only after the error log is initialised, so errors raised
                    ' while creating the object can already be logged.
                    Return initObject()
                Else
                    Return False
                End If
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initAuftragsjournal.", , MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = oldCursor
            End Try
        End Function

        ''' <summary>
        ''' Creates the remote instance once: if one exists, it returns True, so repeated Init calls
        ''' reuse the object and do not attach the event handler twice. A non-empty argument array
        ''' is passed on to select a remote constructor.
        ''' </summary>
        Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
            If Not IsNothing(oAuftragsjournal) Then Return True
            Try
                If oTypeArraySubClass Is Nothing Then
                    oAuftragsjournal = Me.assmAuftragsjournal.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal")
                Else
                    oAuftragsjournal = Me.assmAuftragsjournal.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.clsAuftragsjournal", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If
                ' Looks up the remote event by name, builds a delegate of its handler type bound
                ' to _JournalGeschlossen, and attaches it. From then on, each remote
                ' JournalGeschlossen is re-raised by this wrapper.
                Dim oEvent As Reflection.EventInfo = Me.oTypeAuftragsjournal.GetEvent("JournalGeschlossen")
                Dim oDelegate As [Delegate] = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_JournalGeschlossen")
                oEvent.AddEventHandler(oAuftragsjournal, oDelegate)
                Return True
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Auftragsjournal-init.", , MessageBoxIcon.Error)
                ' Clears the half-built object on any failure, so the next Init starts creation
                ' again from scratch.
                oAuftragsjournal = Nothing
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Does nothing when no remote object exists, so calling Dispose repeatedly is harmless.
        ''' </summary>
        Private Sub DisposeAuftragsjournal()
            If IsNothing(oAuftragsjournal) Then
                Return
            End If
            Dim oEvent As Reflection.EventInfo = Me.oTypeAuftragsjournal.GetEvent("JournalGeschlossen")
            ' A new delegate is built here, but delegates compare equal by target and method.
            ' RemoveEventHandler therefore removes the handler that initObject attached.
            Dim oDelegate As [Delegate] = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_JournalGeschlossen")
            oEvent.RemoveEventHandler(oAuftragsjournal, oDelegate)
            ' The handler is removed before the remote Dispose runs, so a close event raised
            ' during disposal no longer reaches this wrapper.
            Me._Dispose()
            ' Clearing the field makes the forwarders report a missing object, and lets a later
            ' Init create a new instance.
            oAuftragsjournal = Nothing
        End Sub
#End Region
    End Class
End Namespace
