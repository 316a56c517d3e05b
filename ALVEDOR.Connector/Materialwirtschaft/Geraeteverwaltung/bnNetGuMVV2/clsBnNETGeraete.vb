' Wraps a device-management class that lives in the separately loaded assembly bnNetGuMVV2.dll and
' reaches it only through reflection, so that assembly is not a compile-time reference. Init
' creates the foreign instance through initBnNETGeraete, InitErrorLog and initObject, hooks its
' sUebernommeneGeraeteNummer event so it is raised again here, and then calls the foreign Init.
' Each public method then finds the foreign method by its exact parameter types, packs the
' arguments into an object array, invokes it and copies ByRef slots back. Failures are logged and
' returned as False, and Dispose unhooks the event and calls the foreign Dispose. An Init overload
' or the wrapping constructor must run first, because every call throws "is nothing" until
' oBnNETGeraete is set.
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETBasis

Namespace Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2
Public Class clsBnNETGeraete
    Implements IDisposable
    ' HACK: Konstanten für den Assemblyaufruf
    Private Shared _assmBnNETGeraete As [Assembly]
    ''' <summary>
    ''' The foreign instance that every reflected call targets. It is public, so callers can read or
    ''' replace it, and code that sets it directly bypasses initObject and the event hookup done
    ''' there.
    ''' </summary>
    Public oBnNETGeraete As Object = Nothing
    ''' <summary>
    ''' Caches the foreign type per instance. It is filled lazily by oTypeBnNETGeraete.
    ''' </summary>
    Private _oTypeBnNETGeraete As Type
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' Loads the assembly on first use. If loading fails it logs the error and returns Nothing
    ''' without caching, so the next access tries again.
    ''' </summary>
    Private ReadOnly Property assmBnNETGeraete() As [Assembly]
        Get
            Try
                If _assmBnNETGeraete Is Nothing Then
                    ' Plain concatenation, so getBinPath must return a path that already ends in a
                    ' directory separator.
                    Dim sPath As String = clsConnectorBasis.getBinPath() & "bnNetGuMVV2.dll"
                    _assmBnNETGeraete = [System].Reflection.[Assembly].LoadFrom(sPath)
                End If
                Return _assmBnNETGeraete
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnNETGeraete im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Resolves the foreign class by its full name. If the assembly failed to load, the member
    ''' access throws, the error is logged and Nothing is returned. If the name is not found,
    ''' GetType yields Nothing, which is not cached, so the lookup repeats on every access.
    ''' </summary>
    Private ReadOnly Property oTypeBnNETGeraete() As Type
        Get
            Try
                If _oTypeBnNETGeraete Is Nothing Then
                    _oTypeBnNETGeraete = assmBnNETGeraete.GetType("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete")
                End If
                Return _oTypeBnNETGeraete
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes a public field named sdbPath on the foreign object through FieldInfo. There
    ''' is no Try here, so a missing object, type or field surfaces as an exception to the caller.
    ''' </summary>
    Property sdbPath() As String
        Get
            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If
            Dim oAttribute As System.Reflection.FieldInfo
            oAttribute = oTypeBnNETGeraete.GetField("sdbPath")
            ' GetValue returns Object, and it is narrowed to String implicitly on return.
            Return oAttribute.GetValue(oBnNETGeraete)
        End Get
        Set(ByVal value As String)

            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            Dim oAttribute As System.Reflection.FieldInfo
            oAttribute = oTypeBnNETGeraete.GetField("sdbPath")
            oAttribute.SetValue(oBnNETGeraete, value)
        End Set
    End Property

    Property sAppPath() As String
        Get
            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If
            Dim oAttribute As System.Reflection.FieldInfo
            oAttribute = oTypeBnNETGeraete.GetField("sAppPath")
            Return oAttribute.GetValue(oBnNETGeraete)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If
            Dim oAttribute As System.Reflection.FieldInfo
            oAttribute = oTypeBnNETGeraete.GetField("sAppPath")
            oAttribute.SetValue(oBnNETGeraete, value)
        End Set
    End Property

    ''' <summary>
    ''' The enum value crosses to the foreign method as its number, so Wartungswesen arrives as 3.
    ''' The numbering here must match the foreign enum for the meaning to survive.
    ''' </summary>
    Public Enum enuGeraeteVorgang
        Projektverwaltung = 1
        Regieverwaltung = 2
        Wartungswesen = 3
        Personaldaten = 4
        None = 5
    End Enum

    ''' <summary>
    ''' Raised again for callers whenever the foreign object raises its own event of the same name.
    ''' The forwarding runs through _sUebernommeneGeraeteNummer.
    ''' </summary>
    Public Event sUebernommeneGeraeteNummer(ByVal sdata As String)

    ''' <summary>
    ''' Leaves oBnNETGeraete empty, so one of the Init overloads must run before any other call.
    ''' </summary>
    Public Sub New()

        ' Variablenvorbelegungen ausserhalb der Sub New() im Konstruktor aktivieren!
        MyBase.New()
        oBnNETGeraete = Nothing
    End Sub

    ''' <summary>
    ''' Wraps an already existing foreign instance instead of creating one. The ByRef oObject is
    ''' never written back, and e is not read. A later Init finds oBnNETGeraete set, so initObject
    ''' returns early and adds no second handler.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)

        ' Variablenvorbelegungen ausserhalb der Sub New() im Konstruktor aktivieren!
        MyBase.New()
        oBnNETGeraete = Nothing

        Try
            ' Im Klassenkonstruktor die Variable dem Parameter oObject zuweisen.
            oBnNETGeraete = oObject
            Dim oType As Type = oTypeBnNETGeraete
            ' The event is connected by clsConnectorBasis.EreignisseVerbinden using this wrapper
            ' and the event name, not by the AddEventHandler path in initObject. Any failure,
            ' including a failed type load, is logged and leaves the object assigned.
            If Not IsNothing(oBnNETGeraete) Then clsConnectorBasis.EreignisseVerbinden(oBnNETGeraete, Me.oTypeBnNETGeraete, Me, "sUebernommeneGeraeteNummer")
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the foreign device management and returns its Boolean result. False means either the
    ''' foreign method returned False or any step here failed, because the Catch logs the error and
    ''' returns False.
    ''' </summary>
    Public Function ShowGeraeteVerwaltung( _
                            ByVal bModal As Boolean, _
                            ByVal Vorgang As enuGeraeteVorgang, _
                            ByVal Vorgangsnummer As String _
                        ) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Boolean ShowGeraeteVerwaltung(Boolean, enuGeraeteVorgang, System.String)"
            ' strP is only a log label. The method lookup uses oTypeParams, so a signature change
            ' has to be made in both places.
            clsConnectorBasis.LogFunction(strCl, strP)

            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            ' VB array bounds are upper indices, so (2) gives three slots, 0 to 2, one per foreign
            ' parameter.
            Dim oTypeParams(2) As Type
            oTypeParams.SetValue(GetType(Boolean), 0)
            ' The enum parameter type has to come from the loaded assembly, written as nested type
            ' "+enuGeraeteVorgang", because the local enuGeraeteVorgang is a different type and
            ' would not match.
            oTypeParams.SetValue(assmBnNETGeraete.GetType("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete+enuGeraeteVorgang"), 1)
            oTypeParams.SetValue(GetType(String), 2)

            ' If no foreign overload matches these exact types, GetMethod returns Nothing. The
            ' next line then throws, and the Catch turns that into a logged False.
            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("ShowGeraeteVerwaltung", oTypeParams)

            ' The argument array is sized from the method actually found: three parameters give
            ' Dim (2).
            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            oMethodParams(0) = bModal
            oMethodParams(1) = CInt(Vorgang)
            oMethodParams(2) = Vorgangsnummer
            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)
            Return DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
            Return False
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Like ShowGeraeteVerwaltung, but with a fourth ByRef parameter through which the foreign
    ''' dialog returns the chosen device number.
    ''' </summary>
    Public Function ShowGeraeteVerwaltungUebernahme( _
                            ByVal bModal As Boolean, _
                            ByVal Vorgang As enuGeraeteVorgang, _
                            ByVal Vorgangsnummer As String, _
                            ByRef Geraetenummer As String _
                        ) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Boolean ShowGeraeteVerwaltungUebernahme(Boolean, enuGeraeteVorgang, System.String, System.String ByRef)"
            clsConnectorBasis.LogFunction(strCl, strP)

            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            Dim oTypeParams(3) As Type
            oTypeParams.SetValue(GetType(Boolean), 0)
            oTypeParams.SetValue(assmBnNETGeraete.GetType("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete+enuGeraeteVorgang"), 1)
            oTypeParams.SetValue(GetType(String), 2)
            ' MakeByRefType is needed so that GetMethod matches a ByRef String parameter and not a
            ' ByVal one.
            oTypeParams.SetValue(GetType(String).MakeByRefType, 3)

            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("ShowGeraeteVerwaltungUebernahme", oTypeParams)

            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            oMethodParams(0) = bModal
            oMethodParams(1) = CInt(Vorgang)
            oMethodParams(2) = Vorgangsnummer
            oMethodParams(3) = Geraetenummer
            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)
            ' Invoke writes ByRef results back into the argument array, not into the local
            ' variables, so the value must be copied out of slot 3 explicitly.
            Geraetenummer = CType(oMethodParams(3), String)
            Return DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
            Return False
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' All four parameters are ByRef on the foreign side, and every one is copied back after the
    ''' call. On failure the Catch returns False and the caller's variables keep their input values,
    ''' because they are assigned only after a successful Invoke.
    ''' </summary>
    Public Function GeraetanlegenUebernehmen(ByRef Geraet As String, ByRef BNeuAnlage As Boolean, ByRef sGeraeteNummerNeuanlagebzwUebernommen As String, ByRef sError As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Boolean GeraetanlegenUebernehmen(System.String ByRef, System.Boolean ByRef, System.String ByRef, System.String ByRef)"
            clsConnectorBasis.LogFunction(strCl, strP)

            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            Dim oTypeParams(3) As Type
            oTypeParams.SetValue(GetType(String).MakeByRefType, 0)
            oTypeParams.SetValue(GetType(Boolean).MakeByRefType, 1)
            oTypeParams.SetValue(GetType(String).MakeByRefType, 2)
            oTypeParams.SetValue(GetType(String).MakeByRefType, 3)

            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("GeraetanlegenUebernehmen", oTypeParams)

            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            oMethodParams(0) = Geraet
            oMethodParams(1) = BNeuAnlage
            oMethodParams(2) = sGeraeteNummerNeuanlagebzwUebernommen
            oMethodParams(3) = sError
            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)
            ' The write-back order follows the slot order of the foreign signature: 0 device, 1
            ' new-record flag, 2 resulting number, 3 error text.
            Geraet = CType(oMethodParams(0), String)
            BNeuAnlage = CType(oMethodParams(1), Boolean)
            sGeraeteNummerNeuanlagebzwUebernommen = CType(oMethodParams(2), String)
            sError = CType(oMethodParams(3), String)
            Return DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
            Return False
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Passes repair cost data to the foreign object. Only sError and sParam, in slots 5 and 6, are
    ''' ByRef, so they are the only values copied back.
    ''' </summary>
    Public Function RechnungsKontrolleKostenInGUMV(ByVal sGeraeteNummer As String, ByVal sReparaturnummer As String, ByVal dRuecknahmeDatum As DateTime, ByVal dKosten As Decimal, ByVal sBemerkung As String, ByRef sError As String, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Boolean RechnungsKontrolleKostenInGUMV(System.String, System.String, System.DateTime, System.Decimal, System.String, System.String byref, System.String byref)"
            clsConnectorBasis.LogFunction(strCl, strP)

            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            ' Seven slots, 0 to 6. DateTime and Decimal are boxed into the Object array, and their
            ' types here must match the foreign parameters exactly.
            Dim oTypeParams(6) As Type
            oTypeParams.SetValue(GetType(String), 0)
            oTypeParams.SetValue(GetType(String), 1)
            oTypeParams.SetValue(GetType(DateTime), 2)
            oTypeParams.SetValue(GetType(Decimal), 3)
            oTypeParams.SetValue(GetType(String), 4)
            oTypeParams.SetValue(GetType(String).MakeByRefType, 5)
            oTypeParams.SetValue(GetType(String).MakeByRefType, 6)

            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("RechnungsKontrolleKostenInGUMV", oTypeParams)

            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            oMethodParams(0) = sGeraeteNummer
            oMethodParams(1) = sReparaturnummer
            oMethodParams(2) = dRuecknahmeDatum
            oMethodParams(3) = dKosten
            oMethodParams(4) = sBemerkung
            oMethodParams(5) = sError
            oMethodParams(6) = sParam
            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)
            sError = CType(oMethodParams(5), String)
            sParam = CType(oMethodParams(6), String)
            Return DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
            Return False
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Initializes from a clsBnNETInit object. The local setup reads the Shared members AppPath,
    ''' LoginInfo and EigeneGrundDaten of clsBnNETInit, not values held by oInit, while oInit itself
    ''' is what the foreign Init receives.
    ''' </summary>
    Public Function Init( _
         ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit _
         ) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)"
            clsConnectorBasis.LogFunction(strCl, strP)

            ' This creates the foreign instance if needed and hooks its event. If it fails, False
            ' is returned before any reflection on a missing object.
            If Not initBnNETGeraete(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeParams(0) As Type
            oTypeParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)

            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Init", oTypeParams)

            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            oMethodParams(0) = oInit
            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)
            Return DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
            Return False
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Same as the single-argument Init, plus a ByRef sParam that the foreign Init can fill and
    ''' that is copied back from slot 1.
    ''' </summary>
    Public Function Init( _
     ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String _
     ) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)"
            clsConnectorBasis.LogFunction(strCl, strP)

            If Not initBnNETGeraete(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeParams(1) As Type
            oTypeParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            oTypeParams.SetValue(GetType(String).MakeByRefType, 1)

            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Init", oTypeParams)

            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            oMethodParams(0) = oInit
            oMethodParams(1) = sParam

            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)
            sParam = CType(oMethodParams(1), String)
            Return DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
            Return False
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Initializes from explicit path, login and own-base-data values. The same three values first
    ''' set up the error log and the instance, then go unchanged to the foreign Init.
    ''' </summary>
    Public Function Init( _
         ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean _
         ) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Boolean Init(System.String, System.String, Boolean)"
            clsConnectorBasis.LogFunction(strCl, strP)

            If Not initBnNETGeraete(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeParams(2) As Type
            oTypeParams.SetValue(GetType(String), 0)
            oTypeParams.SetValue(GetType(String), 1)
            oTypeParams.SetValue(GetType(Boolean), 2)

            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Init", oTypeParams)

            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            oMethodParams(0) = sAppPath
            oMethodParams(1) = sLoginInfo
            oMethodParams(2) = bEigeneGrundDaten
            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)
            Return DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
            Return False
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Four-argument form, where sParam is ByRef and read back from slot 3 after the foreign Init
    ''' returns.
    ''' </summary>
    Public Function Init( _
         ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String _
         ) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Boolean Init(System.String, System.String, Boolean, System.String ByRef)"
            clsConnectorBasis.LogFunction(strCl, strP)

            If Not initBnNETGeraete(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            Dim oTypeParams(3) As Type
            oTypeParams.SetValue(GetType(String), 0)
            oTypeParams.SetValue(GetType(String), 1)
            oTypeParams.SetValue(GetType(Boolean), 2)
            oTypeParams.SetValue(GetType(String).MakeByRefType, 3)

            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Init", oTypeParams)

            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            oMethodParams(0) = sAppPath
            oMethodParams(1) = sLoginInfo
            oMethodParams(2) = bEigeneGrundDaten
            oMethodParams(3) = sParam


            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)
            sParam = CType(oMethodParams(3), String)
            Return DirectCast(oResult, Boolean)
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
            Return False
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Invokes the foreign parameterless Dispose. It leaves oBnNETGeraete and the event handler in
    ''' place. DisposeBnNETGeraete does that cleanup and calls this method in between.
    ''' </summary>
    Public Sub _Dispose()
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
            Dim strP As String = "Void Dispose()"
            clsConnectorBasis.LogFunction(strCl, strP)

            If IsNothing(oBnNETGeraete) Then
                Throw New Exception("Object BnNETGeraete Connector is nothing.")
            End If

            ' A bound of -1 gives an empty Type array, which makes GetMethod select the overload
            ' of Dispose without parameters.
            Dim oTypeParams(-1) As Type
            Dim oSetHomePage As MethodInfo = Me.oTypeBnNETGeraete.GetMethod("Dispose", oTypeParams)

            Dim oMethodParams(oSetHomePage.GetParameters.Length - 1) As Object
            Dim oResult As Object = oSetHomePage.Invoke(oBnNETGeraete, oMethodParams)

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNETGeraete Connector")
        Finally
            ' HACK: Setzen Cursors
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' This is the delegate target for the foreign event. It is bound by name in initObject and
    ''' DisposeBnNETGeraete, so renaming it or changing its single String parameter breaks both.
    ''' </summary>
    Private Sub _sUebernommeneGeraeteNummer(ByVal sdata As String)
        RaiseEvent sUebernommeneGeraeteNummer(sdata)
        Dim strCl As String = "ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete"
        Dim strP As String = "sUebernommeneGeraeteNummerEventHandler sUebernommeneGeraeteNummer"
        clsConnectorBasis.LogFunction(strCl, strP)
    End Sub


#Region "IDisposible Support - Noch nicht schön"

    ''' <summary>
    ''' Delegates to DisposeBnNETGeraete and only logs errors. Because that method checks
    ''' oBnNETGeraete first, a second Dispose does not call the foreign Dispose again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeBnNETGeraete()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the three init values in the m fields and sets up the shared error log. The result is
    ''' True unless clsBnNETErrorLog.Init throws, and initBnNETGeraete catches that case.
    ''' </summary>
    Private Function InitErrorLog( _
                 ByVal sAppPath As String, _
                 ByVal sLoginInfo As String, _
                 ByVal bEigeneGrdDaten As Boolean _
             ) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        ' Connector für clsBnNETErrorLog initialisieren.
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

    ''' <summary>
    ''' Runs the local setup steps in order, error log first so that failures in initObject can be
    ''' logged.
    ''' </summary>
    Private Function initBnNETGeraete( _
                 ByVal sAppPath As String, _
                 ByVal sLoginInfo As String, _
                 ByVal bEigeneGrdDaten As Boolean _
             ) As Boolean
        ' The previous cursor is saved and restored rather than reset to Default. When called from
        ' Init, it restores the WaitCursor that Init set, and Init's own Finally then resets it.
        Dim oBusyCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            If Not InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return False
            End If
            Return initObject()
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnNETGeraete.")
            Return False
        Finally
            Cursor.Current = oBusyCursor
        End Try
    End Function

    ''' <summary>
    ''' Creates the foreign instance once and subscribes to its event. If an instance already
    ''' exists, it returns True at once, so repeated Init calls reuse one object and do not add
    ''' duplicate handlers.
    ''' </summary>
    Private Function initObject( _
                Optional ByVal oTypeArraySubClass() As Object = Nothing _
            ) As Boolean
        If Not IsNothing(oBnNETGeraete) Then
            Return True
        End If
        Try
            ' Without arguments, the foreign class is created with its parameterless constructor.
            ' Otherwise, the given objects are passed as constructor arguments through the longer
            ' CreateInstance overload.
            If oTypeArraySubClass Is Nothing Then
                oBnNETGeraete = assmBnNETGeraete.CreateInstance("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete")
            Else
                oBnNETGeraete = assmBnNETGeraete.CreateInstance("ALVEDOR.Materialwirtschaft.Geraeteverwaltung.bnNetGuMVV2.clsBnNETGeraete",
                                                       False,
                                                       BindingFlags.CreateInstance,
                                                       Nothing,
                                                       oTypeArraySubClass,
                                                       Nothing,
                                                       Nothing)
            End If
            ' The event is looked up on the foreign type, and a delegate of its exact handler type
            ' is built on this wrapper, because the foreign delegate type is unknown at compile
            ' time.
            Dim eTemp As System.Reflection.EventInfo = Me.oTypeBnNETGeraete.GetEvent("sUebernommeneGeraeteNummer")
            Dim eh As [Delegate] = [Delegate].CreateDelegate(eTemp.EventHandlerType, Me, "_sUebernommeneGeraeteNummer")
            eTemp.AddEventHandler(oBnNETGeraete, eh)
            Return True
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnNETGeraete-init.")
            ' The reference is cleared on any failure, including a failed event hookup, so the
            ' next Init starts over and no half-initialized object is reused.
            oBnNETGeraete = Nothing
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Undoes initObject in reverse order: unhook the event, call the foreign Dispose, then drop
    ''' the reference.
    ''' </summary>
    Private Sub DisposeBnNETGeraete()
        If Not IsNothing(oBnNETGeraete) Then
            Dim eTemp As System.Reflection.EventInfo = Me.oTypeBnNETGeraete.GetEvent("sUebernommeneGeraeteNummer")
            ' A new delegate with the same target and method compares equal to the one added in
            ' initObject, which is why RemoveEventHandler can remove it.
            Dim eh As [Delegate] = [Delegate].CreateDelegate(eTemp.EventHandlerType, Me, "_sUebernommeneGeraeteNummer")
            eTemp.RemoveEventHandler(oBnNETGeraete, eh)
            _Dispose()
            ' Clearing the reference lets a later Init create a fresh foreign instance through
            ' initObject.
            oBnNETGeraete = Nothing
        End If
    End Sub

#End Region
End Class
End Namespace
