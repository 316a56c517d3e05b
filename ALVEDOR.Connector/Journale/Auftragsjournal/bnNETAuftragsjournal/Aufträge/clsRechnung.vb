' Wraps an invoice object that lives in a separately loaded assembly and exposes its public fields
' as typed properties through reflection. The assembly is loaded lazily from the bin path and
' cached in a shared field, while the matching Type is resolved lazily and cached per instance.
' The wrapped object either comes from the parameterless constructor via initObject, or is handed
' in through the second constructor. Every property accessor checks that oRechnung is set, looks
' up the field of the same name, then reads and converts its value or writes the new one. Dispose
' only drops the reference to the wrapped object.
Imports System.Reflection
Imports ALVEDOR.Basics.bnNETBasis

Imports ALVEDOR.Connector.clsConnectorBasis

Namespace Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge
    Public Class clsRechnung
        Implements IDisposable


#Region "Eigenschaften"
        ''' <summary>
        ''' Shared by all instances, so the assembly is loaded at most once after a successful load.
        ''' If loading fails, the field stays Nothing and the next access tries again.
        ''' </summary>
        Private Shared _assmRechnung As System.Reflection.Assembly
        ''' <summary>
        ''' On failure this logs and returns Nothing. Callers such as oTypeRechnung then call
        ''' GetType on Nothing, which throws inside their own Try and is logged a second time there.
        ''' </summary>
        Private ReadOnly Property assmRechnung() As System.Reflection.Assembly
            Get
                Try

                    If _assmRechnung Is Nothing Then
                        ' The file name is appended to getBinPath() by plain concatenation with no
                        ' separator added, so whatever that function returns is used verbatim as
                        ' the directory prefix.
                        Dim sAssm As String = getBinPath() & "bnNETAuftragsJournal.dll"
                        _assmRechnung = System.Reflection.Assembly.LoadFrom(sAssm)
                    End If

                    Return _assmRechnung

                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Rechnung im Connector", "", MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property

        Private _oTypeRechnung As System.Type
        ''' <summary>
        ''' Cached per instance, not shared. Assembly.GetType(String) returns Nothing when the name
        ''' is not found, and in that case the lookup is repeated on every access. The accessors
        ''' then fail with a NullReferenceException at GetField.
        ''' </summary>
        Private ReadOnly Property oTypeRechnung() As System.Type
            Get
                Try

                    If _oTypeRechnung Is Nothing Then
                        _oTypeRechnung = assmRechnung.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsRechnung")
                    End If

                    Return _oTypeRechnung

                Catch sexc As Exception
                    clsBnNETErrorLog.ErrorLog(sexc, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Holds the wrapped instance from the other assembly. It stays Nothing until initObject or
        ''' the wrapping constructor sets it, and every property below throws while it is Nothing.
        ''' Because it is Public, callers can also replace it directly.
        ''' </summary>
        Public oRechnung As Object = Nothing
        ''' <summary>
        ''' The same pattern repeats for every property: the FieldInfo is looked up by name on each
        ''' get and set and is not cached. GetField without binding flags finds only public fields.
        ''' If the field is absent, GetField returns Nothing and the following GetValue or SetValue
        ''' throws a NullReferenceException.
        ''' </summary>
        Public Property Art() As String
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Art")
                Return CStr(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As String)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Art")
                ' SetValue boxes the value and requires the target field's type to accept it; a
                ' field of an incompatible type raises an ArgumentException from reflection.
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property Datum() As DateTime
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Datum")
                ' CDate, CDec, CInt and CStr apply Visual Basic conversion rules to the boxed
                ' field value, so the field's declared type in the other assembly only needs to be
                ' convertible, not identical.
                Return CDate(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As DateTime)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Datum")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property ZahlEingangBetrag() As Decimal
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("ZahlEingangBetrag")
                Return CDec(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Decimal)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("ZahlEingangBetrag")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property ZahlEingangDatum() As DateTime
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("ZahlEingangDatum")
                Return CDate(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As DateTime)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("ZahlEingangDatum")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        ''' <summary>
        ''' Unlike the getter, which converts with CInt, the setter passes the Integer straight to
        ''' SetValue, so writing needs a field type that accepts an Integer.
        ''' </summary>
        Public Property MwStSatz() As Integer
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("MwStSatz")
                Return CInt(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Integer)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("MwStSatz")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property Nummer() As String
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Nummer")
                Return CStr(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As String)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Nummer")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property Restbetrag() As Decimal
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Restbetrag")
                Return CDec(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Decimal)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Restbetrag")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property Verrechnungsbetrag() As Decimal
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Verrechnungsbetrag")
                Return CDec(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Decimal)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Verrechnungsbetrag")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property Bruttowert() As Decimal
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Bruttowert")
                Return CDec(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Decimal)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Bruttowert")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property Nettowert() As Decimal
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Nettowert")
                Return CDec(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Decimal)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Nettowert")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        ''' <summary>
        ''' Read and written as an Integer with the same lookup-by-name pattern; the shown code
        ''' gives no meaning to particular values.
        ''' </summary>
        Public Property Zahlstatus() As Integer
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Zahlstatus")
                Return CInt(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Integer)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Zahlstatus")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property Skonto() As Decimal
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Skonto")
                Return CDec(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Decimal)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("Skonto")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        Public Property SonstAbzug() As Decimal
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("SonstAbzug")
                Return CDec(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As Decimal)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("SonstAbzug")
                fi.SetValue(oRechnung, value)
            End Set
        End Property
        ''' <summary>
        ''' Field names are matched exactly, including the umlaut, so a rename on either side breaks
        ''' this accessor only at run time.
        ''' </summary>
        Public Property FälligkeitSicherheitseinbehalt() As DateTime
            Get
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("FälligkeitSicherheitseinbehalt")
                Return CDate(fi.GetValue(oRechnung))
            End Get
            Set(ByVal value As DateTime)
                If IsNothing(oRechnung) Then
                    Throw New Exception("Object Rechnung Connector is nothing.")
                End If

                Dim fi As System.Reflection.FieldInfo = oTypeRechnung.GetField("FälligkeitSicherheitseinbehalt")
                fi.SetValue(oRechnung, value)
            End Set
        End Property

        ''' <summary>
        ''' These fields are filled only by InitErrorLog and keep copies of the arguments it passed
        ''' to clsBnNETErrorLog.Init.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String
#End Region 'Eigenschaften

#Region "Methoden"
        ''' <summary>
        ''' Creates a new wrapped instance with its parameterless constructor. initObject logs and
        ''' swallows its own failures, so this constructor does not throw, and a failed creation
        ''' shows up later when a property throws because oRechnung is Nothing.
        ''' </summary>
        Public Sub New()
            initObject()
        End Sub
        ''' <summary>
        ''' Wraps an existing object instead of creating one. The enumDummy argument only separates
        ''' this overload from the parameterless one. Reading oTypeRechnung forces the assembly load
        ''' and type lookup now, but those getters log and swallow their own exceptions, so
        ''' oRechnung is still set even when the type cannot be resolved.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            Try
                'direct bnNET-instance via connector
                oRechnung = oObject

                'First Access on Object triggers Exception, when class doesnt exist
                Dim t As Type = oTypeRechnung
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' The wrapped object itself is not disposed; only the reference is dropped. Assemblies
        ''' loaded with LoadFrom stay loaded for the life of the application domain.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                DisposeRechnung()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Any exception thrown by clsBnNETErrorLog.Init propagates to the caller, because there is
        ''' no Try here. When Init returns normally, this function returns True.
        ''' </summary>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten

            clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

            Return True
        End Function
        ''' <summary>
        ''' The error log is initialized before the object is created, so a failure during creation
        ''' is logged with the settings just passed in. If InitErrorLog throws, the Catch logs the
        ''' exception and returns False.
        ''' </summary>
        Private Function initRechnung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            Dim curCur As Cursor = Cursor.Current
            ' The wait cursor is shown for the whole initialization, and the Finally block
            ' restores the previous cursor even after an exception or an early Return.
            Cursor.Current = Cursors.WaitCursor
            Try

                Dim bRet As Boolean = Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten)
                If bRet Then
                    bRet = Me.initObject()
                    Return bRet
                Else
                    Return False
                End If
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initRechnung.", "", MessageBoxIcon.Error)
                Return False
            Finally
                Cursor.Current = curCur
            End Try
        End Function
        ''' <summary>
        ''' When oTypeArraySubClass is Nothing, the parameterless constructor is used. Otherwise its
        ''' elements are passed as constructor arguments and the constructor is chosen by their
        ''' types.
        ''' </summary>
        Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
            ' An object that is already wrapped is kept and not replaced, so calling this again is
            ' harmless and still returns True.
            If Not IsNothing(oRechnung) Then
                Return True
            End If
            Try
                If oTypeArraySubClass Is Nothing Then

                    ' Assembly.CreateInstance returns Nothing when the type name is not found, in
                    ' which case this function still returns True with oRechnung left as Nothing.
                    oRechnung = assmRechnung.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsRechnung")

                Else

                    ' The name is matched case-sensitively (ignoreCase False) and the default
                    ' binder is used. If no constructor matches the argument count and types, the
                    ' resulting exception is caught below and the function returns False.
                    oRechnung = assmRechnung.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsRechnung", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)

                End If

                Return True

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Rechnung-init.", "", MessageBoxIcon.Error)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Only clears the reference; any cleanup the wrapped object may need is left to the
        ''' garbage collector.
        ''' </summary>
        Private Sub DisposeRechnung()
            If Not IsNothing(oRechnung) Then
                oRechnung = Nothing
            End If
        End Sub


#End Region 'Methoden
    End Class
End Namespace
