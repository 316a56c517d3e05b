Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports System.Reflection
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog

Namespace Lager.bnNetBstLager

    ''' <summary>
    ''' Late-bound wrapper for clsDatenToBstlSchreiben in bnNetBstLager.dll. Each public method
    ''' builds the target's signature, finds the matching overload by reflection and forwards to one
    ''' instance of the module class. Either create it with New() plus an Init call, or wrap an
    ''' existing object with the second constructor. Release it with Dispose.
    ''' </summary>
    Public Class clsDatenToBstlSchreiben

        Implements IDisposable
        '
        ' statische private Member
        '
        Private Shared _assmDatenToBstlSchreiben As Assembly
        '
        ' interne public Member
        '
        Public oDatenToBstlSchreiben As Object
        '
        ' private Member
        '
        Private _oTypeDatenToBstlSchreiben As Type
        '
        ' Persistente Member, gesichert für den Dispose
        '
        Private mAppPath As String
        ''' <summary>
        ''' Set by InitErrorLog on every Init call, together with mAppPath and mEigeneGrdDaten, so
        ''' these fields hold the values most recently handed to the error log.
        ''' </summary>
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String

        '
        ' statische private Properties
        '
        Private ReadOnly Property assmDatenToBstlSchreiben() As Assembly
            Get
                ' The Try covers both building the path and loading the file. A DLL that cannot be
                ' found or loaded is therefore logged, and the getter returns Nothing instead of
                ' throwing to the caller.
                Try
                    ' Cached in a shared field, so the assembly is loaded once for all instances.
                    ' After a failed load the field stays Nothing and the next access tries again.
                    If _assmDatenToBstlSchreiben Is Nothing Then

                        ' getBinPath's result is joined to the file name with no separator, so it
                        ' must already end with one.
                        Dim strpath As String = clsConnectorBasis.getBinPath() & "bnNetBstLager.dll"

                        ' Assembly.LoadFrom throws when the path does not lead to a loadable
                        ' assembly. That exception goes to the Catch below, and the shared field
                        ' stays Nothing for the next attempt.
                        _assmDatenToBstlSchreiben = Assembly.LoadFrom(strpath)
                    End If
                    Return _assmDatenToBstlSchreiben
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly DatenToBstlSchreiben im Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                    ' Returning Nothing moves the failure to the caller's next member access on
                    ' the result. There a NullReferenceException is raised and handled by that
                    ' caller's own Catch.
                    Return Nothing
                End Try
            End Get
        End Property

        '
        ' private Properties
        '
        Private ReadOnly Property oTypeDatenToBstlSchreiben() As Type
            Get
                Try
                    ' The Type is cached per wrapper instance, while the assembly is cached for
                    ' all of them. A second wrapper object resolves the type again from the same
                    ' shared assembly.
                    If _oTypeDatenToBstlSchreiben Is Nothing Then
                        ' Resolved once per instance. If the assembly failed to load, the call on
                        ' Nothing throws here, is logged, and Nothing is returned. Callers then
                        ' fail at their own GetMethod or GetProperty call.
                        _oTypeDatenToBstlSchreiben = assmDatenToBstlSchreiben.GetType("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben")
                    End If
                    ' Assembly.GetType with only a name returns Nothing, without throwing, when no
                    ' type of that name exists. The field then stays Nothing and the lookup is
                    ' repeated on the next access.
                    Return _oTypeDatenToBstlSchreiben
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                    Return Nothing
                End Try
            End Get
        End Property

        '
        ' öffentliche Properties
        '

#Region "Properties"

        ''' <summary>
        ''' Passes through to the module object's eLager property. Unlike the methods, errors are
        ''' not caught here: with no object it throws. A missing property or a value of another type
        ''' also throws, from GetValue, SetValue or DirectCast.
        ''' </summary>
        Public Property eLager As BnLagerSrv.clsLagerBuchen
            Get
                Dim objectType As Type
                Dim propInfo As PropertyInfo

                ' Checks the module object, not the cached type. A wrapper created with New() and
                ' never passed through Init fails here.
                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ' If the type could not be resolved, objectType is Nothing. The GetProperty call
                ' below then throws a NullReferenceException straight to the caller, because this
                ' getter has no Catch.
                objectType = Me.oTypeDatenToBstlSchreiben
                ' GetProperty by name alone returns Nothing when the class has no such public
                ' property. It throws AmbiguousMatchException when more than one property of that
                ' name exists.
                propInfo = objectType.GetProperty("eLager")

                ' Passing Nothing as the index array reads a non-indexed property. DirectCast
                ' succeeds only if the returned object is a BnLagerSrv.clsLagerBuchen, or a type
                ' derived from it, as this project sees that type.
                Return DirectCast(propInfo.GetValue(oDatenToBstlSchreiben, Nothing), BnLagerSrv.clsLagerBuchen)
            End Get
            Set(value As BnLagerSrv.clsLagerBuchen)
                Dim objectType As Type
                Dim propInfo As PropertyInfo

                ' Same guard as the getter. Assigning eLager before Init throws, so the value is
                ' not stored anywhere.
                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                objectType = Me.oTypeDatenToBstlSchreiben
                propInfo = objectType.GetProperty("eLager")

                ' SetValue runs the module's own setter. An exception raised inside that setter
                ' reaches the caller wrapped in a TargetInvocationException.
                propInfo.SetValue(oDatenToBstlSchreiben, value, Nothing)
            End Set
        End Property
#End Region


        '
        ' Konstruktoren/ Destruktoren
        '
        Public Sub New()
            ' No object yet. One of the Init overloads must run first; until then the other
            ' members throw or return their failure value.
            oDatenToBstlSchreiben = Nothing
        End Sub
        '
        'Übergibt Wrapper-Object bei new Klasse
        '
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            ' Cleared before the Try. The assignment inside cannot throw, so after construction
            ' the field holds oObject even when the type lookup that follows fails.
            oDatenToBstlSchreiben = Nothing
            Try
                ' The object is taken as given, with no check that it is an instance of the module
                ' class. A mismatched object only shows up when Invoke rejects it as the call
                ' target in a later method.
                oDatenToBstlSchreiben = oObject
                ' Reading the property loads the assembly and resolves the type now. A load
                ' failure is therefore logged at construction rather than at the first call.
                Dim objectType As Type = Me.oTypeDatenToBstlSchreiben
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", Windows.Forms.MessageBoxIcon.Hand)
            End Try

        End Sub
        '
        ' öffentliche Funktionen
        '
        '
        '------------------------------------------------------------------------------------'
        '20.001.2011 - Anfügen von Herkunft POSKEY
        '------------------------------------------------------------------------------------'
        Public Function schreibeBstlDaten(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sArtKtxt1 As String, _
                                          ByVal sArtKtxt2 As String, ByVal sArtMengenEinh As String, ByVal iKoArt As Integer, _
                                          ByVal sHKZ As String, ByVal sArtikelnummer As String, ByVal dblZugangsMenge As Double, _
                                          ByVal iPreisEinheit As Integer, ByVal dblNettoMat As Double, ByVal dblNettoRohstoff As Double, _
                                          ByVal dblNettoPreis As Double, ByVal dblBruttoPreis As Double, ByVal sBemerkText As String, _
                                          ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String, _
                                          ByVal sLagerNummer As String, ByVal bPosMehrfachErfassung As Boolean, _
                                          ByRef iBuchungsId As Integer, ByVal dtAendOrErfassDatum As Date, ByRef sPosLagerort As String, _
                                          ByVal AusProg As enumKommeVonProgram, _
                                          ByVal sHerkunftPoskey As String) As String
            '------------------------------------------------------------------------------------'
            Try
                ' Every forwarding method below follows the same order of steps. It logs the call,
                ' checks the object, builds a Type array of the target's exact parameter list, and
                ' looks up the MethodInfo. It then fills an Object array in the same order,
                ' invokes, copies back the ByRef slots and casts the result.
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type


                ' The wait cursor is set before anything can fail. The Finally resets the cursor,
                ' so even the early Throw below leaves it at Default.
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                ' The logged text mirrors Sig. Keep both in step when the target signature
                ' changes.
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "System.String schreibeBstlDaten(System.String, System.String, System.String, System.String, System.String, Int32, System.String, System.String, Double, Int32, Double, Double, Double, Double, System.String, System.String, System.String, System.String, System.String, Boolean, Int32 ByRef, System.DateTime, System.String ByRef, enumKommeVonProgram, System.String)")

                ' This check runs before any reflection work, so an uninitialised wrapper fails at
                ' once with a readable message. The Catch logs it and the method returns Nothing.
                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ' ReDim Sig(24) gives 25 slots, indexes 0 to 24, one per parameter of the target.
                ReDim Sig(24)
                ' Each slot must hold the exact runtime type of the matching target parameter.
                ' VB's Integer is Int32 and Double is Double, and a wrong type at any single index
                ' means GetMethod finds nothing.
                Sig.SetValue(GetType(String), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(String), 2)
                Sig.SetValue(GetType(String), 3)
                Sig.SetValue(GetType(String), 4)
                Sig.SetValue(GetType(Int32), 5)
                Sig.SetValue(GetType(String), 6)
                Sig.SetValue(GetType(String), 7)
                Sig.SetValue(GetType(Double), 8)
                Sig.SetValue(GetType(Int32), 9)
                Sig.SetValue(GetType(Double), 10)
                Sig.SetValue(GetType(Double), 11)
                Sig.SetValue(GetType(Double), 12)
                Sig.SetValue(GetType(Double), 13)
                Sig.SetValue(GetType(String), 14)
                Sig.SetValue(GetType(String), 15)
                Sig.SetValue(GetType(String), 16)
                Sig.SetValue(GetType(String), 17)
                Sig.SetValue(GetType(String), 18)
                Sig.SetValue(GetType(Boolean), 19)
                ' A ByRef parameter in the target must be matched with MakeByRefType, otherwise
                ' GetMethod finds no overload.
                Sig.SetValue(GetType(Int32).MakeByRefType, 20)
                ' Date is VB's name for System.DateTime, the same type written as DateTime in
                ' other signatures here.
                Sig.SetValue(GetType(Date), 21)
                Sig.SetValue(GetType(String).MakeByRefType, 22)
                ' The "+" names the enum nested in the loaded class. This class's
                ' enumKommeVonProgram is a different type and cannot take its place in the
                ' signature.
                Sig.SetValue(Me.assmDatenToBstlSchreiben.GetType("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben+enumKommeVonProgram"), 23)
                ' The 25th slot, for sHerkunftPoskey, ends this parameter list. The overloads
                ' further down repeat these 25 types and add slots after them, so the parameter
                ' count alone tells them apart.
                Sig.SetValue(GetType(String), 24)

                ' GetMethod needs an exact match of name, parameter count, order and ByRef-ness.
                ' With no match it returns Nothing and the next line throws, so a signature drift
                ' only shows as a logged error and a Nothing result.
                element = oTypeDatenToBstlSchreiben.GetMethod("schreibeBstlDaten", Sig)

                ' Sized from the found method, so with 25 parameters args holds indexes 0 to 24,
                ' matching Sig.
                ReDim args(element.GetParameters.Length - 1)
                args(0) = sProjektNr
                args(1) = sBelegNr
                args(2) = sArtKtxt1
                args(3) = sArtKtxt2
                args(4) = sArtMengenEinh
                ' Value-type arguments such as iKoArt are boxed into the Object array, and Invoke
                ' unboxes them to the declared parameter types. An Integer therefore belongs only
                ' in a slot typed Int32, not in one typed Double.
                args(5) = iKoArt
                args(6) = sHKZ
                args(7) = sArtikelnummer
                args(8) = dblZugangsMenge
                args(9) = iPreisEinheit
                args(10) = dblNettoMat
                args(11) = dblNettoRohstoff
                args(12) = dblNettoPreis
                args(13) = dblBruttoPreis
                args(14) = sBemerkText
                args(15) = sTitelNr
                args(16) = sPositionsNr
                args(17) = sUPositionsNr
                args(18) = sLagerNummer
                args(19) = bPosMehrfachErfassung
                ' Slot 20 carries the caller's current iBuchungsId into the ByRef parameter. After
                ' Invoke the slot holds whatever value the target assigned to it.
                args(20) = iBuchungsId
                args(21) = dtAendOrErfassDatum
                ' The caller's sPosLagerort is passed as the starting value of the ByRef string. A
                ' value of Nothing goes in as Nothing.
                args(22) = sPosLagerort
                ' AusProg is this class's own enum, but the target parameter has the module's
                ' nested enum type, so the member numbers of enumKommeVonProgram below have to
                ' match that enum member for member.
                args(23) = CInt(AusProg)
                args(24) = sHerkunftPoskey

                ' Invoke writes ByRef results back into args, not into the caller's variables,
                ' hence the copies after it. Exceptions thrown inside the target arrive wrapped in
                ' a TargetInvocationException. In that case iBuchungsId and sPosLagerort keep the
                ' caller's values.
                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' args(20) is typed Object, and assigning it to the Integer parameter relies on
                ' VB's implicit conversion. A boxed 42 written by the target comes back as the
                ' Integer 42.
                iBuchungsId = args(20)
                ' If the target set its ByRef string to Nothing, the caller's sPosLagerort becomes
                ' Nothing as well.
                sPosLagerort = args(22)

                ' A failed call is logged and returns Nothing, so callers treat Nothing as
                ' failure.
                Return DirectCast(ret, String)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                ' The target may itself return Nothing. In that case the caller cannot tell a
                ' failed call from an empty result by the return value alone, only by the error
                ' log.
                Return Nothing
            Finally
                ' Resets to the default cursor, not to the one shown before the call.
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function
        '------------------------------------------------------------------------------------'
        Public Function Init(ByVal oInit As clsBnNETInit) As Boolean
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                ' The cursor stays on wait for the whole call, including the creation of the
                ' module object inside initDatenToBstlSchreiben.
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                ' App path, login info and the own-basic-data flag are read from clsBnNETInit's
                ' shared members, not from the oInit instance passed in.
                If initDatenToBstlSchreiben(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then
                    ' Returning here skips the method lookup entirely. The target's Init is only
                    ' invoked after the error log has been set up and a module object exists.
                    Return False
                End If

                ReDim Sig(0)
                ' The slot uses the clsBnNETInit type this project references. GetMethod matches
                ' only if the module's Init declares that very same type.
                Sig.SetValue(GetType(clsBnNETInit), 0)

                ' No IsNothing check here, because the object was just created or kept by
                ' initObject. If no object exists after all, Invoke below throws for the missing
                ' target and the Catch returns False.
                element = oTypeDatenToBstlSchreiben.GetMethod("Init", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = oInit

                ' Together with initObject this sets up the module in two steps. The object is
                ' first built with its parameterless constructor, and this call then passes it the
                ' initialisation data.
                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' A result that is not Boolean throws InvalidCastException here, which is logged
                ' and gives False.
                Return DirectCast(ret, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                ' False stands for every kind of failure here: object creation, method lookup, the
                ' target throwing, or a result that is not Boolean.
                Return False
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function
        ''' <summary>
        ''' Same as the Init above, and also hands sParam through ByRef. Its value after the call
        ''' comes from the target.
        ''' </summary>
        Public Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                ' As above, the error log and object creation use clsBnNETInit's shared values,
                ' not the instance oInit.
                If initDatenToBstlSchreiben(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then
                    ' As in the first overload, a False from the setup step leaves sParam exactly
                    ' as the caller passed it.
                    Return False
                End If

                ReDim Sig(1)
                Sig.SetValue(GetType(clsBnNETInit), 0)
                ' The target's second parameter is ByRef, so its slot needs the ByRef String type.
                ' A plain String type here would not match that parameter.
                Sig.SetValue(GetType(String).MakeByRefType, 1)

                element = oTypeDatenToBstlSchreiben.GetMethod("Init", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = oInit
                ' The caller's current sParam is handed in as the starting value, so the target
                ' can read it as well as replace it.
                args(1) = sParam

                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' Copied back only when Invoke returns. On an error sParam keeps the caller's
                ' value.
                sParam = args(1)

                ' The Boolean result and the copied-back sParam are independent of each other.
                ' sParam is updated even when the target returns False.
                Return DirectCast(ret, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                Return False
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function
        '
        '22-07-2013----------                                  Neue Funktion hinzugefügt
        '
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Boolean Init(System.String, System.String, Boolean)")
                ' Here the values the caller passes both initialise the error log and are
                ' forwarded to the target. The clsBnNETInit overloads instead use the shared
                ' values for setup and pass on the instance.
                If initDatenToBstlSchreiben(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then
                    Return False
                End If

                ' Three slots, String, String, Boolean, in the order of the target's parameters.
                ' No slot is ByRef, so nothing is copied back after the call.
                ReDim Sig(2)
                Sig.SetValue(GetType(String), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(Boolean), 2)

                element = oTypeDatenToBstlSchreiben.GetMethod("Init", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = sAppPath
                args(1) = sLoginInfo
                args(2) = bEigeneGrundDaten

                ' The target receives the same three values that already went to
                ' clsBnNETErrorLog.Init in InitErrorLog.
                ret = element.Invoke(oDatenToBstlSchreiben, args)
                Return DirectCast(ret, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                Return False
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Like the three-value Init, plus sParam passed ByRef and copied back from args(3).
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
                ' A False from the setup step returns before sParam is touched, so the caller's
                ' value is kept.
                If initDatenToBstlSchreiben(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then
                    Return False
                End If

                ReDim Sig(3)
                Sig.SetValue(GetType(String), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(Boolean), 2)
                ' The fourth parameter is the only ByRef one. It alone needs MakeByRefType, and it
                ' alone is copied back after Invoke.
                Sig.SetValue(GetType(String).MakeByRefType, 3)

                element = oTypeDatenToBstlSchreiben.GetMethod("Init", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = sAppPath
                args(1) = sLoginInfo
                args(2) = bEigeneGrundDaten
                args(3) = sParam

                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' Read back even when the target returns False, so sParam holds whatever the
                ' target wrote before giving that result.
                sParam = args(3)
                Return DirectCast(ret, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                Return False
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function

        '
        Public Sub _Dispose()
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                ' The log text names the target's Dispose, not this method's own name _Dispose,
                ' since that is the method being forwarded to.
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Void Dispose()")

                ' Reached with no object only when called directly, since
                ' DisposeDatenToBstlSchreiben checks first. The exception is logged, not thrown.
                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ' ReDim Sig(-1) yields an empty Type array, which GetMethod takes as the
                ' parameterless overload.
                ReDim Sig(-1)

                ' GetMethod with a Type array searches public methods only. This finds the
                ' module's public parameterless Dispose.
                element = oTypeDatenToBstlSchreiben.GetMethod("Dispose", Sig)

                ' The method has no parameters, so this becomes ReDim args(-1). The result is a
                ' zero-length array, which Invoke accepts for a parameterless method.
                ReDim args(element.GetParameters.Length - 1)

                ' For a method without a return value, Invoke returns Nothing, so ret carries no
                ' information here.
                ret = element.Invoke(oDatenToBstlSchreiben, args)

            Catch ex As Exception
                ' Errors are only logged, including those thrown by the module's own Dispose.
                ' DisposeDatenToBstlSchreiben then clears the reference either way.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Sub

        '-------------------------------------------------------------------------------------------------------'
        '17.12.2012 - Neue Signatur
        '-------------------------------------------------------------------------------------------------------'
        Public Function schreibeBstlBelegKopf(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sBelegBezeichnung As String, ByVal dtBelegDatum As Date, ByVal sLieferantAdr As String, ByVal sBezeichnung1 As String, ByVal sBezeichnung2 As String, ByVal sBezeichnung3 As String, ByVal sBezeichnung4 As String, ByVal sBezeichnung5 As String, ByVal sBezeichnung6 As String, ByVal sHerkunft As String, ByVal sBezugsNr As String, ByVal sFremdbeleg As String, ByVal AusProg As enumKommeVonProgram) As String
            '-------------------------------------------------------------------------------------------------------'
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type


                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                ' The log text lists fifteen parameters, matching the fifteen Sig slots filled
                ' below.
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "System.String schreibeBstlBelegKopf(System.String, System.String, System.String, System.DateTime, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, enumKommeVonProgram)")

                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ' Fifteen slots, indexes 0 to 14, with the module's nested enum last.
                ReDim Sig(14)
                Sig.SetValue(GetType(String), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(String), 2)
                ' DateTime and VB's Date are one type, so slot 3 matches a target parameter
                ' declared either way.
                Sig.SetValue(GetType(DateTime), 3)
                Sig.SetValue(GetType(String), 4)
                Sig.SetValue(GetType(String), 5)
                Sig.SetValue(GetType(String), 6)
                Sig.SetValue(GetType(String), 7)
                Sig.SetValue(GetType(String), 8)
                Sig.SetValue(GetType(String), 9)
                Sig.SetValue(GetType(String), 10)
                Sig.SetValue(GetType(String), 11)
                Sig.SetValue(GetType(String), 12)
                Sig.SetValue(GetType(String), 13)
                ' The nested enum type is looked up in the loaded assembly on each call. If the
                ' assembly getter returned Nothing, this line throws and the method returns
                ' Nothing.
                Sig.SetValue(Me.assmDatenToBstlSchreiben.GetType("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben+enumKommeVonProgram"), 14)

                element = oTypeDatenToBstlSchreiben.GetMethod("schreibeBstlBelegKopf", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = sProjektNr
                args(1) = sBelegNr
                args(2) = sBelegBezeichnung
                ' dtBelegDatum is boxed as a DateTime, which is what slot 3 declares.
                args(3) = dtBelegDatum
                args(4) = sLieferantAdr
                args(5) = sBezeichnung1
                args(6) = sBezeichnung2
                args(7) = sBezeichnung3
                args(8) = sBezeichnung4
                args(9) = sBezeichnung5
                args(10) = sBezeichnung6
                args(11) = sHerkunft
                args(12) = sBezugsNr
                args(13) = sFremdbeleg
                ' CInt turns the caller's enum into its Integer value, and Invoke hands that
                ' number on to the target's enum parameter. For example, Bestellwesen is sent as 1
                ' and arrives as the module's member with value 1.
                args(14) = CInt(AusProg)

                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' This overload has no ByRef slots, so nothing is copied back. The String result
                ' is the only output.
                Return DirectCast(ret, String)


            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                ' On failure the caller gets Nothing. As with schreibeBstlDaten, this is
                ' indistinguishable from a target that returns Nothing.
                Return Nothing
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function
        '----------------------------------'

        '07.10.2011 - HK --------------'
        Public Function schreibeBstlDaten(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sArtKtxt1 As String, _
                                          ByVal sArtKtxt2 As String, ByVal sArtMengenEinh As String, ByVal iKoArt As Integer, _
                                          ByVal sHKZ As String, ByVal sArtikelnummer As String, ByVal dblZugangsMenge As Double, _
                                          ByVal iPreisEinheit As Integer, ByVal dblNettoMat As Double, ByVal dblNettoRohstoff As Double, _
                                          ByVal dblNettoPreis As Double, ByVal dblBruttoPreis As Double, ByVal sBemerkText As String, _
                                          ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String, _
                                          ByVal sLagerNummer As String, ByVal bPosMehrfachErfassung As Boolean, _
                                          ByRef iBuchungsId As Integer, ByVal dtAendOrErfassDatum As Date, ByRef sPosLagerort As String, _
                                          ByVal AusProg As enumKommeVonProgram, _
                                          ByVal sHerkunftPoskey As String, ByVal bLagerbuchung As Boolean) As String
            '------------------------------------------------------------------------------------'
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type


                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                ' This log text differs from the 25-parameter overload only by the trailing
                ' Boolean. Both texts and their Sig arrays have to be kept in step separately.
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "System.String schreibeBstlDaten(System.String, System.String, System.String, System.String, System.String, Int32, System.String, System.String, Double, Int32, Double, Double, Double, Double, System.String, System.String, System.String, System.String, System.String, Boolean, Int32 ByRef, System.DateTime, System.String ByRef, enumKommeVonProgram, System.String, Boolean)")

                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ' 26 slots, indexes 0 to 25.
                ReDim Sig(25)
                Sig.SetValue(GetType(String), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(String), 2)
                Sig.SetValue(GetType(String), 3)
                Sig.SetValue(GetType(String), 4)
                Sig.SetValue(GetType(Int32), 5)
                Sig.SetValue(GetType(String), 6)
                Sig.SetValue(GetType(String), 7)
                Sig.SetValue(GetType(Double), 8)
                Sig.SetValue(GetType(Int32), 9)
                Sig.SetValue(GetType(Double), 10)
                Sig.SetValue(GetType(Double), 11)
                Sig.SetValue(GetType(Double), 12)
                Sig.SetValue(GetType(Double), 13)
                Sig.SetValue(GetType(String), 14)
                Sig.SetValue(GetType(String), 15)
                Sig.SetValue(GetType(String), 16)
                Sig.SetValue(GetType(String), 17)
                Sig.SetValue(GetType(String), 18)
                Sig.SetValue(GetType(Boolean), 19)
                Sig.SetValue(GetType(Int32).MakeByRefType, 20)
                Sig.SetValue(GetType(Date), 21)
                Sig.SetValue(GetType(String).MakeByRefType, 22)
                Sig.SetValue(Me.assmDatenToBstlSchreiben.GetType("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben+enumKommeVonProgram"), 23)
                Sig.SetValue(GetType(String), 24)
                ' Slot 25, for bLagerbuchung, is the only addition to the 25-slot overload.
                ' GetMethod tells the two apart by parameter count.
                Sig.SetValue(GetType(Boolean), 25)


                element = oTypeDatenToBstlSchreiben.GetMethod("schreibeBstlDaten", Sig)

                ' With 26 parameters, args gets indexes 0 to 25, the same as Sig.
                ReDim args(element.GetParameters.Length - 1)
                args(0) = sProjektNr
                args(1) = sBelegNr
                args(2) = sArtKtxt1
                args(3) = sArtKtxt2
                args(4) = sArtMengenEinh
                args(5) = iKoArt
                args(6) = sHKZ
                args(7) = sArtikelnummer
                args(8) = dblZugangsMenge
                args(9) = iPreisEinheit
                args(10) = dblNettoMat
                args(11) = dblNettoRohstoff
                args(12) = dblNettoPreis
                args(13) = dblBruttoPreis
                args(14) = sBemerkText
                args(15) = sTitelNr
                args(16) = sPositionsNr
                args(17) = sUPositionsNr
                args(18) = sLagerNummer
                args(19) = bPosMehrfachErfassung
                args(20) = iBuchungsId
                args(21) = dtAendOrErfassDatum
                args(22) = sPosLagerort
                args(23) = CInt(AusProg)
                args(24) = sHerkunftPoskey
                ' The new Boolean goes last, after sHerkunftPoskey, matching slot 25 in Sig.
                args(25) = bLagerbuchung

                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' Both ByRef results must be read back from args after Invoke, or the caller never
                ' sees them.
                iBuchungsId = args(20)
                sPosLagerort = args(22)

                Return DirectCast(ret, String)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                ' Neither ByRef parameter is updated on this path, because the Catch is reached
                ' before the copies after Invoke.
                Return Nothing
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function
        '-----------------------------'

        Public Function koaFeldUpdt(ByRef iBuchungsId As Integer, ByVal iKoArt As Integer) As Boolean
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Boolean koaFeldUpdt(Int32 ByRef, Int32)")

                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ' Slot 0 is a ByRef Int32 and slot 1 a by-value Int32. Swapping their order would
                ' find no method, even though both hold an Int32.
                ReDim Sig(1)
                Sig.SetValue(GetType(Int32).MakeByRefType, 0)
                Sig.SetValue(GetType(Int32), 1)

                element = oTypeDatenToBstlSchreiben.GetMethod("koaFeldUpdt", Sig)

                ReDim args(element.GetParameters.Length - 1)
                ' The booking id goes in first and, being ByRef, may come back changed in args(0).
                args(0) = iBuchungsId
                args(1) = iKoArt

                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' Copied back only after a successful Invoke. On an error the caller's id stays as
                ' passed and False is returned.
                iBuchungsId = args(0)

                ' The copy-back above runs before this cast. A non-Boolean result therefore still
                ' updates iBuchungsId before the Catch returns False.
                Return DirectCast(ret, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                Return False
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Writes title, position and sub-position numbers for a booking. All parameters are ByVal.
        ''' Any failure is logged and gives False.
        ''' </summary>
        Public Function schreibePosnrToBstlg(ByVal iBuchungsId As Integer, ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String) As Boolean
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Boolean schreibePosnrToBstlg(Int32, System.String, System.String, System.String)")

                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ReDim Sig(3)
                ' Unlike in schreibeBstlDaten, the booking id is by value here, so its slot uses
                ' the plain Int32 type.
                Sig.SetValue(GetType(Int32), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(String), 2)
                Sig.SetValue(GetType(String), 3)

                element = oTypeDatenToBstlSchreiben.GetMethod("schreibePosnrToBstlg", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = iBuchungsId
                args(1) = sTitelNr
                args(2) = sPositionsNr
                args(3) = sUPositionsNr

                ' Nothing is copied back afterwards. Only the Boolean result tells the caller
                ' whether the target succeeded.
                ret = element.Invoke(oDatenToBstlSchreiben, args)

                Return DirectCast(ret, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                Return False
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Adds serial numbers for a booking at the given storage place. All parameters are ByVal.
        ''' Any failure is logged and gives False.
        ''' </summary>
        Public Function schreibeBstlSerienNrDirekt(ByVal iBuchungsId As Integer, ByVal sUebergabeSN As String, ByVal sPosBebuchLagerOrt As String) As Boolean
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Boolean schreibeBstlSerienNrDirekt(Int32, System.String, System.String)")

                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ReDim Sig(2)
                ' Three by-value slots: the booking id, then the two strings in the order the
                ' target declares them.
                Sig.SetValue(GetType(Int32), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(String), 2)

                element = oTypeDatenToBstlSchreiben.GetMethod("schreibeBstlSerienNrDirekt", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = iBuchungsId
                args(1) = sUebergabeSN
                args(2) = sPosBebuchLagerOrt

                ' All arguments are by value, so args is not read after the call.
                ret = element.Invoke(oDatenToBstlSchreiben, args)

                Return DirectCast(ret, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                Return False
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Reads storage place and storage number for a booking. Both ByRef strings are filled from
        ''' args after the call. On failure they keep the caller's values and False is returned.
        ''' </summary>
        Public Function lagerInfoAusDatensatzHolen(ByVal iBuchungsId As Integer, ByRef sErmittelterLAO As String, ByRef sErmittelteLNR As String) As Boolean
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type

                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "Boolean lagerInfoAusDatensatzHolen(Int32, System.String ByRef, System.String ByRef)")

                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ReDim Sig(2)
                Sig.SetValue(GetType(Int32), 0)
                ' Both strings are ByRef in the target, so slots 1 and 2 need the ByRef String
                ' type. Slot 0 stays a plain Int32.
                Sig.SetValue(GetType(String).MakeByRefType, 1)
                Sig.SetValue(GetType(String).MakeByRefType, 2)

                element = oTypeDatenToBstlSchreiben.GetMethod("lagerInfoAusDatensatzHolen", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = iBuchungsId
                ' The caller's current strings are passed in as starting values. They come back
                ' unchanged only if the target does not assign its ByRef parameters.
                args(1) = sErmittelterLAO
                args(2) = sErmittelteLNR


                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' Copied back in the same slot order as they went in: slot 1 into sErmittelterLAO,
                ' slot 2 into sErmittelteLNR.
                sErmittelterLAO = args(1)
                sErmittelteLNR = args(2)

                Return DirectCast(ret, Boolean)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                Return False
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function
        '--------------------------------------------------------------------------------------------'
        '11.11.2012 - neue Signatur
        '--------------------------------------------------------------------------------------------'
        Public Function schreibeBstlDaten(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sArtKtxt1 As String, _
                                          ByVal sArtKtxt2 As String, ByVal sArtMengenEinh As String, ByVal iKoArt As Integer, _
                                          ByVal sHKZ As String, ByVal sArtikelnummer As String, ByVal dblZugangsMenge As Double, _
                                          ByVal iPreisEinheit As Integer, ByVal dblNettoMat As Double, ByVal dblNettoRohstoff As Double, _
                                          ByVal dblNettoPreis As Double, ByVal dblBruttoPreis As Double, ByVal sBemerkText As String, _
                                          ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String, _
                                          ByVal sLagerNummer As String, ByVal bPosMehrfachErfassung As Boolean, _
                                          ByRef iBuchungsId As Integer, ByVal dtAendOrErfassDatum As Date, ByRef sPosLagerort As String, _
                                          ByVal AusProg As enumKommeVonProgram, _
                                          ByVal sHerkunftPoskey As String, ByVal bLagerbuchung As Boolean, ByVal dtBuchungsDatum As DateTime) As String
            '------------------------------------------------------------------------------------'
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type


                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                ' This log text ends with the booking date, matching slot 26 below.
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "System.String schreibeBstlDaten(System.String, System.String, System.String, System.String, System.String, Int32, System.String, System.String, Double, Int32, Double, Double, Double, Double, System.String, System.String, System.String, System.String, System.String, Boolean, Int32 ByRef, System.DateTime, System.String ByRef, enumKommeVonProgram, System.String, Boolean, System.DateTime)")

                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ' 27 slots, indexes 0 to 26.
                ReDim Sig(26)
                Sig.SetValue(GetType(String), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(String), 2)
                Sig.SetValue(GetType(String), 3)
                Sig.SetValue(GetType(String), 4)
                Sig.SetValue(GetType(Int32), 5)
                Sig.SetValue(GetType(String), 6)
                Sig.SetValue(GetType(String), 7)
                Sig.SetValue(GetType(Double), 8)
                Sig.SetValue(GetType(Int32), 9)
                Sig.SetValue(GetType(Double), 10)
                Sig.SetValue(GetType(Double), 11)
                Sig.SetValue(GetType(Double), 12)
                Sig.SetValue(GetType(Double), 13)
                Sig.SetValue(GetType(String), 14)
                Sig.SetValue(GetType(String), 15)
                Sig.SetValue(GetType(String), 16)
                Sig.SetValue(GetType(String), 17)
                Sig.SetValue(GetType(String), 18)
                Sig.SetValue(GetType(Boolean), 19)
                Sig.SetValue(GetType(Int32).MakeByRefType, 20)
                Sig.SetValue(GetType(Date), 21)
                Sig.SetValue(GetType(String).MakeByRefType, 22)
                Sig.SetValue(Me.assmDatenToBstlSchreiben.GetType("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben+enumKommeVonProgram"), 23)
                Sig.SetValue(GetType(String), 24)
                Sig.SetValue(GetType(Boolean), 25)
                ' Slot 26 adds the booking date as a DateTime after bLagerbuchung. The date in
                ' slot 21 remains a separate value.
                Sig.SetValue(GetType(DateTime), 26)

                element = oTypeDatenToBstlSchreiben.GetMethod("schreibeBstlDaten", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = sProjektNr
                args(1) = sBelegNr
                args(2) = sArtKtxt1
                args(3) = sArtKtxt2
                args(4) = sArtMengenEinh
                args(5) = iKoArt
                args(6) = sHKZ
                args(7) = sArtikelnummer
                args(8) = dblZugangsMenge
                args(9) = iPreisEinheit
                args(10) = dblNettoMat
                args(11) = dblNettoRohstoff
                args(12) = dblNettoPreis
                args(13) = dblBruttoPreis
                args(14) = sBemerkText
                args(15) = sTitelNr
                args(16) = sPositionsNr
                args(17) = sUPositionsNr
                args(18) = sLagerNummer
                args(19) = bPosMehrfachErfassung
                args(20) = iBuchungsId
                args(21) = dtAendOrErfassDatum
                args(22) = sPosLagerort
                args(23) = CInt(AusProg)
                args(24) = sHerkunftPoskey
                args(25) = bLagerbuchung
                ' dtBuchungsDatum fills the last slot, index 26.
                args(26) = dtBuchungsDatum

                ret = element.Invoke(oDatenToBstlSchreiben, args)
                iBuchungsId = args(20)
                ' As in the shorter overloads, only slots 20 and 22 are ByRef here, so only those
                ' two are copied back.
                sPosLagerort = args(22)

                Return DirectCast(ret, String)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                Return Nothing
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function
        '-------------------------------------------------------------------------------------------------------'

        '14-03-2014----------------Parameter hinzugefügt
        Public Function schreibeBstlDaten(ByVal sProjektNr As String, ByVal sBelegNr As String, ByVal sArtKtxt1 As String, _
                                          ByVal sArtKtxt2 As String, ByVal sArtMengenEinh As String, ByVal iKoArt As Integer, _
                                          ByVal sHKZ As String, ByVal sArtikelnummer As String, ByVal dblZugangsMenge As Double, _
                                          ByVal iPreisEinheit As Integer, ByRef dblNettoMat As Double, ByVal dblNettoRohstoff As Double, _
                                          ByRef dblNettoPreis As Double, ByVal dblBruttoPreis As Double, ByVal sBemerkText As String, _
                                          ByVal sTitelNr As String, ByVal sPositionsNr As String, ByVal sUPositionsNr As String, _
                                          ByVal sLagerNummer As String, ByVal bPosMehrfachErfassung As Boolean, _
                                          ByRef iBuchungsId As Integer, ByVal dtAendOrErfassDatum As Date, ByRef sPosLagerort As String, _
                                          ByVal AusProg As enumKommeVonProgram, _
                                          ByVal sHerkunftPoskey As String, ByVal bLagerbuchung As Boolean, ByVal dtBuchungsDatum As DateTime, ByRef sParam As String) As String
            '------------------------------------------------------------------------------------'
            Try
                Dim element As MethodInfo
                Dim args(), ret As Object
                Dim Sig() As Type


                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                ' Here the log text marks Double ByRef at two positions, which the other
                ' schreibeBstlDaten texts lack. It must agree with the ByRef slots below.
                clsConnectorBasis.LogFunction("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", "System.String schreibeBstlDaten(System.String, System.String, System.String, System.String, System.String, Int32, System.String, System.String, Double, Int32, Double ByRef, Double, Double ByRef, Double, System.String, System.String, System.String, System.String, System.String, Boolean, Int32 ByRef, System.DateTime, System.String ByRef, enumKommeVonProgram, System.String, Boolean, System.DateTime, System.String ByRef)")

                If IsNothing(oDatenToBstlSchreiben) Then
                    Throw New Exception("Object DatenToBstlSchreiben Connector is nothing.")
                End If

                ' 28 slots, indexes 0 to 27.
                ReDim Sig(27)
                Sig.SetValue(GetType(String), 0)
                Sig.SetValue(GetType(String), 1)
                Sig.SetValue(GetType(String), 2)
                Sig.SetValue(GetType(String), 3)
                Sig.SetValue(GetType(String), 4)
                Sig.SetValue(GetType(Int32), 5)
                Sig.SetValue(GetType(String), 6)
                Sig.SetValue(GetType(String), 7)
                Sig.SetValue(GetType(Double), 8)
                Sig.SetValue(GetType(Int32), 9)
                ' Indexes 10 and 12 are ByRef in this overload only. Dropping MakeByRefType here
                ' would select no method.
                Sig.SetValue(GetType(Double).MakeByRefType, 10)
                Sig.SetValue(GetType(Double), 11)
                Sig.SetValue(GetType(Double).MakeByRefType, 12)
                Sig.SetValue(GetType(Double), 13)
                Sig.SetValue(GetType(String), 14)
                Sig.SetValue(GetType(String), 15)
                Sig.SetValue(GetType(String), 16)
                Sig.SetValue(GetType(String), 17)
                Sig.SetValue(GetType(String), 18)
                Sig.SetValue(GetType(Boolean), 19)
                Sig.SetValue(GetType(Int32).MakeByRefType, 20)
                Sig.SetValue(GetType(Date), 21)
                Sig.SetValue(GetType(String).MakeByRefType, 22)
                Sig.SetValue(Me.assmDatenToBstlSchreiben.GetType("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben+enumKommeVonProgram"), 23)
                Sig.SetValue(GetType(String), 24)
                Sig.SetValue(GetType(Boolean), 25)
                Sig.SetValue(GetType(DateTime), 26)
                ' The trailing ByRef string, sParam, is what separates this 28-slot signature from
                ' the 27-slot overload, together with the two ByRef Doubles.
                Sig.SetValue(GetType(String).MakeByRefType, 27)


                element = oTypeDatenToBstlSchreiben.GetMethod("schreibeBstlDaten", Sig)

                ReDim args(element.GetParameters.Length - 1)
                args(0) = sProjektNr
                args(1) = sBelegNr
                args(2) = sArtKtxt1
                args(3) = sArtKtxt2
                args(4) = sArtMengenEinh
                args(5) = iKoArt
                args(6) = sHKZ
                args(7) = sArtikelnummer
                args(8) = dblZugangsMenge
                args(9) = iPreisEinheit
                ' dblNettoMat is boxed into a ByRef slot, so the target can hand back a changed
                ' amount. The same holds for dblNettoPreis in slot 12.
                args(10) = dblNettoMat
                args(11) = dblNettoRohstoff
                args(12) = dblNettoPreis
                args(13) = dblBruttoPreis
                args(14) = sBemerkText
                args(15) = sTitelNr
                args(16) = sPositionsNr
                args(17) = sUPositionsNr
                args(18) = sLagerNummer
                args(19) = bPosMehrfachErfassung
                args(20) = iBuchungsId
                args(21) = dtAendOrErfassDatum
                args(22) = sPosLagerort
                args(23) = CInt(AusProg)
                args(24) = sHerkunftPoskey
                args(25) = bLagerbuchung
                args(26) = dtBuchungsDatum
                ' sParam goes in as the starting value of the last ByRef slot.
                args(27) = sParam


                ret = element.Invoke(oDatenToBstlSchreiben, args)
                ' Read back by index. Changing the parameter order means changing these indexes
                ' too.
                dblNettoMat = args(10)
                dblNettoPreis = args(12)
                iBuchungsId = args(20)
                sPosLagerort = args(22)
                ' Five values are copied back in total: two Doubles, the booking id, the storage
                ' place and sParam, each from the slot it went into.
                sParam = args(27)

                Return DirectCast(ret, String)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im DatenToBstlSchreiben Connector", "", Windows.Forms.MessageBoxIcon.Hand)
                ' On this path none of the five ByRef parameters has been updated, so the caller
                ' keeps all of its original values.
                Return Nothing
            Finally
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        End Function
        ''' <summary>
        ''' Errors are logged and never passed to the caller. Repeated calls do nothing once the
        ''' reference has been cleared.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                ' This Catch only sees errors outside _Dispose, since _Dispose already logs its
                ' own errors.
                DisposeDatenToBstlSchreiben()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", Windows.Forms.MessageBoxIcon.Hand)
            End Try
        End Sub
        '
        ' private Funktionen
        '
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

            ' With the clsBnNETInit overloads of Init, these three values come from clsBnNETInit's
            ' shared members. With the other overloads they are the caller's arguments.
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten

            ' Called on the class, not on an instance, so it is a Shared method. Each Init on any
            ' wrapper calls it again with that Init's values.
            clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

            ' The result is True in every case, so whether initDatenToBstlSchreiben succeeds
            ' depends on initObject.
            Return True
        End Function
        ''' <summary>
        ''' Runs the two setup steps in order, error log first and module object second. It returns
        ''' False if either step fails or throws.
        ''' </summary>
        Private Function initDatenToBstlSchreiben(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            ' Saves the caller's cursor and restores it in Finally. The calling Init still resets
            ' to the default cursor afterwards.
            Dim curCursor As Windows.Forms.Cursor = Windows.Forms.Cursor.Current

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            Try
                ' The error log is set up first, so a failure while creating the module object is
                ' already logged with these settings.
                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then

                    ' initObject logs its own creation errors in its own Catch. The Catch here
                    ' therefore mainly sees exceptions from InitErrorLog.
                    Return initObject()
                Else
                    Return False
                End If
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initDatenToBstlSchreiben.", "", Windows.Forms.MessageBoxIcon.Hand)
                Return False
            Finally
                ' Restoring the saved cursor here only lasts until the calling Init's Finally sets
                ' Default.
                Windows.Forms.Cursor.Current = curCursor
            End Try
        End Function
        ''' <summary>
        ''' Builds the module object through the cached assembly, optionally passing constructor
        ''' arguments.
        ''' </summary>
        Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
            ' An existing object is kept. Repeated Init calls therefore reuse it, and an object
            ' handed to the wrapping constructor is never replaced.
            If Not IsNothing(oDatenToBstlSchreiben) Then
                Return True
            End If
            Try
                ' The Init overloads call initObject without arguments, so from the code here only
                ' this branch runs.
                If oTypeArraySubClass Is Nothing Then
                    ' Without arguments the parameterless constructor of the module class is used.
                    oDatenToBstlSchreiben = assmDatenToBstlSchreiben.CreateInstance("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben")
                Else
                    ' With arguments, CreateInstance picks a constructor whose parameters fit the
                    ' given objects. Passing False for ignoreCase means the type name must match
                    ' exactly, including case.
                    oDatenToBstlSchreiben = assmDatenToBstlSchreiben.CreateInstance("ALVEDOR.Lager.bnNetBstLager.clsDatenToBstlSchreiben", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If
                ' Assembly.CreateInstance returns Nothing rather than throwing when no type of
                ' that name exists. True is returned in that case too, and the next forwarded call
                ' then fails at Invoke.
                Return True
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der DatenToBstlSchreiben-init.", "", Windows.Forms.MessageBoxIcon.Hand)
                ' A failed creation leaves the field Nothing, so a later Init tries again.
                Return False
            End Try
        End Function
        Private Sub DisposeDatenToBstlSchreiben()
            ' Only an existing object is disposed. Calling Dispose on a wrapper that never got an
            ' object does nothing.
            If Not IsNothing(oDatenToBstlSchreiben) Then
                ' _Dispose catches its own errors, so the line that clears the reference always
                ' runs after it.
                _Dispose()
                ' Clearing the reference makes later Dispose calls do nothing and lets a following
                ' Init create a fresh instance.
                oDatenToBstlSchreiben = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Passed as the module's nested enum of the same name. The values here must stay equal to
        ''' that enum's values.
        ''' </summary>
        Public Enum enumKommeVonProgram As Integer
            ''' <summary>
            ''' Members travel as plain Integers through CInt(AusProg). For example, ManuellErfasst
            ''' is sent as 3 and arrives as whichever member of the module's enum has the value 3.
            ''' </summary>
            EingangsRechBuch = 0
            Bestellwesen = 1
            Scanner = 2
            ManuellErfasst = 3
            Bedarfsmeldung = 4
            Buchungsautomat = 5
            MobilerMonteur = 6
            ManuellBPEinzelSatz = 7
            ''' <summary>
            ''' Adding a member here only works if the module's enum has a member with the same
            ''' value. Otherwise the number reaches the target without a matching member name.
            ''' </summary>
            GeraeteVerwOhneMeldung = 8
        End Enum
    End Class
End Namespace
