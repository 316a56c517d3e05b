' Defines the data exchanged with the search service and the event arguments passed back when its
' asynchronous calls finish. MetaField, Result and ResultSet are plain property bags that
' XmlSerializer reads from and writes to SOAP messages in the declared XML namespace. A ResultSet
' holds an array of Result, and each Result holds an array of MetaField, so a response is walked
' top down through those arrays. Each CompletedEventArgs class takes the object array of a
' finished call and exposes its slots as typed properties, and each delegate is the handler
' signature for one of them. Every typed getter first checks the call's error and cancellation
' state, so handlers should test Error and Cancelled before reading results.
Imports ALVEDOR.Archiv.bnNETArchivSrv
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace local.alvedor.searchproxy
    
    ''' <summary>
    ''' Holds one key with any number of string values, and Result.MetaFieldValues carries an array
    ''' of these. The attributes place it in the service's XML namespace, allow field-level
    ''' serialization and make the debugger step over its accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dataservice.example/searchproxy")>  _
    Public Class MetaField
        
        ''' <summary>
        ''' Backing field for Key, left as Nothing when the incoming XML has no key element, because
        ''' the setter is then never called.
        ''' </summary>
        Private keyField As String
        
        ''' <summary>
        ''' Backing array for Value, where Nothing and an empty array are different states, so
        ''' callers that loop over Value should test for Nothing first.
        ''' </summary>
        Private valueField() As String
        
        '''<remarks/>
        Public Property Key() As String
            Get
                Return Me.keyField
            End Get
            Set
                ' Setters store exactly what they receive, with no validation or trimming, and the
                ' serializer uses this plain get/set pair to read and write the element.
                Me.keyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Value() As String()
            Get
                Return Me.valueField
            End Get
            Set
                ' The array reference is stored as given, so later changes to the caller's array
                ' show through Value.
                Me.valueField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dataservice.example/searchproxy")>  _
    Public Class Result
        
        ''' <summary>
        ''' Backing field for Context, holding whatever text the response carried, or Nothing if the
        ''' element was absent.
        ''' </summary>
        Private contextField As String
        
        ''' <summary>
        ''' Id and Relevance are value types, so a response that omits them leaves 0 rather than
        ''' Nothing, and code cannot tell a missing value from a real zero.
        ''' </summary>
        Private idField As Integer
        
        ''' <summary>
        ''' Metadata for this hit as an array of MetaField, which may be Nothing when the response
        ''' has no such element, so check it before looping.
        ''' </summary>
        Private metaFieldValuesField() As MetaField
        
        ''' <summary>
        ''' Kept as the integer received, and nothing in this class sorts or compares Results by it.
        ''' </summary>
        Private relevanceField As Integer
        
        '''<remarks/>
        Public Property Context() As String
            Get
                Return Me.contextField
            End Get
            Set
                Me.contextField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Id() As Integer
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MetaFieldValues() As MetaField()
            Get
                Return Me.metaFieldValuesField
            End Get
            Set
                Me.metaFieldValuesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Relevance() As Integer
            Get
                Return Me.relevanceField
            End Get
            Set
                Me.relevanceField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dataservice.example/searchproxy")>  _
    Public Class ResultSet
        
        ''' <summary>
        ''' Count is stored separately from Results, and nothing here keeps it equal to
        ''' Results.Length, so a set with Count 120 and 20 items in Results is accepted as is.
        ''' </summary>
        Private countField As Integer
        
        ''' <summary>
        ''' Hits in the order they appear in the XML, or Nothing if the element is missing.
        ''' </summary>
        Private resultsField() As Result
        
        '''<remarks/>
        Public Property Count() As Integer
            Get
                Return Me.countField
            End Get
            Set
                Me.countField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Results() As Result()
            Get
                Return Me.resultsField
            End Get
            Set
                Me.resultsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestServiceConnectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw values of the finished call, read by index in the getters below, and the array
        ''' reference passed in is kept rather than copied.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these; exception and cancelled go to the
        ''' base class, which uses them to decide whether reading Result throws.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' If Error is set, this throws a TargetInvocationException wrapping it; otherwise,
                ' if the call was cancelled, it throws an InvalidOperationException, and only then
                ' is the slot read.
                Me.RaiseExceptionIfNecessary
                ' Slot 0 holds the call's return value, and a Nothing slot comes back as Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchArchivCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot layout for this call: 0 is the ResultSet, 1 the bState flag and 2 the sMessage
        ''' text. The getters below rely on this order, and an array shorter than three makes the
        ''' later getters throw IndexOutOfRangeException.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResultSet
            Get
                ' Casting to ResultSet throws InvalidCastException if the slot holds another type,
                ' while a Nothing slot returns Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultSet)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property bState() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' CType from Object to Boolean turns a Nothing slot into False, so a missing flag
                ' reads the same as an explicit False.
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property sMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Each property access repeats the exception check, so reading three properties
                ' from a failed call throws on whichever is read first.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchLiveArchivEinfachCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same three-slot layout as the ResultSet variants, but slot 0 holds an array of
        ''' SearchLiveResult instead of a ResultSet.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SearchLiveResult()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the same array instance stored in slot 0, so a handler that modifies it
                ' changes what later reads of Result see.
                Return CType(Me.results(0),SearchLiveResult())
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property bState() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property sMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchLiveArchivMehrfachCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Layout and behaviour match SearchLiveArchivEinfachCompletedEventArgs, and only the
        ''' handler delegate that carries it differs.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SearchLiveResult()
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing slot 0 returns Nothing rather than an empty array, so handlers should
                ' check it before using Length.
                Return CType(Me.results(0),SearchLiveResult())
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property bState() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property sMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchArtikelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Uses the same ResultSet layout as SearchArchivCompletedEventArgs: slot 0 is the
        ''' ResultSet, slot 1 bState and slot 2 sMessage.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResultSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 0 is read only after the exception check passes, so Result is never cast
                ' from the array of a failed or cancelled call.
                Return CType(Me.results(0),ResultSet)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property bState() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' For example, a results array of {set, True, "ok"} yields Result = set, bState =
                ' True and sMessage = "ok".
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property sMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchLiveArtikelEinfachCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Another SearchLiveResult-array variant with the same three-slot layout, kept separate so
        ''' each delegate type names its own argument class.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SearchLiveResult()
            Get
                Me.RaiseExceptionIfNecessary
                ' Reads slot 0 only after the check, and the cast fails with InvalidCastException
                ' if that slot holds anything other than a SearchLiveResult array.
                Return CType(Me.results(0),SearchLiveResult())
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property bState() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property sMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchLiveArtikelMehrfachCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same shape as the other SearchLiveResult variants, kept as its own type for its own
        ''' completion delegate.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SearchLiveResult()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SearchLiveResult())
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property bState() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing in slot 1 reads as False here, just as in the other variants.
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property sMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns slot 2 as a String, and a Nothing slot gives Nothing, so test it before
                ' calling string members.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub TestServiceConnectionCompletedEventHandler(ByVal sender As Object, ByVal e As TestServiceConnectionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchArchivCompletedEventHandler(ByVal sender As Object, ByVal e As SearchArchivCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchLiveArchivEinfachCompletedEventHandler(ByVal sender As Object, ByVal e As SearchLiveArchivEinfachCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchLiveArchivMehrfachCompletedEventHandler(ByVal sender As Object, ByVal e As SearchLiveArchivMehrfachCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchArtikelCompletedEventHandler(ByVal sender As Object, ByVal e As SearchArtikelCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchLiveArtikelEinfachCompletedEventHandler(ByVal sender As Object, ByVal e As SearchLiveArtikelEinfachCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchLiveArtikelMehrfachCompletedEventHandler(ByVal sender As Object, ByVal e As SearchLiveArtikelMehrfachCompletedEventArgs)
End Namespace
