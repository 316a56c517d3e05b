' Forwards calls to a journal module that is loaded at run time from bnNetMontJourn.dll in the
' connector's bin folder. The assembly is cached in a shared field and the module's class is found
' by name. One instance of that class is kept in oBnMontJourn, either created by an Init overload
' or handed to the wrapping constructor. Each public method describes the module's signature as a
' Type array, finds the method with GetMethod, packs the arguments into an Object array, invokes
' it and copies ByRef slots back. An Init overload or the wrapping constructor has to come first;
' Dispose unhooks the module's AuftragOeffnen event and drops the instance, and a later Init
' creates a fresh one.
Imports System.Reflection

Imports ALVEDOR.Common.bnNETBasis

Namespace Journale.bnNetMontJourn
    Public Class clsbnMontJourn : Implements IDisposable

        ''' <summary>
        ''' Shared by every wrapper instance, so the DLL is loaded once per application domain
        ''' however many wrappers exist. It stays Nothing after a failed load, which makes the next
        ''' read of assmBnMontJourn try the load again.
        ''' </summary>
        Private Shared _assmBnMontJourn As Assembly

        ''' <summary>
        ''' Loads the assembly on first use. The file name is appended directly to getBinPath, so
        ''' that path must already end in a directory separator.
        ''' </summary>
        Private ReadOnly Property assmBnMontJourn() As Assembly
            Get
                Try
                    If _assmBnMontJourn Is Nothing Then
                        Dim sAssmPath As String = clsConnectorBasis.getBinPath & "bnNetMontJourn.dll"
                        ' LoadFrom takes the file path as given; a file missing at that path
                        ' throws and ends in the Catch below.
                        _assmBnMontJourn = Reflection.Assembly.LoadFrom(sAssmPath)
                    End If
                    Return _assmBnMontJourn
                Catch ex As Exception
                    ' After this, GetType or CreateInstance on the returned Nothing throws inside
                    ' the caller's own Try, which logs a second time.
                    ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnMontJourn im Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The module instance every forwarding method invokes on. Nothing means no Init has
        ''' succeeded yet or Dispose has run; each forwarding method then throws its own exception,
        ''' logs it and returns its failure value. Because the field is Public, assigning it from
        ''' outside skips the event wiring done in initObject.
        ''' </summary>
        Public oBnMontJourn As Object = Nothing

        ''' <summary>
        ''' Cached per wrapper instance, unlike the shared assembly. Assembly.GetType returns
        ''' Nothing for an unknown name without throwing, so a wrong name leaves this Nothing and
        ''' every read looks it up again.
        ''' </summary>
        Private _oTypeBnMontJourn As Type

        ''' <summary>
        ''' Resolves the module's class from the loaded assembly. If the assembly could not be
        ''' loaded, the GetType call throws, the error is logged and Nothing comes back; GetMethod
        ''' or GetEvent on that result then fails in the caller.
        ''' </summary>
        Private ReadOnly Property oTypeBnMontJourn() As Type
            Get
                Try
                    If _oTypeBnMontJourn Is Nothing Then
                        ' The module's class has the same simple name as this wrapper but sits in
                        ' ALVEDOR.Journale, not ALVEDOR.Connector.Journale.
                        _oTypeBnMontJourn = assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn")
                    End If
                    Return _oTypeBnMontJourn
                Catch ex As Exception
                    ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property


        ''' <summary>
        ''' Set by InitErrorLog from the arguments of the latest Init call.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String

#Region "EventHander"
        ''' <summary>
        ''' Raised by _AuftragOeffnen whenever the module instance raises its own AuftragOeffnen
        ''' event, with both strings passed on unchanged, so callers can subscribe here instead of
        ''' on the module object.
        ''' </summary>
        Event AuftragOeffnen(ByVal SVorgangsart As String, ByVal sVorgangsnummer As String)
#End Region

#Region "Enum"
        ''' <summary>
        ''' Stands in for the module's nested enum clsbnMontJourn+MontageVorgangsart. Only the
        ''' number crosses over (CInt in erzeugeMontageauftrag), so Montageauftrag 0 and
        ''' Bedarfsmeldung 1 must keep the numbers of the module's members.
        ''' </summary>
        Enum MontageVorgangsart
            Montageauftrag
            Bedarfsmeldung
        End Enum
        ''' <summary>
        ''' Sent to showBuchungen as an Integer in place of the module's nested Vorgangsart, so
        ''' these numbers are what the module receives: keine is 0 and Alle 1 by implicit counting,
        ''' Wartung 3 explicitly.
        ''' </summary>
        Enum Vorgangsart
            keine
            Alle
            Projekt
            Regie = 2
            Wartung = 3
        End Enum
        ''' <summary>
        ''' Also sent by number, to showBuchungen. Montageauftraege has no value of its own, so it
        ''' counts on from keine = -1 and becomes 0; Zeitmeldungen is set to 2.
        ''' </summary>
        Enum Verabeitungsart
            keine = -1
            Montageauftraege
            Zeitmeldungen = 2
        End Enum
        ''' <summary>
        ''' Converted to its number in DeleteMontageauftraege: PROJEKT 0, REGIE 1, WARTAUFTRAG 2,
        ''' WARTANLAGE 3.
        ''' </summary>
        Public Enum Loeschart
            PROJEKT = 0
            REGIE
            WARTAUFTRAG
            WARTANLAGE
        End Enum

        ''' <summary>
        ''' Sent to setStatus as its number. Values step by ten from 10 to 90, with 41 fitted in, so
        ''' ordering by number puts anMobMonteurausgegeben between anMonteurausgegeben (40) and
        ''' inArbeit (50).
        ''' </summary>
        Public Enum Status
            erzeugt = 10
            wartend = 20
            freigegeben = 30
            anMonteurausgegeben = 40
            anMobMonteurausgegeben = 41
            inArbeit = 50
            rueckgemeldet = 60
            inBearbeitung = 70
            erledigt = 80
            erledigtstorniert = 90
        End Enum
#End Region


#Region "Functions"
        ''' <summary>
        ''' Leaves the wrapper empty. An Init overload must run before any forwarding method,
        ''' because only initObject creates the module instance.
        ''' </summary>
        Public Sub New()
            oBnMontJourn = Nothing
        End Sub

        ''' <summary>
        ''' Wraps a module instance that already exists instead of creating one; the enumDummy
        ''' argument is not used in the body. A Nothing object is stored without wiring, and a later
        ''' Init then creates a new instance.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            oBnMontJourn = Nothing
            Try
                oBnMontJourn = oObject
                ' Reading the property forces the assembly load and type lookup before wiring. A
                ' failure is logged inside the property and leaves the type Nothing.
                Dim o As Type = oTypeBnMontJourn
                ' Receives the instance, its resolved type, this wrapper and the event name, so
                ' the module's AuftragOeffnen event can be tied to this wrapper.
                If Not IsNothing(oBnMontJourn) Then clsConnectorBasis.EreignisseVerbinden(oBnMontJourn, oTypeBnMontJourn, Me, "AuftragOeffnen")
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", , System.Windows.Forms.MessageBoxIcon.Error)
            End Try
        End Sub
#End Region


#Region "Functions überschrieben"

        ''' <summary>
        ''' Creates a job in the module from ten arguments. The Type array must match the module's
        ''' overload exactly, including ByRef (MakeByRefType) for slots 0, 4 and 9 and the module's
        ''' own enum types fetched by name. GetMethod with a type array picks one overload by exact
        ''' signature and returns Nothing when none fits. Returns the module's Boolean, or False
        ''' after logging any exception.
        ''' </summary>
        Public Function erzeugeMontageauftrag(ByRef MontageAuftragsJournalID As Integer, _
                                      ByVal VorgangsartMontJourn As VorgangsartMontJourn, _
                                      ByVal Vorgangsnummer As String, _
                                      ByVal WartAuftragsNr As String, _
                                      ByRef Montageauftragsnummer As String, _
                                      ByVal TerminIDMontJourn As Integer, _
                                     ByVal MontageVorgangsart As MontageVorgangsart, _
                                     ByVal sUebergabeBetreff As String, _
                                     ByVal PlanStunden As Double, _
                                      ByRef sparam As String) As Boolean
            Try
                ' Finally sets the cursor back to Default, so it does not stick after an
                ' exception; any cursor shown before the call is not restored.
                Cursor.Current = Cursors.WaitCursor
                ' The signature text handed to LogFunction is a plain string. It is not checked
                ' against the real parameters and must be edited by hand when they change.
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean erzeugeMontageauftrag(Int32 ByRef, ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, System.String, System.String, System.String ByRef, Int32, MontageVorgangsart, System.String, Double, System.String ByRef)")

                ' Guards against use before Init or after Dispose. The exception goes straight to
                ' the Catch below, so the caller only sees False and a logged error.
                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(9) As Type
                    aTypes.SetValue(GetType(Integer).MakeByRefType, 0)
                    ' Assembly.GetType returns Nothing for a name it cannot find. A Nothing entry
                    ' in the array makes GetMethod throw ArgumentNullException, which again ends
                    ' in the Catch.
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn"), 1)
                    aTypes.SetValue(GetType(String), 2)
                    aTypes.SetValue(GetType(String), 3)

                    aTypes.SetValue(GetType(String).MakeByRefType, 4)
                    aTypes.SetValue(GetType(Integer), 5)
                    ' The plus sign is the reflection syntax for a type nested in a class, here
                    ' the enum declared inside the module's clsbnMontJourn.
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn+MontageVorgangsart"), 6)
                    aTypes.SetValue(GetType(String), 7)
                    aTypes.SetValue(GetType(Double), 8)
                    aTypes.SetValue(GetType(String).MakeByRefType(), 9)
                    ' If no overload matches, meth is Nothing and the next line throws a
                    ' NullReferenceException, which is logged like any other failure.
                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("erzeugeMontageauftrag", aTypes)
                    ' Sized from the found method, so it has exactly as many slots as aTypes.
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = MontageAuftragsJournalID
                    ' Passed as its Integer value; the module's VorgangsartMontJourn must give
                    ' that number the same meaning.
                    aParams(1) = CInt(VorgangsartMontJourn)
                    aParams(2) = Vorgangsnummer
                    aParams(3) = WartAuftragsNr
                    aParams(4) = Montageauftragsnummer
                    aParams(5) = TerminIDMontJourn
                    aParams(6) = CInt(MontageVorgangsart)
                    aParams(7) = sUebergabeBetreff
                    aParams(8) = PlanStunden
                    aParams(9) = sparam

                    ' Invoke writes the values the module assigns to ByRef parameters back into
                    ' aParams, not into the caller's variables, so the three ByRef slots are
                    ' copied out after the call.
                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    ' Example: if the module sets its first parameter to 1234, aParams(0) holds
                    ' 1234 and that becomes the caller's MontageAuftragsJournalID; without these
                    ' lines the caller would keep its old values.
                    MontageAuftragsJournalID = aParams(0)
                    Montageauftragsnummer = aParams(4)
                    sparam = aParams(9)

                    ' DirectCast needs a boxed Boolean. Any other return value throws
                    ' InvalidCastException, and the caller gets False.
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Forwards to the module's AuftragAbschliessen. Slot 3 is the only ByRef parameter and is
        ''' copied back to sParam after the call.
        ''' </summary>
        Public Function AuftragAbschliessen(ByVal Vorgangsnummer As String, _
                                    ByVal VorgangsartMontJourn As VorgangsartMontJourn, _
                                    ByVal WartauftragsNr As String, _
                                    ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean AuftragAbschliessen(System.String, ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, System.String, System.String ByRef)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(3) As Type
                    aTypes.SetValue(GetType(String), 0)
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn"), 1)
                    aTypes.SetValue(GetType(String), 2)
                    aTypes.SetValue(GetType(String).MakeByRefType(), 3)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("AuftragAbschliessen", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = Vorgangsnummer
                    aParams(1) = CInt(VorgangsartMontJourn)
                    aParams(2) = WartauftragsNr
                    aParams(3) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(3)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Returns the module's count. On any failure the Catch returns Nothing, which for an
        ''' Integer function yields 0, the same value as an empty count.
        ''' </summary>
        Public Function CountVorgang(ByVal Vorgangsart As VorgangsartMontJourn, _
                                      ByVal Vorgangsnummer As String, _
                                      ByVal WartAuftragsNr As String, _
                                      ByRef sParam As String) As Integer


            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Int32 CountVorgang(ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, System.String, System.String, System.String ByRef)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(3) As Type
                    ' The enum type is in slot 0 here, where erzeugeMontageauftrag and
                    ' AuftragAbschliessen have it in slot 1; the order must follow the module's
                    ' signature.
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn"), 0)
                    aTypes.SetValue(GetType(String), 1)
                    aTypes.SetValue(GetType(String), 2)
                    aTypes.SetValue(GetType(String).MakeByRefType, 3)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("CountVorgang", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = CInt(Vorgangsart)
                    aParams(1) = Vorgangsnummer
                    aParams(2) = WartAuftragsNr
                    aParams(3) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(3)
                    Return DirectCast(oRet, Integer)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Seven-argument overload. The other showMontageauftraege takes three Booleans, a String
        ''' and a ByRef String, and the distinct Type arrays make GetMethod pick the matching module
        ''' overload. bModal is passed through unchanged.
        ''' </summary>
        Public Function showMontageauftraege(ByVal bModal As Boolean, _
                                        ByVal Vorgangsart As VorgangsartMontJourn, _
                                        ByVal Vorgangsnummer As String, _
                                        ByVal WartAuftragsNr As String, _
                                        ByVal Adresskuerzel As String, _
                                        ByVal Montageauftragsnummer As String, _
                                        ByRef sParam As String) As Boolean


            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean showMontageauftraege(Boolean, ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, System.String, System.String, System.String, System.String, System.String ByRef)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(6) As Type
                    aTypes.SetValue(GetType(Boolean), 0)
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn"), 1)
                    aTypes.SetValue(GetType(String), 2)
                    aTypes.SetValue(GetType(String), 3)
                    aTypes.SetValue(GetType(String), 4)
                    aTypes.SetValue(GetType(String), 5)
                    aTypes.SetValue(GetType(String).MakeByRefType, 6)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("showMontageauftraege", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = bModal
                    aParams(1) = CInt(Vorgangsart)
                    aParams(2) = Vorgangsnummer
                    aParams(3) = WartAuftragsNr
                    aParams(4) = Adresskuerzel
                    aParams(5) = Montageauftragsnummer
                    aParams(6) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(6)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Forwards bModal and the ByRef sParam to the module's showStundenErfassung; sParam comes
        ''' back from slot 1.
        ''' </summary>
        Public Function showStundenErfassung(ByVal bModal As Boolean, _
                                        ByRef sParam As String) As Boolean


            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean showStundenErfassung(Boolean, System.String ByRef)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(1) As Type
                    aTypes.SetValue(GetType(Boolean), 0)
                    aTypes.SetValue(GetType(String).MakeByRefType, 1)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("showStundenErfassung", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = bModal
                    aParams(1) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(1)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function


        ''' <summary>
        ''' Sends a status change. The value crosses over as its number, so Status.erledigt arrives
        ''' as 80.
        ''' </summary>
        Public Function setStatus(ByVal MontageauftragsNr As String, _
                                     ByVal WartAuftragsNr As String, _
                                     ByVal Status As Status, _
                                     ByRef sParam As String) As Boolean


            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean setStatus(System.String, System.String, Status, System.String ByRef)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(3) As Type
                    aTypes.SetValue(GetType(String), 0)
                    aTypes.SetValue(GetType(String), 1)
                    ' Status is nested in the module's class and needs the plus form, while the
                    ' lookups elsewhere treat VorgangsartMontJourn as a top-level type in the
                    ' module's namespace.
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn+Status"), 2)
                    aTypes.SetValue(GetType(String).MakeByRefType, 3)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("setStatus", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = MontageauftragsNr
                    aParams(1) = WartAuftragsNr
                    aParams(2) = CInt(Status)
                    aParams(3) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(3)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Returns the module's String result. On failure the Catch returns Nothing, so a Nothing
        ''' result may also mean a logged failure.
        ''' </summary>
        Public Function showMontageauftraegeUebernahme(ByVal bModal As Boolean, _
                                               ByVal Vorgangsnummer As String, _
                                               ByVal WartauftragsNr As String, _
                                               ByRef sParam As String) As String


            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "System.String showMontageauftraegeUebernahme(Boolean, System.String, System.String, System.String ByRef)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(3) As Type
                    aTypes.SetValue(GetType(Boolean), 0)
                    aTypes.SetValue(GetType(String), 1)
                    aTypes.SetValue(GetType(String), 2)
                    aTypes.SetValue(GetType(String).MakeByRefType, 3)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("showMontageauftraegeUebernahme", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = bModal
                    aParams(1) = Vorgangsnummer
                    aParams(2) = WartauftragsNr
                    aParams(3) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(3)
                    Return DirectCast(oRet, String)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Only sMontageauftragsnummer is ByRef here. sparam is ByVal on both sides, so slot 8 is
        ''' not read back.
        ''' </summary>
        Public Function UebergabeMobMonteur(ByRef sMontageauftragsnummer As String, _
                                       ByVal sVorgangsnummer As String, _
                                       ByVal sWartAuftragsNr As String, _
                                       ByVal VorgangsartMontJourn As VorgangsartMontJourn, _
                                       ByVal oTermin As ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin, _
                                       ByVal sBetreff As String, _
                                       ByVal sAdrUebergabeKuerzel As String, _
                                       ByVal DruckVonBis As String, _
                                       ByVal sparam As String) As Boolean


            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean UebergabeMobMonteur(System.String ByRef, System.String, System.String, ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn, ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin, System.String, System.String, System.String, System.String)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(8) As Type
                    aTypes.SetValue(GetType(String).MakeByRefType, 0)
                    aTypes.SetValue(GetType(String), 1)
                    aTypes.SetValue(GetType(String), 2)
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.VorgangsartMontJourn"), 3)
                    ' Taken from the compile-time reference to clsTermin rather than looked up in
                    ' the loaded assembly, so the module's parameter must resolve to that same
                    ' type for GetMethod to match.
                    aTypes.SetValue(GetType(ALVEDOR.Monteursteuerung.bnNetGanttSrv.clsTermin), 4)
                    aTypes.SetValue(GetType(String), 5)
                    aTypes.SetValue(GetType(String), 6)
                    aTypes.SetValue(GetType(String), 7)
                    aTypes.SetValue(GetType(String), 8)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("UebergabeMobMonteur", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = sMontageauftragsnummer
                    aParams(1) = sVorgangsnummer
                    aParams(2) = sWartAuftragsNr
                    aParams(3) = CInt(VorgangsartMontJourn)
                    aParams(4) = oTermin
                    aParams(5) = sBetreff
                    aParams(6) = sAdrUebergabeKuerzel
                    aParams(7) = DruckVonBis
                    aParams(8) = sparam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)

                    sMontageauftragsnummer = aParams(0)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                ' In a Boolean function, Nothing converts to False.
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Forwards to the module's DeleteMontageauftraege. Whatever the module writes into slot 2
        ''' is handed back in sOffeneMontageauftraege.
        ''' </summary>
        Public Function DeleteMontageauftraege(ByVal Vorgangsnummer As String, _
                                         ByVal LoeschArt As Loeschart, _
                                        ByRef sOffeneMontageauftraege As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean DeleteMontageauftraege(System.String, Loeschart, System.String ByRef)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(2) As Type
                    aTypes.SetValue(GetType(String), 0)
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn+Loeschart"), 1)
                    aTypes.SetValue(GetType(String).MakeByRefType, 2)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("DeleteMontageauftraege", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = Vorgangsnummer
                    aParams(1) = CInt(LoeschArt)
                    aParams(2) = sOffeneMontageauftraege

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sOffeneMontageauftraege = aParams(2)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function


        ''' <summary>
        ''' Prepares the wrapper, then calls the module's Init(clsBnNETInit). Setup takes its values
        ''' from the shared AppPath, LoginInfo and EigeneGrundDaten of clsBnNETInit, not from oInit;
        ''' oInit itself goes only to the module. If setup fails, the module's Init is not invoked.
        ''' </summary>
        Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                ' Runs on every call. initObject keeps an existing instance, but the error log is
                ' set up again each time.
                If Not initBnMontJourn(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

                With Me
                    Dim aTypes(0) As Type
                    ' GetType(clsBnNETInit) is the compile-time type, so the module's Init must
                    ' take that same type for the lookup to succeed.
                    aTypes.SetValue(GetType(clsBnNETInit), 0)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("Init", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = oInit

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Same as the one-argument Init, plus a ByRef sParam that is copied back from slot 1.
        ''' </summary>
        Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, _
                             ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                If Not initBnMontJourn(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

                With Me
                    Dim aTypes(1) As Type
                    aTypes.SetValue(GetType(clsBnNETInit), 0)
                    aTypes.SetValue(GetType(String).MakeByRefType, 1)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("Init", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = oInit
                    aParams(1) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(1)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' The same three values feed the wrapper's error-log setup and the module's own Init
        ''' overload taking (String, String, Boolean).
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean Init(System.String, System.String, Boolean)")

                If Not initBnMontJourn(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

                With Me
                    Dim aTypes(2) As Type
                    aTypes.SetValue(GetType(String), 0)
                    aTypes.SetValue(GetType(String), 1)
                    aTypes.SetValue(GetType(Boolean), 2)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("Init", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = sAppPath
                    aParams(1) = sLoginInfo
                    aParams(2) = bEigeneGrundDaten


                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Four-argument form of the overload above; sParam travels in slot 3 and is copied back.
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, _
                             ByVal sLoginInfo As String, _
                             ByVal bEigeneGrundDaten As Boolean, _
                             ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If Not initBnMontJourn(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

                With Me
                    Dim aTypes(3) As Type
                    aTypes.SetValue(GetType(String), 0)
                    aTypes.SetValue(GetType(String), 1)
                    aTypes.SetValue(GetType(Boolean), 2)
                    aTypes.SetValue(GetType(String).MakeByRefType, 3)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("Init", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = sAppPath
                    aParams(1) = sLoginInfo
                    aParams(2) = bEigeneGrundDaten
                    aParams(3) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(3)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Calls the module's parameterless Dispose. Called directly, it leaves the event handler
        ''' attached and oBnMontJourn set; Dispose wraps it with the unhooking and the reset.
        ''' </summary>
        Public Sub _Dispose()
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", "Void Dispose()")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    ' Dim aTypes(-1) declares an array of length 0, which makes GetMethod select
                    ' the overload with no parameters.
                    Dim aTypes(-1) As Type

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("Dispose", aTypes)
                    ' GetParameters.Length is 0 here, so aParams is also empty.
                    Dim aParams(meth.GetParameters.Length - 1) As Object


                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    Return
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Has no access modifier, which makes it Public in a class. All three arguments, including
        ''' MontageAuftragsJournalID, are Strings and must match a module overload of three Strings.
        ''' Nothing is ByRef, so nothing is copied back.
        ''' </summary>
        Function erzeugeMontPosWartungsauftrag(ByVal WartAuftragsNr As String, _
                                               ByVal MontageAuftragsJournalID As String, _
                                               ByVal Montageauftragsnummer As String) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean erzeugeMontPosWartungsauftrag(System.String, System.String, System.String)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(2) As Type
                    aTypes.SetValue(GetType(String), 0)
                    aTypes.SetValue(GetType(String), 1)
                    aTypes.SetValue(GetType(String), 2)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("erzeugeMontPosWartungsauftrag", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = WartAuftragsNr
                    aParams(1) = MontageAuftragsJournalID
                    aParams(2) = Montageauftragsnummer

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function


        ''' <summary>
        ''' Both enum arguments are looked up as types nested in the module's clsbnMontJourn and
        ''' sent as numbers; for example Verabeitungsart.Montageauftraege goes across as 0 and keine
        ''' as -1. sParam is ByVal, so the module cannot hand a value back through it.
        ''' </summary>
        Public Function showBuchungen(ByVal bModal As Boolean _
                                   , ByVal IVorgangsart As clsbnMontJourn.Vorgangsart _
                                   , ByVal iVerarbeitungsart As clsbnMontJourn.Verabeitungsart _
                                   , ByVal sAuftragsnummer As String _
                                   , ByVal sParam As String _
                                              ) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean showBuchungen(Boolean, Vorgangsart, Verabeitungsart, System.String, System.String)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(4) As Type
                    aTypes.SetValue(GetType(Boolean), 0)
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn+Vorgangsart"), 1)
                    aTypes.SetValue(assmBnMontJourn.GetType("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn+Verabeitungsart"), 2)
                    aTypes.SetValue(GetType(String), 3)
                    aTypes.SetValue(GetType(String), 4)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("showBuchungen", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = bModal
                    aParams(1) = CInt(IVorgangsart)
                    aParams(2) = CInt(iVerarbeitungsart)
                    aParams(3) = sAuftragsnummer
                    aParams(4) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Second showMontageauftraege overload: value is the String in slot 3, and sParam is
        ''' copied back from slot 4.
        ''' </summary>
        Public Function showMontageauftraege(ByVal bModal As Boolean, _
                                        ByVal bIsZeitmeldung As Boolean, _
                                        ByVal bIsMitarbeiter As Boolean, _
                                        ByVal value As String, _
                                        ByRef sParam As String) As Boolean

            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "Boolean showMontageauftraege(Boolean, Boolean, Boolean, System.String, System.String ByRef)")

                If IsNothing(oBnMontJourn) Then Throw New Exception("Object BnMontJourn Connector is nothing.")

                With Me
                    Dim aTypes(4) As Type
                    aTypes.SetValue(GetType(Boolean), 0)
                    aTypes.SetValue(GetType(Boolean), 1)
                    aTypes.SetValue(GetType(Boolean), 2)
                    aTypes.SetValue(GetType(String), 3)
                    aTypes.SetValue(GetType(String).MakeByRefType, 4)

                    Dim meth As MethodInfo = oTypeBnMontJourn.GetMethod("showMontageauftraege", aTypes)
                    Dim aParams(meth.GetParameters.Length - 1) As Object
                    aParams(0) = bModal
                    aParams(1) = bIsZeitmeldung
                    aParams(2) = bIsMitarbeiter
                    aParams(3) = value
                    aParams(4) = sParam

                    Dim oRet As Object = meth.Invoke(oBnMontJourn, aParams)
                    sParam = aParams(4)
                    Return DirectCast(oRet, Boolean)
                End With

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnMontJourn Connector", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = Cursors.Default

            End Try
        End Function

        ''' <summary>
        ''' Target of the delegates that initObject and DisposeBnMontJourn build by name, so
        ''' renaming it or changing its two String parameters breaks both at run time. It re-raises
        ''' the module's event as this wrapper's AuftragOeffnen and logs afterward, so if a
        ''' subscriber throws, the log call is skipped.
        ''' </summary>
        Private Sub _AuftragOeffnen(ByVal SVorgangsart As String, ByVal sVorgangsnummer As String)
            RaiseEvent AuftragOeffnen(SVorgangsart, sVorgangsnummer)

            clsConnectorBasis.LogFunction("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                              "AuftragOeffnenEventHandler AuftragOeffnen")

        End Sub

        ''' <summary>
        ''' Implements IDisposable. An exception from the unhooking or from the module's Dispose is
        ''' logged here instead of reaching the caller. A second call does nothing, because
        ''' DisposeBnMontJourn skips everything once oBnMontJourn is Nothing.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                DisposeBnMontJourn()
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", , System.Windows.Forms.MessageBoxIcon.Error)
            End Try
        End Sub

#End Region


#Region "Privat"
        ''' <summary>
        ''' Keeps the arguments in the m-fields and sets up the shared error log with them. It
        ''' returns True on every path that does not throw, so initBnMontJourn's result comes from
        ''' initObject unless clsBnNETErrorLog.Init throws.
        ''' </summary>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
            Return True
        End Function

        ''' <summary>
        ''' Sets up the error log before the instance, so failures in initObject are written through
        ''' an error log already configured with these values. It saves and restores the caller's
        ''' cursor instead of forcing Default, because the calling Init still invokes the module
        ''' under its own wait cursor and resets the cursor itself.
        ''' </summary>
        Private Function initBnMontJourn(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            Dim oldCursor As Cursor = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Try
                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                    Return initObject
                Else
                    Return False
                End If

            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnMontJourn.", , System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            Finally
                System.Windows.Forms.Cursor.Current = oldCursor
            End Try
        End Function

        ''' <summary>
        ''' Creates the module instance with its parameterless constructor, or, when
        ''' oTypeArraySubClass is given, with a constructor matching those arguments. It then hooks
        ''' _AuftragOeffnen to the instance's AuftragOeffnen event. initBnMontJourn, the caller
        ''' shown, passes no argument. Returns True when both steps succeed.
        ''' </summary>
        Private Function initObject(Optional oTypeArraySubClass As Object() = Nothing) As Boolean
            ' Stops repeat Init calls from creating a second object or attaching the handler
            ' twice. An object passed to the wrapping constructor also ends here; its event is
            ' attached there.
            If Not IsNothing(oBnMontJourn) Then
                Return True
            End If

            Try
                If oTypeArraySubClass Is Nothing Then
                    ' CreateInstance with just a name returns Nothing instead of throwing when the
                    ' type is missing. The type property is then Nothing too, so GetEvent below
                    ' throws into the Catch.
                    oBnMontJourn = assmBnMontJourn.CreateInstance("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn")
                Else
                    oBnMontJourn = assmBnMontJourn.CreateInstance("ALVEDOR.Journale.bnNetMontJourn.clsbnMontJourn", _
                                                                  False, Reflection.BindingFlags.CreateInstance, _
                                                                  Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If

                Dim EventInfo As EventInfo
                ' GetEvent returns Nothing if the type has no public AuftragOeffnen event; reading
                ' EventHandlerType on the next line then throws.
                EventInfo = oTypeBnMontJourn.GetEvent("AuftragOeffnen")
                ' Binds the private _AuftragOeffnen of this wrapper by name; the event's delegate
                ' type must fit its two String parameters.
                Dim EventHandlerNewTermin As [Delegate] = [Delegate].CreateDelegate(EventInfo.EventHandlerType, Me, "_AuftragOeffnen")
                ' If this fails after the object was created, the Catch clears oBnMontJourn, so a
                ' later call tries the attach again.
                EventInfo.AddEventHandler(oBnMontJourn, EventHandlerNewTermin)

                Return True
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnMontJourn-init.", , System.Windows.Forms.MessageBoxIcon.Error)
                oBnMontJourn = Nothing
                Return False
            End Try
        End Function

        Private Sub DisposeBnMontJourn()
            If Not IsNothing(oBnMontJourn) Then

                Dim EventInfo As EventInfo
                ' A new delegate to the same method on the same target compares equal to the one
                ' added in initObject, which lets RemoveEventHandler find and remove it.
                EventInfo = oTypeBnMontJourn.GetEvent("AuftragOeffnen")
                Dim EventHandlerNewTermin As [Delegate] = [Delegate].CreateDelegate(EventInfo.EventHandlerType, Me, "_AuftragOeffnen")
                EventInfo.RemoveEventHandler(oBnMontJourn, EventHandlerNewTermin)

                ' The module's Dispose runs after the handler is removed, so an AuftragOeffnen it
                ' raises while shutting down no longer reaches this wrapper.
                _Dispose()

                ' Clearing the field makes a second Dispose do nothing, and it lets a later Init
                ' create a new instance through initObject.
                oBnMontJourn = Nothing
            End If
        End Sub

#End Region
    End Class
End Namespace
