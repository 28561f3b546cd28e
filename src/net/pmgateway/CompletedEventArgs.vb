' Defines completion-event argument classes and matching handler delegates for seven asynchronous
' operations, each of which returns a Reply. Each argument class inherits the error, cancellation
' flag and caller state from AsyncCompletedEventArgs and adds a raw object array of results. Its
' Result property exposes the first element of that array as a Reply. Reading Result first
' rethrows any recorded failure or cancellation, so the cast runs only for a call that succeeded.
' Each delegate gives one completion event its typed signature, pairing the sender with the
' matching argument class.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace net.pmgateway
    
    ''' <summary>
    ''' Carries the outcome of a finished sendMessage call to handlers of
    ''' sendMessageCompletedEventHandler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class sendMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the untyped results of the call. Only index 0 is read, and it is expected to hold
        ''' a Reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend scope means only code in this assembly can build these arguments. Handlers
        ''' receive them but cannot create them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the error, the cancellation flag and userState.
            ' RaiseExceptionIfNecessary later checks the first two.
            MyBase.New(exception, cancelled, userState)
            ' Keeps a reference to the caller's array rather than a copy, so changes the creator
            ' makes to it afterwards show up in Result.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the call's Reply, or throws instead of returning anything if the call failed or
        ''' was cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As Reply
            Get
                ' Throws a TargetInvocationException wrapping Error when an error was recorded, or
                ' an InvalidOperationException when Cancelled is True. Because of this, reading
                ' Result after a failed call never reaches the indexing below.
                Me.RaiseExceptionIfNecessary
                ' If results is Nothing or empty this line throws, and a non-Reply element throws
                ' InvalidCastException. A Nothing element comes back as Nothing.
                Return CType(Me.results(0),Reply)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as the sendMessage arguments, but raised when a sendSMS call completes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class sendSMSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Receives the results array together with the completion status. When exception is set,
        ''' results may not hold a usable Reply, which the check in Result guards against.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Reply
            Get
                ' Must stay ahead of the cast. Moving it after would let a failed call surface as
                ' an index or cast error instead of its real exception.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Reply)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for sendEmail, with the same Result contract as the classes above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class sendEmailCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' The error, cancelled and userState values pass straight to the base class unchanged.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Reply
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is the only result read. Any further elements in the array are
                ' ignored.
                Return CType(Me.results(0),Reply)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub sendMessageCompletedEventHandler(ByVal sender As Object, ByVal e As sendMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub sendSMSCompletedEventHandler(ByVal sender As Object, ByVal e As sendSMSCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub sendEmailCompletedEventHandler(ByVal sender As Object, ByVal e As sendEmailCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class scheduleMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion arguments for scheduleMessage. A handler reads Result to get the Reply once
        ''' the call finishes.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Reply
            Get
                ' A cancelled call makes this throw even when no error was recorded.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Reply)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class sendWAPPushMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion arguments for sendWAPPushMessage, delivered through
        ''' sendWAPPushMessageCompletedEventHandler.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Reply
            Get
                Me.RaiseExceptionIfNecessary
                ' The array is not checked for length, so a successful completion must supply at
                ' least one element.
                Return CType(Me.results(0),Reply)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class sendMessageAsTemplateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion arguments for sendMessageAsTemplate, following the same pattern as the other
        ''' argument classes.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Reply
            Get
                ' Handlers that want to avoid exceptions can test Error and Cancelled before
                ' reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Reply)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class scheduleMessageAsTemplateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion arguments for scheduleMessageAsTemplate, the last of the seven argument
        ''' classes here.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stored as given, so Result later reads whatever this array holds at index 0 when it
            ' is accessed.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Reply
            Get
                Me.RaiseExceptionIfNecessary
                ' For example, results = {someReply} with no error and no cancellation returns
                ' someReply. Results = {} under the same conditions throws
                ' IndexOutOfRangeException.
                Return CType(Me.results(0),Reply)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub scheduleMessageCompletedEventHandler(ByVal sender As Object, ByVal e As scheduleMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub sendWAPPushMessageCompletedEventHandler(ByVal sender As Object, ByVal e As sendWAPPushMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub sendMessageAsTemplateCompletedEventHandler(ByVal sender As Object, ByVal e As sendMessageAsTemplateCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub scheduleMessageAsTemplateCompletedEventHandler(ByVal sender As Object, ByVal e As scheduleMessageAsTemplateCompletedEventArgs)
    
End Namespace
