Imports ALVEDOR.Common.bnNETBasis

Namespace Common.bnNetTextBausteine


''' <summary>
''' Forwards a Windows Forms-style control interface to an instance of a same-named class from
''' bnNetTextBausteine.dll, which is loaded from the bin folder at runtime and reached only through
''' reflection. The assembly is held in a Shared field and loaded once, the Type is resolved lazily
''' per wrapper, and the instance lives in oTXControl, either handed to the wrapping constructor or
''' created by initObject during one of the four Init overloads. Property accessors look up a
''' PropertyInfo by name and get or set it, letting errors reach the caller; commands look up a
''' MethodInfo by name and parameter types, invoke it, copy ByRef arguments back and only log
''' failures. Init first sets up the error log, then creates the instance and connects its Leave
''' event to this wrapper's Leave; Dispose disconnects that handler and drops the instance.
''' Properties and commands need oTXControl set, so a wrapper from the parameterless constructor has
''' to run an Init first.
''' </summary>
Public Class clsTXControl
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the assembly is loaded once per AppDomain and used by every wrapper instance. The
    ''' .NET Framework cannot unload a single assembly from an AppDomain, so it stays loaded after
    ''' Dispose. A failed load leaves the field Nothing, so the next access tries again and logs
    ''' again.
    ''' </summary>
    Private Shared _assmTXControl As System.Reflection.Assembly
    ''' <summary>
    ''' All reflective access in this class starts here: oTypeTXControl resolves the type from the
    ''' Assembly this returns, and initObject calls CreateInstance on it directly. The property is
    ''' per instance but the field is Shared, so the first wrapper that asks performs the load and
    ''' every later wrapper in the AppDomain receives that same Assembly object.
    ''' </summary>
    Private ReadOnly Property assmTXControl() As System.Reflection.Assembly
        Get
            ' The Try covers the path concatenation as well as the load, so an exception raised
            ' inside getBinPath is logged and turned into Nothing in the same way as a missing or
            ' unloadable file.
            Try
                If _assmTXControl Is Nothing Then
                    ' No separator is inserted between the two parts, so getBinPath has to return
                    ' a path that already ends with one.
                    Dim sPath As String = clsConnectorBasis.getBinPath & "bnNetTextBausteine.dll"
                    ' LoadFrom reads the file at the path computed on the first successful access.
                    ' Once the field is set, neither a later change in what getBinPath returns nor
                    ' a different file at that location changes which assembly this class works
                    ' with for the rest of the AppDomain's life.
                    _assmTXControl = System.Reflection.Assembly.LoadFrom(sPath)
                End If
                Return _assmTXControl
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly TXControl im Connector", "", MessageBoxIcon.Hand)
                ' Callers get Nothing rather than an exception. Their next member call on it
                ' throws a NullReferenceException inside their own Try.
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' This cache is per instance, unlike the shared assembly. Assembly.GetType returns Nothing
    ''' instead of throwing when the name is not found, so the field stays Nothing and the lookup is
    ''' repeated on every access. Callers then fail at their first GetProperty or GetMethod call. If
    ''' assmTXControl itself is Nothing, the GetType call throws here and is logged.
    ''' </summary>
    Private _oTypeTXControl As Type
    ''' <summary>
    ''' Every property accessor, every command, initObject and DisposeTXControl take their Type
    ''' through this getter, so the full type name used below decides which members all of them bind
    ''' to; a renamed class in the loaded module breaks all of them at once, and only at runtime.
    ''' </summary>
    Private ReadOnly Property oTypeTXControl() As Type
        Get
            ' A failed assembly load therefore leaves two log entries for one access, the first
            ' from assmTXControl and the second from this Catch, followed by whatever the caller
            ' does with the Nothing that comes back.
            Try
                If _oTypeTXControl Is Nothing Then
                    ' This full type name and the one passed to CreateInstance in initObject must
                    ' stay identical. The type has the same simple name as this wrapper, but it
                    ' lives in ALVEDOR.Common, not ALVEDOR.Connector.Common.
                    _oTypeTXControl = assmTXControl.GetType("ALVEDOR.Common.bnNetTextBausteine.clsTXControl")
                End If

                Return _oTypeTXControl
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    '''<summary>Referenz auf die Assembly-Instanz</summary>
    Public oTXControl As Object = Nothing


    ''' <summary>
    ''' TXControl
    ''' </summary>
    Public Property TextControl1() As TXTextControl.TextControl
        Get
            ' Every property in this class follows the same steps: guard, look up the PropertyInfo
            ' by name on each access (nothing is cached), then get or set by reflection. Unlike
            ' the commands further down, properties have no Try, so exceptions reach the caller.
            ' These include the guard's Exception, a NullReferenceException when the name does not
            ' exist on the loaded type, and a TargetInvocationException wrapping whatever the
            ' target accessor throws.
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            ' GetProperty matches the name case-sensitively, so each string must equal the
            ' property name on the loaded type exactly.
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("TextControl1")
            ' Type identity includes the assembly. This cast only succeeds when the loaded module
            ' and this wrapper resolve TXTextControl.TextControl from the same loaded assembly; a
            ' second copy gives an InvalidCastException.
            Return CType(pi.GetValue(oTXControl, Nothing), TXTextControl.TextControl)
        End Get
        Set(ByVal Value As TXTextControl.TextControl)
            ' Setters test the same guard before anything else, so an assignment on a wrapper
            ' without an instance throws instead of being silently dropped, and in that case
            ' oTypeTXControl is not evaluated at all, so no assembly load is attempted.
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            ' SetValue raises an ArgumentException when Value cannot be converted to the
            ' property's declared type on the loaded object; a TextControl whose type comes from
            ' another copy of the library counts as such a mismatch.
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("TextControl1")
            ' The Nothing argument is the index list, so only non-indexed properties can be set
            ' this way.
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Buttonbaar des TXTextControles
    ''' </summary>
    Public Property ButtonBar1() As TXTextControl.ButtonBar
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            ' Each read runs its own GetProperty, so code that reads ButtonBar1 several times in a
            ' row repeats the name lookup every time; holding the returned reference in a local
            ' variable avoids the repeated reflection.
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ButtonBar1")
            ' CType to a class lets Nothing through unchanged, so a Nothing from the target
            ' arrives here as Nothing rather than as an exception; an object of any unrelated type
            ' raises an InvalidCastException in the caller.
            Return CType(pi.GetValue(oTXControl, Nothing), TXTextControl.ButtonBar)
        End Get
        Set(ByVal Value As TXTextControl.ButtonBar)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ButtonBar1")
            ' Assigning Nothing hands Nothing to SetValue and on to the target's setter; what the
            ' loaded object does with it is decided there, not in this wrapper.
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' MenuStrip des TXControles
    ''' </summary>
    Public Property menuStrip1() As System.Windows.Forms.MenuStrip
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            ' The string begins with a lower-case m. Since matching is case-sensitive, a target
            ' property spelled MenuStrip1 would not be found, pi would be Nothing and the next
            ' line would throw a NullReferenceException to the caller.
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("menuStrip1")
            ' MenuStrip belongs to System.Windows.Forms rather than to the separately loaded
            ' module, so this cast only needs the returned object to be a MenuStrip or an instance
            ' of a class derived from it.
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.MenuStrip)
        End Get
        Set(ByVal Value As System.Windows.Forms.MenuStrip)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("menuStrip1")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' For a Boolean property the round trip is plain boxing: the target returns a boxed Boolean,
    ''' CType unboxes it, and the setter boxes Value again before SetValue hands it to the target's
    ''' set accessor.
    ''' </summary>
    Public Property AutoSize() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoSize")
            ' For Boolean and Integer properties, CType from Object goes through the Visual Basic
            ' conversion rules. A Nothing value therefore comes back as False or 0 instead of
            ' raising an exception.
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoSize")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' No range check is made on enum values. A number outside the defined members, for example
    ''' CType(99, AutoSizeMode), is boxed and forwarded as it is; whether the target accepts it is
    ''' up to its own setter.
    ''' </summary>
    Public Property AutoSizeMode() As System.Windows.Forms.AutoSizeMode
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoSizeMode")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.AutoSizeMode)
        End Get
        Set(ByVal Value As System.Windows.Forms.AutoSizeMode)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoSizeMode")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AutoValidate() As System.Windows.Forms.AutoValidate
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoValidate")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.AutoValidate)
        End Get
        Set(ByVal Value As System.Windows.Forms.AutoValidate)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoValidate")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property


    Public Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BorderStyle")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.BorderStyle)
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BorderStyle")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Strings pass through as references in both directions: a Nothing Value reaches the target's
    ''' setter as Nothing, not as an empty string, and a Nothing returned by the target comes back
    ''' as Nothing.
    ''' </summary>
    Public Property Text() As String
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            ' GetProperty(String) raises an AmbiguousMatchException when the loaded type has more
            ' than one public property of this name, for instance one redeclared with Shadows
            ' under a different type in a derived class. That exception comes straight from
            ' reflection and reaches the caller as is.
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Text")
            ' CType to String follows the Visual Basic conversion rules, so a non-string value
            ' from the target is converted rather than rejected: a boxed Integer 42 would come
            ' back as the string "42".
            Return CType(pi.GetValue(oTXControl, Nothing), String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Text")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' SizeF is a structure, so the getter returns a copy. Changing one dimension means reading the
    ''' value into a local, changing it there and assigning the local back, which costs two lookups
    ''' and two reflective calls; changing the returned copy alone never reaches the instance.
    ''' </summary>
    Public Property AutoScaleDimensions() As System.Drawing.SizeF
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScaleDimensions")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.SizeF)
        End Get
        Set(ByVal Value As System.Drawing.SizeF)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScaleDimensions")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Writes are neither batched nor reordered by the wrapper: setting AutoScaleMode and
    ''' AutoScaleDimensions are two independent reflective calls that reach the target in exactly
    ''' the order the caller makes them.
    ''' </summary>
    Public Property AutoScaleMode() As System.Windows.Forms.AutoScaleMode
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScaleMode")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.AutoScaleMode)
        End Get
        Set(ByVal Value As System.Windows.Forms.AutoScaleMode)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScaleMode")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Gibt die Bindung der Daten an.
    ''' </summary>
    Public Property BindingContext() As System.Windows.Forms.BindingContext
        Get
            ' The guard throws a plain System.Exception that carries only a message, so a caller
            ' cannot tell it apart from other failures by exception type; only the message text
            ' identifies the missing instance.
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BindingContext")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.BindingContext)
        End Get
        Set(ByVal Value As System.Windows.Forms.BindingContext)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BindingContext")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ActiveControl() As System.Windows.Forms.Control
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ActiveControl")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Control)
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ActiveControl")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property CurrentAutoScaleDimensions() As System.Drawing.SizeF
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CurrentAutoScaleDimensions")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.SizeF)
        End Get
        Set(ByVal Value As System.Drawing.SizeF)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CurrentAutoScaleDimensions")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The cast accepts a Form or an instance of a class derived from Form; an object of any other
    ''' type, for example a control that is not a form, raises an InvalidCastException in the
    ''' caller's code.
    ''' </summary>
    Public Property ParentForm() As System.Windows.Forms.Form
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ParentForm")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Form)
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ParentForm")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AutoScroll() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScroll")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScroll")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Size is a structure, so the value read here is detached from the instance. Example: read
    ''' (10, 20) into a local, set its Height to 40 and assign the local back; only that write sends
    ''' (10, 40) to the target.
    ''' </summary>
    Public Property AutoScrollMargin() As System.Drawing.Size
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScrollMargin")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Size)
        End Get
        Set(ByVal Value As System.Drawing.Size)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScrollMargin")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AutoScrollPosition() As System.Drawing.Point
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScrollPosition")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Point)
        End Get
        Set(ByVal Value As System.Drawing.Point)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScrollPosition")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AutoScrollMinSize() As System.Drawing.Size
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScrollMinSize")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Size)
        End Get
        Set(ByVal Value As System.Drawing.Size)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScrollMinSize")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property DisplayRectangle() As System.Drawing.Rectangle
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("DisplayRectangle")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Rectangle)
        End Get
        Set(ByVal Value As System.Drawing.Rectangle)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("DisplayRectangle")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' HScrollProperties is a class, so unlike the structure-typed properties this getter hands
    ''' back an object reference: changes made through it act on the object the target returned,
    ''' without any further reflective call by this wrapper.
    ''' </summary>
    Public Property HorizontalScroll() As System.Windows.Forms.HScrollProperties
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("HorizontalScroll")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.HScrollProperties)
        End Get
        Set(ByVal Value As System.Windows.Forms.HScrollProperties)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("HorizontalScroll")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property VerticalScroll() As System.Windows.Forms.VScrollProperties
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("VerticalScroll")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.VScrollProperties)
        End Get
        Set(ByVal Value As System.Windows.Forms.VScrollProperties)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("VerticalScroll")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' DockPaddingEdges is a class nested in ScrollableControl. The value the loaded type returns
    ''' must be of this nested class or a class derived from it for the cast to succeed; a Nothing
    ''' result passes through.
    ''' </summary>
    Public Property DockPadding() As System.Windows.Forms.ScrollableControl.DockPaddingEdges
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("DockPadding")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.ScrollableControl.DockPaddingEdges)
        End Get
        Set(ByVal Value As System.Windows.Forms.ScrollableControl.DockPaddingEdges)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("DockPadding")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' GetProperty does no prefix or partial matching, so every character of this long name has to
    ''' equal the target's property name, with the same casing.
    ''' </summary>
    Public Property AccessibleDefaultActionDescription() As String
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AccessibleDefaultActionDescription")
            Return CType(pi.GetValue(oTXControl, Nothing), String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AccessibleDefaultActionDescription")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AccessibleDescription() As String
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AccessibleDescription")
            Return CType(pi.GetValue(oTXControl, Nothing), String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AccessibleDescription")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AccessibleName() As String
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AccessibleName")
            Return CType(pi.GetValue(oTXControl, Nothing), String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AccessibleName")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AccessibleRole() As System.Windows.Forms.AccessibleRole
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AccessibleRole")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.AccessibleRole)
        End Get
        Set(ByVal Value As System.Windows.Forms.AccessibleRole)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AccessibleRole")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AllowDrop() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AllowDrop")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AllowDrop")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' AnchorStyles is a flags enumeration, so a combination travels as one boxed value: Top Or
    ''' Left is 1 Or 4, which is sent as the single value 5, and a 5 read back decodes to the same
    ''' two flags.
    ''' </summary>
    Public Property Anchor() As System.Windows.Forms.AnchorStyles
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Anchor")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.AnchorStyles)
        End Get
        Set(ByVal Value As System.Windows.Forms.AnchorStyles)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Anchor")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property AutoScrollOffset() As System.Drawing.Point
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScrollOffset")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Point)
        End Get
        Set(ByVal Value As System.Drawing.Point)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("AutoScrollOffset")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' LayoutEngine is an abstract class, so any value that passes this cast is either Nothing or
    ''' an instance of a concrete subclass.
    ''' </summary>
    Public Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("LayoutEngine")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Layout.LayoutEngine)
        End Get
        Set(ByVal Value As System.Windows.Forms.Layout.LayoutEngine)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("LayoutEngine")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Color is a structure: the getter returns a copy and the setter boxes the given value. A
    ''' caller that assigns Nothing sends Color.Empty, because Nothing for a structure is its
    ''' default value.
    ''' </summary>
    Public Property BackColor() As System.Drawing.Color
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BackColor")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Color)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BackColor")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property BackgroundImage() As System.Drawing.Image
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BackgroundImage")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Image)
        End Get
        Set(ByVal Value As System.Drawing.Image)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BackgroundImage")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BackgroundImageLayout")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal Value As System.Windows.Forms.ImageLayout)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("BackgroundImageLayout")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' If the loaded property were typed Double, CType would not reject it: a value of 2.5 would
    ''' come back as 2 and 3.5 as 4, since Visual Basic's conversion to Integer rounds halves to the
    ''' even neighbour. For an Integer property the value passes unchanged.
    ''' </summary>
    Public Property Bottom() As Integer
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Bottom")
            Return CType(pi.GetValue(oTXControl, Nothing), Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Bottom")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Reading Bounds and then, say, Location are two separate calls into the target, so the two
    ''' values can describe different moments if something changes the instance between them; no
    ''' snapshot is taken here.
    ''' </summary>
    Public Property Bounds() As System.Drawing.Rectangle
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Bounds")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Rectangle)
        End Get
        Set(ByVal Value As System.Drawing.Rectangle)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Bounds")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property CanFocus() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CanFocus")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            ' SetValue raises an ArgumentException when the property it found has no set accessor.
            ' Because that exception comes from reflection, not from the target's code, it reaches
            ' the caller unwrapped, unlike errors thrown inside a setter.
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CanFocus")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property CanSelect() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CanSelect")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CanSelect")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Capture() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Capture")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Capture")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property CausesValidation() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CausesValidation")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CausesValidation")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ClientRectangle() As System.Drawing.Rectangle
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ClientRectangle")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Rectangle)
        End Get
        Set(ByVal Value As System.Drawing.Rectangle)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ClientRectangle")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ClientSize() As System.Drawing.Size
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ClientSize")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Size)
        End Get
        Set(ByVal Value As System.Drawing.Size)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ClientSize")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property CompanyName() As String
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CompanyName")
            Return CType(pi.GetValue(oTXControl, Nothing), String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("CompanyName")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ContainsFocus() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ContainsFocus")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ContainsFocus")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' ContextMenu and ContextMenuStrip are forwarded independently: each accessor reaches only the
    ''' target property of the same name, and this wrapper does nothing to keep the two consistent.
    ''' </summary>
    Public Property ContextMenu() As System.Windows.Forms.ContextMenu
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ContextMenu")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.ContextMenu)
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenu)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ContextMenu")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ContextMenuStrip")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.ContextMenuStrip)
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ContextMenuStrip")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The collection object itself is passed by reference. Adding to or removing from the returned
    ''' collection acts on that object directly, with no further reflective call, while assigning a
    ''' new collection goes through SetValue on the target.
    ''' </summary>
    Public Property Controls() As System.Windows.Forms.Control.ControlCollection
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Controls")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Control.ControlCollection)
        End Get
        Set(ByVal Value As System.Windows.Forms.Control.ControlCollection)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Controls")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Created() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Created")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Created")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' This property reads and writes the loaded instance's Cursor through reflection. It plays no
    ''' part in the Cursor.Current assignments of the commands, which set the current cursor to
    ''' WaitCursor and back to Default.
    ''' </summary>
    Public Property Cursor() As System.Windows.Forms.Cursor
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Cursor")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Cursor)
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Cursor")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property DataBindings() As System.Windows.Forms.ControlBindingsCollection
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("DataBindings")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.ControlBindingsCollection)
        End Get
        Set(ByVal Value As System.Windows.Forms.ControlBindingsCollection)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("DataBindings")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' This reads the loaded instance's own flag. The wrapper's Dispose does not dispose that
    ''' instance; it removes the Leave handler and drops the reference, after which this getter
    ''' throws at the guard rather than returning a value.
    ''' </summary>
    Public Property IsDisposed() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("IsDisposed")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("IsDisposed")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Disposing() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Disposing")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Disposing")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Dock() As System.Windows.Forms.DockStyle
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Dock")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.DockStyle)
        End Get
        Set(ByVal Value As System.Windows.Forms.DockStyle)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Dock")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Enabled and SETENABLE reach different members of the loaded type: this accessor the Enabled
    ''' property, SETENABLE a method invoked by name. Only the method call sits inside a Try, so an
    ''' error here reaches the caller while an error there is only logged.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Enabled")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Enabled")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Focused() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Focused")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Focused")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Font() As System.Drawing.Font
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Font")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Font)
        End Get
        Set(ByVal Value As System.Drawing.Font)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Font")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ForeColor() As System.Drawing.Color
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ForeColor")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Color)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ForeColor")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' IntPtr is a structure: CType unboxes the returned value and the setter boxes Value. A zero
    ''' handle therefore arrives as IntPtr.Zero, never as Nothing, and has to be tested against
    ''' IntPtr.Zero.
    ''' </summary>
    Public Property Handle() As System.IntPtr
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Handle")
            Return CType(pi.GetValue(oTXControl, Nothing), System.IntPtr)
        End Get
        Set(ByVal Value As System.IntPtr)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Handle")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property HasChildren() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("HasChildren")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("HasChildren")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Height() As Integer
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Height")
            Return CType(pi.GetValue(oTXControl, Nothing), Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Height")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property IsHandleCreated() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("IsHandleCreated")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("IsHandleCreated")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The value comes from the loaded instance, but nothing in this wrapper acts on it: property
    ''' accesses and command invocations run on whatever thread calls them, and none of them
    ''' switches to another thread.
    ''' </summary>
    Public Property InvokeRequired() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("InvokeRequired")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("InvokeRequired")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property IsAccessible() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("IsAccessible")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("IsAccessible")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property IsMirrored() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("IsMirrored")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("IsMirrored")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Left() As Integer
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Left")
            Return CType(pi.GetValue(oTXControl, Nothing), Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Left")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Location() As System.Drawing.Point
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Location")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Point)
        End Get
        Set(ByVal Value As System.Drawing.Point)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Location")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Margin() As System.Windows.Forms.Padding
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Margin")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Padding)
        End Get
        Set(ByVal Value As System.Windows.Forms.Padding)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Margin")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' MinimumSize and MaximumSize are written by two independent calls, and the wrapper does not
    ''' check that one is not larger than the other; any such rule is applied, if at all, by the
    ''' target's setters.
    ''' </summary>
    Public Property MaximumSize() As System.Drawing.Size
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("MaximumSize")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Size)
        End Get
        Set(ByVal Value As System.Drawing.Size)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("MaximumSize")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property MinimumSize() As System.Drawing.Size
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("MinimumSize")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Size)
        End Get
        Set(ByVal Value As System.Drawing.Size)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("MinimumSize")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' This is the loaded instance's own Name property. It is unrelated to the type-name strings
    ''' this class passes to GetType, CreateInstance and LogFunction.
    ''' </summary>
    Public Property Name() As String
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Name")
            Return CType(pi.GetValue(oTXControl, Nothing), String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Name")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Parent() As System.Windows.Forms.Control
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Parent")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Control)
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Parent")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ProductName() As String
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ProductName")
            Return CType(pi.GetValue(oTXControl, Nothing), String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ProductName")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ProductVersion() As String
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ProductVersion")
            Return CType(pi.GetValue(oTXControl, Nothing), String)
        End Get
        Set(ByVal Value As String)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ProductVersion")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property RecreatingHandle() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("RecreatingHandle")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("RecreatingHandle")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Region is a class, so Nothing passes through in both directions, and the reference returned
    ''' is the target's object, not a copy made by this wrapper.
    ''' </summary>
    Public Property Region() As System.Drawing.Region
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Region")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Region)
        End Get
        Set(ByVal Value As System.Drawing.Region)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Region")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Right() As Integer
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Right")
            Return CType(pi.GetValue(oTXControl, Nothing), Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Right")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property RightToLeft() As System.Windows.Forms.RightToLeft
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("RightToLeft")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.RightToLeft)
        End Get
        Set(ByVal Value As System.Windows.Forms.RightToLeft)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("RightToLeft")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' CType to an interface succeeds for any object that implements ISite and lets Nothing
    ''' through; an object that does not implement it raises an InvalidCastException. WindowTarget
    ''' and Container follow the same rule.
    ''' </summary>
    Public Property Site() As System.ComponentModel.ISite
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Site")
            Return CType(pi.GetValue(oTXControl, Nothing), System.ComponentModel.ISite)
        End Get
        Set(ByVal Value As System.ComponentModel.ISite)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Site")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Size() As System.Drawing.Size
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Size")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Size)
        End Get
        Set(ByVal Value As System.Drawing.Size)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Size")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' No range check happens here: a value such as -1 is boxed and handed to the target's setter
    ''' unchanged, so whatever limits apply are the target's.
    ''' </summary>
    Public Property TabIndex() As Integer
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("TabIndex")
            Return CType(pi.GetValue(oTXControl, Nothing), Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("TabIndex")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property TabStop() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("TabStop")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("TabStop")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' CType to Object performs no conversion. The exact object held by the target's Tag comes
    ''' back, value types still boxed: a stored Integer 5 arrives as an Object holding 5, and the
    ''' caller has to convert it.
    ''' </summary>
    Public Property Tag() As Object
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Tag")
            Return CType(pi.GetValue(oTXControl, Nothing), Object)
        End Get
        Set(ByVal Value As Object)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Tag")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Top() As Integer
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Top")
            Return CType(pi.GetValue(oTXControl, Nothing), Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Top")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property TopLevelControl() As System.Windows.Forms.Control
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("TopLevelControl")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Control)
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("TopLevelControl")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' UseWaitCursor belongs to the loaded instance and is separate from Cursor.Current, which
    ''' every command sets to WaitCursor on entry and to Default in its Finally.
    ''' </summary>
    Public Property UseWaitCursor() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("UseWaitCursor")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("UseWaitCursor")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Visible")
            Return CType(pi.GetValue(oTXControl, Nothing), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Visible")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Width() As Integer
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Width")
            Return CType(pi.GetValue(oTXControl, Nothing), Integer)
        End Get
        Set(ByVal Value As Integer)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Width")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property WindowTarget() As System.Windows.Forms.IWindowTarget
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("WindowTarget")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.IWindowTarget)
        End Get
        Set(ByVal Value As System.Windows.Forms.IWindowTarget)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("WindowTarget")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property PreferredSize() As System.Drawing.Size
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("PreferredSize")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Drawing.Size)
        End Get
        Set(ByVal Value As System.Drawing.Size)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("PreferredSize")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Padding() As System.Windows.Forms.Padding
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Padding")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.Padding)
        End Get
        Set(ByVal Value As System.Windows.Forms.Padding)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Padding")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property ImeMode() As System.Windows.Forms.ImeMode
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ImeMode")
            Return CType(pi.GetValue(oTXControl, Nothing), System.Windows.Forms.ImeMode)
        End Get
        Set(ByVal Value As System.Windows.Forms.ImeMode)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("ImeMode")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    Public Property Container() As System.ComponentModel.IContainer
        Get
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Container")
            Return CType(pi.GetValue(oTXControl, Nothing), System.ComponentModel.IContainer)
        End Get
        Set(ByVal Value As System.ComponentModel.IContainer)
            If IsNothing(oTXControl) Then Throw New Exception("Object TXControl Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo = oTypeTXControl.GetProperty("Container")
            pi.SetValue(oTXControl, Value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' This leaves oTXControl Nothing. One of the Init overloads has to run before any property
        ' or command: until then properties throw and commands only log an error.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        MyBase.New()
        Try
            ' oObject is stored without a type check. If it is not an instance of the loaded type,
            ' every later reflective get, set or invoke on it fails with a TargetException.
            oTXControl = oObject
            ' Reading oTypeTXControl loads the assembly and resolves the type during construction.
            ' A missing module is then logged here instead of surfacing at the first property
            ' access. The local tp is not used further.
            Dim tp As System.Type = oTypeTXControl
            ' The wiring runs only when an object was supplied. With Nothing, the wrapper ends up
            ' as after the parameterless constructor and a later Init creates its own instance;
            ' with an object, a later Init finds oTXControl set, so initObject returns at once and
            ' the target's Init runs on the supplied object.
            If Not IsNothing(oTXControl) Then clsConnectorBasis.EreignisseVerbinden(oTXControl, oTypeTXControl, Me, "Leave")
        Catch ex As Exception
            ' Errors are only logged. The constructor still completes and oTXControl keeps
            ' whatever oObject was.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Sub FileSave 
    ''' </summary>
    Public Sub FileSave()

        Try
            ' Cursor here names both this class's Cursor property and that property's type.
            ' Because Current is a Shared member, Visual Basic reads the name as the type
            ' System.Windows.Forms.Cursor and never calls the reflective Cursor getter. That is
            ' why this line works even while oTXControl is Nothing. If the property's type stopped
            ' matching its name, this line would go through the getter and throw before the guard
            ' below.
            Cursor.Current = Cursors.WaitCursor

            ' The call is logged before the guard, so a call on a wrapper without an instance
            ' still leaves a log entry ahead of the error.
            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void FileSave()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            ' (0 To -1) declares an empty Type array, so GetMethod selects the parameterless
            ' overload. Passing Nothing instead of the array would raise an ArgumentNullException.
            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            ' GetMethod returns Nothing when no public method matches. The parameter array on the
            ' next line then throws a NullReferenceException, which the Catch logs.
            cMI = oTypeTXControl.GetMethod("FileSave", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            ' Exceptions thrown inside the target arrive wrapped in a TargetInvocationException,
            ' and the Catch below handles them the same way as lookup errors.
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ' Failures are only logged. FileSave returns normally either way, so the call itself
            ' gives no sign whether the save happened. FileNew, FileOpen, Print, PrintPreview,
            ' UpdateSaveStatus, Cut, Copy, Paste, Undo, Redo and Find behave the same.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            ' The cursor is reset to Default, not to the one active before the call. A caller that
            ' had set its own cursor loses it.
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub FileNew 
    ''' </summary>
    Public Sub FileNew()

        Try
            ' The wait cursor is set before the log call and before the guard, so even a call that
            ' stops at the guard sets it, and the Finally resets it to Default in every case.
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void FileNew()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("FileNew", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            ' Invoke returns Nothing when the target method has no return value, so after a
            ' successful call oResult holds Nothing and carries no information for FileNew.
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub FileOpen 
    ''' </summary>
    Public Sub FileOpen()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void FileOpen()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            ' Whatever the target's FileOpen does runs synchronously inside Invoke on the calling
            ' thread; this Sub does not return before it finishes, and the cursor is reset only
            ' afterwards.
            cMI = oTypeTXControl.GetMethod("FileOpen", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            ' The matched method has no parameters, so GetParameters.Length is 0 and P was
            ' declared with bounds 0 To -1, an empty array, which Invoke accepts for a
            ' parameterless method.
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub Print 
    ''' </summary>
    Public Sub Print()

        Try
            Cursor.Current = Cursors.WaitCursor

            ' The second argument is a literal copy of this wrapper's signature, not derived from
            ' it; if the signature of Print changes, this text has to be changed by hand for the
            ' log to stay accurate.
            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void Print()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            ' GetMethod includes inherited public methods, so this finds the loaded type's
            ' parameterless Print whichever class in its hierarchy declares it.
            cMI = oTypeTXControl.GetMethod("Print", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub PrintPreview 
    ''' </summary>
    Public Sub PrintPreview()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void PrintPreview()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            ' GetMethod with a Type array searches public methods only, so a Friend or Private
            ' PrintPreview on the loaded type is not found, and the call ends in the Catch with a
            ' NullReferenceException from the next line.
            cMI = oTypeTXControl.GetMethod("PrintPreview", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Init
    ''' </summary>
    Public Overloads Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Before the target is called, initTXControl reads AppPath, LoginInfo and
            ' EigeneGrundDaten through the clsBnNETInit type name, not from oInit. oInit only
            ' reaches the target's own Init.
            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

            'Als erstes muss hier die Verbindung zum Server hergestelt werden, da
            'alle weiteren Prozesse davon abhängig sind, ob die Verbindung zustande kommt.
            If Not initTXControl(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

            ' If initTXControl returned False the method has already returned False. Otherwise
            ' oTXControl is set, which is why this method has no Nothing guard.
            Dim xParamTypes(0 To 0) As System.Type
            ' This must be the same clsBnNETInit type that the loaded module's Init declares. If
            ' the two sides resolve different copies, GetMethod finds no match and the call ends
            ' in the Catch.
            xParamTypes.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("Init", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            ' The matched Init has one parameter, so P has bounds 0 To 0, and oInit goes into its
            ' only slot as it is, Nothing included; the target receives exactly what the caller
            ' passed.
            P(0) = oInit

            '-- Methoden-Aufruf
            Dim oResult As Object = cMI.Invoke(oTXControl, P)

            ' DirectCast needs a boxed Boolean. Any other return type raises an
            ' InvalidCastException, which is logged, and Init returns False.
            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            ' False covers three cases that the caller cannot tell apart: the connection setup
            ' failed, the target's Init returned False, or an exception was logged.
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Init
    ''' </summary>
    Public Overloads Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

            'Als erstes muss hier die Verbindung zum Server hergestelt werden, da
            'alle weiteren Prozesse davon abhängig sind, ob die Verbindung zustande kommt.
            If Not initTXControl(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then Return False

            Dim xParamTypes(0 To 1) As System.Type
            xParamTypes.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
            ' MakeByRefType is required to match a ByRef String parameter. With a plain
            ' GetType(String), GetMethod would not find this overload.
            xParamTypes.SetValue(GetType(System.String).MakeByRefType, 1)
            Dim cMI As System.Reflection.MethodInfo
            ' Both types are given, so among the target's Init overloads only the one taking a
            ' clsBnNETInit and a ByRef String is a candidate; the one-parameter Init is not
            ' considered.
            cMI = oTypeTXControl.GetMethod("Init", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            P(0) = oInit
            ' P(1) carries the caller's value in. Invoke replaces the array element with the
            ' target's value on return.
            P(1) = sParam

            '-- Methoden-Aufruf
            Dim oResult As Object = cMI.Invoke(oTXControl, P)
            ' Without copying P(1) back, the caller's sParam would keep its old value, because
            ' Invoke changes only the array. If an exception occurs before this line, sParam is
            ' left as it was.
            sParam = P(1)
            ' The copy-back above runs before the result is cast, so sParam already carries the
            ' target's value when DirectCast fails and the Catch returns False, and it also
            ' carries it when the target's Init returned False.
            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Init
    ''' </summary>
    Public Overloads Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean

        ' On a wrapper that already holds an instance, initTXControl still re-runs the error-log
        ' setup with these values, but initObject keeps the existing instance, so the target's
        ' Init below runs again on the same object.
        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean Init(System.String, System.String, Boolean)")

            'Als erstes muss hier die Verbindung zum Server hergestelt werden, da
            'alle weiteren Prozesse davon abhängig sind, ob die Verbindung zustande kommt.
            If Not initTXControl(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            ' Here the caller supplies the connection data directly, and the same three values go
            ' both to initTXControl and to the target's Init.
            Dim xParamTypes(0 To 2) As System.Type
            ' Types in declaration order: String, String, Boolean. A target Init declared with the
            ' Boolean first would not match, and neither would the one taking a clsBnNETInit
            ' object, which the first overload looks for.
            xParamTypes.SetValue(GetType(System.String), 0)
            xParamTypes.SetValue(GetType(System.String), 1)
            xParamTypes.SetValue(GetType(System.Boolean), 2)
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("Init", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            P(0) = sAppPath
            P(1) = sLoginInfo
            ' bEigeneGrundDaten is boxed as a Boolean. Nothing passed for sAppPath or sLoginInfo
            ' reaches the target's Init as Nothing, having already been handed unchanged to the
            ' error-log setup.
            P(2) = bEigeneGrundDaten

            '-- Methoden-Aufruf
            Dim oResult As Object = cMI.Invoke(oTXControl, P)

            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Init
    ''' </summary>
    Public Overloads Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

            'Als erstes muss hier die Verbindung zum Server hergestelt werden, da
            'alle weiteren Prozesse davon abhängig sind, ob die Verbindung zustande kommt.
            If Not initTXControl(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False

            ' Four slots, bounds 0 To 3, the last one ByRef; P is then sized from the matched
            ' method to four slots and filled in the same order.
            Dim xParamTypes(0 To 3) As System.Type
            xParamTypes.SetValue(GetType(System.String), 0)
            xParamTypes.SetValue(GetType(System.String), 1)
            xParamTypes.SetValue(GetType(System.Boolean), 2)
            ' As in the two-argument overload, the fourth parameter is matched as ByRef and copied
            ' back after the call.
            xParamTypes.SetValue(GetType(System.String).MakeByRefType, 3)
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("Init", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            P(0) = sAppPath
            P(1) = sLoginInfo
            P(2) = bEigeneGrundDaten
            ' Example: a caller passing sParam = "x" puts "x" in P(3). If the target's Init
            ' assigns "y" to its parameter, P(3) reads "y" after Invoke and the copy-back hands
            ' "y" to the caller.
            P(3) = sParam

            '-- Methoden-Aufruf
            Dim oResult As Object = cMI.Invoke(oTXControl, P)
            ' The copy-back is what makes the target's change to sParam visible to the caller.
            sParam = P(3)
            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function


    ''' <summary>
    ''' Sub SETRTF 
    ''' </summary>
    Public Function SETRTF(ByVal BRTF As Boolean) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean SETRTF(Boolean)")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            ' One slot, bounds 0 To 0, Length 1: GetMethod then looks for a SETRTF taking a single
            ' Boolean, and P is sized from the matched method to the same single slot.
            Dim xParamTypes(0 To 0) As System.Type
            xParamTypes.SetValue(GetType(System.Boolean), 0)
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("SETRTF", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            ' BRTF is boxed into P(0), and Invoke unboxes it for the target's Boolean parameter.
            P(0) = BRTF

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)

            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            ' As with Init, False means either that the target returned False or that an error was
            ' logged. SETStatusBar and SETENABLE behave the same.
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Sub SETStatusBar
    ''' </summary>
    Public Function SETStatusBar(ByVal BVisible As Boolean) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean SETStatusBar(Boolean)")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To 0) As System.Type
            xParamTypes.SetValue(GetType(System.Boolean), 0)
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("SETStatusBar", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            ' Unlike GETTEXT and SETTEXT, no copy-back follows: the single argument is a plain
            ' Boolean and the only result is the return value.
            P(0) = BVisible

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)

            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Sub GETTEXT 
    ''' </summary>
    Public Function GETTEXT(ByVal BRTF As Boolean, ByRef sUebergabeText As String) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean GETTEXT(Boolean, System.String ByRef)")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            ' The parameter types are listed in declaration order, Boolean first and the ByRef
            ' String second; a target GETTEXT declared with the string first would not be matched.
            Dim xParamTypes(0 To 1) As System.Type
            xParamTypes.SetValue(GetType(System.Boolean), 0)
            xParamTypes.SetValue(GetType(System.String).MakeByRefType, 1)
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("GETTEXT", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            P(0) = BRTF
            ' The caller's current string goes in as the starting value of the ByRef parameter, so
            ' the target can read it; for GETTEXT, though, it is the copy-back after Invoke that
            ' carries the text out.
            P(1) = sUebergabeText

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)
            ' The text is returned only through sUebergabeText. If anything fails before this
            ' line, the caller's variable keeps the value it was passed with.
            sUebergabeText = P(1)
            ' The return value and the copied-back text are independent: a False from the target
            ' still delivers whatever it left in the parameter.
            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Sub SETTEXT 
    ''' </summary>
    Public Function SETTEXT(ByVal BRTF As Boolean, ByRef sUebergabeText As String) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean SETTEXT(Boolean, System.String ByRef)")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            ' SETTEXT uses the same layout as GETTEXT, a Boolean followed by a ByRef String, so
            ' both are matched only with the MakeByRefType entry in the second slot.
            Dim xParamTypes(0 To 1) As System.Type
            xParamTypes.SetValue(GetType(System.Boolean), 0)
            xParamTypes.SetValue(GetType(System.String).MakeByRefType, 1)
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("SETTEXT", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            P(0) = BRTF
            ' Example: passing "abc" puts "abc" into P(1). If the target leaves its parameter
            ' alone, P(1) still holds "abc" after Invoke and the caller's variable ends up
            ' unchanged; if it assigns "abd", the caller sees "abd".
            P(1) = sUebergabeText

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)
            ' The target may change the string it receives, and the changed value is copied back,
            ' so the caller's variable can differ after SETTEXT.
            sUebergabeText = P(1)

            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Sub SETENABLE 
    ''' </summary>
    Public Function SETENABLE(ByVal bEnable As Boolean) As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Boolean SETENABLE(Boolean)")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To 0) As System.Type
            xParamTypes.SetValue(GetType(System.Boolean), 0)
            Dim cMI As System.Reflection.MethodInfo
            ' A target SETENABLE whose parameter is not Boolean, such as one taking an Integer,
            ' would not be matched by this Type array, and the call would end in the Catch.
            cMI = oTypeTXControl.GetMethod("SETENABLE", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object
            P(0) = bEnable

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)

            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Sub UpdateSaveStatus 
    ''' </summary>
    Public Sub UpdateSaveStatus()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void UpdateSaveStatus()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("UpdateSaveStatus", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            ' An exception thrown inside the target's UpdateSaveStatus reaches the Catch as a
            ' TargetInvocationException; the log receives that wrapper, and its InnerException
            ' holds the target's original error.
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub Cut 
    ''' </summary>
    Public Sub Cut()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void Cut()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            ' The MethodInfo is used for this one call and then dropped; every Cut repeats
            ' GetMethod, so frequent calls pay the lookup each time.
            cMI = oTypeTXControl.GetMethod("Cut", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub Copy 
    ''' </summary>
    Public Sub Copy()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void Copy()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            ' If the loaded type offered both a parameterless Copy and one with parameters, the
            ' empty type array picks the parameterless one; GetMethod with the name alone would
            ' raise an AmbiguousMatchException in that case.
            cMI = oTypeTXControl.GetMethod("Copy", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub Paste 
    ''' </summary>
    Public Sub Paste()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void Paste()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("Paste", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ' Every command logs under this same message text, so it is the LogFunction entry
            ' written at the start of the call that tells which command the error belongs to.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub Undo 
    ''' </summary>
    Public Sub Undo()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void Undo()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("Undo", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            ' Invoke receives oTXControl as the instance, so the command acts on whichever object
            ' the wrapper holds at this moment, whether initObject created it or the wrapping
            ' constructor received it.
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub Redo 
    ''' </summary>
    Public Sub Redo()

        Try
            Cursor.Current = Cursors.WaitCursor

            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void Redo()")

            ' DisposeTXControl sets oTXControl to Nothing, so a Redo after Dispose stops at this
            ' guard and is logged instead of reaching the former instance.
            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("Redo", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sub Find 
    ''' </summary>
    Public Sub Find()

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Like every command except Focus, the entry is logged under the full name of the
            ' loaded type, the same string that oTypeTXControl and initObject use to find and
            ' create it.
            clsConnectorBasis.LogFunction("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", "Void Find()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("Find", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)


        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Function Focus
    ''' </summary>
    Public Function Focus() As Boolean

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Unlike the other commands, Focus is logged under System.Windows.Forms.Control, so
            ' its entries appear under that class name rather than the loaded type's.
            clsConnectorBasis.LogFunction("System.Windows.Forms.Control", "Boolean Focus()")

            If IsNothing(oTXControl) Then
                Throw New Exception("Object TXControl Connector is nothing.")
            End If

            Dim xParamTypes(0 To -1) As System.Type
            Dim cMI As System.Reflection.MethodInfo
            cMI = oTypeTXControl.GetMethod("Focus", xParamTypes)

            '-- Parameter-Array instanzieiren
            Dim P(0 To cMI.GetParameters.Length - 1) As Object

            '-- Methoden-Aufruf
            Dim oResult As Object
            oResult = cMI.Invoke(oTXControl, P)

            ' The target's Boolean comes back unchanged, so True means only that the target's
            ' Focus reported True; the wrapper adds no check of its own.
            Return DirectCast(oResult, Boolean)

        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im TXControl Connector", "", MessageBoxIcon.Hand)
            ' Focus returns False both when the target reports that focus was not taken and when
            ' an error was logged.
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' This event only fires after initObject has created the instance and wired the handler, which
    ''' happens through Init. A wrapper built around an existing object never raises it.
    ''' </summary>
    Public Event Leave(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Runs on the thread on which the loaded object raises its Leave; nothing here switches
    ''' threads, so handlers of this wrapper's Leave event execute synchronously on that same
    ''' thread, inside the loaded object's call.
    ''' </summary>
    Private Sub _Leave(ByVal sender As Object, ByVal e As EventArgs)

        ' sender is passed through unchanged, so handlers receive whatever the loaded object
        ' passed, not this wrapper. Because the event is raised before the log call, an exception
        ' in a handler skips the log entry and propagates back into the loaded object's raising
        ' code.
        RaiseEvent Leave(sender, e)

        ' Leave is logged under System.Windows.Forms.Control, the same class name Focus uses, not
        ' under the loaded type's name.
        clsConnectorBasis.LogFunction("System.Windows.Forms.Control", "System.EventHandler Leave")

    End Sub

    ''' <summary>
    ''' Dispose
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        Try
            ' Repeated calls are harmless: once oTXControl is Nothing, DisposeTXControl does
            ' nothing. Dispose is the only path that detaches the Leave handler, since the class
            ' has no finalizer.
            DisposeTXControl()
        Catch ex As Exception
            ' Errors while detaching, for example when GetEvent finds no Leave, are only logged,
            ' and Dispose returns normally.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try

    End Sub

    '=================================================================================================================
    ' Private Funktionen
    '=================================================================================================================

    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' Private Function initErrorLog 
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

        'Aeltere Verbindungssdaten
        mAppPath = sAppPath
        ' Each call overwrites these three fields, so after several Init calls they hold the
        ' arguments of the most recent one, even when that Init then fails in initObject.
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten

        ' This call goes through the type name, so it sets up the error log for every user of
        ' clsBnNETErrorLog, not only this wrapper. Because it runs before initObject, creation
        ' errors are logged with this connection data.
        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)

        ' The result does not report whether the error-log setup worked: an exception from
        ' clsBnNETErrorLog.Init leaves this function instead, and initTXControl's Catch turns it
        ' into False.
        Return True

    End Function

    ''' <summary>
    ''' Init
    ''' </summary>
    Private Function initTXControl(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean

        ' The previous cursor is saved and restored in the Finally, unlike the public members,
        ' which reset to Default. When Init calls this method, the restored cursor is the
        ' WaitCursor that Init set, and Init's own Finally then resets it to Default.
        Dim oCurrentCursor As Cursor = Cursor.Current

        ' oCurrentCursor was read before this assignment, so the restore in the Finally brings
        ' back the caller's cursor rather than the wait cursor set here.
        Cursor.Current = Cursors.WaitCursor

        ' InitErrorLog and initObject both run inside this Try, so an exception from either ends
        ' as False for the Init overloads instead of reaching them.
        Try

            '=========================================================================================================
            ' Die Verbindungsdaten sind immer notwendig !!!!!!

            'InitErrorLog als Befehl der Adress-Assembly ausfuehren
            If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then

                ' Die Initialisierung der Assembly-Objekte ist evt. vom Aufrufer abhaengig 
                Return initObject()

            Else

                ' False here makes every Init overload return False before any method on the
                ' loaded type is looked up.
                Return False
            End If

        Catch ex As Exception
            ' A failure in initObject is logged there and comes back as False. This Catch only
            ' sees exceptions raised outside it, for example from InitErrorLog.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initTXControl.", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = oCurrentCursor
        End Try

    End Function


    ''' <summary>
    ''' Private Function initObject
    '''<para>Wrap des TXTCClientObjectes in oTXControl</para>
    '''<para>wrap des ggf. in der TXControl genutzten Cclass-Sub-Objekte (z.B. clsBnNETAdress)</para>
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean

        ' When an instance already exists, this returns True without wiring Leave. A second Init
        ' therefore does not attach a second handler, which would raise Leave twice. An object
        ' handed to the wrapping constructor has Leave wired there.
        If Not IsNothing(oTXControl) Then Return True

        ' Past the early return, oTXControl is Nothing, so a successful run sets it once per
        ' wrapper until DisposeTXControl clears it; the next Init after that creates and wires a
        ' fresh instance.
        Try
            ' When no array is given, the parameterless constructor of the loaded type is used.
            ' Otherwise the array elements are passed as constructor arguments.
            ' Assembly.CreateInstance returns Nothing when the type name is not found;
            ' oTypeTXControl is then Nothing as well, so GetEvent throws and initObject returns
            ' False.
            If oTypeArraySubClass Is Nothing Then
                'wrap main-object
                oTXControl = assmTXControl.CreateInstance("ALVEDOR.Common.bnNetTextBausteine.clsTXControl")
            Else
                'wrap main-object
                oTXControl = assmTXControl.CreateInstance("ALVEDOR.Common.bnNetTextBausteine.clsTXControl", _
                                                       False, System.Reflection.BindingFlags.CreateInstance, Nothing, _
                                                       oTypeArraySubClass, Nothing, Nothing)
            End If

            'Events definieren
            'Lezter danach Initilisieren

            ' ........... RaiseEvent Click(sender,e) --> es wird ein Delegate aufgerufen
            ' delegate in this class is  link to RaiseEvent-Method-clsConnector
            'Leave
            Dim ei As System.Reflection.EventInfo = oTypeTXControl.GetEvent("Leave")
            ' The handler is bound by the method name as a string. Renaming _Leave or changing its
            ' parameters fails only at runtime, here, and initObject then logs, clears oTXControl
            ' and returns False.
            Dim dl As System.Delegate = System.Delegate.CreateDelegate(ei.EventHandlerType, Me, "_Leave")
            ' From here the loaded object holds a reference to this wrapper through the delegate
            ' until DisposeTXControl removes it.
            ei.AddEventHandler(oTXControl, dl)

            ' True is returned only after AddEventHandler, so a True result means both that the
            ' instance exists and that its Leave is connected to this wrapper.
            Return True
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der TXControl-init.", "", MessageBoxIcon.Hand)
            ' Clearing the reference lets the next Init try creation again, since the early return
            ' at the top skips work only while oTXControl is set. An instance created before the
            ' failure, for example when GetEvent finds no Leave, is dropped without being
            ' disposed.
            oTXControl = Nothing
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Private Sub DisposeTXControl
    ''' </summary>
    Private Sub DisposeTXControl()

        ' Without an instance there is no handler to remove. This also keeps the reflective lookup
        ' from running when the type may not be available.
        If Not IsNothing(oTXControl) Then
            'Leave
            Dim ei As System.Reflection.EventInfo = oTypeTXControl.GetEvent("Leave")
            ' CreateDelegate builds a new delegate object here. RemoveEventHandler still detaches
            ' the handler added in initObject because delegates compare equal by target and
            ' method, not by reference.
            Dim dl As System.Delegate = System.Delegate.CreateDelegate(ei.EventHandlerType, Me, "_Leave")
            ' If GetEvent found no Leave or RemoveEventHandler throws, the exception leaves before
            ' oTXControl is cleared, so the wrapper keeps its instance and a later Dispose tries
            ' the detach again.
            ei.RemoveEventHandler(oTXControl, dl)
            ' Only the reference is dropped. Nothing on the loaded object is disposed here. After
            ' this, properties throw and commands log the "is nothing" error until an Init creates
            ' a fresh instance.
            oTXControl = Nothing
        End If

    End Sub

End Class

End Namespace
