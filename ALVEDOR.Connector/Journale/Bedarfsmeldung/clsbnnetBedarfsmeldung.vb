' Wraps a late-bound copy of the requisition module so callers can use it without a compile-time
' reference. It loads bnnetBedarfsmeldung.dll from the connector's bin path once per process and
' resolves the class of the same full name inside it. Init creates one target instance and then
' forwards to the matching Init; every later public method requires that instance and forwards its
' arguments by reflection. ByRef values are copied back from the argument array after each call,
' and failures are logged and reported as False. The usual order is Init, then the Show or Extern
' calls, then Dispose.
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports System.Reflection
Imports clsBnNETErrorLog = ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog
Namespace Journale.Bedarfsmeldung
Public Class clsbnnetBedarfsmeldung : Implements IDisposable

#Region "Klassenvariable"

    ''' <summary>
    ''' Shared, so the DLL is loaded at most once per process and all connector instances reuse it.
    ''' </summary>
    Private Shared _assmBnnetBedarfsmeldung As Assembly

    Private ReadOnly Property assmBnnetBedarfsmeldung() As Assembly
        Get
            Try
                ' Lazy load: the first access loads the file, and later accesses return the cached
                ' assembly.
                If _assmBnnetBedarfsmeldung Is Nothing Then
                    Dim sFileName As String
                    ' The file name is appended directly to whatever getBinPath returns; no
                    ' separator is inserted here.
                    sFileName = clsConnectorBasis.getBinPath() & "bnnetBedarfsmeldung.dll"
                    _assmBnnetBedarfsmeldung = Assembly.LoadFrom(sFileName)
                End If
                Return _assmBnnetBedarfsmeldung
            Catch ex As Exception
                ' On a load failure the property logs the error and yields Nothing without caching
                ' anything, so the next access tries to load the file again.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnnetBedarfsmeldung im " & _
                                     "Connector", "", MessageBoxIcon.Stop)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Cached per connector instance, unlike the shared assembly field.
    ''' </summary>
    Private _oTypeBnnetBedarfsmeldung As Type

    Private ReadOnly Property oTypeBnnetBedarfsmeldung() As Type
        Get
            Try
                If _oTypeBnnetBedarfsmeldung Is Nothing Then
                    ' Assembly.GetType returns Nothing when the name is not found, so nothing is
                    ' cached and the lookup is repeated on the next access. If the assembly itself
                    ' is Nothing, this line throws, and the Catch below logs the error.
                    _oTypeBnnetBedarfsmeldung = assmBnnetBedarfsmeldung.GetType("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung")
                End If
                Return _oTypeBnnetBedarfsmeldung
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im " & _
                                      "Connector", "", MessageBoxIcon.Stop)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The target instance that every call is invoked on. It stays Nothing until initObject creates
    ''' it or the wrapping constructor supplies one.
    ''' </summary>
    Public oBnnetBedarfsmeldung As Object = Nothing


    ''' <summary>
    ''' Filled by InitErrorLog with the values passed to the last successful initialisation.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String
#End Region
#Region "Constructor/Destructor"

    ''' <summary>
    ''' Creates no target instance; one of the Init overloads must run before any Show or Extern
    ''' call.
    ''' </summary>
    Public Sub New()
        oBnnetBedarfsmeldung = Nothing
    End Sub

    ''' <param name="oObject"></param>
    ''' <param name="e"></param>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        ' Wraps an already existing target object. Because initObject returns early when the field
        ' is set, a later Init reuses this object instead of creating a new one.
        oBnnetBedarfsmeldung = Nothing
        Try
            oBnnetBedarfsmeldung = oObject
            ' Reading the property forces the assembly load and type lookup now, so a failure is
            ' logged at construction time.
            Dim oType As Type = oTypeBnnetBedarfsmeldung
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Creates the target instance if needed and then calls the target's Init(clsBnNETInit) with
    ''' the same object.
    ''' </summary>
    Public Function Init(oInit As clsBnNETInit) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            ' Path, login and flag are read from clsBnNETInit's shared members, not from the oInit
            ' argument.
            If initBnnetBedarfsmeldung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then Return False

            Dim oTypeArray(0) As System.Type
            oTypeArray.SetValue(GetType(clsBnNETInit), 0)    '-- Je Parameter ein Eintrag --
            ' GetMethod matches the parameter types exactly. If no overload matches, it returns
            ' Nothing, GetParameters then throws, and the Catch turns that into False.
            Dim oMethodInfoInit As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("Init", oTypeArray)
            Dim oParObjects(oMethodInfoInit.GetParameters.Length - 1) As Object
            oParObjects(0) = oInit
            ' Invoke returns Object, and the Return converts it to Boolean; a Nothing result
            ' becomes False.
            Dim oResult As Object = oMethodInfoInit.Invoke(oBnnetBedarfsmeldung, oParObjects)
            Return oResult
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            ' In a Boolean function, Nothing converts to False, so every failure reports False to
            ' the caller.
            Return Nothing
        Finally
            ' Restores the default cursor on every exit path, including the early Return False.
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Same as the single-argument Init, but also passes sParam through the target and hands its
    ''' updated value back.
    ''' </summary>
    Public Function Init(oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
            If initBnnetBedarfsmeldung(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) = False Then Return False

            Dim oTypeArray(1) As System.Type
            oTypeArray.SetValue(GetType(clsBnNETInit), 0)    '-- Je Parameter ein Eintrag --
            ' MakeByRefType is needed to match the target's ByRef String parameter; a plain String
            ' type would not match the signature.
            oTypeArray.SetValue(GetType(String).MakeByRefType(), 1)    '-- Je Parameter ein Eintrag --
            Dim oMethodInfoInit As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("Init", oTypeArray)
            Dim oParObjects(oMethodInfoInit.GetParameters.Length - 1) As Object
            oParObjects(0) = oInit
            oParObjects(1) = sParam
            Dim oResult As Object = oMethodInfoInit.Invoke(oBnnetBedarfsmeldung, oParObjects)
            ' Invoke writes ByRef results back into the argument array, so copying slot 1 is how
            ' the caller's sParam gets the target's value. If Invoke throws, this line is skipped
            ' and sParam keeps its old value.
            sParam = CType(oParObjects(1), String)
            Return oResult
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Uses the explicit path, login and flag both for local initialisation and as the arguments
    ''' for the target's three-parameter Init.
    ''' </summary>
    Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", "Boolean Init(System.String, System.String, Boolean)")
            If initBnnetBedarfsmeldung(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

            Dim oTypeArray(2) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            Dim oMethodInfoInit As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("Init", oTypeArray)
            Dim oParObjects(oMethodInfoInit.GetParameters.Length - 1) As Object
            oParObjects(0) = sAppPath
            oParObjects(1) = sLoginInfo
            oParObjects(2) = bEigeneGrundDaten
            Return oMethodInfoInit.Invoke(oBnnetBedarfsmeldung, oParObjects)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Four-parameter form of the explicit Init; sParam goes in at slot 3 and is copied back from
    ''' there after the call.
    ''' </summary>
    Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
            If initBnnetBedarfsmeldung(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

            Dim oTypeArray(3) As System.Type
            oTypeArray.SetValue(GetType(String), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(Boolean), 2)
            oTypeArray.SetValue(GetType(String).MakeByRefType(), 3)
            Dim oMethodInfoInit As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("Init", oTypeArray)
            Dim oParObjects(oMethodInfoInit.GetParameters.Length - 1) As Object
            oParObjects(0) = sAppPath
            oParObjects(1) = sLoginInfo
            oParObjects(2) = bEigeneGrundDaten
            oParObjects(3) = sParam
            Dim oResult As Object = oMethodInfoInit.Invoke(oBnnetBedarfsmeldung, oParObjects)
            sParam = CType(oParObjects(3), String)
            Return oResult
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Calls the target's parameterless Dispose. Errors, including a missing instance, are logged
    ''' and never propagate to the caller.
    ''' </summary>
    Public Sub _Dispose()
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", "Void Dispose()")
            If IsNothing(oBnnetBedarfsmeldung) Then Throw New System.Exception("Object BnnetBedarfsmeldung Connector is nothing.")
            ' An upper bound of -1 creates an empty Type array, which makes GetMethod select the
            ' Dispose overload with no parameters.
            Dim oTypeArray(-1) As System.Type
            Dim oMethodInfoDispose As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("Dispose", oTypeArray)
            Dim oParObjects(oMethodInfoDispose.GetParameters.Length - 1) As Object
            Dim oResult As Object = oMethodInfoDispose.Invoke(oBnnetBedarfsmeldung, oParObjects)
            '----------------------------------------------------------
            ' Es gibt kein Resultat!!
            '----------------------------------------------------------
            Return
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            Return
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

 
    ''' <summary>
    ''' The target's signatures use its own nested enum type, so this enum's values are passed as
    ''' plain integers; for example, Wartung is sent as 2 and Regie as 0.
    ''' </summary>
    Public Enum EnuVorgangsart
        Projekt = 1
        Regie = 0
        Wartung = 2
        sonstiges = 3
        Lager = 4
    End Enum
    ''' <summary>
    ''' Sent to the target as an integer in the same way: Bestellung is sent as 1 and Anfrage as 0.
    ''' </summary>
    Public Enum EnuBestellart
        Bestellung = 1
        Anfrage = 0
    End Enum

    ''' <summary>
    ''' Forwards to the target's ShowBedarfsmeldung(ByRef String) and returns its Boolean result,
    ''' with sParam copied back afterwards.
    ''' </summary>
    Public Function ShowBedarfsmeldung(ByRef sParam As String) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", "Boolean ShowBedarfsmeldung(System.String ByRef)")
            ' Throws deliberately when Init has not created an instance; the Catch logs the
            ' exception and returns False.
            If IsNothing(oBnnetBedarfsmeldung) Then Throw New System.Exception("Object BnnetBedarfsmeldung Connector is nothing.")
            Dim oTypeArray(0) As System.Type
            oTypeArray.SetValue(GetType(String).MakeByRefType(), 0)    '-- Je Parameter ein Eintrag --
            Dim oMethodInfoInit As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("ShowBedarfsmeldung", oTypeArray)
            Dim oParObjects(oMethodInfoInit.GetParameters.Length - 1) As Object
            oParObjects(0) = sParam
            Dim oResult As Object = oMethodInfoInit.Invoke(oBnnetBedarfsmeldung, oParObjects)
            sParam = CType(oParObjects(0), String)
            Return oResult
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Forwards to the overload that takes the target's EnuVorgangsart, two strings and a ByRef
    ''' sParam.
    ''' </summary>
    Public Function ShowBedarfsmeldung(Vorgangsart As EnuVorgangsart, Vorgangsnummer As String, sWartanlagennummer As String, _
                               ByRef sParam As String) As Boolean

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", "Boolean ShowBedarfsmeldung(EnuVorgangsart, System.String, System.String, System.String ByRef)")
            If IsNothing(oBnnetBedarfsmeldung) Then Throw New System.Exception("Object BnnetBedarfsmeldung Connector is nothing.")
            Dim oTypeArray(3) As System.Type
            ' The enum type is looked up in the loaded assembly by its nested-type name, where "+"
            ' separates the class from the enum. A local GetType would give this connector's enum,
            ' which is a different type and would not match.
            oTypeArray.SetValue(assmBnnetBedarfsmeldung.GetType("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung+EnuVorgangsart"), 0)
            oTypeArray.SetValue(GetType(String), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(String).MakeByRefType(), 3)
            Dim oMethodInfoInit As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("ShowBedarfsmeldung", oTypeArray)
            Dim oParObjects(oMethodInfoInit.GetParameters.Length - 1) As Object
            ' CInt converts the local enum to its integer value; the local enum object cannot be
            ' passed into the target's enum-typed parameter.
            oParObjects(0) = CInt(Vorgangsart)
            oParObjects(1) = Vorgangsnummer
            oParObjects(2) = sWartanlagennummer
            oParObjects(3) = sParam
            Dim oResult As Object = oMethodInfoInit.Invoke(oBnnetBedarfsmeldung, oParObjects)
            sParam = CType(oParObjects(3), String)
            Return oResult
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function


    ''' <summary>
    ''' Forwards the creation call to the target. On success, the target's values for
    ''' IDBedarfsmeldung, sNummer and sParam are copied back into the caller's variables.
    ''' </summary>
    Public Function BedarfsmeldungAnlegenExtern(ByRef IDBedarfsmeldung As Integer, _
                                ByRef sNummer As String, _
                                sBezeichnung As String, _
                                sSachbearbeiter As String, _
                               ByVal Vorgangsart As EnuVorgangsart, _
                               ByVal sVorgangsnummer As String, _
                               ByVal sWartauftragsNr As String, _
                               ByRef sParam As String) As Boolean
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", _
                                   "Boolean BedarfsmeldungAnlegenExtern(Int32 ByRef, " & _
                                   "System.String ByRef, System.String, System.String" & _
                                   ", EnuVorgangsart, System.String, System.String, System.String ByRef)")
            If IsNothing(oBnnetBedarfsmeldung) Then Throw New System.Exception("Object BnnetBedarfsmeldung Connector is nothing.")
            ' There are 8 slots, indexes 0 to 7. Their order and ByRef flags must match the
            ' target's signature exactly, or GetMethod finds no method and the call returns False.
            Dim oTypeArray(7) As System.Type
            oTypeArray.SetValue(GetType(Integer).MakeByRefType(), 0)
            oTypeArray.SetValue(GetType(String).MakeByRefType(), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(String), 3)
            ' As in ShowBedarfsmeldung, the enum type comes from the loaded assembly, and slot 4
            ' below receives the integer value.
            oTypeArray.SetValue(assmBnnetBedarfsmeldung.GetType("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung+EnuVorgangsart"), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(String), 6)

            oTypeArray.SetValue(GetType(String).MakeByRefType(), 7)
            Dim oMethodInfoInit As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("BedarfsmeldungAnlegenExtern", oTypeArray)
            Dim oParObjects(oMethodInfoInit.GetParameters.Length - 1) As Object
            oParObjects(0) = IDBedarfsmeldung
            oParObjects(1) = sNummer
            oParObjects(2) = sBezeichnung
            oParObjects(3) = sSachbearbeiter
            oParObjects(4) = CInt(Vorgangsart)
            oParObjects(5) = sVorgangsnummer
            oParObjects(6) = sWartauftragsNr
            oParObjects(7) = sParam
            Dim oResult As Object = oMethodInfoInit.Invoke(oBnnetBedarfsmeldung, oParObjects)
            ' Only the three ByRef slots (0, 1 and 7) are read back after the call; the by-value
            ' slots are never read back.
            IDBedarfsmeldung = CType(oParObjects(0), Integer)
            sNummer = CType(oParObjects(1), String)
            sParam = CType(oParObjects(7), String)
            Return oResult
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

  
    ''' <summary>
    ''' Forwards one position to the target. All 21 arguments are passed in declaration order, and
    ''' only sParam is returned to the caller.
    ''' </summary>
    Public Function BedarfsmeldungPositionenUebergebenExtern(ByVal IDBedarfsmeldung As Integer, _
                                  ByVal Vorgangsart As EnuVorgangsart, _
                                ByVal sVorgangsnummer As String, _
                                ByVal sWartauftragsNr As String, _
                                ByVal sKatalog As String, _
                                ByVal sArtNr As String, _
                                ByVal sKurztestKomplett As String, _
                                ByVal sLangtext As String, _
                                ByVal dRohstoff As Decimal, _
                                ByVal dEP As Decimal, _
                                ByVal sEH As String, _
                                ByVal dBedarf As Decimal, _
                                ByVal sBestellKatalog As String, _
                                ByVal sBestellArtNr As String, _
                                ByVal ART As EnuBestellart, _
                                ByVal bDirekt As Boolean, _
                                sLieferant As String, _
                                sLiefertermin As String, _
                                ByVal sPREISEH As String, _
                                ByVal sLVPos As String, _
                                ByRef sParam As String) As Boolean


        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung", _
                                   "Boolean BedarfsmeldungPositionenUebergebenExtern(Int32, EnuVorgangsart, " & _
                                   "System.String, System.String, System.String, System.String, System.String, " & _
                                   "System.String, System.Decimal, System.Decimal, System.String, System.Decimal, " & _
                                   "System.String, System.String, EnuBestellart, Boolean, System.String, System.String, " & _
                                   "System.String, System.String, System.String ByRef)")

            If IsNothing(oBnnetBedarfsmeldung) Then Throw New System.Exception("Object BnnetBedarfsmeldung Connector is nothing.")
            ' An upper bound of 20 gives 21 entries, one for each parameter in signature order.
            ' Only the last entry is a ByRef type.
            Dim oTypeArray(20) As System.Type
            oTypeArray.SetValue(GetType(Integer), 0)
            oTypeArray.SetValue(assmBnnetBedarfsmeldung.GetType("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung+EnuVorgangsart"), 1)
            oTypeArray.SetValue(GetType(String), 2)
            oTypeArray.SetValue(GetType(String), 3)
            oTypeArray.SetValue(GetType(String), 4)
            oTypeArray.SetValue(GetType(String), 5)
            oTypeArray.SetValue(GetType(String), 6)
            oTypeArray.SetValue(GetType(String), 7)
            oTypeArray.SetValue(GetType(Decimal), 8)
            oTypeArray.SetValue(GetType(Decimal), 9)
            oTypeArray.SetValue(GetType(String), 10)
            oTypeArray.SetValue(GetType(Decimal), 11)
            oTypeArray.SetValue(GetType(String), 12)
            oTypeArray.SetValue(GetType(String), 13)
            ' The second enum parameter is resolved the same way as EnuVorgangsart, by nested-type
            ' name in the loaded assembly.
            oTypeArray.SetValue(assmBnnetBedarfsmeldung.GetType("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung+EnuBestellart"), 14)
            oTypeArray.SetValue(GetType(Boolean), 15)
            oTypeArray.SetValue(GetType(String), 16)
            oTypeArray.SetValue(GetType(String), 17)
            oTypeArray.SetValue(GetType(String), 18)
            oTypeArray.SetValue(GetType(String), 19)
            oTypeArray.SetValue(GetType(String).MakeByRefType(), 20)


            Dim oMethodInfoInit As System.Reflection.MethodInfo = oTypeBnnetBedarfsmeldung.GetMethod("BedarfsmeldungPositionenUebergebenExtern", oTypeArray)
            Dim oParObjects(oMethodInfoInit.GetParameters.Length - 1) As Object
            oParObjects(0) = IDBedarfsmeldung
            ' Both enums travel as integers. For example, Projekt arrives as 1 in slot 1, and
            ' Anfrage arrives as 0 in slot 14.
            oParObjects(1) = CInt(Vorgangsart)
            oParObjects(2) = sVorgangsnummer
            oParObjects(3) = sWartauftragsNr
            oParObjects(4) = sKatalog
            oParObjects(5) = sArtNr
            oParObjects(6) = sKurztestKomplett
            oParObjects(7) = sLangtext
            oParObjects(8) = dRohstoff
            oParObjects(9) = dEP
            oParObjects(10) = sEH
            oParObjects(11) = dBedarf
            oParObjects(12) = sBestellKatalog
            oParObjects(13) = sBestellArtNr
            oParObjects(14) = CInt(ART)
            oParObjects(15) = bDirekt
            oParObjects(16) = sLieferant
            oParObjects(17) = sLiefertermin
            oParObjects(18) = sPREISEH
            oParObjects(19) = sLVPos
            oParObjects(20) = sParam

            Dim oResult As Object = oMethodInfoInit.Invoke(oBnnetBedarfsmeldung, oParObjects)
            ' Slot 20 holds the target's updated sParam after Invoke.
            sParam = CType(oParObjects(20), String)
            Return oResult
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetBedarfsmeldung Connector")
            Return Nothing
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function


#Region "Private Methods"

    ''' <summary>
    ''' Implements IDisposable by releasing the target instance, if there is one. Any exception is
    ''' logged and not rethrown.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeBnnetBedarfsmeldung()
           
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

    ''' <param name="sAppPath"></param>
    ''' <param name="sLoginInfo"></param>
    ''' <param name="bEigeneGrdDaten"></param>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The values are kept in fields, and the shared error log is initialised before any object
        ' is created, so later failures can be logged.
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        ' In the shown code this function returns True whenever clsBnNETErrorLog.Init does not
        ' throw.
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <param name="sAppPath"></param>
    ''' <param name="sLoginInfo"></param>
    ''' <param name="bEigeneGrdDaten"></param>
    Private Function initBnnetBedarfsmeldung(ByVal sAppPath As String, _
                          ByVal sLoginInfo As String, _
                          ByVal bEigeneGrdDaten As Boolean) As Boolean

        ' Saves the current cursor and restores it in Finally, instead of forcing Default, because
        ' the caller has already set a wait cursor.
        Dim oldCursor As Windows.Forms.Cursor
        oldCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            ' Object creation runs only after the error log is set up. An exception from either
            ' step is logged here and reported as False.
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            Else
                Return False
            End If
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnnetBedarfsmeldung.")
            Return False
        Finally
            Windows.Forms.Cursor.Current = oldCursor
        End Try

    End Function

    ''' <param name="oTypeArraySubClass"></param>
    Private Function initObject(Optional ByVal oTypeArraySubClass As Object() = Nothing) As Boolean

        ' Returns True when an instance already exists, whether it came from an earlier Init or
        ' the wrapping constructor. Repeated Init calls therefore reuse one target.
        If IsNothing(oBnnetBedarfsmeldung) = False Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                ' In this class initObject is only called without an argument, so this
                ' parameterless creation is the path that runs.
                oBnnetBedarfsmeldung = assmBnnetBedarfsmeldung.CreateInstance("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung")
            Else
                ' The array elements are passed positionally as constructor arguments to the
                ' target type.
                oBnnetBedarfsmeldung = assmBnnetBedarfsmeldung.CreateInstance("ALVEDOR.Journale.Bedarfsmeldung.clsbnnetBedarfsmeldung",
                                                                         False,
                                                                         Reflection.BindingFlags.CreateInstance,
                                                                         Nothing,
                                                                         oTypeArraySubClass,
                                                                         Nothing, Nothing)
            End If
            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnnetBedarfsmeldung-init.")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls the target's Dispose only when an instance exists, and then clears the field. A second
    ''' Dispose therefore does nothing.
    ''' </summary>
    Private Sub DisposeBnnetBedarfsmeldung()
        If IsNothing(oBnnetBedarfsmeldung) = False Then
            _Dispose()
            ' _Dispose catches its own exceptions, so the field is cleared even when the target's
            ' Dispose fails.
            oBnnetBedarfsmeldung = Nothing
        End If
    End Sub

#End Region

End Class
End Namespace
