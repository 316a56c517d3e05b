' Wraps the class ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt from bnNETArchiv.dll without a
' compile-time reference: the assembly is loaded from the connector's bin folder at run time and
' every member is reached through reflection. The Assembly is cached in a shared field and the
' Type in a per-instance field. A constructor either creates the wrapped instance through
' initObject or adopts an existing one, and nothing else works until that has happened, because
' every property and method first checks oUcArchiveExt. Properties forward get and set by name and
' let exceptions reach the caller. Methods show a wait cursor, log the call, invoke the target
' matched by name and parameter types, and on any error write to the error log and return the
' type's default.
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Drawing
Imports ALVEDOR.Basics.bnNETBasis

Namespace Archiv.bnNETArchiv

	''' <summary>
	''' Mirrors a long list of Windows Forms control properties plus a set of archive-specific
	''' methods, all forwarded by name to the object in oUcArchiveExt. The member names and
	''' parameter types written here must match the wrapped type exactly, because lookup is by
	''' string and by exact signature at run time; a rename on either side compiles fine and only
	''' fails when the member is used.
	''' </summary>
	Public Class ucArchiveExt
		Implements IDisposable

#Region "Private Property"

#Region "bnNETArchiv.ucArchiveExt.dll"

		''' <summary>
		''' Shared by every wrapper instance, so after the first successful load all wrappers reuse
		''' the same Assembly object. It stays Nothing after a failed load, which makes the next
		''' access try again.
		''' </summary>
		Private Shared _assmUcArchiveExt As Assembly
		''' <summary>
		''' Lazily loads bnNETArchiv.dll on first use. If loading throws, the error is logged with
		''' an error icon and Nothing is returned; the field stays Nothing, so each later access
		''' repeats the attempt and logs again. Callers do not test for Nothing, so a failed load
		''' shows up as a NullReferenceException at the next member call on the result.
		''' </summary>
		Private ReadOnly Property assmUcArchiveExt() As Assembly
			Get
				Try
					If _assmUcArchiveExt Is Nothing Then
						' The file name is appended directly to whatever getBinPath returns, so
						' that value has to end with a path separator. For a folder ending in a
						' backslash the result is that folder plus bnNETArchiv.dll; without the
						' trailing separator the file name would be glued onto the last folder
						' name.
						Dim sPfad As String = clsConnectorBasis.getBinPath() & "bnNETArchiv.dll"
						_assmUcArchiveExt = assembly.LoadFrom(sPfad)
					End If
					Return _assmUcArchiveExt
				Catch ex As Exception
					Call clsBnNETErrorLog.errorLog(ex, "Fehler beim Laden der Assembly UcArchiveExt im Connector", "", MessageBoxIcon.Error)
					Return Nothing
				End Try
			End Get
		End Property

		''' <summary>
		''' Per-instance cache of the wrapped Type. Unlike the Assembly it is not shared, so each
		''' wrapper resolves it once on its own.
		''' </summary>
		Private _oTypeUcArchiveExt As Type
		''' <summary>
		''' Resolves the wrapped type from the loaded assembly on first use.
		''' Assembly.GetType(String) returns Nothing rather than throwing when the name is not
		''' found, so in that case the field stays Nothing and the lookup is repeated on every
		''' access. If the assembly itself is Nothing, the call throws a NullReferenceException,
		''' which is caught and logged, and Nothing is returned.
		''' </summary>
		Private ReadOnly Property oTypeUcArchiveExt() As Type
			Get
				Try
					If _oTypeUcArchiveExt Is Nothing Then
						' Namespace and class name must match exactly, including case, because
						' this GetType overload is case-sensitive.
						_oTypeUcArchiveExt = assmUcArchiveExt.gettype("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt")
					End If
					Return _oTypeUcArchiveExt
				Catch ex As Exception
					Call clsBnNETErrorLog.errorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Error)
					Return Nothing
				End Try
			End Get
		End Property

#End Region


#End Region

#Region "Public Property"
		''' <summary>
		''' The wrapped instance, typed as Object so that this file needs no reference to the
		''' wrapped class. It is Nothing until a constructor succeeds and again after Dispose. Being
		''' a public field, callers can replace it; the cached Type is not refreshed when that
		''' happens, so any replacement has to be an instance of the same loaded type.
		''' </summary>
		Public oUcArchiveExt As Object = Nothing

#End Region

		''' <summary>
		''' Each property in this class follows the same pattern: guard against a missing instance,
		''' look up the property by name on the cached Type, then GetValue or SetValue on the
		''' wrapped object. Unlike the methods further down, nothing here is caught or logged, so
		''' every failure reaches the caller as an exception.
		''' </summary>
		Public Property AutoSize() As Boolean
			Get
				' Guard shared by every accessor. Without an instance, GetValue would fail with a
				' less descriptive reflection error.
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				' The PropertyInfo is looked up again on every get and set; nothing caches it. If
				' the wrapped type has no public property with this name, GetProperty returns
				' Nothing and the next line throws a NullReferenceException.
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoSize")
				' Nothing is passed as the index argument list because the property is not
				' indexed. The boxed Boolean that comes back is converted with CBool.
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				' The setter works only where the wrapped type declares a public setter under the
				' same name; otherwise SetValue throws. Exceptions raised by the wrapped setter
				' itself arrive wrapped in a TargetInvocationException.
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoSize")
				' The Boolean is boxed into an Object for SetValue and unboxed again by reflection
				' on the wrapped side.
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Enum-typed property. The getter casts the boxed value back with CType. The setter passes
		''' the boxed enum, so the wrapped property must be declared with the same AutoSizeMode
		''' type.
		''' </summary>
		Public Property AutoSizeMode() As AutoSizeMode
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoSizeMode")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), AutoSizeMode)
			End Get
			Set(ByVal value As AutoSizeMode)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoSizeMode")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Same enum pattern as AutoSizeMode, forwarding the AutoValidate setting of the wrapped
		''' object.
		''' </summary>
		Public Property AutoValidate() As AutoValidate
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoValidate")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), AutoValidate)
			End Get
			Set(ByVal value As AutoValidate)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoValidate")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Forwards BorderStyle; the enum value travels boxed in both directions.
		''' </summary>
		Public Property BorderStyle() As BorderStyle
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BorderStyle")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), BorderStyle)
			End Get
			Set(ByVal value As BorderStyle)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BorderStyle")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' The returned Object is converted with CStr, and a string passed to the setter is
		''' forwarded unchanged, including Nothing.
		''' </summary>
		Public Property Text() As String
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Text")
				Return CStr(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As String)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Text")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' SizeF is a structure, so the getter returns a copy. Changing Width or Height on the
		''' result has no effect on the wrapped object until the whole value is assigned back
		''' through the setter.
		''' </summary>
		Public Property AutoScaleDimensions() As SizeF
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScaleDimensions")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), SizeF)
			End Get
			Set(ByVal value As SizeF)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScaleDimensions")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Forwards the scaling mode as a boxed AutoScaleMode enum value.
		''' </summary>
		Public Property AutoScaleMode() As AutoScaleMode
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScaleMode")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), AutoScaleMode)
			End Get
			Set(ByVal value As AutoScaleMode)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScaleMode")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' BindingContext is a class, so the getter returns the same object the wrapped instance
		''' holds, not a copy; changes made to it act on the wrapped object directly.
		''' </summary>
		Public Property BindingContext() As BindingContext
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BindingContext")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), BindingContext)
			End Get
			Set(ByVal value As BindingContext)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BindingContext")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Returns the Control reference stored in the wrapped object; assigning passes the given
		''' control straight through to the wrapped property.
		''' </summary>
		Public Property ActiveControl() As Control
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ActiveControl")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Control)
			End Get
			Set(ByVal value As Control)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ActiveControl")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Structure-valued like AutoScaleDimensions, so the getter returns a copy of the SizeF.
		''' </summary>
		Public Property CurrentAutoScaleDimensions() As SizeF
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CurrentAutoScaleDimensions")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), SizeF)
			End Get
			Set(ByVal value As SizeF)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CurrentAutoScaleDimensions")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Reads or assigns the Form reference of the wrapped object; the value is only cast here,
		''' never inspected.
		''' </summary>
		Public Property ParentForm() As Form
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ParentForm")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Form)
			End Get
			Set(ByVal value As Form)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ParentForm")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding with the same CBool conversion as AutoSize.
		''' </summary>
		Public Property AutoScroll() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScroll")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScroll")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Size is a structure: edit a local copy and assign it back, because changing the result
		''' of the getter does not reach the wrapped object.
		''' </summary>
		Public Property AutoScrollMargin() As Size
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScrollMargin")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Size)
			End Get
			Set(ByVal value As Size)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScrollMargin")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Point is a structure, so the value returned is a snapshot of the scroll position taken
		''' at the time of the call.
		''' </summary>
		Public Property AutoScrollPosition() As Point
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScrollPosition")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Point)
			End Get
			Set(ByVal value As Point)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScrollPosition")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Another Size copy; to change the minimum scroll area, assign a complete new Size.
		''' </summary>
		Public Property AutoScrollMinSize() As Size
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScrollMinSize")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Size)
			End Get
			Set(ByVal value As Size)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScrollMinSize")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Rectangle is a structure, so the result is a copy of the wrapped object's value at the
		''' time of the call.
		''' </summary>
		Public Property DisplayRectangle() As Rectangle
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("DisplayRectangle")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Rectangle)
			End Get
			Set(ByVal value As Rectangle)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("DisplayRectangle")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' HScrollProperties is a class, so the object returned is the wrapped instance's own
		''' settings object; setting members on it acts without going back through this wrapper.
		''' </summary>
		Public Property HorizontalScroll() As HScrollProperties
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("HorizontalScroll")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), HScrollProperties)
			End Get
			Set(ByVal value As HScrollProperties)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("HorizontalScroll")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Same as HorizontalScroll for the vertical direction; the returned VScrollProperties is
		''' shared with the wrapped object.
		''' </summary>
		Public Property VerticalScroll() As VScrollProperties
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("VerticalScroll")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), VScrollProperties)
			End Get
			Set(ByVal value As VScrollProperties)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("VerticalScroll")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' DockPaddingEdges is a class nested in ScrollableControl, so the full nested type name is
		''' needed both for the declaration and for the CType cast.
		''' </summary>
		Public Property DockPadding() As ScrollableControl.DockPaddingEdges
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("DockPadding")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), ScrollableControl.DockPaddingEdges)
			End Get
			Set(ByVal value As ScrollableControl.DockPaddingEdges)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("DockPadding")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' String passthrough, converted with CStr on read.
		''' </summary>
		Public Property AccessibleDefaultActionDescription() As String
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AccessibleDefaultActionDescription")
				Return CStr(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As String)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AccessibleDefaultActionDescription")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Accessibility description string, forwarded unchanged in both directions.
		''' </summary>
		Public Property AccessibleDescription() As String
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AccessibleDescription")
				Return CStr(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As String)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AccessibleDescription")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Accessible name string, forwarded unchanged.
		''' </summary>
		Public Property AccessibleName() As String
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AccessibleName")
				Return CStr(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As String)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AccessibleName")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Enum-typed accessibility role, cast back from the boxed value with CType.
		''' </summary>
		Public Property AccessibleRole() As AccessibleRole
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AccessibleRole")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), AccessibleRole)
			End Get
			Set(ByVal value As AccessibleRole)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AccessibleRole")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean drag-and-drop flag, forwarded through CBool on read.
		''' </summary>
		Public Property AllowDrop() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AllowDrop")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AllowDrop")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' AnchorStyles is a flags enum, so a combined value such as Top Or Left travels as a
		''' single boxed value and arrives intact.
		''' </summary>
		Public Property Anchor() As AnchorStyles
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Anchor")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), AnchorStyles)
			End Get
			Set(ByVal value As AnchorStyles)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Anchor")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Point structure; the getter returns a copy.
		''' </summary>
		Public Property AutoScrollOffset() As Point
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScrollOffset")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Point)
			End Get
			Set(ByVal value As Point)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("AutoScrollOffset")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Fully qualified because the Layout namespace is not imported. The getter returns the
		''' wrapped object's LayoutEngine reference as is.
		''' </summary>
		Public Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("LayoutEngine")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), System.Windows.Forms.Layout.LayoutEngine)
			End Get
			Set(ByVal value As System.Windows.Forms.Layout.LayoutEngine)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("LayoutEngine")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Color is a structure and travels boxed; the result is a copy.
		''' </summary>
		Public Property BackColor() As Color
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BackColor")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Color)
			End Get
			Set(ByVal value As Color)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BackColor")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Image is a class, so the getter returns the wrapped object's own Image instance and the
		''' setter hands over the caller's instance without copying it.
		''' </summary>
		Public Property BackgroundImage() As Image
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BackgroundImage")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Image)
			End Get
			Set(ByVal value As Image)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BackgroundImage")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Enum value describing how the background image is laid out, forwarded boxed.
		''' </summary>
		Public Property BackgroundImageLayout() As ImageLayout
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BackgroundImageLayout")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), ImageLayout)
			End Get
			Set(ByVal value As ImageLayout)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("BackgroundImageLayout")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Integer forwarding; the boxed value is converted with CInt.
		''' </summary>
		Public Property Bottom() As Integer
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Bottom")
				Return CInt(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Integer)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Bottom")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Rectangle structure; set the whole rectangle to move and resize in one assignment.
		''' </summary>
		Public Property Bounds() As Rectangle
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Bounds")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Rectangle)
			End Get
			Set(ByVal value As Rectangle)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Bounds")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding; see the rule at the AutoSize setter about setters that the wrapped
		''' type may not declare.
		''' </summary>
		Public Property CanFocus() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CanFocus")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CanFocus")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding of the selectability flag, converted with CBool.
		''' </summary>
		Public Property CanSelect() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CanSelect")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CanSelect")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding of mouse capture, converted with CBool.
		''' </summary>
		Public Property Capture() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Capture")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Capture")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding of whether the wrapped object triggers validation.
		''' </summary>
		Public Property CausesValidation() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CausesValidation")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CausesValidation")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Rectangle copy of the wrapped object's client area.
		''' </summary>
		Public Property ClientRectangle() As Rectangle
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ClientRectangle")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Rectangle)
			End Get
			Set(ByVal value As Rectangle)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ClientRectangle")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Size structure; assign a complete new Size to change the client area.
		''' </summary>
		Public Property ClientSize() As Size
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ClientSize")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Size)
			End Get
			Set(ByVal value As Size)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ClientSize")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' String value read with CStr from the wrapped object.
		''' </summary>
		Public Property CompanyName() As String
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CompanyName")
				Return CStr(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As String)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("CompanyName")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean focus state read with CBool.
		''' </summary>
		Public Property ContainsFocus() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ContainsFocus")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ContainsFocus")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' ContextMenu reference passed through unchanged in both directions.
		''' </summary>
		Public Property ContextMenu() As ContextMenu
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ContextMenu")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), ContextMenu)
			End Get
			Set(ByVal value As ContextMenu)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ContextMenu")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' ContextMenuStrip reference passed through unchanged.
		''' </summary>
		Public Property ContextMenuStrip() As ContextMenuStrip
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ContextMenuStrip")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), ContextMenuStrip)
			End Get
			Set(ByVal value As ContextMenuStrip)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ContextMenuStrip")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' The collection returned is the wrapped object's own ControlCollection, so adding or
		''' removing items on it changes the wrapped object's children directly.
		''' </summary>
		Public Property Controls() As Control.ControlCollection
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Controls")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Control.ControlCollection)
			End Get
			Set(ByVal value As Control.ControlCollection)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Controls")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean state converted with CBool.
		''' </summary>
		Public Property Created() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Created")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Created")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Forwards the wrapped object's Cursor property. The Cursor.Current calls in the methods
		''' below go to the shared Windows Forms cursor, not to this property.
		''' </summary>
		Public Property Cursor() As Cursor
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Cursor")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Cursor)
			End Get
			Set(ByVal value As Cursor)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Cursor")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Returns the wrapped object's binding collection itself, so bindings added to it apply to
		''' the wrapped object.
		''' </summary>
		Public Property DataBindings() As ControlBindingsCollection
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("DataBindings")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), ControlBindingsCollection)
			End Get
			Set(ByVal value As ControlBindingsCollection)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("DataBindings")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Reports the wrapped object's own disposed state; it is not affected by Dispose on this
		''' wrapper, which only drops the reference.
		''' </summary>
		Public Property IsDisposed() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("IsDisposed")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("IsDisposed")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean state read from the wrapped object with CBool.
		''' </summary>
		Public Property Disposing() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Disposing")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Disposing")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' DockStyle enum forwarded boxed; it applies to the wrapped object's placement in its
		''' parent.
		''' </summary>
		Public Property Dock() As DockStyle
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Dock")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), DockStyle)
			End Get
			Set(ByVal value As DockStyle)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Dock")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding of the enabled state.
		''' </summary>
		Public Property Enabled() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Enabled")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Enabled")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean focus state converted with CBool.
		''' </summary>
		Public Property Focused() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Focused")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Focused")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Font is a class, so the getter returns the wrapped object's Font instance itself.
		''' </summary>
		Public Property Font() As Font
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Font")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Font)
			End Get
			Set(ByVal value As Font)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Font")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Color structure, returned as a copy.
		''' </summary>
		Public Property ForeColor() As Color
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ForeColor")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Color)
			End Get
			Set(ByVal value As Color)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ForeColor")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' IntPtr is a structure; the boxed handle is unboxed with CType.
		''' </summary>
		Public Property Handle() As IntPtr
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Handle")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), IntPtr)
			End Get
			Set(ByVal value As IntPtr)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Handle")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean converted with CBool.
		''' </summary>
		Public Property HasChildren() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("HasChildren")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("HasChildren")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Integer forwarding converted with CInt.
		''' </summary>
		Public Property Height() As Integer
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Height")
				Return CInt(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Integer)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Height")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean converted with CBool.
		''' </summary>
		Public Property IsHandleCreated() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("IsHandleCreated")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("IsHandleCreated")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' The value comes from the wrapped object and is read on the calling thread; this wrapper
		''' does no marshaling of its own.
		''' </summary>
		Public Property InvokeRequired() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("InvokeRequired")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("InvokeRequired")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding converted with CBool.
		''' </summary>
		Public Property IsAccessible() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("IsAccessible")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("IsAccessible")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding converted with CBool.
		''' </summary>
		Public Property IsMirrored() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("IsMirrored")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("IsMirrored")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Integer x coordinate, converted with CInt.
		''' </summary>
		Public Property Left() As Integer
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Left")
				Return CInt(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Integer)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Left")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Point structure; assigning a new Point moves the wrapped object in one step.
		''' </summary>
		Public Property Location() As Point
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Location")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Point)
			End Get
			Set(ByVal value As Point)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Location")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Padding is a structure, so edits to the returned value must be assigned back.
		''' </summary>
		Public Property Margin() As Padding
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Margin")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Padding)
			End Get
			Set(ByVal value As Padding)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Margin")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Size structure, returned as a copy.
		''' </summary>
		Public Property MaximumSize() As Size
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("MaximumSize")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Size)
			End Get
			Set(ByVal value As Size)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("MaximumSize")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Size structure, returned as a copy.
		''' </summary>
		Public Property MinimumSize() As Size
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("MinimumSize")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Size)
			End Get
			Set(ByVal value As Size)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("MinimumSize")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' String name forwarded with CStr on read.
		''' </summary>
		Public Property Name() As String
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Name")
				Return CStr(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As String)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Name")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Parent is a Control reference; assigning one passes that container to the wrapped
		''' object's Parent property.
		''' </summary>
		Public Property Parent() As Control
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Parent")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Control)
			End Get
			Set(ByVal value As Control)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Parent")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' String read with CStr from the wrapped object.
		''' </summary>
		Public Property ProductName() As String
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ProductName")
				Return CStr(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As String)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ProductName")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' String read with CStr from the wrapped object.
		''' </summary>
		Public Property ProductVersion() As String
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ProductVersion")
				Return CStr(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As String)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ProductVersion")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean converted with CBool.
		''' </summary>
		Public Property RecreatingHandle() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("RecreatingHandle")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("RecreatingHandle")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Region is a class, so the getter returns the wrapped object's Region instance rather
		''' than a copy.
		''' </summary>
		Public Property Region() As Region
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Region")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Region)
			End Get
			Set(ByVal value As Region)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Region")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Integer converted with CInt.
		''' </summary>
		Public Property Right() As Integer
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Right")
				Return CInt(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Integer)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Right")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' RightToLeft enum forwarded boxed.
		''' </summary>
		Public Property RightToLeft() As RightToLeft
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("RightToLeft")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), RightToLeft)
			End Get
			Set(ByVal value As RightToLeft)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("RightToLeft")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Forwards the ISite reference unchanged; the full namespace is used because
		''' System.ComponentModel is not imported.
		''' </summary>
		Public Property Site() As System.ComponentModel.ISite
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Site")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), System.ComponentModel.ISite)
			End Get
			Set(ByVal value As System.ComponentModel.ISite)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Site")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Size structure covering width and height together; the getter returns a copy.
		''' </summary>
		Public Property Size() As Size
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Size")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Size)
			End Get
			Set(ByVal value As Size)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Size")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Integer tab order position, converted with CInt.
		''' </summary>
		Public Property TabIndex() As Integer
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("TabIndex")
				Return CInt(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Integer)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("TabIndex")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding converted with CBool.
		''' </summary>
		Public Property TabStop() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("TabStop")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("TabStop")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' No conversion is applied: whatever object is stored passes through in both directions,
		''' including Nothing.
		''' </summary>
		Public Property Tag() As Object
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Tag")
				Return oProperty.GetValue(oUcArchiveExt, Nothing)
			End Get
			Set(ByVal value As Object)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Tag")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Integer y coordinate, converted with CInt.
		''' </summary>
		Public Property Top() As Integer
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Top")
				Return CInt(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Integer)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Top")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Control reference read from the wrapped object and cast with CType.
		''' </summary>
		Public Property TopLevelControl() As Control
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("TopLevelControl")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Control)
			End Get
			Set(ByVal value As Control)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("TopLevelControl")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding converted with CBool.
		''' </summary>
		Public Property UseWaitCursor() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("UseWaitCursor")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("UseWaitCursor")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Boolean forwarding of visibility.
		''' </summary>
		Public Property Visible() As Boolean
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Visible")
				Return CBool(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Boolean)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Visible")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Integer converted with CInt.
		''' </summary>
		Public Property Width() As Integer
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Width")
				Return CInt(oProperty.GetValue(oUcArchiveExt, Nothing))
			End Get
			Set(ByVal value As Integer)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Width")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Interface reference cast with CType; passed through unchanged.
		''' </summary>
		Public Property WindowTarget() As IWindowTarget
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("WindowTarget")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), IWindowTarget)
			End Get
			Set(ByVal value As IWindowTarget)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("WindowTarget")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Size structure read from the wrapped object; the getter returns a copy.
		''' </summary>
		Public Property PreferredSize() As Size
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("PreferredSize")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Size)
			End Get
			Set(ByVal value As Size)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("PreferredSize")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Padding structure; edit a copy and assign it back.
		''' </summary>
		Public Property Padding() As Padding
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Padding")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), Padding)
			End Get
			Set(ByVal value As Padding)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Padding")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' ImeMode enum forwarded boxed.
		''' </summary>
		Public Property ImeMode() As ImeMode
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ImeMode")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), ImeMode)
			End Get
			Set(ByVal value As ImeMode)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("ImeMode")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property

		''' <summary>
		''' Forwards the IContainer reference, fully qualified because System.ComponentModel is not
		''' imported.
		''' </summary>
		Public Property Container() As System.ComponentModel.IContainer
			Get
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Container")
				Return CType(oProperty.GetValue(oUcArchiveExt, Nothing), System.ComponentModel.IContainer)
			End Get
			Set(ByVal value As System.ComponentModel.IContainer)
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oProperty As PropertyInfo = oTypeUcArchiveExt.GetProperty("Container")
				oProperty.SetValue(oUcArchiveExt, value, Nothing)
			End Set
		End Property


		''' <summary>
		''' Creates the wrapped instance through its public parameterless constructor via
		''' initObject. Errors are logged inside initObject and not rethrown, so construction always
		''' completes; after a failure oUcArchiveExt stays Nothing and the first property or method
		''' call reports that.
		''' </summary>
		Public Sub new()
			initObject(Nothing)
		End Sub

		''' <summary>
		''' Creates the wrapped instance through its constructor that takes the archive server
		''' object. Errors are logged and swallowed, leaving oUcArchiveExt Nothing.
		''' </summary>
		Public Sub new(ByVal oArchivSrv As ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)
			' The current cursor is saved and restored in Finally, unlike the methods below, which
			' always reset to the default cursor.
			Dim oCursor As Cursor = Cursor.Current
			Cursor.Current = Cursors.WaitCursor
			Try
				' Records the call with the wrapped type name and a readable signature string.
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void new(ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)")
				' New Type(0) creates a one-element array, holding the single parameter type of
				' the wanted constructor.
				Dim oType As Type() = New Type(0) {GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv)}
				' The constructor is looked up only to learn its parameter count. If no public
				' constructor with exactly this parameter type exists, the result is Nothing and
				' the next line throws, which is caught and logged below.
				Dim oConstructor As ConstructorInfo = Me.oTypeUcArchiveExt.GetConstructor(oType)
				' The argument array is sized from the parameter count. With one parameter, Length
				' - 1 is 0 and New Object(0) gives one slot.
				Dim oObjectArr As Object() = New Object(oConstructor.GetParameters.Length - 1) {}
				oObjectArr(0) = oArchivSrv
				' initObject hands the argument array to Assembly.CreateInstance, which chooses
				' the constructor again from the runtime types of the arguments.
				Call Me.initObject(oObjectArr)
			Catch ex As Exception
				' Logged and not rethrown; the wrapper exists but holds no instance.
				Call clsBnNETErrorLog.errorLog(ex, "Fehler beim New", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = oCursor
			End Try
		End Sub

		''' <summary>
		''' Adopts an already existing wrapped object instead of creating one. The enumDummy
		''' parameter only distinguishes this overload from the others; its value is never read.
		''' </summary>
		Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
			Try
				' The object is stored as is, without a type check. Later reflection calls use the
				' Type from the loaded assembly, so an object of another type makes GetValue,
				' SetValue or Invoke throw.
				Me.oUcArchiveExt = oObject
				' Reading the property forces the assembly load and type lookup now, so problems
				' with the DLL are logged at wrap time rather than at the first property access.
				Dim oType As Type = Me.oTypeUcArchiveExt
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Error)
			End Try
		End Sub

		''' <summary>
		''' Invokes the wrapped object's parameterless DisposeMyObjects. This is the only member
		''' here that reaches the wrapped object's own cleanup; Dispose only releases the reference,
		''' so call this first when that cleanup is wanted.
		''' </summary>
		Public Sub DisposeMyObjects()
			Try
				' The wait cursor is set even before logging, and Finally always sets it back to
				' the default cursor, whatever it was before.
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void DisposeMyObjects()")
				' Throwing inside the Try sends control to the Catch, so a missing instance is
				' logged and shown rather than propagated to the caller.
				If Information.IsNothing(Me.oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				' New Type(-1) {} is an empty array, which makes GetMethod select the overload
				' with no parameters.
				Dim oType As Type() = New Type(-1) {}
				Dim oMethod As MethodInfo = Me.oTypeUcArchiveExt.GetMethod("DisposeMyObjects", oType)
				' For a parameterless method, Length - 1 is -1 and New Object(-1) gives an empty
				' argument array, which Invoke needs to match.
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				' The wrapped method returns nothing, so the result of Invoke is not used.
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Forwards to the wrapped Init with four arguments and returns its Boolean result. False
		''' can mean either that the wrapped Init returned False or that the call failed here; in
		''' the failure case the error has already been logged.
		''' </summary>
		Public Function Init(ByVal oInitAnzeigefilter As ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ByVal oInitNeuanlageDefault As ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, ByVal iNeuanlageOrdnerId As Integer, ByVal sFiles() As String) As Boolean
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Boolean Init(ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter, ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault, Int32, System.String[])")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				' New Type(3) holds four parameter types. Their order and exact types, including
				' the String array, must match the wrapped Init's signature, or GetMethod returns
				' Nothing and the next line throws.
				Dim oType As Type() = New Type(3) {GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitAnzeigefilter), GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault), GetType(Integer), GetType(String())}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("Init", oType)
				' Four parameters give Length - 1 = 3, so New Object(3) has slots 0 to 3 for the
				' arguments below.
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = oInitAnzeigefilter
				obm(1) = oInitNeuanlageDefault
				' The Integer is boxed into the Object array; reflection unboxes it for the
				' wrapped call.
				obm(2) = iNeuanlageOrdnerId
				obm(3) = sFiles
				' Exceptions thrown inside the wrapped Init arrive as a TargetInvocationException
				' and are logged by the Catch below.
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
				' DirectCast requires the boxed result to be a Boolean; any other return type
				' throws, which is logged and turned into False.
				Return DirectCast(oReturn, Boolean)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
				' Nothing in a function returning Boolean yields False.
				Return Nothing
			Finally
				' Finally also runs after the Return statements in Try and Catch, so the cursor is
				' reset on success and on failure alike.
				Cursor.Current = Cursors.Default
			End Try
		End Function

		''' <summary>
		''' Forwards the Boolean flag to the wrapped resetAuswahlen. Failures are logged and not
		''' returned, so the caller gets no sign that the call did not take place.
		''' </summary>
		Public Sub resetAuswahlen(ByVal bInitNeuanlageFilterIgnorieren As Boolean)
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void resetAuswahlen(Boolean)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				' One-element parameter type array that selects the overload taking a single
				' Boolean.
				Dim oType As Type() = New Type(0) {GetType(Boolean)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("resetAuswahlen", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = bInitNeuanlageFilterIgnorieren
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Passes the given clsInitNeuanlageDefault object to the wrapped setNeuanlageDefault.
		''' Nothing is forwarded as a null argument, and the wrapped method decides how to handle
		''' it.
		''' </summary>
		Public Sub setNeuanlageDefault(ByVal oInitNeuanlageDefault As ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void setNeuanlageDefault(ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				' The lookup uses the server assembly's clsInitNeuanlageDefault type, so both
				' sides must resolve the same type for the signature to match.
				Dim oType As Type() = New Type(0) {GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("setNeuanlageDefault", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = oInitNeuanlageDefault
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Forwards a single string to the wrapped setBetreff; Nothing is passed on as it is.
		''' </summary>
		Public Sub setBetreff(ByVal sText As String)
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void setBetreff(System.String)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				' Selects the overload with exactly one String parameter.
				Dim oType As Type() = New Type(0) {GetType(String)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("setBetreff", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = sText
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Same string forwarding as setBetreff, but aimed at the wrapped setBemerkung.
		''' </summary>
		Public Sub setBemerkung(ByVal sText As String)
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void setBemerkung(System.String)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oType As Type() = New Type(0) {GetType(String)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("setBemerkung", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = sText
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Forwards one string to the wrapped setHAdrNrGes1. The three setHAdrNrGes methods share
		''' this shape and differ only in the target method name.
		''' </summary>
		Public Sub setHAdrNrGes1(ByVal sAdrNrGes As String)
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void setHAdrNrGes1(System.String)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oType As Type() = New Type(0) {GetType(String)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("setHAdrNrGes1", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = sAdrNrGes
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Same shape as setHAdrNrGes1, targeting the wrapped setHAdrNrGes2.
		''' </summary>
		Public Sub setHAdrNrGes2(ByVal sAdrNrGes As String)
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void setHAdrNrGes2(System.String)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oType As Type() = New Type(0) {GetType(String)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("setHAdrNrGes2", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = sAdrNrGes
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Same shape as setHAdrNrGes1, targeting the wrapped setHAdrNrGes3.
		''' </summary>
		Public Sub setHAdrNrGes3(ByVal sAdrNrGes As String)
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void setHAdrNrGes3(System.String)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oType As Type() = New Type(0) {GetType(String)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("setHAdrNrGes3", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = sAdrNrGes
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Forwards an Integer and a Boolean to the wrapped setSelectedOrdnerId; both values are
		''' boxed into the argument array in declaration order.
		''' </summary>
		Public Sub setSelectedOrdnerId(ByVal iOrdnerId As Integer, ByVal bForceSetNow As Boolean)
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Void setSelectedOrdnerId(Int32, Boolean)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				' New Type(1) holds two entries, Integer then Boolean; swapping them would select
				' a different overload or none.
				Dim oType As Type() = New Type(1) {GetType(Integer), GetType(Boolean)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("setSelectedOrdnerId", oType)
				' Two parameters give New Object(1), that is slots 0 and 1.
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = iOrdnerId
				obm(1) = bForceSetNow
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Sub

		''' <summary>
		''' Passes a clsArchivRelation to the wrapped addBezugExtern and returns its Boolean result.
		''' As with Init, False covers both a False from the wrapped method and a logged failure.
		''' </summary>
		Public Function addBezugExtern(ByVal newArchivRelation As ALVEDOR.Archiv.bnNETArchivSrv.clsArchivRelation) As Boolean
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Boolean addBezugExtern(ALVEDOR.Archiv.bnNETArchivSrv.clsArchivRelation)")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oType As Type() = New Type(0) {GetType(ALVEDOR.Archiv.bnNETArchivSrv.clsArchivRelation)}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("addBezugExtern", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				obm(0) = newArchivRelation
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
				' DirectCast needs a boxed Boolean; any other result type ends in the Catch, which
				' returns False.
				Return DirectCast(oReturn, Boolean)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		''' <summary>
		''' Calls the wrapped parameterless validateVorgaben. Because errors also yield False, a
		''' False result does not by itself show which of the two happened.
		''' </summary>
		Public Function validateVorgaben() As Boolean
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "Boolean validateVorgaben()")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				' The empty type array selects the parameterless overload.
				Dim oType As Type() = New Type(-1) {}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("validateVorgaben", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
				Return DirectCast(oReturn, Boolean)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		''' <summary>
		''' Returns the wrapped getNeuanlageInfos result cast to clsNeuanlageInfos. On any error
		''' Nothing is returned, which the caller cannot tell apart from the wrapped method
		''' returning Nothing.
		''' </summary>
		Public Function getNeuanlageInfos() As ALVEDOR.Archiv.bnNETArchivSrv.clsNeuanlageInfos
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "ALVEDOR.Archiv.bnNETArchivSrv.clsNeuanlageInfos getNeuanlageInfos()")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oType As Type() = New Type(-1) {}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("getNeuanlageInfos", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
				' CType fails if the wrapped method returns an object of another type; that
				' failure is logged and Nothing is returned.
				Return CType(oReturn, ALVEDOR.Archiv.bnNETArchivSrv.clsNeuanlageInfos)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

		''' <summary>
		''' Returns the wrapped object's current clsInitNeuanlageDefault, or Nothing after a logged
		''' failure. It is the read-side counterpart of setNeuanlageDefault.
		''' </summary>
		Public Function getInitNeuanlageDefault() As ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault
			Try
				Cursor.Current = Cursors.WaitCursor
				Call clsConnectorBasis.LogFunction("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", "ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault getInitNeuanlageDefault()")
				If Information.IsNothing(oUcArchiveExt) Then
					Throw New Exception("Object UcArchiveExt Connector is nothing.")
				End If
				Dim oType As Type() = New Type(-1) {}
				Dim oMethod As MethodInfo = oTypeUcArchiveExt.GetMethod("getInitNeuanlageDefault", oType)
				Dim obm As Object() = New Object(oMethod.GetParameters.Length - 1) {}
				Dim oReturn As Object = oMethod.Invoke(Me.oUcArchiveExt, obm)
				' The result is cast with CType; a returned Nothing passes through unchanged.
				Return CType(oReturn, ALVEDOR.Archiv.bnNETArchivSrv.clsInitNeuanlageDefault)
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler im UcArchiveExt Connector", "", MessageBoxIcon.Error)
				Return Nothing
			Finally
				Cursor.Current = Cursors.Default
			End Try
		End Function

#Region "IDisposable Support"

		' IDisposable
		Public Sub Dispose() Implements IDisposable.Dispose
			' Dispose only releases the reference through DisposeUcArchiveExt and does not invoke
			' anything on the wrapped object. Any error here is logged instead of thrown.
			Try
				Call DisposeUcArchiveExt()
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Error)
			End Try
		End Sub

#End Region

#Region "Privates"

		''' <summary>
		''' Hold the values last passed to InitErrorLog.
		''' </summary>
		Private mAppPath As String
		Private mLoginInfo As String
		Private mEigeneGrdDaten As Boolean
		Private mParam As String


		''' <summary>
		''' Stores the values in the fields above and forwards them to clsBnNETErrorLog.Init. It
		''' returns True once Init returns; an exception from Init propagates to the caller.
		''' </summary>
		Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
			mAppPath = sAppPath
			mLoginInfo = sLoginInfo
			mEigeneGrdDaten = bEigeneGrdDaten
			Call clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
			Return True
		End Function

		''' <summary>
		''' Initializes the error log with the given values, then creates the wrapped instance
		''' through its parameterless constructor. The cursor is saved and restored, and errors are
		''' logged with False returned.
		''' </summary>
		Private Function initUcArchiveExt(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
			Dim oCursor As Cursor = Cursor.Current
			Cursor.Current = Cursors.WaitCursor
			Try
				If Me.InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then
					' Called without arguments, initObject takes the parameterless creation path.
					Return Me.initObject()
				Else
					Return False
				End If
			Catch ex As Exception
				Call clsBnNETErrorLog.errorLog(ex, "Fehler in  initUcArchiveExt.", "", MessageBoxIcon.Error)
				Return False
			Finally
				Cursor.Current = oCursor
			End Try
		End Function

		''' <summary>
		''' Creates the wrapped instance from the loaded assembly. With no argument array the
		''' parameterless constructor is used; otherwise the array is handed to CreateInstance so
		''' that a matching constructor is chosen.
		''' </summary>
		Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
			' If an instance already exists it is kept and True is returned, so repeated
			' initialization never replaces or recreates the wrapped object.
			If Not Information.IsNothing(oUcArchiveExt) Then
				Return True
			End If
			Try
				If oTypeArraySubClass Is Nothing Then
					' Assembly.CreateInstance(String) returns Nothing instead of throwing when the
					' type name is not found. True here therefore means only that no exception
					' occurred; oUcArchiveExt itself shows whether an instance exists.
					oUcArchiveExt = assmUcArchiveExt.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt")
				Else
					' The arguments are: the type name, ignoreCase False, the CreateInstance flag,
					' the default binder, the constructor arguments, and no culture or activation
					' attributes. The default binder matches a constructor against the runtime
					' types of the array's elements.
					oUcArchiveExt = assmUcArchiveExt.CreateInstance("ALVEDOR.Archiv.bnNETArchiv.ucArchiveExt", False, BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
				End If
				Return True
			Catch ex As Exception
				' Errors such as a Nothing assembly or a failing constructor are logged, and False
				' is returned with oUcArchiveExt left Nothing.
				Call clsBnNETErrorLog.errorLog(ex, "Fehler in der UcArchiveExt-init.", "", MessageBoxIcon.Error)
				Return False
			End Try
		End Function

		''' <summary>
		''' Drops the reference to the wrapped object without calling anything on it. Afterwards
		''' every property throws and every method logs the "is nothing" error, until initObject
		''' runs again and creates a new instance.
		''' </summary>
		Private Sub DisposeUcArchiveExt()
			If Not Information.IsNothing(oUcArchiveExt) Then
				oUcArchiveExt = Nothing
			End If
		End Sub

#End Region

	End Class


End Namespace
