' Wraps the article selection module in bnnetArtikelAuswahl.dll and reaches it only through
' reflection, so callers get typed members while the module's own types stay out of their code.
' One of the Init overloads must run first: it sets up the error log, creates the module object in
' oArtAusw and hooks the module's nine events to private handlers that re-raise them from this
' wrapper. The second constructor can adopt an existing module object instead. The properties and
' call-through methods then find the matching module member by name (methods also by parameter
' types), invoke it on oArtAusw and copy ByRef results back. Dispose unhooks the handlers,
' disposes the module object and clears oArtAusw.
Imports ALVEDOR.Connector.Common
Imports ALVEDOR.Basics.bnNETBasis

Namespace Artikel.bnNetArtikelAuswahl
    ''' <summary>
    ''' Holds at most one module object at a time. The module's own class has the same short name
    ''' clsArtAusw and is reached only through the cached Type, never through this class.
    ''' Implementing IDisposable lets a Using block drive the unhook-and-dispose path in
    ''' DisposeArtAusw.
    ''' </summary>
    Public Class clsArtAusw
        Implements IDisposable
        ''' <summary>
        ''' Shared, so the module assembly is loaded from disk at most once and reused by every
        ''' instance of this wrapper. It stays Nothing after a failed load, so the next access to
        ''' assmArtAusw tries again.
        ''' </summary>
        Private Shared _assmArtAusw As Reflection.Assembly

        ''' <summary>
        ''' The module object that all properties and call-through methods act on. It is Nothing
        ''' until initObject has created it or the adopting constructor received one, and
        ''' DisposeArtAusw or a failed initObject sets it back to Nothing. Each member checks it
        ''' first: before a successful Init, the properties throw, and the methods log an error and
        ''' return their failure value.
        ''' </summary>
        Public oArtAusw As Object = Nothing

        ''' <summary>
        ''' Creates an empty wrapper with nothing loaded yet. The assembly, the module object and
        ''' the event binding all come later from an Init overload.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Takes over an existing module object instead of creating one. Because oArtAusw is then
        ''' already set, a later Init makes initObject return True at once, so the module events are
        ''' bound to this wrapper here.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            ' Constructor mit enumDummy: übergebenes Objekt wird nicht angelegt sondern übernommen 
            Try
                ' The given object is used as it is, and its type is not checked against the
                ' module type. A wrong object only shows up later, when a reflected member call
                ' fails on it.
                oArtAusw = oObject
                ' Reading oTypeArtAusw loads the module assembly if no instance has loaded it yet,
                ' and caches the module type before the events are bound.
                Dim oType As Type = oTypeArtAusw
                ' The nine names match the events declared below. With Nothing passed in, no
                ' events are bound and oArtAusw stays Nothing, so a later Init creates and binds a
                ' fresh module object through initObject.
                If Not IsNothing(oArtAusw) Then clsConnectorBasis.EreignisseVerbinden(oArtAusw, oTypeArtAusw, Me, "Artikelauswahl", "ArtikelauswahlObjekt", "Textposition", "MovePosition", "SaveLangtextA", "ChangeTitelA", "SetPositionA", "PositionAUTOBepreist", "Einzelerfassung")
            Catch ex As Exception
                ' Errors are only logged and the constructor still completes. The caller gets a
                ' wrapper whose oArtAusw is already set even if the binding step threw.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
            End Try
        End Sub
#Region "Properties"
        ''' <summary>
        ''' Per-instance cache of the module type, filled on first use of oTypeArtAusw.
        ''' </summary>
        Private _oTypeArtAusw As Type
        Private ReadOnly Property assmArtAusw() As Reflection.Assembly
            Get
                Try
                    ' Artikelauswahl assembly laden
                    If _assmArtAusw Is Nothing = True Then
                        ' The file name is appended to getBinPath with no separator added, so that
                        ' path has to end with one already.
                        Dim sAssmPath As String = clsConnectorBasis.getBinPath & "bnnetArtikelAuswahl.dll"
                        ' LoadFrom loads the DLL by its path; a missing or unloadable file throws
                        ' into the catch below.
                        _assmArtAusw = Reflection.Assembly.LoadFrom(sAssmPath)
                    End If
                    Return _assmArtAusw
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly ArtAusw im Connector", "", MessageBoxIcon.Hand)
                    ' Callers get Nothing and then fail at their own member lookup: the methods
                    ' end in their own catch, and the properties throw to their caller. The cache
                    ' stays empty, so the load is tried again on the next access.
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Resolves the module class by its full name inside the loaded assembly. Assembly.GetType
        ''' returns Nothing for an unknown name, and that Nothing is not cached. The lookup
        ''' therefore repeats on each access, and every member using it fails at its GetMethod,
        ''' GetProperty or GetEvent call.
        ''' </summary>
        Private ReadOnly Property oTypeArtAusw() As Type
            Get
                Try
                    ' Type Instanz abfragen
                    If _oTypeArtAusw Is Nothing = True Then _oTypeArtAusw = assmArtAusw.GetType("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw")
                    Return _oTypeArtAusw
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                    ' Also reached when assmArtAusw itself came back Nothing, because the GetType
                    ' call above then runs on Nothing.
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Goes through GetField, not GetProperty, so the module must expose this name as a public
        ''' field. bUseGaebEinzelerfassung further down is looked up as a property under a different
        ''' name, and is a separate member.
        ''' </summary>
        Public Property m_bUseGaebEinzelerfassung() As Boolean
            Get
                ' The properties have no catch. A missing module object or a failed lookup
                ' surfaces as an exception in the caller, unlike the methods below, which log and
                ' return a failure value.
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oField As Reflection.FieldInfo
                ' Property abfragen
                oField = oTypeArtAusw.GetField("m_bUseGaebEinzelerfassung")
                ' GetValue returns Object, which is converted to Boolean on return; a field value
                ' that cannot convert throws here.
                Return oField.GetValue(oArtAusw)
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oField As Reflection.FieldInfo
                ' Property abfragen
                oField = oTypeArtAusw.GetField("m_bUseGaebEinzelerfassung")
                ' SetValue stores the boxed Boolean directly into the module's field.
                oField.SetValue(oArtAusw, value)
            End Set
        End Property

        ''' <summary>
        ''' As with the other properties, the name string is the only link to the module's member.
        ''' Renaming either side shows up only at run time: GetProperty then returns Nothing and the
        ''' next call on it throws.
        ''' </summary>
        Public Property Artikelnummer() As String
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("Artikelnummer")
                ' Passing Nothing as the index arguments reads a plain, non-indexed property.
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As String)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("Artikelnummer")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property EnableZiffernBlock() As Boolean
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("EnableZiffernBlock")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("EnableZiffernBlock")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property Langtext() As String
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("Langtext")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As String)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("Langtext")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property Menge() As Double
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("Menge")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Double)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("Menge")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        ''' <summary>
        ''' Looked up as a property, apart from the field that m_bUseGaebEinzelerfassung reads and
        ''' writes. Setting one of them does not go through the other in this wrapper.
        ''' </summary>
        Public Property bUseGaebEinzelerfassung() As Boolean
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("bUseGaebEinzelerfassung")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("bUseGaebEinzelerfassung")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property bUseGaeb() As Boolean
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("bUseGaeb")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("bUseGaeb")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property AdrNrGes() As String
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("AdrNrGes")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As String)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("AdrNrGes")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        ''' <summary>
        ''' Typed with bnArtDetails.enuPositionsArt rather than the Positionsart1 enum declared in
        ''' this class. The getter hands back the module's boxed value, converted on return, so both
        ''' numberings have to stay in step with the module.
        ''' </summary>
        Public Property PositionsArt() As bnArtDetails.enuPositionsArt
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("PositionsArt")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As bnArtDetails.enuPositionsArt)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("PositionsArt")
                ' The value crosses by its number, so the module's own enum must keep the same numbers.
                oProperty.SetValue(oArtAusw, CInt(value), Nothing)
            End Set
        End Property

        Public Property ReadonlyMengeEingabe() As Boolean
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("ReadonlyMengeEingabe")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("ReadonlyMengeEingabe")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property VisibleAuswahlPosart() As Boolean
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("VisibleAuswahlPosart")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("VisibleAuswahlPosart")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property VisibleVKs() As Boolean
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("VisibleVKs")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("VisibleVKs")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property VKMaterial() As Double
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("VKMaterial")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Double)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("VKMaterial")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property sTiteltexte() As String
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("sTiteltexte")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As String)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("sTiteltexte")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

        Public Property BAbbruchUebernahme() As Boolean
            Get
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("BAbbruchUebernahme")
                Return oProperty.GetValue(oArtAusw, Nothing)
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oProperty As Reflection.PropertyInfo
                ' Property abfragen
                oProperty = oTypeArtAusw.GetProperty("BAbbruchUebernahme")
                oProperty.SetValue(oArtAusw, value, Nothing)
            End Set
        End Property

#End Region

#Region " Public Events "
        ''' <summary>
        ''' Each event mirrors one module event of the same name and signature. The wrapper raises
        ''' it only from the private handlers that initObject hooks onto oArtAusw, so with the
        ''' default constructor nothing fires before a successful Init.
        ''' </summary>
        Public Event Artikelauswahl(ByVal sdata As String)
        ''' <summary>
        ''' sPosArt is ByRef, so whatever a host handler writes into it ends up in the variable the
        ''' module raised the event with.
        ''' </summary>
        Public Event ArtikelauswahlObjekt(ByVal Artikel As Object, ByRef sPosArt As String)
        Public Event Textposition(ByVal sPlaintext As String, ByVal sRTFText As String)
        ''' <summary>
        ''' Every parameter is ByRef, so one handler call can both read the module's values and hand
        ''' back replacements for all of them. With several subscribers, each sees what the previous
        ''' one wrote, and the last write wins.
        ''' </summary>
        Public Event MovePosition(ByRef iPosition As Integer, ByRef bEOF As Boolean, ByRef sPosTitel As String, ByRef sTitelbezeichnung As String, ByRef sPosNr As String, ByRef sPosUNr As String, ByRef dMenge As Double, ByRef sEinheit As String, ByRef sPosART As String, ByRef sKT1 As String, ByRef sKT2 As String, ByRef sPosLangtext As String, ByRef sParam As String)
        Public Event SaveLangtextA(ByVal sLangtext As String, ByRef sParam As String)
        Public Event ChangeTitelA(ByVal sTitel As String, ByRef sParam As String)
        ''' <summary>
        ''' bErgebnis is ByRef as well, so the Boolean a host handler leaves there is returned into
        ''' the module's raise.
        ''' </summary>
        Public Event SetPositionA(ByVal sPosNr As String, ByRef bErgebnis As Boolean, ByRef sParam As String)
        Public Event PositionAUTOBepreist(ByVal sPosNr As String, ByRef sParam As String)
        Public Event Einzelerfassung(ByVal bEinzelerfassung As Boolean, ByRef sParam As String)
#End Region

#Region " Public Functions "

        ''' <summary>
        ''' Calls the module object's parameterless Dispose. Called by itself, it leaves the event
        ''' handlers bound and oArtAusw set; DisposeArtAusw does the unhooking first and clears the
        ''' field afterwards.
        ''' </summary>
        Public Sub _Dispose()
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Void Dispose()")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {}
                ' The empty type array selects the module overload that takes no parameters.
                oMethode = oTypeArtAusw.GetMethod("Dispose", oArgTypeArray)
                ' The array is sized from the method that was found. With zero parameters the
                ' upper bound is -1, which in Visual Basic gives an empty array; Invoke accepts
                ' that for a parameterless method.
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
            Finally
                ' Resets to the default cursor rather than the one shown before the call; every
                ' call-through method here does the same, unlike initArtAusw.
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Passes eleven values straight through, in order, and returns the module's Boolean. Any
        ''' failure, including a missing module object, is logged and also yields False, the same
        ''' value the module returns for a negative result.
        ''' </summary>
        Public Function showPosition(ByVal ssPosTitel As String, ByVal ssTitelBezeichnung As String, ByVal ssPosNr As String, ByVal ssPosUNr As String, ByVal ddMenge As Double, ByVal ssEinheit As String, ByVal ssPosArt As String, ByVal ssKT1 As String, ByVal ssKT2 As String, ByVal ssPosLangtext As String, ByVal sParan As String) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                ' The signature text only feeds the log. The overload actually called is chosen by
                ' oArgTypeArray, so changing the parameters means editing both.
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean showPosition(System.String, System.String, System.String, System.String, Double, System.String, System.String, System.String, System.String, System.String, System.String)")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")

                Dim oMethode As Reflection.MethodInfo
                ' Order and types must match the module's showPosition exactly. ddMenge at index 4
                ' is the only Double; every other slot is a String.
                Dim oArgTypeArray() As Type = {GetType(String), GetType(String), GetType(String), GetType(String), GetType(Double), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String)}
                oMethode = oTypeArtAusw.GetMethod("showPosition", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = ssPosTitel
                oParamArray(1) = ssTitelBezeichnung
                oParamArray(2) = ssPosNr
                oParamArray(3) = ssPosUNr
                oParamArray(4) = ddMenge
                oParamArray(5) = ssEinheit
                oParamArray(6) = ssPosArt
                oParamArray(7) = ssKT1
                oParamArray(8) = ssKT2
                oParamArray(9) = ssPosLangtext
                oParamArray(10) = sParan
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                ' DirectCast unboxes the Boolean; a different return type from the module throws
                ' InvalidCastException into the catch, which returns False.
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' sParam goes in and comes back through the ByRef slot of the argument array.
        ''' </summary>
        Public Function showEinlesenExtern(ByVal bModal As Boolean, ByRef sParam As String) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean showEinlesenExtern(Boolean, System.String ByRef)")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")

                Dim oMethode As Reflection.MethodInfo
                ' MakeByRefType is what matches a ByRef String parameter. With plain
                ' GetType(String), GetMethod finds no such overload and returns Nothing, and the
                ' call ends in the catch with False.
                Dim oArgTypeArray() As Type = {GetType(Boolean), GetType(String).MakeByRefType}
                oMethode = oTypeArtAusw.GetMethod("showEinlesenExtern", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = bModal
                oParamArray(1) = sParam
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                ' Invoke writes the module's ByRef results back into oParamArray, so index 1 holds
                ' the returned value and has to be copied out after the call.
                sParam = oParamArray(1)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Unlike the Init overloads, this does not call initArtAusw. A module object from an
        ''' earlier Init or from the adopting constructor has to exist already; otherwise the call
        ''' logs and returns False.
        ''' </summary>
        Public Function InitNeueArtverW(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bBenutztEigeneGrdDaten As Boolean, ByRef sParam As String, ByVal bVorInitialisiert As Boolean, ByVal sVorgangsNummer As String, ByVal sAdresse As String, ByVal sVorgangsartArt As Vorgangsart1, ByVal dMenge As Double, ByVal sPosart As Positionsart1) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean InitNeueArtverW(System.String, System.String, Boolean, System.String ByRef, Boolean, System.String, System.String, Vorgangsart1, Double, Positionsart1)")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")
                Dim oMethode As Reflection.MethodInfo
                ' The two enum parameters are typed with the module's own nested enums, found by
                ' their nested names (outer type, plus sign, inner type) in the loaded assembly.
                ' If either lookup returns Nothing, the overload lookup fails and the call ends in
                ' the catch.
                Dim oArgTypeArray() As Type = {GetType(String), GetType(String), GetType(Boolean), GetType(String).MakeByRefType, GetType(Boolean), GetType(String), GetType(String), assmArtAusw.GetType("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw+Vorgangsart1"), GetType(Double), assmArtAusw.GetType("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw+Positionsart1")}
                oMethode = oTypeArtAusw.GetMethod("InitNeueArtverW", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = sAppPath
                oParamArray(1) = sLoginInfo
                oParamArray(2) = bBenutztEigeneGrdDaten
                oParamArray(3) = sParam
                oParamArray(4) = bVorInitialisiert
                oParamArray(5) = sVorgangsNummer
                oParamArray(6) = sAdresse
                ' The wrapper's enum is passed as its number, for example Vorgangsart1.Vorgangslos
                ' as 3, so the module's Vorgangsart1 must number its members the same way.
                oParamArray(7) = CInt(sVorgangsartArt)
                oParamArray(8) = dMenge
                ' Likewise Positionsart1.Garantie goes across as 7.
                oParamArray(9) = CInt(sPosart)
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                ' sParam sits in slot 3 here, so the copy-back reads index 3.
                sParam = oParamArray(3)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Both show overloads exist here and on the module. GetMethod picks the module's overload
        ''' from the type list, so each wrapper overload is bound to exactly one module overload.
        ''' </summary>
        Public Function show(ByVal bModal As Boolean, ByRef sKatalog As String) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean show(Boolean, System.String ByRef)")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType(Boolean), GetType(String).MakeByRefType}
                oMethode = oTypeArtAusw.GetMethod("show", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = bModal
                oParamArray(1) = sKatalog
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                sKatalog = oParamArray(1)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Adds a starting article number and a maximum count to the call. Both are passed through
        ''' unchanged, and only sKatalog comes back.
        ''' </summary>
        Public Function show(ByVal bModal As Boolean, ByRef sKatalog As String, ByVal sArtikelnummer As String, ByVal iMaxArtikel As Integer) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean show(Boolean, System.String ByRef, System.String, Int32)")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType(Boolean), GetType(String).MakeByRefType, GetType(String), GetType(Integer)}
                oMethode = oTypeArtAusw.GetMethod("show", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = bModal
                oParamArray(1) = sKatalog
                oParamArray(2) = sArtikelnummer
                oParamArray(3) = iMaxArtikel
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                sKatalog = oParamArray(1)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Returns the module's String result. On failure it returns Nothing, not False.
        ''' </summary>
        Public Function showNoDetails(ByVal bModal As Boolean, ByRef sKatalog As String, ByVal bShowMenge As Boolean) As [String]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "System.String showNoDetails(Boolean, System.String ByRef, Boolean)")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType(Boolean), GetType(String).MakeByRefType, GetType(Boolean)}
                oMethode = oTypeArtAusw.GetMethod("showNoDetails", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = bModal
                oParamArray(1) = sKatalog
                oParamArray(2) = bShowMenge
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                sKatalog = oParamArray(1)
                ' DirectCast to String also passes a Nothing result from the module through
                ' unchanged.
                Return DirectCast(oRet, [String])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Function showNoDetails(ByVal bModal As Boolean, ByRef sKatalog As String, ByVal sArtikelnummer As String, ByVal iMaxArtikel As Integer, ByVal bShowMenge As Boolean) As [String]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "System.String showNoDetails(Boolean, System.String ByRef, System.String, Int32, Boolean)")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType(Boolean), GetType(String).MakeByRefType, GetType(String), GetType(Integer), GetType(Boolean)}
                oMethode = oTypeArtAusw.GetMethod("showNoDetails", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = bModal
                oParamArray(1) = sKatalog
                oParamArray(2) = sArtikelnummer
                oParamArray(3) = iMaxArtikel
                oParamArray(4) = bShowMenge
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                sKatalog = oParamArray(1)
                Return DirectCast(oRet, [String])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Returns a Short. The catch returns Nothing, which for Short is 0, so a failure reads the
        ''' same as a 0 result from the module.
        ''' </summary>
        Public Function initPreisVerarbeitung(ByVal sVorgangsNummer As String, ByVal sProjektArt As String, ByVal sVerarbeitungsArt As String, ByVal sAdresse As String) As Short
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Int16 initPreisVerarbeitung(System.String, System.String, System.String, System.String)")
                If IsNothing(oArtAusw) Then Throw New Exception("Object ArtAusw Connector is nothing.")

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType(String), GetType(String), GetType(String), GetType(String)}
                oMethode = oTypeArtAusw.GetMethod("initPreisVerarbeitung", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = sVorgangsNummer
                oParamArray(1) = sProjektArt
                oParamArray(2) = sVerarbeitungsArt
                oParamArray(3) = sAdresse
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                ' DirectCast needs the boxed value to be exactly a Short; a module method
                ' returning Integer would throw here and end as 0.
                Return DirectCast(oRet, Short)
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Every Init overload follows the same order. First initArtAusw prepares the error log and
        ''' the module object with its bound events; then the module's own Init overload with the
        ''' same parameter types runs on that object. If initArtAusw fails, the module's Init is
        ''' never called and False comes back.
        ''' </summary>
        Public Function Init(ByVal sAppPath As [String], ByVal sLoginInfo As [String], ByVal bBenutztEigeneGrdDaten As [Boolean], ByRef sParam As [String], ByVal bVorInitialisiert As [Boolean]) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean Init(System.String, System.String, Boolean, System.String ByRef, Boolean)")

                ' A second Init on the same wrapper reuses the existing module object, because
                ' initObject returns early when oArtAusw is set. The error log, however, is
                ' initialised again with the new values.
                If initArtAusw(sAppPath, sLoginInfo, bBenutztEigeneGrdDaten) = False Then Return False

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType([String]), GetType([String]), GetType([Boolean]), GetType([String]).MakeByRefType, GetType([Boolean])}
                oMethode = oTypeArtAusw.GetMethod("Init", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = sAppPath
                oParamArray(1) = sLoginInfo
                oParamArray(2) = bBenutztEigeneGrdDaten
                oParamArray(3) = sParam
                oParamArray(4) = bVorInitialisiert
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                sParam = oParamArray(3)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' The wrapper's own setup reads AppPath, LoginInfo and EigeneGrundDaten through the
        ''' clsBnNETInit class itself, not from oInit, so those class-level values must be set
        ''' before this call. The oInit instance is only handed on to the module's Init.
        ''' </summary>
        Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                'init ArtAusw Connector with params from init Object
                If initArtAusw(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then Return False

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit)}
                oMethode = oTypeArtAusw.GetMethod("Init", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = oInit
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Same as the overload above, plus sParam, which is filled from the module's ByRef slot
        ''' after the call.
        ''' </summary>
        Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                'init ArtAusw Connector with params from init Object
                If initArtAusw(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) = False Then Return False

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), GetType(String).MakeByRefType}
                oMethode = oTypeArtAusw.GetMethod("Init", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = oInit
                oParamArray(1) = sParam
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                sParam = oParamArray(1)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' The three values serve both the wrapper's setup and the module's three-parameter Init.
        ''' </summary>
        Public Function Init(ByVal sAppPath As [String], ByVal sLoginInfo As [String], ByVal bEigeneGrundDaten As [Boolean]) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean Init(System.String, System.String, Boolean)")

                If initArtAusw(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType([String]), GetType([String]), GetType([Boolean])}
                oMethode = oTypeArtAusw.GetMethod("Init", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = sAppPath
                oParamArray(1) = sLoginInfo
                oParamArray(2) = bEigeneGrundDaten
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Function Init(ByVal sAppPath As [String], ByVal sLoginInfo As [String], ByVal bEigeneGrundDaten As [Boolean], ByRef sParam As [String]) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If initArtAusw(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType([String]), GetType([String]), GetType([Boolean]), GetType([String]).MakeByRefType}
                oMethode = oTypeArtAusw.GetMethod("Init", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = sAppPath
                oParamArray(1) = sLoginInfo
                oParamArray(2) = bEigeneGrundDaten
                oParamArray(3) = sParam
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                sParam = oParamArray(3)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' The parameter Projektart shares its name with the enum type. The module's nested
        ''' Projektart type is found by name for the overload match, and the value goes across as
        ''' its number, for example Wartung as 2.
        ''' </summary>
        Public Function Init(ByVal sAppPath As [String], ByVal sLoginInfo As [String], ByVal bEigeneGrundDaten As [Boolean], ByVal Adresse As String, ByVal Vorgangsnummer As String, ByVal Projektart As Projektart, ByRef sParam As [String]) As [Boolean]
            Try
                Cursor.Current = Cursors.WaitCursor
                clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "Boolean Init(System.String, System.String, Boolean, System.String, System.String, Projektart, System.String ByRef)")

                If initArtAusw(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then Return False

                Dim oMethode As Reflection.MethodInfo
                Dim oArgTypeArray() As Type = {GetType([String]), GetType([String]), GetType([Boolean]), GetType([String]), GetType([String]), assmArtAusw.GetType("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw+Projektart"), GetType([String]).MakeByRefType}
                oMethode = oTypeArtAusw.GetMethod("Init", oArgTypeArray)
                Dim oParamArray(oMethode.GetParameters.Length - 1) As Object
                oParamArray(0) = sAppPath
                oParamArray(1) = sLoginInfo
                oParamArray(2) = bEigeneGrundDaten
                oParamArray(3) = Adresse
                oParamArray(4) = Vorgangsnummer
                oParamArray(5) = CInt(Projektart)
                oParamArray(6) = sParam
                Dim oRet As Object = oMethode.Invoke(oArtAusw, oParamArray)
                ' sParam sits last here, in slot 6, so the copy-back reads index 6.
                sParam = oParamArray(6)
                Return DirectCast(oRet, [Boolean])
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im ArtAusw Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

#End Region

#Region "Funktionen für die Events des Objektes oArtAusw während der Laufzeit"
        ''' <summary>
        ''' The handlers raise first and log afterwards, so if a host handler throws, the log line
        ''' is skipped and the exception travels back into the module's raise. Their names are
        ''' matched as strings by initObject and DisposeArtAusw, so a rename must be made in all
        ''' three places.
        ''' </summary>
        Private Sub _Artikelauswahl(ByVal sdata As String)
            RaiseEvent Artikelauswahl(sdata)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "ArtikelauswahlEventHandler Artikelauswahl")
        End Sub
        Private Sub _ArtikelauswahlObjekt(ByVal Artikel As Object, ByRef sPosArt As String)
            RaiseEvent ArtikelauswahlObjekt(Artikel, sPosArt)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "ArtikelauswahlObjektEventHandler ArtikelauswahlObjekt")
        End Sub
        Private Sub _Textposition(ByVal sPlaintext As String, ByVal sRTFText As String)
            RaiseEvent Textposition(sPlaintext, sRTFText)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "TextpositionEventHandler Textposition")
        End Sub
        ''' <summary>
        ''' The ByRef parameters pass the module's own references on to the subscribers, so changes
        ''' a host makes come back to the module.
        ''' </summary>
        Private Sub _MovePosition(ByRef iPosition As Integer, ByRef bEOF As Boolean, ByRef sPosTitel As String, ByRef sTitelbezeichnung As String, ByRef sPosNr As String, ByRef sPosUNr As String, ByRef dMenge As Double, ByRef sEinheit As String, ByRef sPosART As String, ByRef sKT1 As String, ByRef sKT2 As String, ByRef sPosLangtext As String, ByRef sParam As String)
            RaiseEvent MovePosition(iPosition, bEOF, sPosTitel, sTitelbezeichnung, sPosNr, sPosUNr, dMenge, sEinheit, sPosART, sKT1, sKT2, sPosLangtext, sParam)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "MovePositionEventHandler MovePosition")
        End Sub
        Private Sub _SaveLangtextA(ByVal sLangtext As String, ByRef sParam As String)
            RaiseEvent SaveLangtextA(sLangtext, sParam)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "SaveLangtextAEventHandler SaveLangtextA")
        End Sub
        Private Sub _ChangeTitelA(ByVal sTitel As String, ByRef sParam As String)
            RaiseEvent ChangeTitelA(sTitel, sParam)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "ChangeTitelAEventHandler ChangeTitelA")
        End Sub
        Private Sub _SetPositionA(ByVal sPosNr As String, ByRef bErgebnis As Boolean, ByRef sParam As String)
            RaiseEvent SetPositionA(sPosNr, bErgebnis, sParam)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "SetPositionAEventHandler SetPositionA")
        End Sub
        Private Sub _PositionAUTOBepreist(ByVal sPosNr As String, ByRef sParam As String)
            RaiseEvent PositionAUTOBepreist(sPosNr, sParam)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "PositionAUTOBepreistEventHandler PositionAUTOBepreist")
        End Sub
        Private Sub _Einzelerfassung(ByVal bEinzelerfassung As Boolean, ByRef sParam As String)
            RaiseEvent Einzelerfassung(bEinzelerfassung, sParam)
            clsConnectorBasis.LogFunction("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", "EinzelerfassungEventHandler Einzelerfassung")
        End Sub

#End Region

#Region "Public Overrides Functions"
        ''' <summary>
        ''' After a completed Dispose, a second call finds oArtAusw Nothing and does nothing more.
        ''' An Init on the same wrapper then creates a new module object, because initObject no
        ''' longer returns early. Errors are logged, not thrown.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                'Artikelauswahl disposen
                DisposeArtAusw()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
            End Try
        End Sub
#End Region

#Region "Private Functions"

        '''<summary>
        ''' InitErrorLog
        ''' stellt die ErrorLog Klasse bereit
        '''</summary>
        '''<param name="sAppPath">String</param>
        '''<param name="sLoginInfo">String</param>
        '''<param name="bEigeneGrdDaten">Boolean</param>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            ' Keeps the three values in the private fields and initialises the shared error log
            ' with them. It returns True whenever it returns, so initArtAusw's result is decided
            ' by initObject alone.
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
            Return True
        End Function

        '''<summary>
        ''' initArtAusw
        ''' Bereitstellung des Objektes ArtAusw
        '''</summary>
        '''<returns>Boolean</returns>
        Private Function initArtAusw(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            ' Saves the current cursor and restores exactly that one. When called from an Init,
            ' which already shows the wait cursor, the wait cursor stays until that Init's own
            ' Finally resets it.
            Dim oldCur As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
            Try
                ' ErrorLog initialisieren
                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) = True Then
                    Return initObject()
                End If
                Return False
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initArtAusw.", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = oldCur
            End Try
        End Function

        '''<summary>
        '''initObject
        ''' Init Funktion zum Anlegen des Wrapper Objektes und binden der Events
        '''</summary>
        '''<param name="oTypeArraySubClass">wird in der BSBWrapper.clsArtAusw nicht verwendet und kann "Nothing" sein</param>
        '''<returns>True - wenn erfolgreich
        '''False - wenn nicht erfolgreich</returns>
        Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
            Dim oEvent As Reflection.EventInfo
            Dim oDelegate As [Delegate]  ' Delegate
            ' Returns at once when a module object exists, so repeated Init calls neither create a
            ' second object nor bind the handlers twice. The same check keeps an object given to
            ' the adopting constructor.
            If IsNothing(oArtAusw) = False Then Return True
            Try
                ' Typeinstanz abfragen
                If oTypeArraySubClass Is Nothing Then
                    ' Assembly.CreateInstance returns Nothing when the name is not found in the
                    ' assembly. The event binding below then fails and the catch clears the state.
                    oArtAusw = assmArtAusw.CreateInstance("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw")
                Else
                    ' Unterklasse instantiieren
                    oArtAusw = assmArtAusw.CreateInstance("ALVEDOR.Artikel.bnNetArtikelAuswahl.clsArtAusw", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If
                ' Events binden
                oEvent = oTypeArtAusw.GetEvent("Artikelauswahl")
                ' CreateDelegate finds the private handler on this instance by its name. Its
                ' parameters, including the ByRef ones, must fit the module event's delegate type,
                ' or the call throws and the catch runs.
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Artikelauswahl")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("ArtikelauswahlObjekt")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_ArtikelauswahlObjekt")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("Textposition")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Textposition")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("MovePosition")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_MovePosition")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("SaveLangtextA")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_SaveLangtextA")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("ChangeTitelA")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_ChangeTitelA")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("SetPositionA")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_SetPositionA")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("PositionAUTOBepreist")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_PositionAUTOBepreist")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("Einzelerfassung")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Einzelerfassung")
                oEvent.AddEventHandler(oArtAusw, oDelegate)

                Return True
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der ArtAusw-init.", "", MessageBoxIcon.Hand)
                ' Dropping the half-bound object makes the next Init start over with a new
                ' instance. Handlers already added stay attached to the dropped object.
                oArtAusw = Nothing
                Return False
            End Try
        End Function

        '''<summary>
        ''' DisposeArtAusw
        '''</summary>
        Private Sub DisposeArtAusw()
            Dim oEvent As Reflection.EventInfo
            Dim oDelegate As [Delegate]  ' Delegate
            ' Acts only when a module object exists, so its steps run once for each created or
            ' adopted object.
            If IsNothing(oArtAusw) = False Then
                ' Events lösen
                oEvent = oTypeArtAusw.GetEvent("Artikelauswahl")
                ' A newly created delegate removes the one added in initObject, because delegates
                ' compare equal by target and method rather than by identity. After unhooking, the
                ' module's events no longer reach this wrapper.
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Artikelauswahl")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("ArtikelauswahlObjekt")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_ArtikelauswahlObjekt")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("Textposition")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Textposition")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("MovePosition")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_MovePosition")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("SaveLangtextA")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_SaveLangtextA")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("ChangeTitelA")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_ChangeTitelA")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("SetPositionA")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_SetPositionA")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("PositionAUTOBepreist")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_PositionAUTOBepreist")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)

                oEvent = oTypeArtAusw.GetEvent("Einzelerfassung")
                oDelegate = [Delegate].CreateDelegate(oEvent.EventHandlerType, Me, "_Einzelerfassung")
                oEvent.RemoveEventHandler(oArtAusw, oDelegate)


                'oArtAusw disposen und objekt auf Nothing setzen
                _Dispose()
                ' Cleared only after the module's Dispose has run, because _Dispose needs oArtAusw
                ' to still be set; the order here matters.
                oArtAusw = Nothing
            End If
        End Sub
#End Region

#Region "Public Enums"
        ''' <summary>
        ''' The numbers, not the names, cross to the module in InitNeueArtverW, so the values 0 to 8
        ''' must stay aligned with the module's Positionsart1.
        ''' </summary>
        Public Enum Positionsart1 As Integer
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
        ''' Used by the seven-parameter Init, where Regie, Projekt and Wartung go across as 0, 1 and
        ''' 2.
        ''' </summary>
        Public Enum Projektart As Integer
            Regie = 0
            Projekt = 1
            Wartung = 2
        End Enum

        ''' <summary>
        ''' Same first three numbers as Projektart, plus Vorgangslos as 3; InitNeueArtverW passes it
        ''' as a number.
        ''' </summary>
        Public Enum Vorgangsart1 As Integer
            Regie = 0
            Projekt = 1
            Wartung = 2
            Vorgangslos = 3
        End Enum

        ''' <summary>
        ''' Vorwaerts is declared before Rueckwaerts but has the higher number, 2 against 1. Code
        ''' that relies on these values must use the numbers, not the declaration order.
        ''' </summary>
        Public Enum enuMove As Integer
            aktuellePosition = 0
            Vorwaerts = 2
            Rueckwaerts = 1
        End Enum
#End Region

#Region "Private Fields"
        ''' <summary>
        ''' These hold the last values given to InitErrorLog; each Init call overwrites them.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String
#End Region

    End Class
End Namespace
