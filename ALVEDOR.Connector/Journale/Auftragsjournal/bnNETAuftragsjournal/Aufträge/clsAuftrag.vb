Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.bnNETBasis

Namespace Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge
''' <summary>
''' Wrapper around the order class inside bnNETAuftragsJournal.dll, which is loaded at run time.
''' Every public member reads or writes a public field or property of the wrapped instance by its
''' exact name through reflection. Renaming a member in the library breaks the matching member here
''' without any compile error.
''' </summary>
Public Class clsAuftrag
    Implements IDisposable


#Region " Members "
    ''' <summary>
    ''' Shared across all wrappers in the process, so the library is loaded at most once. The
    ''' library stays loaded for the process lifetime, because Dispose only clears the wrapped
    ''' instance.
    ''' </summary>
    Private Shared _assmAuftrag As System.Reflection.Assembly
    ''' <summary>
    ''' The wrapped library instance. It is Nothing until initObject or the adopting constructor
    ''' sets it, and again after Dispose. Every accessor throws while it is Nothing.
    ''' </summary>
    Public oAuftrag As Object = Nothing
    ''' <summary>
    ''' Cached per wrapper, so each new wrapper repeats the type lookup once.
    ''' </summary>
    Private _oTypeAuftrag As Type

    ''' <summary>
    ''' Holds the application path last passed to InitErrorLog, alongside mLoginInfo and
    ''' mEigeneGrdDaten. These three fields are written only in that function, and the same values
    ''' then go straight to clsBnNETErrorLog.Init.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String  'grundsätzlich alle immer gleich da nur einmal benötigt
    Private mEigeneGrdDaten As Boolean  'Gibt an ob eigene GrundDaten, also nicht über Startup initialisiert wird. Falls Eigene Grunddaten, wird auch immer ein eigenes ErrorLogFolder erstellt.
    Private mParam As String
#End Region

#Region " Externe Properties "

#Region " Assembly "
    ''' <summary>
    ''' Loads the library on first use and caches it. If loading fails, the error is logged, Nothing
    ''' is returned and nothing is cached, so the next access tries again. Callers then fail with
    ''' NullReferenceException when they call GetType or CreateInstance on the result.
    ''' </summary>
    Private ReadOnly Property assmAuftrag() As System.Reflection.Assembly
        Get
            ' The Try covers both the check and the load. Any exception from LoadFrom, such as
            ' FileNotFoundException, FileLoadException or BadImageFormatException, ends in the
            ' Catch below and never reaches the caller.
            Try
                ' The cache is a Shared field. Once one wrapper has loaded the library, every
                ' other wrapper in the process skips LoadFrom and reuses the same Assembly object.
                If _assmAuftrag Is Nothing Then
                    ' The file name is appended directly with no separator, so the path is only
                    ' valid if getBinPath ends with a path separator.
                    Dim sAssembly As String = clsConnectorBasis.getBinPath & "bnNETAuftragsJournal.dll"
                    ' LoadFrom loads the file from the full path into the load-from context.
                    ' Loading the same path again returns the assembly that is already loaded
                    ' rather than a second copy.
                    _assmAuftrag = System.Reflection.Assembly.LoadFrom(sAssembly)
                End If

                ' Assigning to the property name sets the Get's return value. Once the shared
                ' field is filled, every call after the first returns the same Assembly instance.
                assmAuftrag = _assmAuftrag
            Catch ex As Exception
                ' The exception goes to the shared error log before the getter returns. The cause
                ' is recorded there, although callers see only a Nothing result.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly Auftrag im Connector", "", MessageBoxIcon.Hand)
                ' A missing file is logged again on every access. For example, ten property reads
                ' on a fresh wrapper with a missing file make ten load attempts and write ten log
                ' entries from this getter alone.
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region " oTypeAuftrag "
    ''' <summary>
    ''' Resolves the library's order type by its full name. Assembly.GetType returns Nothing for an
    ''' unknown name, which is not cached, so the lookup repeats on each access. Every accessor then
    ''' throws NullReferenceException on GetField.
    ''' </summary>
    Private ReadOnly Property oTypeAuftrag() As Type
        Get
            ' As in assmAuftrag, all errors are caught here, so this getter returns either the
            ' Type or Nothing and never throws to the accessors.
            Try
                ' assmAuftrag is read inside this check. When the load failed, the GetType call
                ' here fails too, and the Catch below writes a second log entry after the one
                ' already written by assmAuftrag.
                If _oTypeAuftrag Is Nothing Then
                    ' The library's namespace differs from this wrapper's namespace, which has the
                    ' extra Connector segment. The string must follow the library, not this file.
                    _oTypeAuftrag = assmAuftrag.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsAuftrag")
                End If
                ' Returns the per-wrapper cache. A second wrapper therefore still runs this lookup
                ' once, even though the assembly itself is shared.
                oTypeAuftrag = _oTypeAuftrag
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                ' This Catch covers the case where assmAuftrag was Nothing. A wrong type name
                ' never reaches it, because Assembly.GetType returns Nothing for an unknown name
                ' without throwing.
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region " Auftrag "
#Region " (Field) AnlagenNr As String "
    ''' <summary>
    ''' Every field property follows one pattern: a guard, a lookup by name, then GetValue or
    ''' SetValue on the wrapped instance. The string passed to GetField, not the property's own
    ''' name, decides which library field is used.
    ''' </summary>
    Public Property AnlagenNr As String
        Get
            ' The guard runs before any reflection. A disposed or never-created wrapper therefore
            ' fails with this plain Exception, and the library is not touched.
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            ' GetField without binding flags finds only public fields. For a wrong or non-public
            ' name it returns Nothing, and the next line throws NullReferenceException rather than
            ' the message above. The lookup runs on every access and is not cached.
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("AnlagenNr")
            ' Assigning to the property name inside Get sets the return value. The Object from
            ' GetValue is converted late-bound to the declared type, so a field holding Nothing
            ' comes back as Nothing for String.
            AnlagenNr = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            ' The setter has its own guard. Assigning to a property of a disposed wrapper throws
            ' before value is used, so nothing is written anywhere.
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            ' The getter's FieldInfo is not kept, so each get and each set does its own lookup by
            ' name. A read followed by a write costs two lookups.
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("AnlagenNr")
            ' SetValue requires the value to be assignable to the field's type in the library.
            ' Otherwise it throws ArgumentException. The same guard, lookup and conversion rules
            ' apply to every field property below.
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Auftragsart As enumVorgangsArt "
    ''' <summary>
    ''' Unlike the other scalar properties, the setter converts the enum before writing, while the
    ''' getter relies on late-bound conversion of whatever the field holds.
    ''' </summary>
    Public Property Auftragsart As enumVorgangsArt
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftragsart")
            ' The stored value is converted to the enumVorgangsArt this wrapper imports. This only
            ' works while the library field holds a value convertible to that enum.
            Auftragsart = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As enumVorgangsArt)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftragsart")
            ' The enum is passed as its underlying Integer, so SetValue receives a boxed Integer
            ' rather than an enumVorgangsArt. The write succeeds only if the library field's type
            ' accepts that Integer.
            oField.SetValue(oAuftrag, CInt(value))
        End Set
    End Property
#End Region

#Region " (Field) Abteilungsnummer As Integer "
    Public Property Abteilungsnummer As Integer
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Abteilungsnummer")
            ' The boxed field value is converted late-bound to Integer. A boxed Long would also be
            ' converted, and one outside the Integer range would throw OverflowException.
            Abteilungsnummer = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Abteilungsnummer")
            ' value arrives boxed as Integer, and reflection does not narrow. A library field of a
            ' smaller integral type would reject it with ArgumentException.
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Anlagedatum As DateTime "
    Public Property Anlagedatum As DateTime
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Anlagedatum")
            ' A boxed DateTime is unboxed unchanged, including its Kind, so no time-zone
            ' conversion happens on the way out.
            Anlagedatum = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As DateTime)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Anlagedatum")
            ' DateTime is a value type, so the field receives its own copy. Later changes to the
            ' caller's variable leave the order untouched.
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Adresse_Architekt As String "
    Public Property Adresse_Architekt As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Adresse_Architekt")
            ' For a String target, the late-bound conversion also turns non-string values into
            ' text. A boxed Integer 42 would come back as "42" instead of failing.
            Adresse_Architekt = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Adresse_Architekt")
            ' A value of Nothing is passed on as a null reference, so the library field becomes
            ' Nothing rather than an empty string.
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Auftraggeber As String "
    Public Property Auftraggeber As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftraggeber")
            ' The library field is read at the moment of the call and the wrapper keeps no copy.
            ' Two reads can therefore differ if the library object changed in between.
            Auftraggeber = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftraggeber")
            ' The write lands on the library instance at once. Any other holder of the same
            ' object, such as another wrapper built around it with the adopting constructor, sees
            ' the new value.
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Auftragsnummer As String "
    Public Property Auftragsnummer As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftragsnummer")
            ' Auftragsnummer and Vorgangsnummer are separate library fields. The wrapper neither
            ' copies one into the other nor checks that they agree.
            Auftragsnummer = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftragsnummer")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Auftragsstatus As Integer "
    Public Property Auftragsstatus As Integer
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftragsstatus")
            ' Unlike AStatus and BStatus, which go through library properties as Nullable(Of
            ' Integer), this reads a plain field and converts it to Integer. An unassigned Integer
            ' field therefore simply reads as 0.
            Auftragsstatus = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftragsstatus")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Adresse_Bauherr As String "
    Public Property Adresse_Bauherr As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Adresse_Bauherr")
            ' The address fields are plain strings here. Whatever the library stores in them is
            ' passed through with no parsing or lookup in this wrapper.
            Adresse_Bauherr = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Adresse_Bauherr")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Beginn As DateTime "
    Public Property Beginn As DateTime
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Beginn")
            ' Beginn and Fertigstellung are independent DateTime fields. The wrapper does not
            ' check that Beginn lies before Fertigstellung.
            Beginn = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As DateTime)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Beginn")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Bemerkung As String "
    Public Property Bemerkung As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Bemerkung")
            ' Strings pass through with the same length and content. The wrapper applies no
            ' trimming or truncation in either direction.
            Bemerkung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Bemerkung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) BestellObligo As Decimal "
    Public Property BestellObligo As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("BestellObligo")
            ' A boxed Decimal is unboxed unchanged, so all significant digits and the scale
            ' survive. For example, 1234.50 keeps its trailing zero.
            BestellObligo = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("BestellObligo")
            ' SetValue is given a boxed Decimal, and reflection does not convert Decimal to Double
            ' or to other numeric types. A library field of a different numeric type would throw
            ' ArgumentException.
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) BestellObligoOffen As Decimal "
    Public Property BestellObligoOffen As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("BestellObligoOffen")
            ' This is read independently of BestellObligo. The wrapper does not derive the open
            ' amount from the total or check it against the total.
            BestellObligoOffen = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("BestellObligoOffen")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Faktura As Decimal "
    Public Property Faktura As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Faktura")
            ' Faktura, FakturaBrutto, FakturaOhneAZ, FakturaBruttoOhneAZ and the two NurAZ values
            ' are each read from their own field. No sum and no net-to-gross relation is computed
            ' here.
            Faktura = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Faktura")
            ' Through this wrapper, setting Faktura writes only the Faktura field. Each related
            ' Faktura value has to be assigned through its own property.
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) FakturaBrutto As Decimal "
    Public Property FakturaBrutto As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaBrutto")
            FakturaBrutto = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaBrutto")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) FakturaBruttoOhneAZ As Decimal "
    Public Property FakturaBruttoOhneAZ As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaBruttoOhneAZ")
            FakturaBruttoOhneAZ = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaBruttoOhneAZ")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) FakturaOhneAZ As Decimal "
    Public Property FakturaOhneAZ As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaOhneAZ")
            FakturaOhneAZ = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaOhneAZ")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) FakturaNurAZBrutto As Decimal "
    Public Property FakturaNurAZBrutto As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaNurAZBrutto")
            ' FakturaNurAZBrutto and FakturaNurAZNetto are separate fields. A write through either
            ' property changes only the field named in its GetField call.
            FakturaNurAZBrutto = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaNurAZBrutto")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) FakturaNurAZNetto As Decimal "
    Public Property FakturaNurAZNetto As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaNurAZNetto")
            FakturaNurAZNetto = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("FakturaNurAZNetto")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Fertigstellung As DateTime "
    Public Property Fertigstellung As DateTime
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Fertigstellung")
            ' A DateTime field that the library never assigned reads as its default, 01/01/0001
            ' 00:00:00, because a DateTime cannot hold Nothing.
            Fertigstellung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As DateTime)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Fertigstellung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Info_1 As String "
    Public Property Info_1 As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Info_1")
            ' Info_1, Info_2 and Info_3 are three separately named fields. The digit is part of
            ' the name string, so there is no indexed access, and a fourth one would need its own
            ' property.
            Info_1 = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Info_1")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Info_2 As String "
    Public Property Info_2 As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Info_2")
            Info_2 = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Info_2")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Info_3 As String "
    Public Property Info_3 As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Info_3")
            Info_3 = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Info_3")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) IST_FremdleistungAnteil As Decimal "
    Public Property IST_FremdleistungAnteil As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_FremdleistungAnteil")
            ' The IST_ values are stored exactly as given. The wrapper does not add FremdLohn,
            ' Lohn and Material into any total.
            IST_FremdleistungAnteil = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_FremdleistungAnteil")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) IST_FremdLohn As Decimal "
    Public Property IST_FremdLohn As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_FremdLohn")
            IST_FremdLohn = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_FremdLohn")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) IST_Lohn As Decimal "
    Public Property IST_Lohn As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_Lohn")
            IST_Lohn = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_Lohn")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) IST_Material As Decimal "
    Public Property IST_Material As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_Material")
            IST_Material = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_Material")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) IST_Stunden As Decimal "
    Public Property IST_Stunden As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_Stunden")
            ' Hours are held as Decimal, so fractions such as 7.75 pass through exactly, without
            ' the binary rounding a Double would add.
            IST_Stunden = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("IST_Stunden")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Kategorie As String "
    Public Property Kategorie As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Kategorie")
            Kategorie = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Kategorie")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Adresse_Projekt As String "
    Public Property Adresse_Projekt As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Adresse_Projekt")
            Adresse_Projekt = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Adresse_Projekt")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Bezeichnung As String "
    Public Property Bezeichnung As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Bezeichnung")
            Bezeichnung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Bezeichnung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Vorgangsnummer As String "
    Public Property Vorgangsnummer As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Vorgangsnummer")
            Vorgangsnummer = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Vorgangsnummer")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_Arbeitszeit As Decimal "
    Public Property SOLL_Arbeitszeit As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_Arbeitszeit")
            ' SOLL_Arbeitszeit is its own field and is not computed from SOLL_ArbeitszeitBaustelle
            ' and SOLL_ArbeitszeitWerkstatt. For example, 3 and 5 in the parts do not make this
            ' read 8 unless 8 is stored here.
            SOLL_Arbeitszeit = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_Arbeitszeit")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_ArbeitszeitBaustelle As Decimal "
    Public Property SOLL_ArbeitszeitBaustelle As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_ArbeitszeitBaustelle")
            SOLL_ArbeitszeitBaustelle = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_ArbeitszeitBaustelle")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_ArbeitszeitWerkstatt As Decimal "
    Public Property SOLL_ArbeitszeitWerkstatt As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_ArbeitszeitWerkstatt")
            SOLL_ArbeitszeitWerkstatt = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_ArbeitszeitWerkstatt")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_GesamtVK As Decimal "
    Public Property SOLL_GesamtVK As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_GesamtVK")
            ' Likewise, SOLL_GesamtVK is not summed from SOLL_LohnVK and SOLL_MaterialVK. It
            ' returns only what its own field holds.
            SOLL_GesamtVK = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_GesamtVK")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_LohnVK As Decimal "
    Public Property SOLL_LohnVK As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_LohnVK")
            SOLL_LohnVK = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_LohnVK")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_MaterialVK As Decimal "
    Public Property SOLL_MaterialVK As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_MaterialVK")
            SOLL_MaterialVK = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_MaterialVK")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_GesamtEK As Decimal "
    Public Property SOLL_GesamtEK As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_GesamtEK")
            ' SOLL_GesamtEK is read from its own field, separately from SOLL_LohnEK and
            ' SOLL_MaterialEK, with no cross-check.
            SOLL_GesamtEK = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_GesamtEK")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_LohnEK As Decimal "
    Public Property SOLL_LohnEK As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_LohnEK")
            SOLL_LohnEK = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_LohnEK")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_MaterialEK As Decimal "
    Public Property SOLL_MaterialEK As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_MaterialEK")
            SOLL_MaterialEK = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_MaterialEK")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_MaterialEK_Fremdleistung As Decimal "
    Public Property SOLL_MaterialEK_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_MaterialEK_Fremdleistung")
            ' The _Fremdleistung variants are fields distinct from their plain counterparts.
            ' Writing SOLL_MaterialEK leaves SOLL_MaterialEK_Fremdleistung unchanged, and the
            ' reverse holds too.
            SOLL_MaterialEK_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_MaterialEK_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_MaterialVK_Fremdleistung As Decimal "
    Public Property SOLL_MaterialVK_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_MaterialVK_Fremdleistung")
            SOLL_MaterialVK_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_MaterialVK_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_Arbeitszeit_Fremdleistung As Decimal "
    Public Property SOLL_Arbeitszeit_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_Arbeitszeit_Fremdleistung")
            SOLL_Arbeitszeit_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_Arbeitszeit_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_LohnEK_Fremdleistung As Decimal "
    Public Property SOLL_LohnEK_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_LohnEK_Fremdleistung")
            SOLL_LohnEK_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_LohnEK_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) SOLL_LohnVK_Fremdleistung As Decimal "
    Public Property SOLL_LohnVK_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_LohnVK_Fremdleistung")
            SOLL_LohnVK_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("SOLL_LohnVK_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Währung As String "
    ''' <summary>
    ''' The field name contains a non-ASCII letter. GetField compares names exactly, so the file
    ''' encoding must keep this letter intact.
    ''' </summary>
    Public Property Währung As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Währung")
            ' The currency is plain text, with no check against any list of codes. The Decimal
            ' amounts in the other properties carry no currency of their own.
            Währung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Währung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Rechnungen As clsRechnung() "
    ''' <summary>
    ''' Each read builds a new wrapper array, one new clsRechnung per element. Replacing, adding or
    ''' removing entries in the returned array does not change the order record until the array is
    ''' assigned back through the setter.
    ''' </summary>
    Public Property Rechnungen As clsRechnung()
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Rechnungen")
            ' If the library field holds Nothing, oArray.Length throws NullReferenceException. An
            ' empty library array yields an empty wrapper array.
            Dim oArray As Array = oField.GetValue(oAuftrag)
            ' The upper bound is Length - 1, so the array has Length elements. A Length of 3 gives
            ' indexes 0 to 2, and a Length of 0 gives bound -1, which is an empty array.
            Dim oReturn(oArray.Length - 1) As clsRechnung
            ' oArray(i) is late-bound indexing on a System.Array, which compiles because the file
            ' relies on implicit conversions from Object. It reads the element at index i.
            For i As Integer = 0 To oArray.Length - 1
                ' The enumDummy.dummy argument selects clsRechnung's two-argument constructor,
                ' which receives the library element. A Nothing element in the library array is
                ' passed on as Nothing.
                oReturn(i) = New clsRechnung(oArray(i), enumDummy.dummy)
            Next
            ' Element order matches the library array, so index 0 of the result wraps index 0 of
            ' the field.
            Rechnungen = oReturn
        End Get
        Set(ByVal value As clsRechnung())
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Rechnungen")
            ' The field is typed as an array of the library's own clsRechnung. A plain Object()
            ' would be rejected by SetValue, so the array is created with that exact element type.
            ' If the type name does not match, oObjectTyp is Nothing and CreateInstance throws.
            Dim oObjectTyp As Type = assmAuftrag.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsRechnung")
            ' Passing Nothing throws NullReferenceException at value.Length. A Nothing element
            ' throws when its oRechnung is read.
            Dim oArr As Object = Array.CreateInstance(oObjectTyp, value.Length)
            ' An empty value array skips the loop and stores an empty array of the library type,
            ' which removes every invoice from the order. With two wrappers, indexes 0 and 1 are
            ' filled in order.
            For i = 0 To value.Length - 1
                ' Only the wrapped object is taken. The clsRechnung wrapper itself never goes into
                ' the library array.
                Dim oObject As Object = value(i).oRechnung
                ' oArr is declared As Object, so this call is late-bound. An inner object that is
                ' not of oObjectTyp makes Array.SetValue throw InvalidCastException.
                oArr.SetValue(oObject, i)
            Next
            ' The field is replaced in a single assignment at the end. If any element throws
            ' inside the loop, this line is not reached and the previous array stays in the order.
            oField.SetValue(oAuftrag, oArr)
        End Set
    End Property
#End Region

#Region " (Field) Adresse_Rechnung As String "
    Public Property Adresse_Rechnung As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Adresse_Rechnung")
            Adresse_Rechnung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Adresse_Rechnung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Sachbearbeiter As String "
    Public Property Sachbearbeiter As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Sachbearbeiter")
            Sachbearbeiter = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Sachbearbeiter")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_EKLohnBaustelle As Decimal "
    Public Property Aufmass_EKLohnBaustelle As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKLohnBaustelle")
            ' The Aufmass_ values split labour into Baustelle and Werkstatt fields, and this class
            ' has no combined Aufmass labour property. A caller that needs the total adds both:
            ' 120.00 and 80.00 give 200.00.
            Aufmass_EKLohnBaustelle = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKLohnBaustelle")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_EKLohnWerkstatt As Decimal "
    Public Property Aufmass_EKLohnWerkstatt As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKLohnWerkstatt")
            Aufmass_EKLohnWerkstatt = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKLohnWerkstatt")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_EKMaterial As Decimal "
    Public Property Aufmass_EKMaterial As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKMaterial")
            Aufmass_EKMaterial = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKMaterial")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_StundenBaustelle As Decimal "
    Public Property Aufmass_StundenBaustelle As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_StundenBaustelle")
            Aufmass_StundenBaustelle = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_StundenBaustelle")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_StundenWerkstatt As Decimal "
    Public Property Aufmass_StundenWerkstatt As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_StundenWerkstatt")
            Aufmass_StundenWerkstatt = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_StundenWerkstatt")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_VKLohnBaustelle As Decimal "
    Public Property Aufmass_VKLohnBaustelle As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKLohnBaustelle")
            ' VK and EK are separate fields, and the wrapper computes no margin between
            ' Aufmass_VKLohnBaustelle and Aufmass_EKLohnBaustelle.
            Aufmass_VKLohnBaustelle = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKLohnBaustelle")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_VKLohnWerkstatt As Decimal "
    Public Property Aufmass_VKLohnWerkstatt As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKLohnWerkstatt")
            Aufmass_VKLohnWerkstatt = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKLohnWerkstatt")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_VKMaterial As Decimal "
    Public Property Aufmass_VKMaterial As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKMaterial")
            Aufmass_VKMaterial = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKMaterial")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Nachträge As clsNachtrag() "
    ''' <summary>
    ''' Same rules as Rechnungen: each read returns a fresh array of new wrappers, a Nothing field
    ''' throws on Length, and changes to the array take effect only through the setter.
    ''' </summary>
    Public Property Nachträge As clsNachtrag()
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            ' The field name contains a non-ASCII letter and must match the library's spelling
            ' exactly.
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Nachträge")
            ' As with Rechnungen, the value is taken as System.Array. Its length and elements can
            ' then be read without the library's element type being known at compile time.
            Dim oArray As Array = oField.GetValue(oAuftrag)
            Dim oReturn(oArray.Length - 1) As clsNachtrag
            For i As Integer = 0 To oArray.Length - 1
                ' Each element is wrapped through clsNachtrag's two-argument constructor with
                ' enumDummy.dummy, in the same order as the library array.
                oReturn(i) = New clsNachtrag(oArray(i), enumDummy.dummy)
            Next
            ' The returned array belongs to the caller. Reading Nachträge twice gives two distinct
            ' arrays with distinct wrapper objects.
            Nachträge = oReturn
        End Get
        Set(ByVal value As clsNachtrag())
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Nachträge")
            ' The element type must be the library's clsNachtrag for SetValue on the field to
            ' accept the array.
            Dim oObjectTyp As Type = assmAuftrag.GetType("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsNachtrag")
            ' With a value.Length of 0, Array.CreateInstance gives an empty typed array, so
            ' assigning an empty clsNachtrag() clears all entries on the order.
            Dim oArr As Object = Array.CreateInstance(oObjectTyp, value.Length)
            For i = 0 To value.Length - 1
                ' A Nothing entry in value throws NullReferenceException here, before the field
                ' has been changed.
                Dim oObject As Object = value(i).oNachtrag
                oArr.SetValue(oObject, i)
            Next
            ' This replaces the whole field. Arrays returned earlier by the getter keep their old
            ' wrappers and are not updated.
            oField.SetValue(oAuftrag, oArr)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_EKLohn_Fremdleistung As Decimal "
    Public Property Aufmass_EKLohn_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKLohn_Fremdleistung")
            Aufmass_EKLohn_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKLohn_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_VKLohn_Fremdleistung As Decimal "
    Public Property Aufmass_VKLohn_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKLohn_Fremdleistung")
            Aufmass_VKLohn_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKLohn_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_Stunden_Fremdleistung As Decimal "
    Public Property Aufmass_Stunden_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_Stunden_Fremdleistung")
            Aufmass_Stunden_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_Stunden_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_EKMaterial_Fremdleistung As Decimal "
    Public Property Aufmass_EKMaterial_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKMaterial_Fremdleistung")
            Aufmass_EKMaterial_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_EKMaterial_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Aufmass_VKMaterial_Fremdleistung As Decimal "
    Public Property Aufmass_VKMaterial_Fremdleistung As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKMaterial_Fremdleistung")
            Aufmass_VKMaterial_Fremdleistung = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Aufmass_VKMaterial_Fremdleistung")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Zahlungskondition As Kondition "
    ''' <summary>
    ''' Zahlungskondition is a field, so SetValue stores the Kondition value exactly as given.
    ''' </summary>
    Public Property Zahlungskondition As Kondition
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Zahlungskondition")
            ' The value is passed through without a wrapper, unlike Rechnungen. This relies on the
            ' library field being of the same Kondition type that this file imports. Otherwise the
            ' assignment throws.
            Zahlungskondition = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Kondition)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Zahlungskondition")
            ' SetValue accepts the value only if the library field's type is Kondition or a type
            ' that Kondition derives from or implements. Otherwise it throws ArgumentException.
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Auftragssumme As Decimal "
    Public Property Auftragssumme As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftragssumme")
            ' Auftragssumme is a stored field. This wrapper does not compute it from the Nachträge
            ' sums or from the Faktura values.
            Auftragssumme = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Auftragssumme")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Planstunden As Decimal "
    Public Property Planstunden As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Planstunden")
            ' Planstunden is distinct from SOLL_Arbeitszeit. Both are Decimal fields that are read
            ' and written independently.
            Planstunden = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Planstunden")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) LetzterZugriff As DateTime "
    Public Property LetzterZugriff As DateTime
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("LetzterZugriff")
            ' Reading this field does not update it. Within this class, LetzterZugriff changes
            ' only when a caller assigns it.
            LetzterZugriff = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As DateTime)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("LetzterZugriff")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) ZuProjektNr As String "
    Public Property ZuProjektNr As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("ZuProjektNr")
            ' The project number is held as text, so leading zeros such as "007" are kept
            ' unchanged.
            ZuProjektNr = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("ZuProjektNr")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) DatumSR As String "
    Public Property DatumSR As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("DatumSR")
            ' DatumSR is a String, not a DateTime, so the wrapper does no parsing or formatting.
            ' The text comes back exactly as the library holds it.
            DatumSR = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("DatumSR")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Bewertung1 As String "
    Public Property Bewertung1 As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Bewertung1")
            Bewertung1 = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Bewertung1")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Field) Bewertung2 As String "
    Public Property Bewertung2 As String
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Bewertung2")
            Bewertung2 = oField.GetValue(oAuftrag)
        End Get
        Set(ByVal value As String)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oField As Reflection.FieldInfo = oTypeAuftrag.GetField("Bewertung2")
            oField.SetValue(oAuftrag, value)
        End Set
    End Property
#End Region

#Region " (Property) AStatus As Integer "
    ''' <summary>
    ''' This and the following members use GetProperty, not GetField, because they are properties on
    ''' the library type. A property without a set accessor makes PropertyInfo.SetValue throw
    ''' ArgumentException.
    ''' </summary>
    Public Property AStatus As Nullable(Of Integer)
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            ' The initial Nothing is always overwritten by the next assignment. Its only role is
            ' to declare the variable as nullable.
            Dim oReturn As Nullable(Of Integer) = Nothing
            ' GetProperty without binding flags finds only public properties. A wrong name returns
            ' Nothing, and the GetValue call below then throws NullReferenceException.
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("AStatus")
            ' A library value of Nothing arrives as a Nullable without a value. A boxed Integer
            ' arrives as a Nullable holding that number.
            oReturn = oProperty.GetValue(oAuftrag, Nothing)
            ' The value is returned with Return rather than by assigning to the property name.
            ' Either way, the result is the converted Nullable.
            Return oReturn
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            ' A Nullable holding 5 boxes to an Integer 5, while an empty Nullable boxes to
            ' Nothing, which is what the library property then receives.
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("AStatus")
            ' Assigning Nothing passes a null value to the library property.
            oProperty.SetValue(oAuftrag, value, Nothing)
        End Set
    End Property
#End Region

#Region " (Property) BStatus As Integer "
    Public Property BStatus As Nullable(Of Integer)
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oReturn As Nullable(Of Integer) = Nothing
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("BStatus")
            ' If the library declares BStatus as a plain Integer, GetValue never returns Nothing,
            ' so the result always has a value, 0 included.
            oReturn = oProperty.GetValue(oAuftrag, Nothing)
            Return oReturn
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("BStatus")
            ' PropertyInfo.SetValue with Nothing on a plain Integer property stores 0. In that
            ' case, clearing BStatus would read back as 0 rather than as empty.
            oProperty.SetValue(oAuftrag, value, Nothing)
        End Set
    End Property
#End Region

#Region " (Property) Projektnachlass As Decimal "
    Public Property Projektnachlass As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oReturn As Decimal
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("Projektnachlass")
            ' A boxed Decimal converts directly. If the library property were nullable and empty,
            ' the late-bound conversion of Nothing would yield 0D, hiding the difference between
            ' no value and zero.
            oReturn = oProperty.GetValue(oAuftrag, Nothing)
            Return oReturn
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("Projektnachlass")
            ' The Decimal is boxed and passed as the single value. The third argument, Nothing,
            ' means the property has no index parameters.
            oProperty.SetValue(oAuftrag, value, Nothing)
        End Set
    End Property
#End Region

#Region " (Property) NachträgeSummeBeauftragt As Decimal "
    Public Property NachträgeSummeBeauftragt As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oReturn As Decimal
            ' The property name contains a non-ASCII letter and must match the library's spelling
            ' exactly.
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("NachträgeSummeBeauftragt")
            ' This reads through the library's property getter, so whatever that getter does runs
            ' at each read. The wrapper caches nothing.
            oReturn = oProperty.GetValue(oAuftrag, Nothing)
            Return oReturn
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("NachträgeSummeBeauftragt")
            oProperty.SetValue(oAuftrag, value, Nothing)
        End Set
    End Property
#End Region

#Region " (Property) NachträgeSummeNicht As Decimal "
    Public Property NachträgeSummeNicht As Decimal
        Get
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oReturn As Decimal
            ' The property name contains a non-ASCII letter and must match the library's spelling
            ' exactly.
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("NachträgeSummeNicht")
            ' NachträgeSummeNicht is read separately from NachträgeSummeBeauftragt. The wrapper
            ' does not add or compare the two.
            oReturn = oProperty.GetValue(oAuftrag, Nothing)
            Return oReturn
        End Get
        Set(ByVal value As Decimal)
            If IsNothing(oAuftrag) Then Throw New Exception("Object Auftrag Connector is nothing.")
            Dim oProperty As System.Reflection.PropertyInfo = oTypeAuftrag.GetProperty("NachträgeSummeNicht")
            oProperty.SetValue(oAuftrag, value, Nothing)
        End Set
    End Property
#End Region
#End Region


#End Region

#Region " Konstruktor "

#Region " (New) New Sub() "
    ''' <summary>
    ''' Creates a new library instance with its parameterless constructor. The error log is not
    ''' initialized here. If creation fails, the error is logged, oAuftrag stays Nothing and every
    ''' accessor throws.
    ''' </summary>
    Public Sub New()
        ' The Boolean result of initObject is not kept. After a failed creation, the caller
        ' notices only when an accessor throws.
        initObject()
    End Sub
#End Region

#Region " (New) New Sub(ByRef oObject As Object, ByVal e As enumDummy) "
    ''' <summary>
    ''' Adopts an instance created elsewhere instead of creating one. The object is not type-checked
    ''' here. Each accessor looks up the field or property on the library's clsAuftrag type, not on
    ''' oObject.GetType(), so an object of another type makes GetValue and SetValue throw
    ''' ArgumentException. Passing Nothing gives a wrapper whose every accessor throws the "is
    ''' nothing" exception. The parameter e is never read, and oObject is never reassigned, so ByRef
    ''' leaves the caller's variable unchanged.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        ' The assignment comes first inside the Try. Even if a later line threw and was logged,
        ' the wrapper would still hold oObject and its accessors would work on it.
        Try
            ' Only the reference is copied, so this wrapper and the caller work on the same
            ' library object. A field written through one is visible through the other.
            oAuftrag = oObject
            ' Reading oTypeAuftrag here forces the library load and the type lookup at
            ' construction, so a missing or broken library is logged now rather than on first
            ' property access. The local ot is not used afterwards.
            Dim ot As Type = Me.oTypeAuftrag
        Catch ex As Exception
            ' oTypeAuftrag logs and returns Nothing on its own errors, so a missing library is
            ' logged by that getter rather than by this Catch.
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try

    End Sub
#End Region

#End Region

#Region " Dispose "
    ''' <summary>
    ''' Releases only this wrapper's reference to the library instance. Nothing is disposed inside
    ''' the library, and the shared assembly stays loaded. Calling it twice is harmless. After the
    ''' call, every accessor throws the "is nothing" exception.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            ' DisposeAuftrag does the actual clearing. This method adds logging around it so that
            ' Dispose itself does not throw.
            Call DisposeAuftrag()
        Catch ex As Exception
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try
    End Sub
#End Region

#Region " Methoden "
#Region " InitErrorLog "
    ''' <summary>
    ''' Stores the settings on this wrapper and passes them to clsBnNETErrorLog.Init. Init is called
    ''' on the class itself, so the settings are not tied to this wrapper.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        'Properties initialisieren
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        'Für die Fehlerausgabe notwendige Properties zuweisen
        clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        ' The result is always True. A failure can only arrive as an exception from
        ' clsBnNETErrorLog.Init, which propagates to the Catch in initAuftrag.
        InitErrorLog = True

    End Function
#End Region

#Region " initAuftrag "
    ''' <summary>
    ''' The error log is initialized before the instance is created, so failures during creation are
    ''' logged with these settings.
    ''' </summary>
    Private Function initAuftrag(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The current cursor is saved so that Finally restores exactly it, even when creation
        ' throws.
        Dim oCur As Cursor = Cursor.Current
        ' The wait cursor covers the library load, which on the first call happens inside
        ' initObject through assmAuftrag.
        Cursor.Current = Cursors.WaitCursor
        Try
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                ' initObject returns True without creating anything when an instance already
                ' exists. On a live wrapper, this call therefore only re-initializes the error
                ' log.
                initAuftrag = initObject()
            Else
                initAuftrag = False
            End If
        Catch ex As Exception
            ' This is reached when clsBnNETErrorLog.Init throws. initObject catches its own errors
            ' and reports them only through its Boolean result.
            Call clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initAuftrag.", "", MessageBoxIcon.Hand)
            initAuftrag = False
        Finally
            Cursor.Current = oCur
        End Try
    End Function
#End Region

#Region " init Methoden "
    ''' <summary>
    ''' Returns True at once when an instance already exists, so an existing instance is never
    ''' replaced. If the assembly could not be loaded, the exception is logged and False is
    ''' returned.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        ' Because of this early return, a wrapper built by the adopting constructor keeps its
        ' adopted object. A new instance can be created here only after DisposeAuftrag has cleared
        ' it.
        If Not IsNothing(oAuftrag) Then Return True

        Try
            ' With no arguments the parameterless constructor is used. Otherwise
            ' oTypeArraySubClass supplies the constructor arguments.
            If oTypeArraySubClass Is Nothing Then
                ' Assembly.CreateInstance returns Nothing for an unknown type name. In that case
                ' oAuftrag stays Nothing and every accessor throws.
                oAuftrag = assmAuftrag.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsAuftrag")
            Else
                ' The False argument makes the type-name match case-sensitive. The constructor is
                ' chosen by the run-time types of the elements: one String element selects a
                ' constructor that takes a single String, and no match throws
                ' MissingMethodException, which the Catch logs.
                oAuftrag = assmAuftrag.CreateInstance("ALVEDOR.Journale.Auftragsjournal.bnNETAuftragsjournal.Aufträge.clsAuftrag", False, System.Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If
            ' True is returned even when CreateInstance gave Nothing for an unknown name, so a
            ' True result alone does not prove that oAuftrag is set.
            initObject = True
        Catch ex As Exception
            ' A Nothing assembly makes CreateInstance throw NullReferenceException, which lands
            ' here. So does an exception thrown by the library constructor, which arrives wrapped
            ' in TargetInvocationException.
            clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Auftrag-init.", "", MessageBoxIcon.Hand)
            initObject = False
        End Try
    End Function
#End Region

#Region " DisposeAuftrag "
    ''' <summary>
    ''' Only drops the reference. The library instance is left for the garbage collector, and other
    ''' holders of the same object keep using it.
    ''' </summary>
    Private Sub DisposeAuftrag()
        If Not IsNothing(oAuftrag) Then
            ' Once the reference is cleared, the early return in initObject no longer applies, so
            ' a later initObject call would create a fresh library instance.
            oAuftrag = Nothing
        End If

    End Sub
#End Region
#End Region

End Class
End Namespace
