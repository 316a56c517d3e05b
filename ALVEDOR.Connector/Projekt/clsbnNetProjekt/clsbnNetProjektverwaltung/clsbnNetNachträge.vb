' Wraps an object of a type from bnnetProjektverwaltung.dll, which is loaded at run time through
' reflection, and exposes its members here with fixed types while the object itself is held only
' as Object. The assembly is loaded once into a shared field, and the wrapped Type is resolved by
' full name and cached per instance. The object comes either from the two-argument constructor or
' from an Init overload. Properties forward through PropertyInfo, and the public functions find
' the same-named overload by parameter types and call it with MethodInfo.Invoke, so Init or the
' wrapping constructor must come first.
Imports ALVEDOR.Common
Imports C1.Win.C1FlexGrid

Namespace Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung

''' <summary>
''' Holds no data of its own beyond the wrapped reference, the cached Type and the values stored by
''' InitErrorLog. IDisposable is implemented only to clear the wrapped reference; see Dispose.
''' </summary>
Public Class clsbnnetNachträge
    Implements IDisposable

#Region "Implements IDisposable"
    ''' <summary>
    ''' Shared across all instances: the first successful read of assmBnnetNachträge fills it, and
    ''' every later instance reuses the loaded assembly. A failed load leaves it Nothing, so the
    ''' next read attempts LoadFrom again.
    ''' </summary>
    Private Shared _assmBnnetNachträge As System.Reflection.Assembly


    ''' <summary>
    ''' Loads the assembly on first use. When loading fails it logs and returns Nothing, and each
    ''' caller then runs into a NullReferenceException inside its own Try block, which becomes a
    ''' logged error and a False or Nothing result there.
    ''' </summary>
    Private ReadOnly Property assmBnnetNachträge() As System.Reflection.Assembly
        Get
            Try
                If _assmBnnetNachträge Is Nothing Then
                    ' The file name is appended to getBinPath by plain string concatenation, so
                    ' that path has to end with a directory separator for the DLL to be found;
                    ' otherwise LoadFrom raises and the Catch below logs it.
                    Dim sBnnetNachträgePath As String = clsConnectorBasis.getBinPath & "bnnetProjektverwaltung.dll"
                    _assmBnnetNachträge = Reflection.Assembly.LoadFrom(sBnnetNachträgePath)
                End If
                Return _assmBnnetNachträge
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Laden der Assembly BnnetNachträge im Connector", "", MessageBoxIcon.Hand)
                ' Nothing is returned instead of rethrowing, so the failure surfaces again as a
                ' second logged error wherever the assembly is dereferenced.
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Per-instance cache of the wrapped Type, filled on the first read of oTypeBnnetNachträge.
    ''' Unlike the assembly field it is not shared, so each wrapper resolves the type once for
    ''' itself.
    ''' </summary>
    Private _oTypeBnnetNachträge As System.Type
    Private ReadOnly Property oTypeBnnetNachträge() As System.Type
        Get
            Try
                If _oTypeBnnetNachträge Is Nothing Then
                    ' Assembly.GetType with only a name returns Nothing instead of throwing when
                    ' no type of that full name exists, so the cache stays Nothing and is looked
                    ' up again on every read. If the assembly itself is Nothing, the dereference
                    ' throws, and the Catch logs and returns Nothing.
                    _oTypeBnnetNachträge = assmBnnetNachträge.GetType("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge")
                End If
                Return _oTypeBnnetNachträge
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Lesen des Types clsBnNETAdress im Connector", "", MessageBoxIcon.Hand)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The wrapped instance, typed as Object so that none of its members is bound at compile time.
    ''' It is Nothing until the wrapping constructor or an Init overload sets it, and Dispose sets
    ''' it back to Nothing. Because it is public, outside code can also read or replace it directly.
    ''' </summary>
    Public oBnnetNachträge As Object = Nothing
    ''' <summary>
    ''' mAppPath, mLoginInfo and mEigeneGrdDaten keep the last values handed to InitErrorLog.
    ''' </summary>
    Private mAppPath As String
    Private mLoginInfo As String
    Private mEigeneGrdDaten As Boolean
    Private mParam As String

    ''' <summary>
    ''' Leaves oBnnetNachträge Nothing. An Init overload has to run before any property or
    ''' forwarding function is used; otherwise those hit the Nothing guard.
    ''' </summary>
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Wraps an object created elsewhere instead of creating one. initObject returns at once when
    ''' oBnnetNachträge is already set, so a later Init call on this wrapper keeps this object and
    ''' only forwards the Init call to it. The e argument is not read.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByVal e As enumDummy)
        Try
            oBnnetNachträge = oObject
            ' Reading the property here forces the assembly load and the Type lookup at
            ' construction time, so a missing DLL or type is logged now rather than at the first
            ' property access.
            Dim oT As System.Type = oTypeBnnetNachträge
        Catch ex As Exception
            ' Errors are logged and swallowed here, so the constructor does not pass exceptions on
            ' to its caller.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der Selektionskriterien-New-WrapObject.", "", MessageBoxIcon.Hand)
        End Try
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Exposes the wrapped object's C1FlexGrid1 grid. Every property below follows this same
    ''' pattern: guard against a missing wrapped object, look up the PropertyInfo by name, then call
    ''' GetValue or SetValue.
    ''' </summary>
    Public Property C1FlexGrid1() As C1.Win.C1FlexGrid.C1FlexGrid
        Get
            ' The guard raises a plain Exception that no code in the property catches. Unlike the
            ' functions further down, properties therefore report failures to the caller instead
            ' of logging them and returning a default.
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            ' The PropertyInfo is looked up again on every access and is not cached. GetProperty
            ' with only a name matches public properties case-sensitively. If none matches, it
            ' returns Nothing and the next line fails with NullReferenceException; if several
            ' match, it raises AmbiguousMatchException.
            pi = oTypeBnnetNachträge.GetProperty("C1FlexGrid1")
            ' GetValue returns Object, and the Return converts it implicitly to the declared
            ' property type, so a value of an incompatible type raises InvalidCastException here.
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As C1.Win.C1FlexGrid.C1FlexGrid)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("C1FlexGrid1")
            ' SetValue needs the wrapped property to have a set accessor; otherwise reflection
            ' raises ArgumentException. An exception thrown by the wrapped setter itself reaches
            ' the caller wrapped in a TargetInvocationException.
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Reads convert the returned Object with Visual Basic's conversion rules, so a Nothing result
    ''' becomes False rather than an error. Writes box the Boolean and forward it unchanged.
    ''' </summary>
    Public Property AutoSize() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoSize")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoSize")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' SetValue checks the boxed value against the wrapped property's type. Because the parameter
    ''' is declared as AutoSizeMode, the boxed value keeps that enum type and matches a wrapped
    ''' property of the same type.
    ''' </summary>
    Public Property AutoSizeMode() As System.Windows.Forms.AutoSizeMode
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoSizeMode")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.AutoSizeMode)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoSizeMode")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Nothing is stored on this side. Reading right after writing asks the wrapped object again,
    ''' so the result is whatever its getter reports, not a remembered copy of the value written.
    ''' </summary>
    Public Property AutoValidate() As System.Windows.Forms.AutoValidate
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoValidate")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.AutoValidate)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoValidate")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Forwards BorderStyle. Both accessors repeat the name lookup each time, so code that sets
    ''' many properties in a row makes one reflection lookup per access.
    ''' </summary>
    Public Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BorderStyle")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BorderStyle")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' A Nothing string passes through in both directions: the setter forwards Nothing as it is,
    ''' and a Nothing result from the wrapped getter converts to a Nothing String rather than to an
    ''' empty one.
    ''' </summary>
    Public Property Text() As String
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Text")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Text")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' SizeF is a structure, so the getter hands back an unboxed copy. To change one dimension,
    ''' read the value into a local, change it there and assign the whole value back. For example,
    ''' reading (6, 13), setting the local Width to 7 and assigning it forwards (7, 13) in one
    ''' SetValue call.
    ''' </summary>
    Public Property AutoScaleDimensions() As System.Drawing.SizeF
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScaleDimensions")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.SizeF)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScaleDimensions")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The enum value is forwarded unchanged in both directions. The wrapper applies no range
    ''' check, so any AutoScaleMode value, including one outside the named members, is passed on to
    ''' the wrapped setter.
    ''' </summary>
    Public Property AutoScaleMode() As System.Windows.Forms.AutoScaleMode
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScaleMode")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.AutoScaleMode)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScaleMode")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Reference-typed. The getter returns whatever object the wrapped getter returns, and the
    ''' setter passes the given reference, Nothing included, straight to the wrapped setter; how
    ''' Nothing is treated there is up to the wrapped type.
    ''' </summary>
    Public Property BindingContext() As System.Windows.Forms.BindingContext
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BindingContext")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.BindingContext)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BindingContext")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Declared as Control, so any object of a Control-derived type returned by the wrapped getter
    ''' passes the implicit conversion; an object of any other type raises InvalidCastException.
    ''' </summary>
    Public Property ActiveControl() As System.Windows.Forms.Control
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ActiveControl")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Control)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ActiveControl")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' A structure value, forwarded as a boxed SizeF. As with AutoScaleDimensions, change it by
    ''' assigning a complete new value, because edits to the returned copy never reach the wrapped
    ''' object.
    ''' </summary>
    Public Property CurrentAutoScaleDimensions() As System.Drawing.SizeF
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CurrentAutoScaleDimensions")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.SizeF)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CurrentAutoScaleDimensions")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Returns the wrapped object's ParentForm as a Form; a Nothing result passes through as
    ''' Nothing without error.
    ''' </summary>
    Public Property ParentForm() As System.Windows.Forms.Form
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ParentForm")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ParentForm")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Setting this is one SetValue call on the wrapped object. Any side effects come from the
    ''' wrapped setter, not from this class.
    ''' </summary>
    Public Property AutoScroll() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScroll")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScroll")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Size structure: a write sends Width and Height together. For example, New Size(20, 10)
    ''' forwards width 20 and height 10 in one call; this wrapper has no way to send one component
    ''' alone.
    ''' </summary>
    Public Property AutoScrollMargin() As System.Drawing.Size
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScrollMargin")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Size)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScrollMargin")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Point structure forwarded as one boxed value. The wrapper does not validate or clamp the
    ''' coordinates; it passes exactly what it receives, negative values included.
    ''' </summary>
    Public Property AutoScrollPosition() As System.Drawing.Point
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScrollPosition")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Point)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScrollPosition")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Forwarded Size. Size.Empty is passed on like any other value, so its meaning is decided by
    ''' the wrapped setter.
    ''' </summary>
    Public Property AutoScrollMinSize() As System.Drawing.Size
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScrollMinSize")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Size)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScrollMinSize")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Rectangle structure. Reading gives a copy, so changing its Width locally, say from 400 to
    ''' 500, has no effect until the whole rectangle is assigned back through this setter.
    ''' </summary>
    Public Property DisplayRectangle() As System.Drawing.Rectangle
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("DisplayRectangle")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Rectangle)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("DisplayRectangle")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Returns the scroll-properties object that the wrapped getter returns. This class neither
    ''' copies nor caches it, so members set on the returned object act on that object directly.
    ''' </summary>
    Public Property HorizontalScroll() As System.Windows.Forms.HScrollProperties
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("HorizontalScroll")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.HScrollProperties)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("HorizontalScroll")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Counterpart of HorizontalScroll for the vertical direction, forwarded the same way through a
    ''' fresh PropertyInfo lookup on each access.
    ''' </summary>
    Public Property VerticalScroll() As System.Windows.Forms.VScrollProperties
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("VerticalScroll")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.VScrollProperties)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("VerticalScroll")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Uses the nested ScrollableControl.DockPaddingEdges type. The implicit conversion in the
    ''' getter succeeds only when the wrapped property returns that type or Nothing.
    ''' </summary>
    Public Property DockPadding() As System.Windows.Forms.ScrollableControl.DockPaddingEdges
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("DockPadding")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.ScrollableControl.DockPaddingEdges)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("DockPadding")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The string is forwarded as it is. An empty string and Nothing are passed on as distinct
    ''' values, because no normalisation happens here.
    ''' </summary>
    Public Property AccessibleDefaultActionDescription() As String
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AccessibleDefaultActionDescription")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AccessibleDefaultActionDescription")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' A plain string pass-through to the wrapped AccessibleDescription, with the same Nothing
    ''' guard and name lookup as every other property.
    ''' </summary>
    Public Property AccessibleDescription() As String
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AccessibleDescription")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AccessibleDescription")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes go to the wrapped object each time. Two wrappers built around the same
    ''' object through the wrapping constructor therefore see each other's writes.
    ''' </summary>
    Public Property AccessibleName() As String
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AccessibleName")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AccessibleName")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' AccessibleRole enum forwarded in both directions without checks. Reading converts the boxed
    ''' enum back to AccessibleRole through the implicit Return conversion.
    ''' </summary>
    Public Property AccessibleRole() As System.Windows.Forms.AccessibleRole
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AccessibleRole")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.AccessibleRole)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AccessibleRole")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' A write before Init raises the Nothing guard exception rather than being ignored, so the
    ''' value is never kept for later.
    ''' </summary>
    Public Property AllowDrop() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AllowDrop")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AllowDrop")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' AnchorStyles is a flags enum. A combined value such as Top Or Left is one boxed value and
    ''' reaches the wrapped setter in a single call, without being split or checked here.
    ''' </summary>
    Public Property Anchor() As System.Windows.Forms.AnchorStyles
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Anchor")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.AnchorStyles)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Anchor")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Point forwarded as a boxed copy. When only X or Y should change, use the same read, modify
    ''' and assign-back steps as for AutoScrollPosition.
    ''' </summary>
    Public Property AutoScrollOffset() As System.Drawing.Point
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScrollOffset")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Point)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("AutoScrollOffset")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Returns the wrapped object's layout engine reference as given. The declared type
    ''' LayoutEngine decides whether the implicit conversion in the getter succeeds.
    ''' </summary>
    Public Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("LayoutEngine")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Layout.LayoutEngine)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("LayoutEngine")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Color structure. Color.Empty is forwarded like any other value, so the wrapped setter alone
    ''' decides what an empty color means.
    ''' </summary>
    Public Property BackColor() As System.Drawing.Color
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BackColor")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Color)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BackColor")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The image reference is passed through. This class keeps no reference to the image and does
    ''' not dispose it.
    ''' </summary>
    Public Property BackgroundImage() As System.Drawing.Image
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BackgroundImage")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Image)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BackgroundImage")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' ImageLayout enum forwarded unchanged. Setting it together with BackgroundImage makes two
    ''' separate reflection calls, each with its own lookup and Nothing guard.
    ''' </summary>
    Public Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BackgroundImageLayout")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("BackgroundImageLayout")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Integer result. A Nothing from the wrapped getter converts to 0 under the implicit
    ''' conversion, and a result that cannot be converted to Integer raises InvalidCastException.
    ''' </summary>
    Public Property Bottom() As Integer
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Bottom")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Bottom")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The Rectangle is written as one value. For example, New Rectangle(10, 20, 300, 200) sends
    ''' position and size together in a single SetValue call instead of four.
    ''' </summary>
    Public Property Bounds() As System.Drawing.Rectangle
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Bounds")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Rectangle)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Bounds")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The setter compiles like every other one here, but it succeeds only when the wrapped
    ''' CanFocus property has a set accessor; otherwise SetValue raises ArgumentException to the
    ''' caller.
    ''' </summary>
    Public Property CanFocus() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CanFocus")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CanFocus")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Each read is a fresh query of the wrapped object, so the value can change between two reads
    ''' without any call on this wrapper.
    ''' </summary>
    Public Property CanSelect() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CanSelect")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CanSelect")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Both accessors use the property name Capture as a literal string. Renaming this property
    ''' here does not rename the forwarded one, so the literal must keep matching the wrapped type.
    ''' </summary>
    Public Property Capture() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Capture")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Capture")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The guard check comes before the name lookup. With no wrapped object, the error therefore
    ''' names the missing object rather than a missing property.
    ''' </summary>
    Public Property CausesValidation() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CausesValidation")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CausesValidation")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Rectangle structure forwarded in both directions as a whole value; see Bounds for a write in
    ''' a single call.
    ''' </summary>
    Public Property ClientRectangle() As System.Drawing.Rectangle
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ClientRectangle")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Rectangle)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ClientRectangle")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Size forwarded as one value. For example, assigning New Size(640, 480) passes width 640 and
    ''' height 480 together to the wrapped setter.
    ''' </summary>
    Public Property ClientSize() As System.Drawing.Size
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ClientSize")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Size)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ClientSize")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' A string from the wrapped object. Nothing is cached, so each read repeats the PropertyInfo
    ''' lookup and the GetValue call.
    ''' </summary>
    Public Property CompanyName() As String
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CompanyName")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("CompanyName")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Boolean read from the wrapped object. A write is forwarded too and succeeds only if the
    ''' wrapped property can be set.
    ''' </summary>
    Public Property ContainsFocus() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ContainsFocus")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ContainsFocus")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' ContextMenu reference passed through in both directions; Nothing is forwarded as given.
    ''' </summary>
    Public Property ContextMenu() As System.Windows.Forms.ContextMenu
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ContextMenu")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.ContextMenu)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ContextMenu")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' ContextMenuStrip reference forwarded. The conversion in the getter needs the wrapped value
    ''' to be a ContextMenuStrip or Nothing.
    ''' </summary>
    Public Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ContextMenuStrip")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.ContextMenuStrip)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ContextMenuStrip")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Returns the wrapped object's control collection. Adding or removing items then goes to that
    ''' collection directly, and no reflection call is made for those operations.
    ''' </summary>
    Public Property Controls() As System.Windows.Forms.Control.ControlCollection
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Controls")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Control.ControlCollection)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Controls")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Boolean state of the wrapped object, read fresh each time. As with CanFocus, writing needs a
    ''' settable wrapped property.
    ''' </summary>
    Public Property Created() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Created")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Created")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The wrapped object's own cursor reference, distinct from the shared Cursor.Current that the
    ''' functions below switch to the wait cursor and back.
    ''' </summary>
    Public Property Cursor() As System.Windows.Forms.Cursor
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Cursor")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Cursor)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Cursor")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Returns the wrapped object's bindings collection. Bindings added to the returned collection
    ''' go to it directly, without reflection.
    ''' </summary>
    Public Property DataBindings() As System.Windows.Forms.ControlBindingsCollection
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("DataBindings")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.ControlBindingsCollection)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("DataBindings")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Reports the wrapped object's own state. Disposing this wrapper does not set it, because
    ''' Dispose only drops the reference; after that, every access here raises the Nothing guard
    ''' instead of returning a value.
    ''' </summary>
    Public Property IsDisposed() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("IsDisposed")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("IsDisposed")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Reflects only the wrapped object; this wrapper keeps no disposing flag of its own.
    ''' </summary>
    Public Property Disposing() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Disposing")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Disposing")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' DockStyle value forwarded unchanged. Nothing here keeps Dock and Anchor consistent; both go
    ''' straight to the wrapped object.
    ''' </summary>
    Public Property Dock() As System.Windows.Forms.DockStyle
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Dock")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.DockStyle)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Dock")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' For example, Enabled = False boxes False and calls SetValue once on the wrapped object.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Enabled")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Enabled")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Boolean read from the wrapped object. The setter works only if the wrapped property is
    ''' settable.
    ''' </summary>
    Public Property Focused() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Focused")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Focused")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Font reference forwarded. This class neither copies nor disposes the Font it passes on.
    ''' </summary>
    Public Property Font() As System.Drawing.Font
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Font")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Font)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Font")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Color structure forwarded in one call. Named and system colors are passed as the Color
    ''' values the caller supplies.
    ''' </summary>
    Public Property ForeColor() As System.Drawing.Color
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ForeColor")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Color)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ForeColor")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' IntPtr forwarded as a boxed value. Reading goes through the same PropertyInfo path, so
    ''' whatever the wrapped getter does on access happens on each read.
    ''' </summary>
    Public Property Handle() As System.IntPtr
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Handle")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.IntPtr)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Handle")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Boolean state read from the wrapped object on each access.
    ''' </summary>
    Public Property HasChildren() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("HasChildren")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("HasChildren")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' For example, Height = 250 boxes 250 and sends it to the wrapped setter, and a later read
    ''' returns whatever the wrapped getter reports at that time.
    ''' </summary>
    Public Property Height() As Integer
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Height")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Height")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' If the Nothing guard fails here, either no Init has run and no object was wrapped, or
    ''' Dispose has already cleared the wrapped reference.
    ''' </summary>
    Public Property IsHandleCreated() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("IsHandleCreated")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("IsHandleCreated")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Read like every other property, through GetValue on the calling thread; the wrapper adds no
    ''' thread marshalling of its own.
    ''' </summary>
    Public Property InvokeRequired() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("InvokeRequired")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("InvokeRequired")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The literal name IsAccessible must match the wrapped property exactly, because GetProperty
    ''' with a name alone is case-sensitive.
    ''' </summary>
    Public Property IsAccessible() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("IsAccessible")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("IsAccessible")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Boolean read from the wrapped object. The write path forwards too and needs a settable
    ''' wrapped property.
    ''' </summary>
    Public Property IsMirrored() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("IsMirrored")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("IsMirrored")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Integer coordinate forwarded. Left, Top, Width and Height are each sent in separate calls,
    ''' so setting all four costs four lookups, while Bounds sends them in one.
    ''' </summary>
    Public Property Left() As Integer
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Left")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Left")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Point forwarded as one value. For example, New Point(15, 40) sends X 15 and Y 40 together.
    ''' </summary>
    Public Property Location() As System.Drawing.Point
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Location")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Point)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Location")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Padding is a structure, so the getter returns a copy. Change Margin by assigning a full
    ''' Padding value back through the setter.
    ''' </summary>
    Public Property Margin() As System.Windows.Forms.Padding
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Margin")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Padding)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Margin")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Size forwarded unchanged. The wrapper does not compare it with MinimumSize; any ordering
    ''' between the two is left to the wrapped object.
    ''' </summary>
    Public Property MaximumSize() As System.Drawing.Size
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("MaximumSize")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Size)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("MaximumSize")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Counterpart of MaximumSize, forwarded separately. Writing both makes two independent
    ''' SetValue calls, and the wrapped object sees them in the order they are made.
    ''' </summary>
    Public Property MinimumSize() As System.Drawing.Size
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("MinimumSize")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Size)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("MinimumSize")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' This is the wrapped object's Name, not anything held by the wrapper, which has no name field
    ''' of its own.
    ''' </summary>
    Public Property Name() As String
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Name")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Name")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Assigning a Control here hands that reference to the wrapped setter as it is, Nothing
    ''' included.
    ''' </summary>
    Public Property Parent() As System.Windows.Forms.Control
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Parent")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Control)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Parent")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' A string read from the wrapped object on each access. Assigning is forwarded too and needs a
    ''' settable wrapped property.
    ''' </summary>
    Public Property ProductName() As String
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ProductName")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ProductName")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' The value is whatever the wrapped getter returns at the time of the read, with no formatting
    ''' applied here.
    ''' </summary>
    Public Property ProductVersion() As String
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ProductVersion")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As String)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ProductVersion")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Boolean state read through reflection from the wrapped object.
    ''' </summary>
    Public Property RecreatingHandle() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("RecreatingHandle")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("RecreatingHandle")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Region reference forwarded. The wrapper keeps no reference to it and does not dispose it.
    ''' </summary>
    Public Property Region() As System.Drawing.Region
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Region")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Region)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Region")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Reading goes through the implicit conversion, which turns a result that cannot be given as
    ''' an Integer into InvalidCastException.
    ''' </summary>
    Public Property Right() As Integer
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Right")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Right")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' RightToLeft enum forwarded unchanged in both directions.
    ''' </summary>
    Public Property RightToLeft() As System.Windows.Forms.RightToLeft
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("RightToLeft")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.RightToLeft)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("RightToLeft")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' ISite reference forwarded. Because the declared type is an interface, any implementation
    ''' passes the getter's implicit conversion.
    ''' </summary>
    Public Property Site() As System.ComponentModel.ISite
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Site")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.ComponentModel.ISite)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Site")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Drawing.Size structure forwarded as a whole. To change Width alone, read the value, modify
    ''' the local copy and assign it back, or use the separate Width property.
    ''' </summary>
    Public Property Size() As Drawing.Size
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Size")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Drawing.Size)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Size")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Integer forwarded without a range check. A negative TabIndex reaches the wrapped setter,
    ''' which decides whether to reject it.
    ''' </summary>
    Public Property TabIndex() As Integer
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("TabIndex")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("TabIndex")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Boolean forwarded in both directions.
    ''' </summary>
    Public Property TabStop() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("TabStop")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("TabStop")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Declared as Object, so no conversion happens in either direction. Any value, including
    ''' Nothing, travels unchanged between the caller and the wrapped object.
    ''' </summary>
    Public Property Tag() As Object
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Tag")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Object)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Tag")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Integer coordinate forwarded; see Left for the cost of setting the four edges separately.
    ''' </summary>
    Public Property Top() As Integer
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Top")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Top")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Control reference read from the wrapped object. The implicit conversion accepts any
    ''' Control-derived result or Nothing.
    ''' </summary>
    Public Property TopLevelControl() As System.Windows.Forms.Control
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("TopLevelControl")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Control)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("TopLevelControl")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Concerns the wrapped object's own cursor and is independent of the wait cursor that the
    ''' functions below set while they run.
    ''' </summary>
    Public Property UseWaitCursor() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("UseWaitCursor")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("UseWaitCursor")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' For example, Visible = True sends one SetValue call with a boxed True to the wrapped object.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Visible")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Boolean)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Visible")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' For example, Width = 320 boxes 320 for SetValue, and a later read returns the wrapped
    ''' object's current value.
    ''' </summary>
    Public Property Width() As Integer
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Width")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As Integer)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Width")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' IWindowTarget interface reference forwarded; any implementation passes the getter's
    ''' conversion.
    ''' </summary>
    Public Property WindowTarget() As System.Windows.Forms.IWindowTarget
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("WindowTarget")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.IWindowTarget)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("WindowTarget")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Size read from the wrapped object as a copy on each access. The setter forwards the value
    ''' only when the wrapped property can be set.
    ''' </summary>
    Public Property PreferredSize() As System.Drawing.Size
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("PreferredSize")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Drawing.Size)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("PreferredSize")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Padding structure forwarded whole. For example, New Padding(4) carries 4 for all four sides
    ''' in one SetValue call.
    ''' </summary>
    Public Property Padding() As System.Windows.Forms.Padding
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Padding")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Padding)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Padding")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' ImeMode enum forwarded unchanged. It is written with the spelling Imemode, which Visual
    ''' Basic resolves case-insensitively to the same type.
    ''' </summary>
    Public Property ImeMode() As System.Windows.Forms.Imemode
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ImeMode")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.Windows.Forms.Imemode)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("ImeMode")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' IContainer reference read from the wrapped object. Writing needs a settable wrapped
    ''' property.
    ''' </summary>
    Public Property Container() As System.ComponentModel.IContainer
        Get
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Container")
            Return pi.GetValue(oBnnetNachträge, Nothing)
        End Get
        Set(ByVal value As System.ComponentModel.IContainer)
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim pi As System.Reflection.PropertyInfo
            pi = oTypeBnnetNachträge.GetProperty("Container")
            pi.SetValue(oBnnetNachträge, value, Nothing)
        End Set
    End Property
#End Region

    '<summary>
    'lädt alle Daten.
    '</summary>
    '<remarks></remarks>
    Public Function LOADNachträge(ByVal ProjNr As String) As Boolean
        ' Forwards the project number to the wrapped LOADNachträge(String). Any failure, from the
        ' Nothing guard to a missing method or an exception inside it, ends in the Catch, so False
        ' means either that the wrapped method returned False or that the call did not complete.
        Try
            ' Cursor.Current is shared application state. The Finally sets it to Default rather
            ' than to the value it had before, so a wait cursor the caller set is reset too.
            Cursor.Current = Cursors.WaitCursor
            ' Logged before the guard, so the call is recorded even when the wrapped object is
            ' missing.
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge", "Boolean LOADNachträge(System.String)")
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            ' A one-element Type array selects the overload that takes a single String. GetMethod
            ' returns Nothing when the wrapped type has no such overload, and the next dereference
            ' then throws into the Catch.
            Dim arTypes(0) As System.Type
            arTypes.SetValue(GetType(String), 0)
            Dim mi As System.Reflection.MethodInfo = oTypeBnnetNachträge.GetMethod("LOADNachträge", arTypes)
            ' The argument array is sized from the found method's parameter count: one parameter
            ' gives args(0) only, matching the single value set below.
            Dim args(mi.GetParameters.Length - 1) As Object
            args(0) = ProjNr
            ' An exception thrown inside the wrapped method comes back as
            ' TargetInvocationException, which the Catch below logs like any other.
            Dim retVal As Object = mi.Invoke(oBnnetNachträge, args)
            ' DirectCast only unboxes a Boolean. A return value of any other type raises
            ' InvalidCastException, which is also logged and turned into False.
            Return DirectCast(retVal, Boolean)
        Catch ex As Exception
            ' All exceptions are logged with a hand icon and then swallowed; callers see only the
            ' False result.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetNachträge Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same forwarding pattern as LOADNachträge, with one Boolean argument. bSilent is passed
    ''' through and not interpreted here.
    ''' </summary>
    Public Function NachtragNeu(ByVal bSilent As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge", "Boolean NachtragNeu(Boolean)")
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            Dim arTypes(0) As System.Type
            ' Declares Boolean so that GetMethod picks the NachtragNeu overload with exactly one
            ' Boolean parameter.
            arTypes.SetValue(GetType(Boolean), 0)
            Dim mi As System.Reflection.MethodInfo = oTypeBnnetNachträge.GetMethod("NachtragNeu", arTypes)
            Dim args(mi.GetParameters.Length - 1) As Object
            ' The Boolean is boxed into the argument array for Invoke.
            args(0) = bSilent
            Dim retVal As Object = mi.Invoke(oBnnetNachträge, args)
            Return DirectCast(retVal, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetNachträge Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    '<summary>
    'löscht einen Nachtrag.
    '</summary>
    '<remarks></remarks>
    Public Function NachtragLöschen() As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge", "Boolean NachtragLöschen()")
            If IsNothing(oBnnetNachträge) Then Throw New Exception("Object BnnetNachträge Connector is nothing.")
            ' Dim arTypes(-1) creates an empty Type array, which makes GetMethod choose the
            ' parameterless NachtragLöschen overload.
            Dim arTypes(-1) As System.Type
            Dim mi As System.Reflection.MethodInfo = oTypeBnnetNachträge.GetMethod("NachtragLöschen", arTypes)
            ' With zero parameters, args(-1) likewise gives an empty array, the form Invoke
            ' expects for a call without arguments.
            Dim args(mi.GetParameters.Length - 1) As Object
            ' The wrapped object decides which entry is deleted; no key is passed from here.
            Dim retVal As Object = mi.Invoke(oBnnetNachträge, args)
            Return DirectCast(retVal, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetNachträge Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Creates the wrapped object if needed, then forwards Init with the given settings object. The
    ''' order matters: the wrapped object must exist before GetMethod and Invoke below can use it.
    ''' </summary>
    Function Init(ByVal oInit As bnNETBasis.clsBnNETInit) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit)")
            ' This error-log and creation step reads AppPath, LoginInfo and EigeneGrundDaten as
            ' shared members of clsBnNETInit, not from oInit. If it returns False, Init stops and
            ' the wrapped Init is never called.
            If Not initBnnetNachträge(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Return False
            Dim arTypes(0) As System.Type
            ' Matches the overload whose only parameter is of the clsBnNETInit type.
            arTypes.SetValue(GetType(bnNETBasis.clsBnNETInit), 0)
            Dim mi As System.Reflection.MethodInfo = oTypeBnnetNachträge.GetMethod("Init", arTypes)
            Dim args(mi.GetParameters.Length - 1) As Object
            args(0) = oInit
            Dim retVal As Object = mi.Invoke(oBnnetNachträge, args)
            Return DirectCast(retVal, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetNachträge Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Works like the single-argument Init, but also exchanges sParam with the wrapped Init through
    ''' a ByRef parameter.
    ''' </summary>
    Function Init(ByVal oInit As bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge", "Boolean Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit, System.String ByRef)")
            If Not initBnnetNachträge(bnNETBasis.clsBnNETInit.AppPath, bnNETBasis.clsBnNETInit.LoginInfo, bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then Return False
            Dim arTypes(1) As System.Type
            arTypes.SetValue(GetType(bnNETBasis.clsBnNETInit), 0)
            ' MakeByRefType is needed so that GetMethod matches a ByRef String parameter. A plain
            ' String type would not match it, and GetMethod would return Nothing.
            arTypes.SetValue(GetType(String).MakeByRefType(), 1)
            Dim mi As System.Reflection.MethodInfo = oTypeBnnetNachträge.GetMethod("Init", arTypes)
            Dim args(mi.GetParameters.Length - 1) As Object
            args(0) = oInit
            ' The current value of sParam goes in as the initial value of the ByRef argument.
            args(1) = sParam
            Dim retVal As Object = mi.Invoke(oBnnetNachträge, args)
            ' Invoke writes a ByRef result back into the args array, not into sParam, so this copy
            ' is what hands the wrapped method's value to the caller. If Invoke throws, this line
            ' is skipped and sParam keeps its old value.
            sParam = args(1)
            Return DirectCast(retVal, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetNachträge Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Uses the three given values both for the error-log and creation step and as the arguments of
    ''' the wrapped Init(String, String, Boolean).
    ''' </summary>
    Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge", "Boolean Init(System.String, System.String, Boolean)")
            If Not initBnnetNachträge(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
            ' The three types, in declaration order, select the overload. Swapping entries would
            ' select no method or a different one.
            Dim arTypes(2) As System.Type
            arTypes.SetValue(GetType(String), 0)
            arTypes.SetValue(GetType(String), 1)
            arTypes.SetValue(GetType(Boolean), 2)
            Dim mi As System.Reflection.MethodInfo = oTypeBnnetNachträge.GetMethod("Init", arTypes)
            Dim args(mi.GetParameters.Length - 1) As Object
            args(0) = sAppPath
            args(1) = sLoginInfo
            args(2) = bEigeneGrundDaten
            Dim retVal As Object = mi.Invoke(oBnnetNachträge, args)
            Return DirectCast(retVal, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetNachträge Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Four-value form. The first three values go to the error-log and creation step and to the
    ''' wrapped Init; the fourth travels ByRef, as in the two-argument overload.
    ''' </summary>
    Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            clsConnectorBasis.LogFunction("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge", "Boolean Init(System.String, System.String, Boolean, System.String ByRef)")
            If Not initBnnetNachträge(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
            Dim arTypes(3) As System.Type
            arTypes.SetValue(GetType(String), 0)
            arTypes.SetValue(GetType(String), 1)
            arTypes.SetValue(GetType(Boolean), 2)
            ' The fourth entry must be the ByRef String type to match the wrapped signature.
            arTypes.SetValue(GetType(String).MakeByRefType(), 3)
            Dim mi As System.Reflection.MethodInfo = oTypeBnnetNachträge.GetMethod("Init", arTypes)
            Dim args(mi.GetParameters.Length - 1) As Object
            args(0) = sAppPath
            args(1) = sLoginInfo
            args(2) = bEigeneGrundDaten
            args(3) = sParam
            Dim retVal As Object = mi.Invoke(oBnnetNachträge, args)
            ' Copies the value the wrapped Init left in args(3) back to the caller's variable.
            sParam = args(3)
            Return DirectCast(retVal, Boolean)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnnetNachträge Connector", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Only drops this wrapper's reference through DisposeBnnetNachträge; no Dispose call reaches
    ''' the wrapped object from here. Afterwards, properties raise the Nothing guard and
    ''' LOADNachträge, NachtragNeu and NachtragLöschen return False. An Init overload would create a
    ''' fresh wrapped instance, because initObject finds the reference empty.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DisposeBnnetNachträge()
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the three values in the fields and initialises the shared error log with them. It
    ''' returns True on every path that completes; a failure inside clsBnNETErrorLog.Init propagates
    ''' as an exception to initBnnetNachträge.
    ''' </summary>
    Private Function InitErrorLog(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        mAppPath = sAppPath
        mLoginInfo = sLoginInfo
        mEigeneGrdDaten = bEigeneGrdDaten
        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        Return True
    End Function
    ''' <summary>
    ''' Runs the two set-up steps in order, the error log first and then initObject with no
    ''' constructor arguments. Any error logged during creation therefore goes through a log already
    ''' set up with these values.
    ''' </summary>
    Private Function initBnnetNachträge(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
        ' Saves the cursor in effect on entry and restores it in the Finally. When this is called
        ' from an Init overload, that cursor is already the wait cursor, and the Init's own
        ' Finally then resets it to Default.
        Dim oTempCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            If Not InitErrorLog(sAppPath, sLoginInfo, bEigeneGrdDaten) Then Return False
            ' Passes Nothing, so initObject takes the branch that uses the parameterless
            ' constructor.
            Return initObject(Nothing)
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in  initBnnetNachträge.", "", MessageBoxIcon.Hand)
            Return False
        Finally
            Cursor.Current = oTempCursor
        End Try
    End Function
    ''' <summary>
    ''' Creates the wrapped instance only when none exists yet. An existing one, whether from the
    ''' wrapping constructor or an earlier Init, is kept, and True is returned at once.
    ''' </summary>
    Private Function initObject(Optional ByVal oTypeArraySubClass() As Object = Nothing) As Boolean
        If Not IsNothing(oBnnetNachträge) Then Return True
        Try
            If oTypeArraySubClass Is Nothing Then
                ' Assembly.CreateInstance with only a type name uses the public parameterless
                ' constructor and returns Nothing when the assembly has no type of that name. In
                ' that case True is still returned and the wrapped reference stays Nothing.
                oBnnetNachträge = assmBnnetNachträge.CreateInstance("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge")
            Else
                ' The array elements are passed as constructor arguments, with no custom binder,
                ' culture or activation attributes. The type name is matched case-sensitively
                ' because ignoreCase is False.
                oBnnetNachträge = assmBnnetNachträge.CreateInstance("ALVEDOR.Projekt.clsbnNetProjekt.clsbnNetProjektverwaltung.clsbnnetNachträge", _
                False, Reflection.BindingFlags.CreateInstance, Nothing, oTypeArraySubClass, Nothing, Nothing)
            End If
            Return True
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnnetNachträge-init.", "", MessageBoxIcon.Hand)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Clears the reference, so later calls hit the Nothing guard and a following Init creates a
    ''' new instance. The wrapped object's own resources are not released here.
    ''' </summary>
    Private Sub DisposeBnnetNachträge()
        If Not IsNothing(oBnnetNachträge) Then
            oBnnetNachträge = Nothing
        End If
    End Sub
#End Region

End Class
End Namespace
