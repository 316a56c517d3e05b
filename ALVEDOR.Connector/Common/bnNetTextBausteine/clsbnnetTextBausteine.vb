Option Strict Off
Option Explicit On
Imports System
Imports System.Reflection
Imports System.Windows.Forms
Imports ALVEDOR.Common.bnNETBasis

Namespace Common.bnNetTextBausteine
''' <summary>
''' Wraps the module's clsbnnetTextBausteine loaded from bnNetTextBausteine.dll and forwards every
''' call by reflection. Except for sstream, each forwarder logs failures and returns False or
''' Nothing instead of throwing.
''' </summary>
Public Class clsbnnetTextBausteine
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the module assembly is loaded at most once per process and reused by every
    ''' connector instance. A failed load leaves the field Nothing, and the next access tries again.
    ''' </summary>
    Private Shared _assmBnnetTextBausteine As System.Reflection.Assembly
    ''' <summary>
    ''' Declared without a type, so it is Object and every call on it goes through reflection.
    ''' Because it is Public, assigning it from outside replaces the instance without subscribing
    ''' FormGeschlossen.
    ''' </summary>
    Public oBnnetTextBausteine

    ''' <summary>
    ''' Initialisiert die assembly und returnt das Ergebnis
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property assmBnnetTextBausteine As System.Reflection.Assembly
        Get
            Try
                If _assmBnnetTextBausteine Is Nothing Then
                    ' getBinPath is concatenated without a separator, so it must already end with
                    ' one.
                    Dim sFileName As String = clsConnectorBasis.getBinPath() & "bnNetTextBausteine.dll"
                    _assmBnnetTextBausteine = Assembly.LoadFrom(sFileName)
                End If


                Return _assmBnnetTextBausteine

            Catch ex As System.Exception
                Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnnetTextBausteine im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Cached per instance, unlike the shared assembly. If the module has no such type, GetType
    ''' returns Nothing, nothing is cached, and the lookup repeats on every access.
    ''' </summary>
    Private _oTypeBnnetTextBausteine As Type
    ''' <summary>
    ''' Returns the type information of the required object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property oTypeBnnetTextBausteine() As Type
        Get
            Try
                If _oTypeBnnetTextBausteine Is Nothing Then
                    ' This GetType overload returns Nothing instead of throwing when the name is
                    ' not found. Callers then fail on GetMethod or GetField with a
                    ' NullReferenceException, which the forwarders log in their Catch blocks.
                    ' sstream has no Catch and passes it on to its caller. If the assembly failed
                    ' to load, the exception is raised and logged here.
                    _oTypeBnnetTextBausteine = assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine")
                End If

                Return _oTypeBnnetTextBausteine

            Catch ex As System.Exception
                Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    Public Property sstream() As TXTextControl.StringStreamType
        Get
            ' There is no Try in this property. A missing instance, or a module without a public
            ' field named sstream, reaches the caller as an exception instead of being logged. The
            ' member is read with GetField, so in the module it must stay a field and not become a
            ' property.
            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            Dim oFldInfo As FieldInfo

            oFldInfo = oTypeBnnetTextBausteine.GetField("sstream")
            Return oFldInfo.GetValue(oBnnetTextBausteine)
        End Get
        Set(ByVal value As TXTextControl.StringStreamType)
            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            Dim oFldInfo As FieldInfo

            oFldInfo = oTypeBnnetTextBausteine.GetField("sstream")
            ' Same field lookup as the getter; the value is written straight into the module's
            ' field.
            oFldInfo.SetValue(oBnnetTextBausteine, value)
        End Set
    End Property

#Region "Definition Events und Delegates"
    ''' <summary>
    ''' Wird ausgelöst, wenn das Form der Wrapperklasse geschlossen wurde.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event FormGeschlossen()
#End Region

    Public Sub New()
        MyBase.New()
        oBnnetTextBausteine = Nothing
    End Sub

    ''' <summary>
    ''' Wraps an existing module instance instead of creating one. e only selects this overload and
    ''' its value is not read. oObject is never reassigned, so ByRef returns nothing to the caller.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, e As enumDummy)
        MyBase.New()
        oBnnetTextBausteine = Nothing

        Try
            oBnnetTextBausteine = oObject
            ' Reading the property forces the assembly load and type lookup now, so a missing
            ' module is logged at construction, and FormGeschlossen is subscribed as in initObject.
            ' The passed object stays assigned even if this fails.
            Dim bla As Type = oTypeBnnetTextBausteine
            If bla IsNot Nothing AndAlso Not IsNothing(oBnnetTextBausteine) Then clsConnectorBasis.EreignisseVerbinden(oBnnetTextBausteine, bla, Me, "FormGeschlossen")
        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Alle Ressourcen werden hier freigegeben.
    ''' </summary>
    ''' <remarks></remarks>
    Sub _Dispose()

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Void Dispose()")

            Dim oFunction As MethodInfo

            ' Called with no instance, this throws into the Catch below and is only logged.
            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            ' New Type(-1) is an empty array, which selects the parameterless Dispose of the
            ' module.
            Dim paramTypes As Type() = New Type(-1) {}
            oFunction = oTypeBnnetTextBausteine.GetMethod("Dispose", paramTypes)
            ' The argument array has length zero for that overload, and the return value is
            ' discarded.
            Dim dummy = oFunction.Invoke(oBnnetTextBausteine, New Object((oFunction.GetParameters.Length - 1)) {})

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ' == Vorhandene Textbausteine auswählen ==================================================''
    ' Aufruf   : Auswahl       = objTextBausteine.Show(True)
    ' Parameter: True = modal , False = nicht modal
    '' =========================================================================================''
    Overloads Function Show(ByVal bModal As Boolean, ByVal vorgangsart As clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, ByVal Caption As String, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' This string is only a label for the call log and is not used to find the method. It
            ' has to be kept in line with the signature by hand.
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Show(Boolean, Vorgangsart, System.String, System.String, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            ' New Type(4) sets the upper bound, so the array holds five types, indices 0 to 4, one
            ' per parameter of the target Show in order. GetMethod needs an exact match of count,
            ' order and ByRef-ness. Any mismatch returns Nothing and the call ends in the Catch.
            Dim paramTypes = New Type(4) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            ' The module's Show expects its own nested Vorgangsart, so this parameter type must
            ' come from the loaded assembly; this connector's Vorgangsart would not match. If the
            ' nested type is not found, the Nothing in the array makes GetMethod throw into the
            ' Catch.
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 1)
            paramTypes.SetValue(GetType(String), 2)
            paramTypes.SetValue(GetType(String), 3)
            ' A ByRef parameter is only matched by its ByRef type; a plain GetType(String) here
            ' would not find the method.
            paramTypes.SetValue(GetType(String).MakeByRefType(), 4)

            oFunction = oTypeBnnetTextBausteine.GetMethod("Show", paramTypes)

            ' Sized from the resolved method, whose parameter count equals the number of types
            ' searched for. Five parameters give New Object(4).
            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal
            parameters(1) = CInt(vorgangsart)
            parameters(2) = Vorgangsnummer
            parameters(3) = Caption
            parameters(4) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            ' Invoke writes ByRef results back into the argument array, not into sParam, so
            ' copying them out after the call is what makes sParam ByRef for the caller. A failure
            ' before this line leaves the caller's sParam unchanged.
            sParam = parameters(4)

            ' An exception thrown inside the module reaches the Catch wrapped in a
            ' TargetInvocationException. A False result therefore means either that the module
            ' answered False or that the call failed and was logged.
            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            ' Resets to Default, not to the cursor that was active before the call. The same holds
            ' for every forwarder in this class.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Funktion zur Paramitrierung der TextBausteine um diese benutzerabhängig in der Abrechnung dann zu füllen
    ''' </summary>
    ''' <param name="bModal"></param>
    ''' <param name="vorgangsart"></param>
    ''' <param name="Vorgangsnummer"></param>
    ''' <param name="Wartungsart">Enumeration für die Art "keine, Anlage, Auftrag, Termin, Vertrag, Geraete"; es werden derzeit alle Textbausteine angezeigt welche Benutzer frei erstellen kann</param>
    ''' <param name="Wartungsvorgangsnummer"></param>
    ''' <param name="Caption">ist ein Titel für das Form, derzeit nicht belegt</param>
    ''' <param name="sParam">Parameter der zurück geliefert wird, wenn gleich Vaterkey ausgewählt wurde dann steht 1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function Show(ByVal bModal As Boolean, ByVal vorgangsart As clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, _
                            ByVal Wartungsart As clsbnnetTextBausteine.Wartungsarten, _
                            ByVal Wartungsvorgangsnummer As String, _
                            ByVal Caption As String, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Show(Boolean, Vorgangsart, System.String, Wartungsarten, System.String, System.String, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            ' Seven types, indices 0 to 6, matching the module's seven-parameter Show. Vorgangsart
            ' and Wartungsarten are both taken from the loaded assembly.
            Dim paramTypes = New Type(6) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 1)
            paramTypes.SetValue(GetType(String), 2)
            ' The module's nested Wartungsarten, resolved from the loaded assembly for the same
            ' reason as Vorgangsart.
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Wartungsarten"), 3)
            paramTypes.SetValue(GetType(String), 4)
            paramTypes.SetValue(GetType(String), 5)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 6)

            oFunction = oTypeBnnetTextBausteine.GetMethod("Show", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal
            parameters(1) = CInt(vorgangsart)
            parameters(2) = Vorgangsnummer
            parameters(3) = CInt(Wartungsart)
            parameters(4) = Wartungsvorgangsnummer
            parameters(5) = Caption
            parameters(6) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            sParam = parameters(6)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ' == Auswahl der Textbausteine an der aktuellen Cursorposition einfuegen ==================================================''
    ' Aufruf   : Auswahl       = objTextBausteine.Show(True, ref Uebergabetext, Cursorposition, bIsRTF)
    ' Parameter: True = modal
    '          : ref Uebergabetext = Text an dem die Textbausteine einzufügen sind and der Cursorposition
    '          : Cursorposition    = Cursorposition wo der Baustein einzufügen ist
    '          : bIsRTF            = True - RTF Formatierung
    ' Result: Text ist mit Baustein upgedatet
    '' =========================================================================================''
    Overloads Function Show(ByVal bModal As Boolean, ByRef sUebergabetext As String, ByVal CursorPos As Integer, ByVal bIsRTF As Boolean, ByVal vorgangsart As clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, ByVal Caption As String, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Show(Boolean, System.String ByRef, Int32, Boolean, Vorgangsart, System.String, System.String, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            Dim paramTypes = New Type(7) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 1)
            paramTypes.SetValue(GetType(Integer), 2)
            paramTypes.SetValue(GetType(Boolean), 3)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 4)
            paramTypes.SetValue(GetType(String), 5)
            paramTypes.SetValue(GetType(String), 6)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 7)

            oFunction = oTypeBnnetTextBausteine.GetMethod("Show", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal
            parameters(1) = sUebergabetext
            parameters(2) = CursorPos
            parameters(3) = bIsRTF
            parameters(4) = CInt(vorgangsart)
            parameters(5) = Vorgangsnummer
            parameters(6) = Caption
            parameters(7) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            ' Both ByRef slots, 1 and 7, are copied back. The text comes back in parameters(1) as
            ' the module left it.
            sUebergabetext = parameters(1)
            sParam = parameters(7)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Funktion zur Paramitrierung der TextBausteine um diese benutzerabhängig in der Abrechnung dann zu füllen
    ''' </summary>
    ''' <param name="bModal"></param>
    ''' <param name="sUebergabetext"></param>
    ''' <param name="CursorPos">Position ab der die Eintragung gelten soll, derzeit nicht belegt</param>
    ''' <param name="bIsRTF">gibt den Editorinhalt mit RTF Formatierungen zurück</param>
    ''' <param name="vorgangsart">bmöglicher Editortext an der aktuellen Cursorposition einfuegen
    ''' '  </param>
    ''' <param name="Vorgangsnummer"></param>
    ''' <param name="Wartungsart">Enumeration für die Art "keine, Anlage, Auftrag, Termin, Vertrag, Geraete"; es werden derzeit alle Textbausteine angezeigt welche Benutzer frei erstellen kann</param>
    ''' <param name="Wartungsvorgangsnummer"></param>
    ''' <param name="Caption">ist ein Titel für das Form, derzeit nicht belegt</param>
    ''' <param name="sParam">Parameter der zurück geliefert wird, wenn gleich Vaterkey ausgewählt wurde dann steht 1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function Show(ByVal bModal As Boolean, ByRef sUebergabetext As String, ByVal CursorPos As Integer, _
                                    ByVal bIsRTF As Boolean, ByVal vorgangsart As clsbnnetTextBausteine.Vorgangsart, _
                                    ByVal Vorgangsnummer As String, _
                                    ByVal Wartungsart As clsbnnetTextBausteine.Wartungsarten, _
                                    ByVal Wartungsvorgangsnummer As String, _
                                    ByVal Caption As String, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Show(Boolean, System.String ByRef, Int32, Boolean, Vorgangsart, System.String, Wartungsarten, System.String, System.String, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            ' Ten types, indices 0 to 9. The two ByRef strings sit at 1 and 9.
            Dim paramTypes = New Type(9) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 1)
            paramTypes.SetValue(GetType(Integer), 2)
            paramTypes.SetValue(GetType(Boolean), 3)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 4)
            paramTypes.SetValue(GetType(String), 5)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Wartungsarten"), 6)
            paramTypes.SetValue(GetType(String), 7)
            paramTypes.SetValue(GetType(String), 8)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 9)

            oFunction = oTypeBnnetTextBausteine.GetMethod("Show", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal
            parameters(1) = sUebergabetext
            parameters(2) = CursorPos
            parameters(3) = bIsRTF
            parameters(4) = CInt(vorgangsart)
            parameters(5) = Vorgangsnummer
            parameters(6) = CInt(Wartungsart)
            parameters(7) = Wartungsvorgangsnummer
            parameters(8) = Caption
            parameters(9) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            ' Slots 1 and 9 carry the ByRef results back to the caller.
            sUebergabetext = parameters(1)
            sParam = parameters(9)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Passed to the module's Show and ShowEditor overloads in the slots typed with the module's
    ''' own Wartungsarten.
    ''' </summary>
    Enum Wartungsarten
        keine = 0
        Anlage = 1
        Auftrag = 2
        Termin = 3
        Vertrag = 4
        Geraete = 5
    End Enum

    ''' <summary>
    ''' Passed in the slots typed with the module's own nested Vorgangsart.
    ''' </summary>
    Enum Vorgangsart
        sonstiges = 0
        Regie = 1
        Projekt = 2
        Wartung = 3
        Adresse = 4
        Aktivitaet = 5
        Bestellwesen = 6
    End Enum

    ' == Auswahl des Editors===================================================''
    ' Aufruf   : Auswahl       = objTextBausteine.Show(True, True, bIsRTF)
    ' Parameter: True = modal, True = Prüfen, bIsRTF = Rückgabe als RTF oder Text
    '          : Uebergabetext = mögliche Initialisierung des Editortextes an
    ' Result   : ShowEditor =  Form wird modal oder nicht geöffnet
    '' =========================================================================================''
    ''' <summary>
    ''' Funktion zur Paramitrierung der TextBausteine um diese benutzerabhängig in der Abrechnung dann zu füllen
    ''' </summary>
    ''' <param name="bModal"></param>
    ''' <param name="sUebergabetext"></param>
    ''' <param name="bIsRTF">gibt den Editorinhalt mit RTF Formatierungen zurück</param>
    ''' <param name="vorgangsart">bmöglicher Editortext an der aktuellen Cursorposition einfuegen
    ''' '  </param>
    ''' <param name="Vorgangsnummer"></param>
    ''' <param name="Caption">ist ein Titel für das Editorform, derzeit nicht belegt</param>
    ''' <param name="bReadonly">Parameter um ein READONLY Dokument zu öffnen</param>
    ''' <param name="sParam">Parameter der zurück geliefert wird, wenn gleich Vaterkey ausgewählt wurde dann steht 1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function ShowEditor(ByVal bModal As Boolean, _
                                    ByRef sUebergabetext As String, ByVal bIsRTF As Boolean, ByVal vorgangsart As clsbnnetTextBausteine.Vorgangsart, _
                                    ByVal Vorgangsnummer As String, ByVal Caption As String, ByVal bReadonly As Boolean, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean ShowEditor(Boolean, System.String ByRef, Boolean, Vorgangsart, System.String, System.String, Boolean, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            ' The ShowEditor overloads differ only in their type lists. This eight-type list and
            ' the nine-type list with Integer at index 7 select different module methods.
            Dim paramTypes = New Type(7) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 1)
            paramTypes.SetValue(GetType(Boolean), 2)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 3)
            paramTypes.SetValue(GetType(String), 4)
            paramTypes.SetValue(GetType(String), 5)
            paramTypes.SetValue(GetType(Boolean), 6)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 7)

            oFunction = oTypeBnnetTextBausteine.GetMethod("ShowEditor", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal
            parameters(1) = sUebergabetext
            parameters(2) = bIsRTF
            parameters(3) = CInt(vorgangsart)
            parameters(4) = Vorgangsnummer
            parameters(5) = Caption
            parameters(6) = bReadonly
            parameters(7) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            sUebergabetext = parameters(1)
            sParam = parameters(7)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Funktion zur Paramitrierung der TextBausteine um diese benutzerabhängig in der Abrechnung dann zu füllen
    ''' </summary>
    ''' <param name="bModal"></param>
    ''' <param name="sUebergabetext"></param>
    ''' <param name="bIsRTF">gibt den Editorinhalt mit RTF Formatierungen zurück</param>
    ''' <param name="vorgangsart">bmöglicher Editortext an der aktuellen Cursorposition einfuegen
    ''' '  </param>
    ''' <param name="Vorgangsnummer"></param>
    ''' <param name="Wartungsart">Enumeration für die Art "keine, Anlage, Auftrag, Termin, Vertrag, Geraete"; es werden derzeit alle Textbausteine angezeigt welche Benutzer frei erstellen kann</param>
    ''' <param name="Wartungsvorgangsnummer"></param>
    ''' <param name="Caption">ist ein Titel für das Form, derzeit nicht belegt</param>
    ''' <param name="bReadonly">Parameter um ein READONLY Dokument zu öffnen</param>
    ''' <param name="sParam">Parameter der zurück geliefert wird, wenn gleich Vaterkey ausgewählt wurde dann steht 1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function ShowEditor(ByVal bModal As Boolean, ByRef sUebergabetext As String, ByVal bIsRTF As Boolean, ByVal vorgangsart As clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, _
                                  ByVal Wartungsart As clsbnnetTextBausteine.Wartungsarten, _
                                                                    ByVal Wartungsvorgangsnummer As String, _
                                    ByVal Caption As String, ByVal bReadonly As Boolean, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean ShowEditor(Boolean, System.String ByRef, Boolean, Vorgangsart, System.String, Wartungsarten, System.String, System.String, Boolean, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            Dim paramTypes = New Type(9) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 1)
            paramTypes.SetValue(GetType(Boolean), 2)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 3)
            paramTypes.SetValue(GetType(String), 4)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Wartungsarten"), 5)
            paramTypes.SetValue(GetType(String), 6)
            paramTypes.SetValue(GetType(String), 7)
            paramTypes.SetValue(GetType(Boolean), 8)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 9)

            oFunction = oTypeBnnetTextBausteine.GetMethod("ShowEditor", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal
            parameters(1) = sUebergabetext
            parameters(2) = bIsRTF
            parameters(3) = CInt(vorgangsart)
            parameters(4) = Vorgangsnummer
            parameters(5) = CInt(Wartungsart)
            parameters(6) = Wartungsvorgangsnummer
            parameters(7) = Caption
            parameters(8) = bReadonly
            parameters(9) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            sUebergabetext = parameters(1)
            sParam = parameters(9)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Funktion zur Paramitrierung der TextBausteine um diese benutzerabhängig in der Abrechnung dann zu füllen
    ''' </summary>
    ''' <param name="bModal1"></param>
    ''' <param name="sUebergabetext1"></param>
    ''' <param name="bIsRTF1">gibt den Editorinhalt mit RTF Formatierungen zurück</param>
    ''' <param name="vorgangsart1">bmöglicher Editortext an der aktuellen Cursorposition einfuegen</param>
    ''' <param name="Vorgangsnummer1"></param>
    ''' <param name="Caption1">Caption1 ist ein Titel für das Form, derzeit nicht belegt</param>
    ''' <param name="bReadonly1">Parameter um ein READONLY Dokument zu öffnen</param>
    ''' <param name="sParam1">Parameter der zurück geliefert wird, wenn gleich Vaterkey ausgewählt wurde dann steht 1</param>
    ''' <param name="maxLengh">Textlängenbegrenzung auf eingegebene Zeichenanzahl wenn 0 dann unbegrenzt</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function ShowEditor(ByVal bModal1 As Boolean, ByRef sUebergabetext1 As String, ByVal bIsRTF1 As Boolean, ByVal vorgangsart1 As clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer1 As String, _
                                    ByVal Caption1 As String, ByVal bReadonly1 As Boolean, ByVal maxLengh As Integer, ByRef sParam1 As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean ShowEditor(Boolean, System.String ByRef, Boolean, Vorgangsart, System.String, System.String, Boolean, Int32, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            Dim paramTypes = New Type(8) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 1)
            paramTypes.SetValue(GetType(Boolean), 2)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 3)
            paramTypes.SetValue(GetType(String), 4)
            paramTypes.SetValue(GetType(String), 5)
            paramTypes.SetValue(GetType(Boolean), 6)
            ' maxLengh goes at index 7, before the ByRef sParam, matching the module's signature.
            paramTypes.SetValue(GetType(Integer), 7)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 8)

            oFunction = oTypeBnnetTextBausteine.GetMethod("ShowEditor", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal1
            parameters(1) = sUebergabetext1
            parameters(2) = bIsRTF1
            parameters(3) = CInt(vorgangsart1)
            parameters(4) = Vorgangsnummer1
            parameters(5) = Caption1
            parameters(6) = bReadonly1
            parameters(7) = maxLengh
            parameters(8) = sParam1

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            sUebergabetext1 = parameters(1)
            sParam1 = parameters(8)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Funktion zur Paramitrierung der TextBausteine um diese benutzerabhängig in der Abrechnung dann zu füllen
    ''' </summary>
    ''' <param name="bModal1"></param>
    ''' <param name="sUebergabetext1"></param>
    ''' <param name="bIsRTF1">gibt den Editorinhalt mit RTF Formatierungen zurück</param>
    ''' <param name="vorgangsart1">bmöglicher Editortext an der aktuellen Cursorposition einfuegen</param>
    ''' <param name="Vorgangsnummer1"></param>
    ''' <param name="Wartungsart1">Enumeration für die Art "keine, Anlage, Auftrag, Termin, Vertrag, Geraete"; es werden derzeit alle Textbausteine angezeigt welche Benutzer frei erstellen kann</param>
    ''' <param name="Wartungsvorgangsnummer1"></param>
    ''' <param name="Caption1">Caption1ist ein Titel für das Form, derzeit nicht belegt</param>
    ''' <param name="bReadonly1">Parameter um ein READONLY Dokument zu öffnen</param>
    ''' <param name="sParam1">Parameter der zurück geliefert wird, wenn gleich Vaterkey ausgewählt wurde dann steht 1</param>
    ''' <param name="maxLengh">Textlängenbegrenzung auf eingegebene Zeichenanzahl</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function ShowEditor(ByVal bModal1 As Boolean, ByRef sUebergabetext1 As String, ByVal bIsRTF1 As Boolean, ByVal vorgangsart1 As clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer1 As String, _
                                       ByVal Wartungsart1 As clsbnnetTextBausteine.Wartungsarten, _
                                     ByVal Wartungsvorgangsnummer1 As String, _
                                    ByVal Caption1 As String, ByVal bReadonly1 As Boolean, ByVal maxLengh As Integer, ByRef sParam1 As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean ShowEditor(Boolean, System.String ByRef, Boolean, Vorgangsart, System.String, Wartungsarten, System.String, System.String, Boolean, Int32, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            ' Eleven types, indices 0 to 10, with maxLengh at 9 and the ByRef sParam at 10.
            Dim paramTypes = New Type(10) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 1)
            paramTypes.SetValue(GetType(Boolean), 2)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 3)
            paramTypes.SetValue(GetType(String), 4)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Wartungsarten"), 5)
            paramTypes.SetValue(GetType(String), 6)
            paramTypes.SetValue(GetType(String), 7)
            paramTypes.SetValue(GetType(Boolean), 8)
            paramTypes.SetValue(GetType(Integer), 9)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 10)

            oFunction = oTypeBnnetTextBausteine.GetMethod("ShowEditor", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal1
            parameters(1) = sUebergabetext1
            parameters(2) = bIsRTF1
            parameters(3) = CInt(vorgangsart1)
            parameters(4) = Vorgangsnummer1
            parameters(5) = CInt(Wartungsart1)
            parameters(6) = Wartungsvorgangsnummer1
            parameters(7) = Caption1
            parameters(8) = bReadonly1
            parameters(9) = maxLengh
            parameters(10) = sParam1

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            ' Slots 1 and 10 carry the ByRef results back to the caller.
            sUebergabetext1 = parameters(1)
            sParam1 = parameters(10)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ' V_1.1.28.82 Funktion TextBausteinNummer()
    Public Function TextBausteinNummer(ByVal bModal As Boolean, ByVal vorgangsart As clsbnnetTextBausteine.Vorgangsart,
                                       ByVal Vorgangsnummer As String, ByVal Caption As String, ByRef Texbausteinnummer As String,
                                       ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean TextBausteinNummer(Boolean, Vorgangsart, System.String, System.String, System.String ByRef, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            ' Six types, indices 0 to 5, with two ByRef strings at 4 and 5.
            Dim paramTypes = New Type(5) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(assmBnnetTextBausteine.GetType("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine+Vorgangsart"), 1)
            paramTypes.SetValue(GetType(String), 2)
            paramTypes.SetValue(GetType(String), 3)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 4)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 5)

            oFunction = oTypeBnnetTextBausteine.GetMethod("TextBausteinNummer", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal
            parameters(1) = CInt(vorgangsart)
            parameters(2) = Vorgangsnummer
            parameters(3) = Caption
            parameters(4) = Texbausteinnummer
            parameters(5) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            ' Both ByRef strings are copied back after the call: the snippet number from slot 4
            ' and sParam from slot 5.
            Texbausteinnummer = parameters(4)
            sParam = parameters(5)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ' V_1.1.28.82 Funktion
    Public Function GetTexte(ByVal Textkey As String, ByVal brtf As Boolean, ByRef sParam As String) As String
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "System.String GetTexte(System.String, Boolean, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            Dim paramTypes = New Type(2) {}
            paramTypes.SetValue(GetType(String), 0)
            paramTypes.SetValue(GetType(Boolean), 1)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 2)

            oFunction = oTypeBnnetTextBausteine.GetMethod("GetTexte", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = Textkey
            parameters(1) = brtf
            parameters(2) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            sParam = parameters(2)

            ' DirectCast to String accepts Nothing from the module.
            Return DirectCast(returnValue, String)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            ' Returns Nothing on any failure, so callers cannot tell a failed call from a module
            ' result of Nothing.
            Return Nothing
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Initialisieren des Objektes
    ''' </summary>
    ''' <param name="oInit">Klasse zur Vereinfachung der Initialisierungswerte</param>
    ''' <returns>Ergebnis der Initialisierung</returns>
    ''' <remarks></remarks>
    Overloads Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            ' Reads the shared AppPath, LoginInfo and EigeneGrundDaten of clsBnNETInit, not values
            ' from the oInit argument. oInit is only handed on to the module's own Init.
            If initBnnetTextBausteine(clsBnNETInit.AppPath, _
                        clsBnNETInit.LoginInfo, _
                        clsBnNETInit.EigeneGrundDaten) = False Then

                Return False
            End If

            ' There is no Nothing check here because initBnnetTextBausteine only returns True
            ' after initObject has succeeded.
            Dim oFunction As MethodInfo

            ' One type, index 0. The module's Init overload that takes clsBnNETInit is the one
            ' matched.
            Dim paramTypes = New Type(0) {}
            paramTypes.SetValue(GetType(clsBnNETInit), 0)

            oFunction = oTypeBnnetTextBausteine.GetMethod("Init", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = oInit

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            Return DirectCast(returnValue, Boolean)
        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' initialisisierung ergaenzen
    ''' </summary>
    ''' <param name="oInit"></param>
    ''' <param name="sParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            If initBnnetTextBausteine(clsBnNETInit.AppPath, _
                        clsBnNETInit.LoginInfo, _
                        clsBnNETInit.EigeneGrundDaten) = False Then

                Return False
            End If

            Dim oFunction As MethodInfo

            Dim paramTypes = New Type(1) {}
            paramTypes.SetValue(GetType(clsBnNETInit), 0)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 1)

            oFunction = oTypeBnnetTextBausteine.GetMethod("Init", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = oInit
            parameters(1) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            sParam = parameters(1)

            Return DirectCast(returnValue, Boolean)
        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

#Region "Überladene Initialisierungsfunktion"
    ''' <summary>
    ''' Alternative Initialisierungsfunktion
    ''' </summary>
    ''' <param name="sAppPath"></param>
    ''' <param name="sLoginInfo"></param>
    ''' <param name="bEigeneGrundDaten"></param>
    ''' <returns>Returncode</returns>
    ''' <remarks></remarks>
    Overloads Function Init(ByVal sAppPath As String, _
                            ByVal sLoginInfo As String, _
                            ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Init(System.String, System.String, Boolean)")

            ' Same setup as the other Init overloads: error log first, then the module instance,
            ' then the module's own Init.
            If initBnnetTextBausteine(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then
                Return False
            End If

            Dim oFunction As MethodInfo

            Dim paramTypes = New Type(2) {}
            paramTypes.SetValue(GetType(String), 0)
            paramTypes.SetValue(GetType(String), 1)
            paramTypes.SetValue(GetType(Boolean), 2)
            oFunction = oTypeBnnetTextBausteine.GetMethod("Init", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = sAppPath
            parameters(1) = sLoginInfo
            parameters(2) = bEigeneGrundDaten

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Alternative Initialisierungsfunktion
    ''' </summary>
    ''' <param name="sAppPath"></param>
    ''' <param name="sLoginInfo"></param>
    ''' <param name="bEigeneGrundDaten"></param>
    ''' <param name="sParam"></param>
    ''' <returns>Returncode</returns>
    ''' <remarks></remarks>
    Overloads Function Init(ByVal sAppPath As String, _
                            ByVal sLoginInfo As String, _
                            ByVal bEigeneGrundDaten As Boolean, _
                            ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            If initBnnetTextBausteine(sAppPath, sLoginInfo, bEigeneGrundDaten) = False Then
                Return False
            End If

            Dim oFunction As MethodInfo

            Dim paramTypes = New Type(3) {}
            paramTypes.SetValue(GetType(String), 0)
            paramTypes.SetValue(GetType(String), 1)
            paramTypes.SetValue(GetType(Boolean), 2)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 3)
            oFunction = oTypeBnnetTextBausteine.GetMethod("Init", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = sAppPath
            parameters(1) = sLoginInfo
            parameters(2) = bEigeneGrundDaten
            parameters(3) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            sParam = parameters(3)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
#End Region

    ' == File archivieren ===================================================''
    ' Aufruf   : Auswahl       = objTextBausteine.ArchivFile(True, 0, sDateiname, sParam)
    ' Parameter: True = modal,
    '          : ref lngID = Referenz auf lngID, kann auch null 0 sein
    '          : sDateiname = Dateiname mit vollen Pfad
    '          : ref sParam = Referenz Parameter zum definieren in anderen Parametern
    '' =========================================================================================''
    Function ArchivFile(ByVal bModal As Boolean, ByRef ID As Integer, ByVal sDateiname As String, ByRef sParam As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean ArchivFile(Boolean, Int32 ByRef, System.String, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            ' Four types, indices 0 to 3, with ByRef Integer for ID and ByRef String for sParam.
            Dim paramTypes = New Type(3) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(GetType(Integer).MakeByRefType(), 1)
            paramTypes.SetValue(GetType(String), 2)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 3)
            oFunction = oTypeBnnetTextBausteine.GetMethod("ArchivFile", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bModal
            parameters(1) = ID
            parameters(2) = sDateiname
            parameters(3) = sParam

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            ' With Option Strict Off, the Object from the array converts to Integer implicitly. ID
            ' carries whatever the module wrote into slot 1.
            ID = parameters(1)
            sParam = parameters(3)

            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ' == Platzhalterfuellen, übergebenen Text füllen ==================================================''
    ' Aufruf   : Auswahl = objTextBausteine.Platzhalterfuellen(Uebergabetext, True bIsRtf)
    ' Parameter:  Uebergabetext = Text an dem die Textbausteine einzufügen sind 
    '          : bIsRTF         = True - RTF Formatierung
    ' Result: Text ist mit Baustein upgedatet
    '' =========================================================================================''
    Function Platzhalterfuellen(ByVal bisRTF As Boolean, ByRef sUebergabetext As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "Boolean Platzhalterfuellen(Boolean, System.String ByRef)")
            Dim oFunction As MethodInfo

            If IsNothing(oBnnetTextBausteine) = True Then Throw New Exception("Object BnnetTextBausteine Connector is nothing.")

            Dim paramTypes = New Type(1) {}
            paramTypes.SetValue(GetType(Boolean), 0)
            paramTypes.SetValue(GetType(String).MakeByRefType(), 1)
            oFunction = oTypeBnnetTextBausteine.GetMethod("Platzhalterfuellen", paramTypes)

            Dim parameters = New Object(oFunction.GetParameters.Length - 1) {}
            parameters(0) = bisRTF
            parameters(1) = sUebergabetext

            Dim returnValue = oFunction.Invoke(oBnnetTextBausteine, parameters)
            ' The filled text comes back through the argument array. On failure, sUebergabetext
            ' keeps its input.
            sUebergabetext = parameters(1)
            Return DirectCast(returnValue, Boolean)

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetTextBausteine Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function
#Region "Ereignis Form wurde geschlossen"
    ''' <summary>
    ''' Zweck dieser Function ist das Event der Wrapperklasse hier zu fangen und an die aufrufende Klasse weiterzureichen.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _FormGeschlossen()
        ' Subscribers run synchronously before the log entry is written. There is no Catch here,
        ' so an exception in a subscriber propagates back to where the module raised the event.
        RaiseEvent FormGeschlossen()

        Call clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", "FormGeschlossenEventHandler FormGeschlossen")
    End Sub
#End Region

    ''' <summary>
    ''' Alle Ressourcen werden hier freigegeben.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Exceptions from unsubscribing or disposing are logged and are not rethrown from
            ' Dispose.
            Call DisposeBnnetTextBausteine()

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try
    End Sub

#Region "Private Helper-Functions"
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' Initialisieren des Fehlerlogs, wird vom umschließenden NET-Projekt aufgerufen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        'Merken für ReInit (evtl. nötig?)
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        ' Runs before initObject, so the error log is initialised before the assembly load and
        ' instance creation, which report their failures through it.
        Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function

#Region "Subfunktionen der Initialisierung"

    ''' <summary>
    ''' Lädt die Assembly (.Net-DLL) und Initialisiert das TextBausteine-Modul
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function initBnnetTextBausteine(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' The calling Init overload has already set WaitCursor, so that is the cursor saved and
        ' restored here. The caller's own Finally then sets Default.
        Dim oldCurserType As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current()
        Cursor.Current = Cursors.WaitCursor
        Try
            ' InitErrorLog always returns True, so the module instance is set up whenever no
            ' exception occurs.
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                Return initObject()
            End If
            Return False

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnnetTextBausteine.", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = oldCurserType
        End Try
    End Function

    ''' <summary>
    ''' Initialisiert das TextBausteine-Objekt
    ''' Vorher muss die richtige Assembly geladen sein 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        ' An instance that already exists is kept as it is, whether it came from an earlier Init
        ' or from the wrapping constructor; both have subscribed it to FormGeschlossen.
        ' Repeated Init calls therefore neither recreate the module object nor add a second
        ' handler.
        If Not IsNothing(oBnnetTextBausteine) Then Return True

        Try
            If oTypeArraySubClass Is Nothing Then
                ' Created by full type name. If the type is missing, the result is Nothing and the
                ' event lookup below fails into the Catch.
                oBnnetTextBausteine = assmBnnetTextBausteine.CreateInstance("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine")
            Else
                ' The optional arguments choose the module constructor by their count and types.
                ' Without them, the parameterless constructor is used.
                oBnnetTextBausteine = assmBnnetTextBausteine.CreateInstance("ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If

            '' Eventhandler registrieren (Objekt eingestellt mit 04.2017 Helpdesk 7135)

            Dim eventinfo As System.Reflection.EventInfo = oTypeBnnetTextBausteine.GetEvent("FormGeschlossen")
            ' CreateDelegate binds to _FormGeschlossen by name at run time. Renaming that Sub or
            ' changing its parameter list still compiles but fails here. The module's
            ' FormGeschlossen handler type must fit a parameterless Sub. A failure here is logged,
            ' the instance is cleared and Init reports False, so a later Init tries again.
            Dim del As System.Delegate = System.Delegate.CreateDelegate(eventinfo.EventHandlerType, Me, "_FormGeschlossen")
            eventinfo.AddEventHandler(oBnnetTextBausteine, del)

            Return True

        Catch ex As System.Exception
            Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnnetTextBausteine-init.", "", MessageBoxIcon.Hand)
            oBnnetTextBausteine = Nothing
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Alle Ressourcen werden hier freigegeben.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisposeBnnetTextBausteine()
        If IsNothing(oBnnetTextBausteine) = False Then
            'EventHandler entfernen
            Dim eventinfo As System.Reflection.EventInfo = oTypeBnnetTextBausteine.GetEvent("FormGeschlossen")
            ' A fresh delegate over the same target and method compares equal to the one added in
            ' initObject, which is what RemoveEventHandler needs. Because the handler is removed
            ' before _Dispose, a FormGeschlossen raised while the module disposes is not
            ' forwarded.
            Dim del As System.Delegate = System.Delegate.CreateDelegate(eventinfo.EventHandlerType, Me, "_FormGeschlossen")
            eventinfo.RemoveEventHandler(oBnnetTextBausteine, del)

            _Dispose()

            ' Cleared only after the module's Dispose has run, so _Dispose still sees the
            ' instance. A second Dispose then skips everything.
            oBnnetTextBausteine = Nothing
        End If
    End Sub
#End Region

End Class
End Namespace
