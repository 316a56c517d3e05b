' Bridges the host to the article management module in bnNetArtikelVerwaltung.dll, which it loads
' at run time from the connector bin path and drives entirely through reflection. An Init
' overload, or the wrapping constructor, must run first. Init sets up the error log, creates one
' module instance held in oArtikelverwaltung and hooks the module's Auswahl event to _Auswahl,
' which re-raises it as this class's own Auswahl event. Each forwarding call looks up the module
' method by name and exact parameter types, fills an object array, invokes it and copies ByRef
' slots back. Errors are logged through ErrorLog, and the functions return False instead of
' throwing.
Option Strict Off
Option Explicit On
Imports System.Reflection
Imports System.Windows.Forms
Namespace Artikel.bnNetArtikelVerwaltung
Public Class clsArtikelverwaltung
    Implements IDisposable


#Region "..:: Properties ::.."
    ''' <summary>
    ''' Shared by all instances, so once the DLL has loaded, later connector instances reuse it. A
    ''' failed LoadFrom leaves the field Nothing, so the next access tries to load it again.
    ''' </summary>
    Private Shared _assmArtikelverwaltung As System.Reflection.Assembly
    Private ReadOnly Property assmArtikelverwaltung() As System.Reflection.Assembly
        Get
            Try
                If _assmArtikelverwaltung Is Nothing Then
                    ' The bin path is concatenated directly with the file name, so it is expected
                    ' to end with a directory separator.
                    _assmArtikelverwaltung =
                            System.Reflection.Assembly.LoadFrom(clsConnectorBasis.getBinPath & "bnNetArtikelVerwaltung.dll")
                End If
                Return _assmArtikelverwaltung
            Catch ex As Exception
                ' Callers that get Nothing back then fail with a NullReferenceException inside
                ' their own Try blocks, which logs the error a second time.
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Artikelverwaltung im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    Public oArtikelverwaltung As Object = Nothing
    ''' <summary>
    ''' Cached per instance, unlike the shared assembly.
    ''' </summary>
    Private _oTypeArtikelverwaltung As System.Type

    Private ReadOnly Property oTypeArtikelverwaltung() As System.Type
        Get
            Try
                If _oTypeArtikelverwaltung Is Nothing Then
                    ' The full name must match the module's type exactly. If Assembly.GetType
                    ' finds nothing it returns Nothing, which is not cached, so every later access
                    ' repeats the lookup.
                    _oTypeArtikelverwaltung = assmArtikelverwaltung.GetType("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung")
                End If
                Return _oTypeArtikelverwaltung
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

#End Region

    ''' <summary>
    ''' These hold the values from the most recent initialisation through InitErrorLog.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' These enums mirror the module's enums of the same names. The numbers must match, because
    ''' values cross the boundary as Int32, or through Enum.ToObject for Positionsart, and the
    ''' module reads them by number.
    ''' </summary>
    Public Enum Verwaltungsart
        Verwaltung = 0
        Rabattgruppen = 1
        Warengruppen = 2
        Stuecklisten = 3
        Statistik = 4
    End Enum

    Public Enum Vorgangsart
        Regie = 0
        Projekt = 1
        Wartung = 2
        Vorgangslos = 3
    End Enum

    Public Enum Positionsart
        Normalposition = 0
        Alternativposition = 1
        EventualposmPreis = 2
        EventualposoPreis = 3
        Unterposition = 4
        nurText = 5
        Kulanz = 6
        Garantie = 7
        Aleternativalternativ = 8
    End Enum

    ''' <summary>
    ''' No explicit values, so sonstiges is 0, Kasse is 1 and Bestellwesen is 2, matching the module
    ''' only by that position.
    ''' </summary>
    Public Enum Herkunft
        sonstiges
        Kasse
        Bestellwesen
    End Enum

    Public Sub New()
        'Erforderlich für COM-Assemblys
    End Sub
    ''' <summary>
    ''' Wraps a module object that already exists instead of creating one. The parameter e is not
    ''' read.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, e As enumDummy)
        Try
            oArtikelverwaltung = oObject
            ' Reading the property loads the assembly if needed and caches the module type before
            ' events are wired.
            Dim oType As Type = oTypeArtikelverwaltung
            ' Event wiring goes through clsConnectorBasis here rather than through initObject.
            ' Because initObject returns early once oArtikelverwaltung is set, a later Init call
            ' does not attach a second handler.
            If Not IsNothing(oArtikelverwaltung) Then clsConnectorBasis.EreignisseVerbinden(oArtikelverwaltung, oTypeArtikelverwaltung, Me, "Auswahl")
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try

    End Sub

#Region "..:: Public Functions ::.."
    ''' <summary>
    ''' The connector side is set up from the shared AppPath, LoginInfo and EigeneGrundDaten values
    ''' of clsBnNETInit, not from members of oInit. oInit itself is only passed on to the module's
    ''' Init(clsBnNETInit).
    ''' </summary>
    Public Function Init(oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                    "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            If Not initArtikelverwaltung(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, _
                                     ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            ' -- Methode suchen --
            Dim oParams(0) As Type
            oParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            ' GetMethod needs an exact signature match. If the module has no such overload it
            ' returns Nothing, the GetParameters call below throws, and the catch logs the error
            ' and returns False.
            Dim Method As System.Reflection.MethodInfo = oTypeArtikelverwaltung.GetMethod("Init", oParams)

            ' -- Parameter vorbereiten --
            Dim Parameter((Method.GetParameters.Length - 1)) As Object
            Parameter(0) = oInit

            Dim obj As Object = Method.Invoke(oArtikelverwaltung, Parameter)
            ' DirectCast requires the invoked method to return a boxed Boolean; any other result
            ' type throws and ends as False.
            Return DirectCast(obj, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Artikelverwaltung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            ' Restores the default cursor, not whatever cursor was shown before the call.
            Cursor.Current = Cursors.Default
        End Try

    End Function

    Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                    "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If Not initArtikelverwaltung(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, _
                                     ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
                Return False
            End If

            ' -- Methode suchen --
            Dim oParams(1) As Type
            oParams.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            ' MakeByRefType is needed because a module overload declared with ByRef String only
            ' matches the type String&; plain String would make GetMethod return Nothing.
            oParams.SetValue(GetType(String).MakeByRefType, 1)
            Dim Method As System.Reflection.MethodInfo = oTypeArtikelverwaltung.GetMethod("Init", oParams)

            ' -- Parameter vorbereiten --
            Dim Parameter((Method.GetParameters.Length - 1)) As Object
            Parameter(0) = oInit
            Parameter(1) = sParam
            Dim obj As Object = Method.Invoke(oArtikelverwaltung, Parameter)
            ' Invoke writes the module's ByRef result into the array slot, not into sParam, so
            ' this copy is what hands it back to the caller. If Invoke throws, sParam keeps its
            ' old value.
            sParam = CStr(Parameter(1))
            Return DirectCast(obj, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Artikelverwaltung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' The caller supplies path, login and the EigeneGrundDaten flag directly, and the same three
    ''' values go to both the connector setup and the module's Init.
    ''' </summary>
    Public Function Init(ByVal sAppPath As String, _
                        ByVal sLoginInfo As String, _
                        ByVal bEigeneGrundDaten As Boolean) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                    "Boolean Init(System.String, System.String, Boolean)")

            If Not initArtikelverwaltung(sAppPath, _
                                     sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            ' -- Methode suchen --
            Dim oParams(2) As Type
            oParams.SetValue(GetType(String), 0)
            oParams.SetValue(GetType(String), 1)
            oParams.SetValue(GetType(Boolean), 2)
            Dim Method As System.Reflection.MethodInfo = oTypeArtikelverwaltung.GetMethod("Init", oParams)

            ' -- Parameter vorbereiten --
            Dim Parameter((Method.GetParameters.Length - 1)) As Object
            Parameter(0) = sAppPath
            Parameter(1) = sLoginInfo
            Parameter(2) = bEigeneGrundDaten

            Dim obj As Object = Method.Invoke(oArtikelverwaltung, Parameter)
            Return DirectCast(obj, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Artikelverwaltung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    Public Function Init(ByVal sAppPath As String, _
                        ByVal sLoginInfo As String, _
                        ByVal bEigeneGrundDaten As Boolean, _
                        ByRef sParam As String) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                    "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")


            If Not initArtikelverwaltung(sAppPath, _
                                     sLoginInfo, bEigeneGrundDaten) Then
                Return False
            End If

            ' -- Methode suchen --
            Dim oParams(3) As Type
            oParams.SetValue(GetType(String), 0)
            oParams.SetValue(GetType(String), 1)
            oParams.SetValue(GetType(Boolean), 2)
            oParams.SetValue(GetType(String).MakeByRefType, 3)
            Dim Method As System.Reflection.MethodInfo = oTypeArtikelverwaltung.GetMethod("Init", oParams)

            ' -- Parameter vorbereiten --
            Dim Parameter((Method.GetParameters.Length - 1)) As Object
            Parameter(0) = sAppPath
            Parameter(1) = sLoginInfo
            Parameter(2) = bEigeneGrundDaten
            Parameter(3) = sParam

            Dim obj As Object = Method.Invoke(oArtikelverwaltung, Parameter)
            ' Slot 3 carries the module's ByRef value back, in the same way as the two-argument
            ' overload.
            sParam = CStr(Parameter(3))
            Return DirectCast(obj, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Artikelverwaltung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function


    ''' <summary>
    ''' Calls the module's parameterless Dispose. As a Sub it can only log failures, including a
    ''' missing instance. DisposeArtikelverwaltung calls it after unhooking the event.
    ''' </summary>
    Public Sub _Dispose()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                    "Void Dispose()")

            If IsNothing(oArtikelverwaltung) Then Throw New Exception("Object Artikelverwaltung Connector is nothing.")

            ' An empty type array selects the parameterless Dispose overload.
            Dim Method As System.Reflection.MethodInfo = oTypeArtikelverwaltung.GetMethod("Dispose", New Type() {})

            Dim Parameter((Method.GetParameters.Length - 1)) As Object
            Dim obj As Object = Method.Invoke(oArtikelverwaltung, Parameter)
            ' Returning inside Try still runs the Finally block, so the cursor is reset.
            Return

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Artikelverwaltung Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' eArt defaults to Verwaltung (0), so callers that omit it open the plain management view.
    ''' </summary>
    Public Function ShowArtikelverwaltung(ByVal Modal As Boolean, _
                               ByVal sKatalog As String, _
                               ByVal sArtikelNr As String, _
                               ByVal Vorgangsart As Vorgangsart, _
                               ByVal sVorgangsNr As String, _
                               ByVal SADRNRGES As String, _
                               ByVal sParam As String, _
                               Optional ByVal eArt As Verwaltungsart = Verwaltungsart.Verwaltung) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                 "Boolean ShowArtikelverwaltung(Boolean, System.String, System.String, Vorgangsart, System.String, System.String, System.String)")

            If IsNothing(oArtikelverwaltung) Then Throw New Exception("Object Artikelverwaltung Connector is nothing.")

            ' -- Methode suchen --
            Dim oParams(7) As Type
            oParams.SetValue(GetType(Boolean), 0)
            oParams.SetValue(GetType(String), 1)
            oParams.SetValue(GetType(String), 2)
            ' Enum parameter types are taken from the module assembly using the '+' nested-type
            ' syntax. The connector's own enums are distinct types and would not match the
            ' module's signature.
            oParams.SetValue(assmArtikelverwaltung.GetType("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung+Vorgangsart"), 3)
            oParams.SetValue(GetType(String), 4)
            oParams.SetValue(GetType(String), 5)
            oParams.SetValue(GetType(String), 6)
            oParams.SetValue(assmArtikelverwaltung.GetType("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung+Verwaltungsart"), 7)
            Dim Method As System.Reflection.MethodInfo = oTypeArtikelverwaltung.GetMethod("ShowArtikelverwaltung", oParams)

            ' -- Parameter vorbereiten --
            Dim Parameter((Method.GetParameters.Length - 1)) As Object
            Parameter(0) = Modal
            Parameter(1) = sKatalog
            Parameter(2) = sArtikelNr
            ' Passed as a plain Int32 that the module receives as its own enum. For example,
            ' Vorgangsart.Wartung arrives as value 2 of the module's Vorgangsart.
            Parameter(3) = CInt(Vorgangsart)
            Parameter(4) = sVorgangsNr
            Parameter(5) = SADRNRGES
            Parameter(6) = sParam
            Parameter(7) = CInt(eArt)

            Dim obj As Object = Method.Invoke(oArtikelverwaltung, Parameter)
            Return DirectCast(obj, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Artikelverwaltung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Legt die Detailansicht des Artikels an
    ''' </summary>
    Public Function ShowArtikelDetailanzeige(ByVal Katalog As String, _
                                ByVal SArtNr As String, _
                                ByVal Vorgangsart As Vorgangsart, _
                                ByVal sVorgangsNr As String, _
                                ByVal SADRNRGES As String, _
                                ByRef Artikel As ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis, _
                                ByRef sDatacUebergabe As String, _
                                ByRef ArtikelVKDATAC As ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelVKWerte, _
                                ByVal bSilent As Boolean, _
                                ByVal bAusverwaltung As Boolean, _
                                ByVal iMenge As Decimal, _
                                ByRef PosArt As Positionsart, _
                                ByVal dblRohstoff As Double, _
                                ByVal Herkunft As Herkunft, _
                                Optional bMehfachauswahl As Boolean = False) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                 "Boolean ShowArtikelDetailanzeige(System.String, System.String, Vorgangsart, System.String, System.String, ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis ByRef, System.String ByRef, ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelVKWerte ByRef, Boolean, Boolean, System.Decimal, Positionsart ByRef, Herkunft)")

            ' Fails with a logged False when no Init has created or wrapped a module instance.
            If IsNothing(oArtikelverwaltung) Then Throw New Exception("Object Artikelverwaltung Connector is nothing.")

            ' -- Methode suchen --
            Dim oParams(14) As Type

            oParams.SetValue(GetType(String), 0)
            oParams.SetValue(GetType(String), 1)
            oParams.SetValue(assmArtikelverwaltung.GetType("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung+Vorgangsart"), 2)
            oParams.SetValue(GetType(String), 3)
            oParams.SetValue(GetType(String), 4)
            ' Slots 5, 6, 7 and 11 are ByRef, so both their lookup types and their write-back
            ' below must stay in step with the module's signature.
            oParams.SetValue(GetType(ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis).MakeByRefType, 5)
            oParams.SetValue(GetType(String).MakeByRefType, 6)
            oParams.SetValue(GetType(ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelVKWerte).MakeByRefType, 7)
            oParams.SetValue(GetType(Boolean), 8)
            oParams.SetValue(GetType(Boolean), 9)
            oParams.SetValue(GetType(Decimal), 10)
            oParams.SetValue(assmArtikelverwaltung.GetType("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung+Positionsart").MakeByRefType, 11)
            oParams.SetValue(GetType(Double), 12)
            oParams.SetValue(assmArtikelverwaltung.GetType("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung+Herkunft"), 13)
            ' bMehfachauswahl is optional on this side, but slot 14 is always filled, defaulting
            ' to False.
            oParams.SetValue(GetType(Boolean), 14)

            Dim Method As System.Reflection.MethodInfo = oTypeArtikelverwaltung.GetMethod("ShowArtikelDetailanzeige", oParams)

            ' -- Parameter vorbereiten --
            Dim Parameter((Method.GetParameters.Length - 1)) As Object

            Parameter(0) = Katalog
            Parameter(1) = SArtNr
            Parameter(2) = CInt(Vorgangsart)
            Parameter(3) = sVorgangsNr
            Parameter(4) = SADRNRGES
            Parameter(5) = Artikel
            Parameter(6) = sDatacUebergabe
            Parameter(7) = ArtikelVKDATAC
            Parameter(8) = bSilent
            Parameter(9) = bAusverwaltung
            Parameter(10) = iMenge

            ' das negative Vorzeichen wird über Enum.ToObject korrekt konvertiert
            Dim myType As System.Type = assmArtikelverwaltung.GetType("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung+Positionsart")
            Dim myInt As Integer = CInt(PosArt)
            ' ToObject boxes the number as the module's own Positionsart type, so the ByRef slot
            ' holds a value of exactly the declared parameter type.
            Dim myenumObj As Object = [Enum].ToObject(myType, myInt)
            Parameter(11) = myenumObj

            Parameter(12) = dblRohstoff
            Parameter(13) = CInt(Herkunft)
            Parameter(14) = bMehfachauswahl
            Dim obj As Object = Method.Invoke(oArtikelverwaltung, Parameter)
            ' -- Übergabeparameter aktualisieren
            Artikel = CType(Parameter(5), ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis)
            sDatacUebergabe = CStr(Parameter(6))
            ArtikelVKDATAC = CType(Parameter(7), ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelVKWerte)
            PosArt = CInt(Parameter(11))
            Return DirectCast(obj, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Artikelverwaltung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ' Funktionsende zum Verhindern von out of memory Error wenn zuvor Artikelanzeige mit Mehrfachauswahl geöffnet war
    Public Function DisposeFuerMehrfachAuswahl() As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                 "Boolean DisposeFuerMehrfachAuswahl()")

            If IsNothing(oArtikelverwaltung) Then Throw New Exception("Object Artikelverwaltung Connector is nothing.")

            ' -- Methode suchen --
            Dim oParams(-1) As Type

            ' A zero-length type array, since the dimension -1 declares no elements, makes
            ' GetMethod look for the parameterless overload.
            Dim Method As System.Reflection.MethodInfo = oTypeArtikelverwaltung.GetMethod("DisposeFuerMehrfachAuswahl", oParams)

            ' -- Parameter vorbereiten --
            Dim Parameter((Method.GetParameters.Length - 1)) As Object

            Dim obj As Object = Method.Invoke(oArtikelverwaltung, Parameter)
            Return DirectCast(obj, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im Artikelverwaltung Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

#Region "..:: Private Subs und Funktionen ::.."

    ''' <summary>
    ''' Relayed from the module through _Auswahl. sPosart is ByRef, so a value a host handler
    ''' assigns to it is passed back to the module.
    ''' </summary>
    Public Event Auswahl(ByVal sDDEText As String, _
                        ByVal slangtext As String, _
                        ByVal iMenge As Double, _
                        ByVal Artikel As ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis, _
                        ByRef sPosart As String)
    ''' <summary>
    ''' sPosart is taken ByRef here as the event passes it, so a value a host handler
    ''' assigns to sPosart is returned to the module.
    ''' </summary>
    Private Sub _Auswahl(ByVal sDDEText As String, _
                        ByVal slangtext As String, _
                        ByVal iMenge As Double, _
                        ByVal Artikel As ALVEDOR.Artikel.bnNetArtikelServer.clsArtikelBasis, _
                        ByRef sPosart As String)
        RaiseEvent Auswahl(sDDEText, slangtext, iMenge, Artikel, sPosart)
        ' Logging runs only after all host handlers have returned. An exception in a handler skips
        ' it and propagates back to the module that raised the event.
        clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", _
                "AuswahlEventHandler Auswahl")
    End Sub

#End Region

#Region "..:: Private Functions and Subs ::.."


    ''' <summary>
    ''' Errors during teardown are logged, not rethrown, so calling Dispose never throws to the
    ''' host.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeArtikelverwaltung()

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the settings and initialises the shared error log with them. It always returns True;
    ''' only an exception from ErrorLog.Init stops initialisation, and that surfaces in
    ''' initArtikelverwaltung's catch.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, _
                              ByVal sLoginInfo As String, _
                              ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo

        mEigeneGrdDaten = bEigeneGrdDaten

        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        Return True

    End Function


    Private Function initArtikelverwaltung(ByVal sAppPath As String, _
                               ByVal sLoginInfo As String, _
                               ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The previous cursor is saved and restored instead of reset, so the WaitCursor set by the
        ' calling Init overload stays in place.
        Dim cur As Cursor
        cur = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                ' The error log is set up before the instance is created, so failures in
                ' initObject can already be logged.
                Return initObject()
            End If

            Return False

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initArtikelverwaltung.", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = cur
        End Try

    End Function

    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        ' Returns at once when an instance exists. Repeated Init calls therefore reuse one module
        ' object and never attach _Auswahl twice, which would raise Auswahl twice per selection.
        If Not IsNothing(oArtikelverwaltung) Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                oArtikelverwaltung = assmArtikelverwaltung.CreateInstance("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung")
            Else
                ' Passes oTypeArraySubClass as constructor arguments. No call in this file
                ' supplies it, so the first branch is the one used here.
                oArtikelverwaltung = assmArtikelverwaltung.CreateInstance("ALVEDOR.Artikel.bnNetArtikelVerwaltung.clsArtikelverwaltung", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            Dim eventInfo2 As EventInfo = oTypeArtikelverwaltung.GetEvent("Auswahl")
            ' Binds _Auswahl on this instance by name. Its signature, including the ByRef String,
            ' must match the event's delegate type, or CreateDelegate throws and the catch
            ' discards the new instance.
            Dim handler2 As [Delegate] = System.Delegate.CreateDelegate(eventInfo2.EventHandlerType, Me, "_Auswahl")
            eventInfo2.AddEventHandler(oArtikelverwaltung, handler2)

            Return True


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Artikelverwaltung-init.", "", MessageBoxIcon.Hand)
            ' Clearing the field lets the next Init try again from scratch, instead of treating a
            ' half-wired object as ready.
            oArtikelverwaltung = Nothing
            Return False
        End Try
    End Function

    Private Sub DisposeArtikelverwaltung()
        ' Makes repeated Dispose calls a no-op once the instance has been released.
        If IsNothing(oArtikelverwaltung) Then Exit Sub

        Dim eventInfo2 As EventInfo = oTypeArtikelverwaltung.GetEvent("Auswahl")
        ' A freshly created delegate works for removal because delegates compare equal by target
        ' and method, so it matches the one added in initObject.
        Dim handler2 As [Delegate] = System.Delegate.CreateDelegate(eventInfo2.EventHandlerType, Me, "_Auswahl")
        eventInfo2.RemoveEventHandler(oArtikelverwaltung, handler2)

        ' _Dispose needs oArtikelverwaltung still set, so the reference is cleared only
        ' afterwards.
        _Dispose()
        oArtikelverwaltung = Nothing

    End Sub

#End Region
End Class
End Namespace
