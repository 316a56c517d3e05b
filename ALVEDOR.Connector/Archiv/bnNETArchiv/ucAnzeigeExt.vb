' Lets callers use a display control that lives in bnNETArchiv.dll without a compile-time
' reference to it. The dll is loaded at run time from the bin path and held in a shared field, and
' each connector instance looks up and caches the control's type. An Init overload first sets up
' the error log, then creates the control and hooks its ArchivEintraegeVorhanden event to a
' private handler that raises the event again from here. Only after that does it call the matching
' Init on the control through reflection. Every property and method finds its member by name on
' each call and forwards to the held object. Dispose unhooks the handler, disposes the control and
' drops the reference, so a later Init can create a fresh instance.
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Archiv.bnNETArchivSrv

Namespace Archiv.bnNETArchiv
    ''' <summary>
    ''' Connector to ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt, which is loaded from bnNETArchiv.dll
    ''' in the bin path at run time. Properties, methods and one event are forwarded to it through
    ''' reflection. Either an Init overload must create the instance or the second constructor must
    ''' supply one; until then every property throws. This class itself does not derive from
    ''' Control.
    ''' </summary>
    Public Class ucAnzeigeExt
        Implements IDisposable
        ''' <summary>
        ''' Holds the control that every member forwards to; it is Nothing until initObject or the
        ''' wrapping constructor sets it, and DisposeUcAnzeigeExt clears it again. Because the field
        ''' is public it can be replaced from outside, but an object assigned that way is not
        ''' subscribed to ArchivEintraegeVorhanden by this class.
        ''' </summary>
        Public oUcAnzeigeExt As Object

        ''' <summary>
        ''' Shared, so once a load succeeds the assembly is loaded only once for all connector
        ''' instances in the application domain; a failed load leaves it Nothing and the next access
        ''' tries again.
        ''' </summary>
        Private Shared _assmUcAnzeigeExt As System.Reflection.Assembly
        ''' <summary>
        ''' Builds the path by plain concatenation, so getBinPath has to end with a directory
        ''' separator for the file name to land inside the bin folder. On any load error the
        ''' exception is logged and Nothing is returned. Callers that dereference the result then
        ''' fail with a NullReferenceException, which their own Catch blocks log.
        ''' </summary>
        Private ReadOnly Property assmUcAnzeigeExt() As System.Reflection.Assembly
            Get
                Try
                    If _assmUcAnzeigeExt Is Nothing Then
                        Dim strAssmName As String = clsConnectorBasis.getBinPath & "bnNETArchiv.dll"
                        ' LoadFrom throws FileNotFoundException when the file is missing and
                        ' BadImageFormatException when it is not a valid assembly; both end up in
                        ' the Catch below.
                        _assmUcAnzeigeExt = System.Reflection.Assembly.LoadFrom(strAssmName)
                    End If
                    Return _assmUcAnzeigeExt
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly UcAnzeigeExt im Connector")
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Per-instance cache of the control's Type; unlike the assembly, each new connector looks
        ''' it up again once.
        ''' </summary>
        Private _oTypeUcAnzeigeExt As Type
        ''' <summary>
        ''' Assembly.GetType returns Nothing instead of throwing when the full name is not found, so
        ''' the field stays Nothing and the lookup is repeated on the next access. If the assembly
        ''' could not be loaded, the call on Nothing throws, is logged here and Nothing is returned.
        ''' Every property and method that then uses this value fails with a NullReferenceException.
        ''' </summary>
        Private ReadOnly Property oTypeUcAnzeigeExt() As Type
            Get
                Try
                    If _oTypeUcAnzeigeExt Is Nothing Then
                        _oTypeUcAnzeigeExt = assmUcAnzeigeExt.GetType("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt")
                    End If
                    Return _oTypeUcAnzeigeExt
                Catch ex As Exception
                    clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector")
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' mAppPath, mLoginInfo and mEigeneGrdDaten receive the three setup values each time
        ''' InitErrorLog runs, so they always reflect the most recent Init call.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String

#Region "Properties"

        ''' <summary>
        ''' Looks up the target property by name with GetProperty on every access; nothing is
        ''' cached. Unlike the forwarding methods further down, no property accessor has a Try
        ''' block. The guard exception, a NullReferenceException when the lookup finds nothing, and
        ''' a TargetInvocationException wrapping anything the target throws all reach the caller.
        ''' </summary>
        Public Shadows Property AnzahlEintraege() As Long

            Get
                ' Guards against use before Init or after Dispose. The message is the same in
                ' every accessor, so only the stack trace tells which property was hit.
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AnzahlEintraege")
                ' GetValue returns Object, and the late conversion to Long turns a boxed Integer
                ' 42 from the target into 42L and a Nothing result into 0.
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Long)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AnzahlEintraege")
                ' Value is boxed as Long. Reflection's default binder widens primitive types but
                ' does not narrow them, so SetValue throws ArgumentException if the target
                ' property is declared with a narrower type such as Integer.
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. The implicit Object-to-Boolean conversion in the getter turns a Nothing
        ''' result into False, and VB's runtime conversion would also accept a boxed string such as
        ''' "True".
        ''' </summary>
        Public Shadows Property AutoSize() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoSize")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoSize")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Enum forward without an explicit cast. The getter converts through the enum's underlying
        ''' integer, so it accepts the boxed enum and a boxed Integer alike, and a Nothing result
        ''' becomes the zero value.
        ''' </summary>
        Public Shadows Property AutoSizeMode() As System.Windows.Forms.AutoSizeMode

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoSizeMode")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.AutoSizeMode)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoSizeMode")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' The setter hands the boxed AutoValidate value to SetValue unchanged, so the target
        ''' property has to be declared with a type that can take that boxed enum.
        ''' </summary>
        Public Shadows Property AutoValidate() As System.Windows.Forms.AutoValidate

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoValidate")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.AutoValidate)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoValidate")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' The target member is chosen only by the string literal passed to GetProperty. Renaming
        ''' this connector property does not change which target property is used; changing the
        ''' literal does.
        ''' </summary>
        Public Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BorderStyle")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.BorderStyle)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BorderStyle")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' String forward. Nothing from the target stays Nothing, and a non-String result would be
        ''' turned into its text form by the implicit conversion, so a boxed 5 becomes "5".
        ''' </summary>
        Public Shadows Property Text() As String

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Text")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As String)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Text")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' The explicit CType unboxes the SizeF structure, and a returned value of any other type
        ''' throws InvalidCastException in the caller.
        ''' </summary>
        Public Shadows Property AutoScaleDimensions() As System.Drawing.SizeF

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScaleDimensions")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.SizeF)
            End Get
            Set(ByVal Value As System.Drawing.SizeF)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScaleDimensions")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' The enum is read through its underlying integer without a range check. A number outside
        ''' the defined members would arrive as an unnamed AutoScaleMode value rather than causing
        ''' an error here.
        ''' </summary>
        Public Shadows Property AutoScaleMode() As System.Windows.Forms.AutoScaleMode

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScaleMode")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.AutoScaleMode)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScaleMode")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Reference-type forward. The getter's implicit cast throws InvalidCastException if the
        ''' target returns an object of another type, and passes Nothing through unchanged.
        ''' </summary>
        Public Shadows Property BindingContext() As System.Windows.Forms.BindingContext

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BindingContext")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.BindingContext)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BindingContext")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' The setter passes the given Control object straight to the target, and Nothing is passed
        ''' as Nothing. Any handling of a control the target does not contain is left to the target.
        ''' </summary>
        Public Shadows Property ActiveControl() As System.Windows.Forms.Control

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ActiveControl")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.Control)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ActiveControl")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' SizeF forward handled like AutoScaleDimensions: the structure is boxed on set and
        ''' unboxed with CType on get, each time through a fresh property lookup.
        ''' </summary>
        Public Shadows Property CurrentAutoScaleDimensions() As System.Drawing.SizeF

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CurrentAutoScaleDimensions")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.SizeF)
            End Get
            Set(ByVal Value As System.Drawing.SizeF)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CurrentAutoScaleDimensions")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Form forward. A Nothing result from the target is returned as Nothing rather than
        ''' raising an error in the connector.
        ''' </summary>
        Public Shadows Property ParentForm() As System.Windows.Forms.Form

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ParentForm")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.Form)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ParentForm")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. Each assignment performs its own GetProperty and SetValue, so setting
        ''' several layout properties in a row costs one reflection lookup per assignment.
        ''' </summary>
        Public Shadows Property AutoScroll() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScroll")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScroll")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Size is a structure, so the getter hands back a copy unboxed by CType. Changing that
        ''' copy's Width afterwards does not reach the target until it is assigned back through this
        ''' setter.
        ''' </summary>
        Public Shadows Property AutoScrollMargin() As System.Drawing.Size

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScrollMargin")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Size)
            End Get
            Set(ByVal Value As System.Drawing.Size)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScrollMargin")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Point forward. Reading the position, offsetting it by (10, 0) and writing it back takes
        ''' two separate reflection calls, one GetValue and one SetValue.
        ''' </summary>
        Public Shadows Property AutoScrollPosition() As System.Drawing.Point

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScrollPosition")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Point)
            End Get
            Set(ByVal Value As System.Drawing.Point)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScrollPosition")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Size forward looked up by the string "AutoScrollMinSize". A Size of (0, 0) is passed
        ''' like any other value, with no special handling in the connector.
        ''' </summary>
        Public Shadows Property AutoScrollMinSize() As System.Drawing.Size

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScrollMinSize")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Size)
            End Get
            Set(ByVal Value As System.Drawing.Size)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScrollMinSize")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' GetProperty without binding flags finds only public properties, instance or static, so
        ''' the target must expose DisplayRectangle publicly for this forward to work.
        ''' </summary>
        Public Shadows Property DisplayRectangle() As System.Drawing.Rectangle

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("DisplayRectangle")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Rectangle)
            End Get
            Set(ByVal Value As System.Drawing.Rectangle)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("DisplayRectangle")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Returns the HScrollProperties object that the target hands out. The connector keeps
        ''' nothing of it, so changes made through the returned object act on whatever the target
        ''' gave back.
        ''' </summary>
        Public Shadows Property HorizontalScroll() As System.Windows.Forms.HScrollProperties

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("HorizontalScroll")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.HScrollProperties)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("HorizontalScroll")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' VScrollProperties counterpart of HorizontalScroll, resolved by its own name lookup on
        ''' every access.
        ''' </summary>
        Public Shadows Property VerticalScroll() As System.Windows.Forms.VScrollProperties

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("VerticalScroll")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.VScrollProperties)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("VerticalScroll")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Nested-type forward for ScrollableControl.DockPaddingEdges. The implicit cast from
        ''' Object requires the target to return this type or a subclass of it.
        ''' </summary>
        Public Shadows Property DockPadding() As System.Windows.Forms.ScrollableControl.DockPaddingEdges

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("DockPadding")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.ScrollableControl.DockPaddingEdges)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("DockPadding")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' GetProperty matches names case-sensitively when no IgnoreCase flag is given, so this
        ''' long literal must keep its exact spelling to find the target property.
        ''' </summary>
        Public Shadows Property AccessibleDefaultActionDescription() As String

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AccessibleDefaultActionDescription")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As String)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AccessibleDefaultActionDescription")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' String forward. The value goes to SetValue exactly as given; the connector does no
        ''' trimming, length check or null check.
        ''' </summary>
        Public Shadows Property AccessibleDescription() As String

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AccessibleDescription")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As String)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AccessibleDescription")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' If the target lacks a public property of this name, oPI is Nothing and the getter fails
        ''' with NullReferenceException rather than with the guard's message.
        ''' </summary>
        Public Shadows Property AccessibleName() As String

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AccessibleName")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As String)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AccessibleName")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Enum forward through the underlying integer conversion, so a boxed Integer from the
        ''' target would be accepted as well as the AccessibleRole value itself.
        ''' </summary>
        Public Shadows Property AccessibleRole() As System.Windows.Forms.AccessibleRole

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AccessibleRole")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.AccessibleRole)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AccessibleRole")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. Setting True only changes the target's property; the connector
        ''' registers no drag events of its own.
        ''' </summary>
        Public Shadows Property AllowDrop() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AllowDrop")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AllowDrop")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' AnchorStyles is a flags enum, and combined values pass through boxing and the
        ''' integer-based conversion intact. For example, Top Or Left (1 Or 4) is sent as 5 and
        ''' comes back as 5.
        ''' </summary>
        Public Shadows Property Anchor() As System.Windows.Forms.AnchorStyles

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Anchor")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.AnchorStyles)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Anchor")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Point forward. The Point returned by the getter is a detached value unboxed by CType,
        ''' not a live view of the target's offset.
        ''' </summary>
        Public Shadows Property AutoScrollOffset() As System.Drawing.Point

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScrollOffset")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Point)
            End Get
            Set(ByVal Value As System.Drawing.Point)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("AutoScrollOffset")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' LayoutEngine forward. The getter's implicit cast fails with InvalidCastException if the
        ''' target returns anything other than a System.Windows.Forms.Layout.LayoutEngine.
        ''' </summary>
        Public Shadows Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("LayoutEngine")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.Layout.LayoutEngine)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("LayoutEngine")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Color is a structure, so Color.FromArgb(255, 0, 0) set here is boxed once for SetValue.
        ''' A later get unboxes a new copy of whatever the target then holds.
        ''' </summary>
        Public Shadows Property BackColor() As System.Drawing.Color

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BackColor")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Color)
            End Get
            Set(ByVal Value As System.Drawing.Color)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BackColor")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' The same Image instance is handed to the target, so disposing it afterwards on the
        ''' caller's side affects the object the target was given.
        ''' </summary>
        Public Shadows Property BackgroundImage() As System.Drawing.Image

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BackgroundImage")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Drawing.Image)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BackgroundImage")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Enum forward. A Nothing result from the target converts to the zero value of
        ''' ImageLayout.
        ''' </summary>
        Public Shadows Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BackgroundImageLayout")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.ImageLayout)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("BackgroundImageLayout")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Integer forward. The getter's conversion narrows any boxed numeric value, and a boxed
        ''' Long outside the Integer range would throw OverflowException.
        ''' </summary>
        Public Shadows Property Bottom() As Integer

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Bottom")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Integer)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Bottom")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' A Rectangle such as (10, 20, 300, 200) is boxed and passed in one SetValue call, so
        ''' position and size reach the target together.
        ''' </summary>
        Public Shadows Property Bounds() As System.Drawing.Rectangle

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Bounds")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Rectangle)
            End Get
            Set(ByVal Value As System.Drawing.Rectangle)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Bounds")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Every property here has a setter. SetValue throws ArgumentException when the target
        ''' property has no set accessor, and since there is no Try, that exception reaches the
        ''' caller.
        ''' </summary>
        Public Shadows Property CanFocus() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CanFocus")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CanFocus")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Any exception thrown by the target's getter arrives wrapped in
        ''' TargetInvocationException, with the original in InnerException.
        ''' </summary>
        Public Shadows Property CanSelect() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CanSelect")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CanSelect")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. The connector makes no check of the calling thread before relaying the
        ''' value to the target.
        ''' </summary>
        Public Shadows Property Capture() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Capture")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Capture")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. The connector neither validates nor reacts to the value; it only relays
        ''' it.
        ''' </summary>
        Public Shadows Property CausesValidation() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CausesValidation")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CausesValidation")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Rectangle forward via CType. The returned Rectangle is a copy taken at the moment of the
        ''' call.
        ''' </summary>
        Public Shadows Property ClientRectangle() As System.Drawing.Rectangle

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ClientRectangle")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Rectangle)
            End Get
            Set(ByVal Value As System.Drawing.Rectangle)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ClientRectangle")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Size forward. A value such as New Size(400, 300) is relayed as one boxed Size.
        ''' </summary>
        Public Shadows Property ClientSize() As System.Drawing.Size

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ClientSize")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Size)
            End Get
            Set(ByVal Value As System.Drawing.Size)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ClientSize")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' String forward looked up under the name CompanyName. A Nothing result from the target is
        ''' returned as Nothing.
        ''' </summary>
        Public Shadows Property CompanyName() As String

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CompanyName")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As String)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("CompanyName")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. Through the Nothing-to-False conversion, a missing value from the
        ''' target reads as False.
        ''' </summary>
        Public Shadows Property ContainsFocus() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ContainsFocus")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ContainsFocus")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' ContextMenu forward. Passing Nothing to the setter sends Nothing to the target's
        ''' property.
        ''' </summary>
        Public Shadows Property ContextMenu() As System.Windows.Forms.ContextMenu

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ContextMenu")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.ContextMenu)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ContextMenu")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' ContextMenuStrip forward. The object passed in is handed over as the same reference, and
        ''' the getter casts the result back to ContextMenuStrip at run time.
        ''' </summary>
        Public Shadows Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ContextMenuStrip")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ContextMenuStrip")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Returns the collection object the target gives back, and the connector keeps none of its
        ''' own. Controls added through it therefore go to that returned collection.
        ''' </summary>
        Public Shadows Property Controls() As System.Windows.Forms.Control.ControlCollection

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Controls")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.Control.ControlCollection)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Controls")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. Like every accessor here it first requires a held object, so it cannot
        ''' report anything before Init has created one.
        ''' </summary>
        Public Shadows Property Created() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Created")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Created")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Cursor forward. This is the target's own cursor property, separate from the
        ''' Cursor.Current changes made by the forwarding methods below.
        ''' </summary>
        Public Shadows Property Cursor() As System.Windows.Forms.Cursor

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Cursor")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.Cursor)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Cursor")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' ControlBindingsCollection forward. Bindings added to the returned collection belong to
        ''' whatever object the target returned.
        ''' </summary>
        Public Shadows Property DataBindings() As System.Windows.Forms.ControlBindingsCollection

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("DataBindings")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.ControlBindingsCollection)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("DataBindings")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Answered by the held object, so it can be read only while oUcAnzeigeExt is set. Once the
        ''' connector's Dispose has cleared the field, reading it throws the guard exception instead
        ''' of returning True.
        ''' </summary>
        Public Shadows Property IsDisposed() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("IsDisposed")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("IsDisposed")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Reads the target's flag through reflection. Like IsDisposed, it needs a held object and
        ''' cannot be asked after DisposeUcAnzeigeExt has run.
        ''' </summary>
        Public Shadows Property Disposing() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Disposing")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Disposing")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' DockStyle forward through the enum's integer conversion. A value set here is passed
        ''' boxed as DockStyle.
        ''' </summary>
        Public Shadows Property Dock() As System.Windows.Forms.DockStyle

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Dock")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.DockStyle)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Dock")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. A Nothing result from the target reads as False.
        ''' </summary>
        Public Shadows Property Enabled() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Enabled")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Enabled")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. Each read costs one GetProperty and one GetValue on the held object.
        ''' </summary>
        Public Shadows Property Focused() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Focused")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Focused")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' The Font object is passed by reference on set, so the caller and the target share that
        ''' instance afterwards.
        ''' </summary>
        Public Shadows Property Font() As System.Drawing.Font

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Font")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Drawing.Font)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Font")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Color forward with CType unboxing, handled in the same way as BackColor.
        ''' </summary>
        Public Shadows Property ForeColor() As System.Drawing.Color

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ForeColor")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Color)
            End Get
            Set(ByVal Value As System.Drawing.Color)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ForeColor")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' IntPtr forward with CType unboxing. Reading it runs the target's own getter on the
        ''' calling thread, with whatever that getter does.
        ''' </summary>
        Public Shadows Property Handle() As IntPtr

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Handle")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), IntPtr)
            End Get
            Set(ByVal Value As IntPtr)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Handle")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. It reports what the target's own property returns; the connector adds
        ''' no counting of its own.
        ''' </summary>
        Public Shadows Property HasChildren() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("HasChildren")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("HasChildren")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Integer forward. A value such as 300 is boxed as Integer for SetValue; the getter
        ''' converts back from any numeric result.
        ''' </summary>
        Public Shadows Property Height() As Integer

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Height")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Integer)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Height")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. It reports the target's state, not whether the connector itself has an
        ''' instance; that case throws the guard exception instead.
        ''' </summary>
        Public Shadows Property IsHandleCreated() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("IsHandleCreated")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("IsHandleCreated")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Reports the target's answer. None of the connector's members switch threads, so a caller
        ''' that gets True has to marshal its calls itself.
        ''' </summary>
        Public Shadows Property InvokeRequired() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("InvokeRequired")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("InvokeRequired")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward, relayed by the same name-based lookup as the other Control members.
        ''' </summary>
        Public Shadows Property IsAccessible() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("IsAccessible")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("IsAccessible")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. A Nothing result from the target converts to False.
        ''' </summary>
        Public Shadows Property IsMirrored() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("IsMirrored")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("IsMirrored")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Integer forward. Assigning Left and then Top costs two separate reflection calls,
        ''' whereas Location sets both in one.
        ''' </summary>
        Public Shadows Property Left() As Integer

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Left")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Integer)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Left")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Point forward. A value such as New Point(10, 20) is boxed once and sent in a single
        ''' SetValue call.
        ''' </summary>
        Public Shadows Property Location() As System.Drawing.Point

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Location")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Point)
            End Get
            Set(ByVal Value As System.Drawing.Point)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Location")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Padding is a structure, so CType unboxes a copy. Changing that copy's edges does not
        ''' reach the target without assigning it back.
        ''' </summary>
        Public Shadows Property Margin() As System.Windows.Forms.Padding

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Margin")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Windows.Forms.Padding)
            End Get
            Set(ByVal Value As System.Windows.Forms.Padding)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Margin")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Size forward. Unlike the target's own property code, the connector applies no check
        ''' between this value and MinimumSize.
        ''' </summary>
        Public Shadows Property MaximumSize() As System.Drawing.Size

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("MaximumSize")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Size)
            End Get
            Set(ByVal Value As System.Drawing.Size)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("MaximumSize")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Size forward, mirror of MaximumSize, with no checks in the connector.
        ''' </summary>
        Public Shadows Property MinimumSize() As System.Drawing.Size

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("MinimumSize")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Size)
            End Get
            Set(ByVal Value As System.Drawing.Size)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("MinimumSize")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' String forward. Like all accessors it requires a held object, so the wrapped control's
        ''' name cannot be read before Init.
        ''' </summary>
        Public Shadows Property Name() As String

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Name")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As String)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Name")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' The connector is a plain class and cannot itself be added to a Controls collection. A
        ''' container has to be set through this property, or the object reached through
        ''' oUcAnzeigeExt.
        ''' </summary>
        Public Shadows Property Parent() As System.Windows.Forms.Control

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Parent")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.Control)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Parent")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' String forward looked up under the name ProductName. A Nothing result is returned as
        ''' Nothing.
        ''' </summary>
        Public Shadows Property ProductName() As String

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ProductName")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As String)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ProductName")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' String forward. The text comes from the target's own property, not from this connector's
        ''' assembly.
        ''' </summary>
        Public Shadows Property ProductVersion() As String

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ProductVersion")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As String)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ProductVersion")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. A Nothing result converts to False.
        ''' </summary>
        Public Shadows Property RecreatingHandle() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("RecreatingHandle")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("RecreatingHandle")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Region forward. The Region object is handed over by reference, so the caller and the
        ''' target share it.
        ''' </summary>
        Public Shadows Property Region() As System.Drawing.Region

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Region")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Drawing.Region)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Region")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Integer forward. The getter narrows any boxed numeric result, with OverflowException for
        ''' a value outside the Integer range.
        ''' </summary>
        Public Shadows Property Right() As Integer

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Right")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Integer)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Right")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' RightToLeft forward through the enum's underlying integer. A Nothing result becomes the
        ''' zero value.
        ''' </summary>
        Public Shadows Property RightToLeft() As System.Windows.Forms.RightToLeft

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("RightToLeft")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.RightToLeft)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("RightToLeft")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Interface-typed forward. The implicit cast from Object throws InvalidCastException at
        ''' run time if the returned object does not implement ISite.
        ''' </summary>
        Public Shadows Property Site() As System.ComponentModel.ISite

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Site")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.ComponentModel.ISite)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Site")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Size forward. Setting New Size(400, 300) sends both dimensions in one boxed value, where
        ''' Width and Height would take two calls.
        ''' </summary>
        Public Shadows Property Size() As System.Drawing.Size

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Size")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Size)
            End Get
            Set(ByVal Value As System.Drawing.Size)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Size")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Integer forward. The connector does not compare the value with the tab order of sibling
        ''' controls.
        ''' </summary>
        Public Shadows Property TabIndex() As Integer

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("TabIndex")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Integer)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("TabIndex")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. The value is relayed as a boxed Boolean.
        ''' </summary>
        Public Shadows Property TabStop() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("TabStop")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("TabStop")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Object forward with no conversion at all. Whatever the target stores, including Nothing,
        ''' is returned unchanged, and any value can be set.
        ''' </summary>
        Public Shadows Property Tag() As Object

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Tag")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Object)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Tag")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Integer forward. Paired with Left, it gives the position in two calls; Location gives it
        ''' in one.
        ''' </summary>
        Public Shadows Property Top() As Integer

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Top")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Integer)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Top")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Control forward. The getter's cast passes Nothing through and rejects non-Control
        ''' results with InvalidCastException.
        ''' </summary>
        Public Shadows Property TopLevelControl() As System.Windows.Forms.Control

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("TopLevelControl")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.Control)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("TopLevelControl")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Relays the target's own wait-cursor flag. This is unrelated to the Cursor.Current
        ''' changes made by the forwarding methods, which set and reset the current cursor for the
        ''' whole application.
        ''' </summary>
        Public Shadows Property UseWaitCursor() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("UseWaitCursor")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("UseWaitCursor")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Boolean forward. Setting it changes only the target; the connector has no visual state
        ''' of its own.
        ''' </summary>
        Public Shadows Property Visible() As Boolean

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Visible")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Visible")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Integer forward. A value such as 400 is boxed as Integer for SetValue.
        ''' </summary>
        Public Shadows Property Width() As Integer

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Width")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As Integer)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Width")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Interface-typed forward. The cast fails at run time if the returned object does not
        ''' implement IWindowTarget.
        ''' </summary>
        Public Shadows Property WindowTarget() As System.Windows.Forms.IWindowTarget

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("WindowTarget")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.IWindowTarget)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("WindowTarget")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Size forward with CType unboxing. The value reflects the target's answer at the moment
        ''' of the read.
        ''' </summary>
        Public Shadows Property PreferredSize() As System.Drawing.Size

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("PreferredSize")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Drawing.Size)
            End Get
            Set(ByVal Value As System.Drawing.Size)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("PreferredSize")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Padding forward, unboxed as a copy like Margin.
        ''' </summary>
        Public Shadows Property Padding() As System.Windows.Forms.Padding

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Padding")
                Return CType(oPI.GetValue(oUcAnzeigeExt, Nothing), System.Windows.Forms.Padding)
            End Get
            Set(ByVal Value As System.Windows.Forms.Padding)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Padding")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' ImeMode forward through the enum's integer conversion. A Nothing result becomes the zero
        ''' value.
        ''' </summary>
        Public Shadows Property ImeMode() As System.Windows.Forms.ImeMode

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ImeMode")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.Windows.Forms.ImeMode)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("ImeMode")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property
        ''' <summary>
        ''' Interface-typed forward. The implicit cast from Object requires the result to implement
        ''' IContainer or be Nothing.
        ''' </summary>
        Public Shadows Property Container() As System.ComponentModel.IContainer

            Get
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Container")
                Return oPI.GetValue(oUcAnzeigeExt, Nothing)
            End Get
            Set(ByVal Value As System.ComponentModel.IContainer)
                If IsNothing(oUcAnzeigeExt) Then Throw New Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oPI As Reflection.PropertyInfo = oTypeUcAnzeigeExt.GetProperty("Container")
                oPI.SetValue(oUcAnzeigeExt, Value, Nothing)
            End Set
        End Property

#End Region

#Region "Public Members"
        ''' <summary>
        ''' Raised only from _ArchivEintraegeVorhanden, which initObject binds to the target's event
        ''' of the same name. sBezugsNr is passed on unchanged.
        ''' </summary>
        Public Event ArchivEintraegeVorhanden(ByVal sBezugsNr As String)

        ''' <summary>
        ''' Leaves oUcAnzeigeExt empty. The forwarding methods below then log and return instead of
        ''' throwing, and BackgroundWorkerBusy returns False.
        ''' </summary>
        Public Sub New()
            oUcAnzeigeExt = Nothing
        End Sub

        ''' <summary>
        ''' Wraps an object that already exists instead of creating one. The enumDummy argument only
        ''' tells this overload apart from the parameterless one and is never read. An object passed
        ''' in here is subscribed to ArchivEintraegeVorhanden here, as initObject returns early for it.
        ''' </summary>
        Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
            oUcAnzeigeExt = Nothing
            Try
                oUcAnzeigeExt = oObject
                ' Reading the property loads the assembly and caches the type before the object is
                ' hooked up.
                Dim oType As Type = Me.oTypeUcAnzeigeExt
                ' A Nothing object leaves the connector as empty as the parameterless constructor
                ' does, and a later Init then creates its own instance.
                If Not IsNothing(oUcAnzeigeExt) Then clsConnectorBasis.EreignisseVerbinden(oUcAnzeigeExt, Me.oTypeUcAnzeigeExt, Me, "ArchivEintraegeVorhanden")
            Catch ex As Exception
                ' Failures are only logged and the constructor still completes. oUcAnzeigeExt may
                ' then already be set while its event is not connected.
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.")
            End Try
        End Sub

        ''' <summary>
        ''' Passes oInit only to the target's Init(clsBnNETInit). The error-log setup and instance
        ''' creation instead read AppPath, LoginInfo and EigeneGrundDaten through the type name,
        ''' that is, from shared members of clsBnNETInit and not from oInit. Returns the target's
        ''' own result, or False after logging when setup fails or any step throws.
        ''' </summary>
        Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Try
                ' Shows the wait cursor for the whole call. The Finally sets Default, not whatever
                ' cursor was showing before the call.
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")

                ' The instance is created only on the first successful call. Later Init calls
                ' reuse it and go straight on to the target's Init.
                If Not Me.initUcAnzeigeExt(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                    Return False
                End If

                ' Dim oParamtypes(0) makes a one-element array, so GetMethod looks for a public
                ' Init whose single parameter type matches clsBnNETInit among the target's
                ' overloads.
                Dim oParamtypes(0) As Type
                oParamtypes.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("Init", oParamtypes)
                ' Sized from the found method's parameter count, here one, so only index 0. If
                ' GetMethod returned Nothing, this line throws NullReferenceException, which the
                ' Catch turns into False.
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                oParam(0) = oInit
                ' Invoke wraps exceptions thrown inside the target's Init in
                ' TargetInvocationException; they are logged and also become False.
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)
                ' DirectCast only unboxes a Boolean. Any other return type throws
                ' InvalidCastException and likewise yields False.
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
                Return False
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Same flow as the single-argument overload, but sParam is forwarded by reference so the
        ''' target can change it. If any exception occurs, sParam keeps the value the caller passed
        ''' in.
        ''' </summary>
        Public Function Init(ByVal oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")

                If Not Me.initUcAnzeigeExt(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                    Return False
                End If
                Dim oParamtypes(1) As Type
                oParamtypes.SetValue(GetType(ALVEDOR.Common.bnNETBasis.clsBnNETInit), 0)
                ' MakeByRefType gives String&, the reflection form of a ByRef String. Without it,
                ' GetMethod would match only an overload with a ByVal String parameter.
                oParamtypes.SetValue(GetType(String).MakeByRefType, 1)
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("Init", oParamtypes)
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                oParam(0) = oInit
                oParam(1) = sParam
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)
                ' Invoke writes ByRef results back into the argument array, so the new value must
                ' be read from oParam(1) after the call. For example, "a" passed in and set to "b"
                ' by the target leaves oParam(1) and thus sParam as "b".
                sParam = oParam(1)
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
                Return False
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Takes the three setup values directly and uses them twice: for the local error-log setup
        ''' and instance creation, and then in the same order for the target's Init(String, String,
        ''' Boolean).
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Boolean Init(System.String, System.String, Boolean)")

                If Not Me.initUcAnzeigeExt(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                    Return False
                End If
                ' Three slots, indices 0 to 2, in the order app path, login info, flag. This order
                ' has to match the target's parameter list, or GetMethod finds nothing.
                Dim oParamtypes(2) As Type
                oParamtypes.SetValue(GetType(String), 0)
                oParamtypes.SetValue(GetType(String), 1)
                oParamtypes.SetValue(GetType(Boolean), 2)
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("Init", oParamtypes)
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                oParam(0) = sAppPath
                oParam(1) = sLoginInfo
                ' The Boolean is boxed into the Object array, and Invoke unboxes it for the
                ' target's parameter.
                oParam(2) = bEigeneGrundDaten
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
                Return False
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Initialisierung des UcAnzeigeExts
        ''' </summary>
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            ' Four-argument form: the three setup values plus sParam by reference at index 3,
            ' copied back after Invoke just as in the clsBnNETInit overload with sParam.
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")

                If Not Me.initUcAnzeigeExt(sAppPath, sLoginInfo, bEigeneGrundDaten) Then
                    Return False
                End If
                Dim oParamtypes(3) As Type
                oParamtypes.SetValue(GetType(String), 0)
                oParamtypes.SetValue(GetType(String), 1)
                oParamtypes.SetValue(GetType(Boolean), 2)
                ' Index 3 must be String& for the target's ByRef parameter to be matched.
                oParamtypes.SetValue(GetType(String).MakeByRefType, 3)
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("Init", oParamtypes)
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                oParam(0) = sAppPath
                oParam(1) = sLoginInfo
                oParam(2) = bEigeneGrundDaten
                oParam(3) = sParam
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)
                ' Read back only after Invoke returns. An exception before this line leaves the
                ' caller's sParam unchanged.
                sParam = oParam(3)
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
                Return False
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Calls the target's parameterless Dispose through reflection. Errors, including a missing
        ''' object, are only logged, so DisposeUcAnzeigeExt still clears the reference when this
        ''' call fails. Called directly, it leaves the connector holding the disposed object, which
        ''' a later Init would reuse instead of creating a new one.
        ''' </summary>
        Public Sub _Dispose()
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Void Dispose()")

                If IsNothing(oUcAnzeigeExt) Then Throw New System.Exception("Object UcAnzeigeExt Connector is nothing.")
                ' Dim oParamtypes(-1) yields an empty Type array, so GetMethod selects the public
                ' Dispose that takes no arguments.
                Dim oParamtypes(-1) As Type
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("Dispose", oParamtypes)
                ' GetParameters.Length is 0 here, so oParam becomes an empty argument array, as
                ' Invoke expects for a parameterless method.
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Sends a display filter and defaults for new entries to the target's SetFilter. The
        ''' parameter types are fixed in oParamtypes, so Nothing may be passed for either argument
        ''' without changing which overload is found. Failures are logged and not reported to the
        ''' caller.
        ''' </summary>
        Public Sub SetFilter(ByVal objInitAnzeigefilter As ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal objInitNeuanlageDefault As ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Void SetFilter(ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)")

                If IsNothing(oUcAnzeigeExt) Then Throw New System.Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oParamtypes(1) As Type
                oParamtypes.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter), 0)
                oParamtypes.SetValue(GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault), 1)
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("SetFilter", oParamtypes)
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                oParam(0) = objInitAnzeigefilter
                oParam(1) = objInitNeuanlageDefault
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Parameterless forward. Like the other void forwarders, it logs and swallows every
        ''' exception, so the caller gets no sign of failure, including when no instance exists yet.
        ''' </summary>
        Public Sub AktualisiereAnzeige()
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Void AktualisiereAnzeige()")

                ' This throw is caught a few lines below, unlike the identical guard in the
                ' properties, which escapes to the caller.
                If IsNothing(oUcAnzeigeExt) Then Throw New System.Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oParamtypes(-1) As Type
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("AktualisiereAnzeige", oParamtypes)
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Parameterless forward to the target's LeereAnzeige. The wait cursor is shown even around
        ''' this short call and reset to Default afterwards.
        ''' </summary>
        Public Sub LeereAnzeige()
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Void LeereAnzeige()")

                If IsNothing(oUcAnzeigeExt) Then Throw New System.Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oParamtypes(-1) As Type
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("LeereAnzeige", oParamtypes)
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Asks the target whether its background work is running. False is returned both for a
        ''' genuine False and for any failure, including a missing instance. A caller polling this
        ''' in a loop therefore also stops waiting when the connector is not initialised.
        ''' </summary>
        Public Function BackgroundWorkerBusy() As Boolean
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Boolean BackgroundWorkerBusy()")

                If IsNothing(oUcAnzeigeExt) Then Throw New System.Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oParamtypes(-1) As Type
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("BackgroundWorkerBusy", oParamtypes)
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)
                ' DirectCast requires the target to return a boxed Boolean. Anything else ends in
                ' the Catch and is reported as False.
                Return DirectCast(oReturn, Boolean)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
                Return False
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Function

        ''' <summary>
        ''' Returns as soon as the target's method returns. BackgroundWorkerBusy is the only status
        ''' the connector offers for checking whether the work has stopped.
        ''' </summary>
        Public Sub CancelBackgroundworkerAsync()
            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "Void CancelBackgroundworkerAsync()")

                If IsNothing(oUcAnzeigeExt) Then Throw New System.Exception("Object UcAnzeigeExt Connector is nothing.")
                Dim oParamtypes(-1) As Type
                Dim oMI As System.Reflection.MethodInfo = oTypeUcAnzeigeExt.GetMethod("CancelBackgroundworkerAsync", oParamtypes)
                Dim oParam(oMI.GetParameters.Length - 1) As Object
                Dim oReturn As Object = oMI.Invoke(oUcAnzeigeExt, oParam)

            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler im UcAnzeigeExt Connector")
            Finally
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Bound by name through Delegate.CreateDelegate in both initObject and
        ''' DisposeUcAnzeigeExt. Renaming it or changing its single String parameter breaks both at
        ''' run time, and initObject would then log and leave no instance.
        ''' </summary>
        Private Sub _ArchivEintraegeVorhanden(ByVal sBezugsNr As String)
            RaiseEvent ArchivEintraegeVorhanden(sBezugsNr)
            ' Runs only after every subscriber has returned, since RaiseEvent calls them
            ' synchronously. If a subscriber throws, this log call is skipped and the exception
            ' goes back to the target's raising code.
            clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", "ArchivEintraegeVorhandenEventHandler ArchivEintraegeVorhanden")
        End Sub

#End Region

#Region "InitUcAnzeigeExt/DisposeUcAnzeigeExt"
        ''' <summary>
        ''' IDisposable entry point. A second call finds oUcAnzeigeExt Nothing and does nothing.
        ''' Errors are logged and not rethrown, so the end of a Using block never sees an exception
        ''' from here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                DisposeUcAnzeigeExt()
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose")
            End Try
        End Sub

        ''' <summary>
        ''' Stores the three setup values and initialises the shared error log with them, before
        ''' initUcAnzeigeExt creates any instance. It returns True whenever it completes. An
        ''' exception from clsBnNETErrorLog.Init propagates to initUcAnzeigeExt, whose Catch handles
        ''' it.
        ''' </summary>
        Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
            Return True
        End Function

        ''' <summary>
        ''' Common preparation step for all four Init overloads: error log first, then the instance.
        ''' The cursor in effect on entry is saved and restored in Finally. Inside an Init call that
        ''' cursor is already the wait cursor, so it stays until Init's own Finally sets Default.
        ''' </summary>
        Private Function initUcAnzeigeExt(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            Dim oTmpCursor As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Try
                If InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
                    ' Passing Nothing as the constructor arguments makes initObject take the
                    ' parameterless CreateInstance path.
                    Return initObject(Nothing)
                Else
                    Return False
                End If
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initUcAnzeigeExt.")
                Return False
            Finally
                ' Puts back exactly the cursor saved on entry, unlike the forwarding methods,
                ' which reset to Default.
                Windows.Forms.Cursor.Current = oTmpCursor
            End Try
        End Function

        ''' <summary>
        ''' Creates the control in the loaded assembly and hooks its event. On any failure it
        ''' returns False and leaves oUcAnzeigeExt Nothing.
        ''' </summary>
        Private Function initObject(Optional ByVal oTypeArraySubClass() As System.Object = Nothing) As Boolean
            ' This returns early when an object is already held. Repeated Init calls therefore
            ' reuse the same instance and never subscribe the event handler twice. An object handed
            ' in through the wrapping constructor is subscribed there.
            If Not IsNothing(oUcAnzeigeExt) Then Return True
            Try
                ' Without an argument array, the type's public parameterless constructor is used.
                ' Assembly.CreateInstance returns Nothing rather than throwing when the type name
                ' is not found; the GetEvent call below then fails on a Nothing type and lands in
                ' the Catch.
                If oTypeArraySubClass Is Nothing Then
                    oUcAnzeigeExt = assmUcAnzeigeExt.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt")
                Else
                    ' The array elements become constructor arguments, matched by the default
                    ' binder. ignoreCase is False, so the type name must match exactly, including
                    ' case.
                    oUcAnzeigeExt = assmUcAnzeigeExt.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.ucAnzeigeExt", False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
                End If

                Dim oEventDelegate As System.Delegate
                Dim oEventInfo As System.Reflection.EventInfo
                ' GetEvent returns Nothing if the type has no public event of that name, and the
                ' next line then throws into the Catch.
                oEventInfo = Me.oTypeUcAnzeigeExt.GetEvent("ArchivEintraegeVorhanden")
                ' Binds this connector's _ArchivEintraegeVorhanden to the event's delegate type,
                ' which is known only at run time. The handler's signature must be compatible with
                ' that type.
                oEventDelegate = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivEintraegeVorhanden")
                ' From here on, the target holds a reference to this connector through the
                ' delegate until DisposeUcAnzeigeExt removes it.
                oEventInfo.AddEventHandler(oUcAnzeigeExt, oEventDelegate)

                Return True
            Catch ex As Exception
                clsBnNETErrorLog.ErrorLog(ex, "Fehler in der UcAnzeigeExt-init.")
                ' Drops an instance that was created but could not be hooked. The next Init then
                ' starts from scratch instead of reusing an object whose event reaches nobody.
                oUcAnzeigeExt = Nothing
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Tears down in a fixed order: unhook, dispose, forget. Unhooking first stops events
        ''' raised during the target's Dispose from reaching subscribers of this connector.
        ''' </summary>
        Private Sub DisposeUcAnzeigeExt()
            If Not IsNothing(oUcAnzeigeExt) Then
                'Events abmelden
                Dim oEventDelegate As System.Delegate
                Dim oEventInfo As System.Reflection.EventInfo
                oEventInfo = Me.oTypeUcAnzeigeExt.GetEvent("ArchivEintraegeVorhanden")
                ' A new delegate over the same target object and method compares equal to the one
                ' added in initObject, which is what lets RemoveEventHandler find and remove it.
                oEventDelegate = [Delegate].CreateDelegate(oEventInfo.EventHandlerType, Me, "_ArchivEintraegeVorhanden")
                ' If unhooking throws, for example because the type cannot be resolved, the
                ' exception leaves this method before _Dispose. Dispose's Catch then logs it with
                ' the reference still set.
                oEventInfo.RemoveEventHandler(oUcAnzeigeExt, oEventDelegate)

                ' _Dispose logs its own failures and returns normally, so the next line runs
                ' whenever unhooking succeeded.
                _Dispose()
                ' Clearing the field makes the properties throw the guard exception again and lets
                ' a later Init create a new instance.
                oUcAnzeigeExt = Nothing
            End If
        End Sub

#End Region


    End Class
End Namespace
