' Wraps a remote SOAP notification service so callers can send SMS, email, WAP push and templated
' messages, either at once or on a schedule, through ordinary method calls.
' TxTNotifyServiceService holds the endpoint URL and the credential choice. Each remote operation
' has a blocking form that calls Invoke and casts the first result to Reply. It also has an Async
' form that calls InvokeAsync and later raises a matching Completed event. Recipient,
' TemplateParam and SchedulerTask carry request data and Reply carries the answer, all written
' with SOAP encoding. The constructor reads the URL from application settings and picks a
' credential mode, which the shadowed Url and UseDefaultCredentials properties keep consistent
' afterwards.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace net.pmgateway
    
    ''' <summary>
    ''' Binds the proxy to the named SOAP binding. The SoapInclude entries register Recipient and
    ''' TemplateParam with the serializer, because they travel only as array items and would
    ''' otherwise not be known as encoded types.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TxTNotifyServiceSoapBinding", [Namespace]:="urn:notify.soap.primemessage.com"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(Recipient)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(TemplateParam))>  _
    Public Class TxTNotifyServiceService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each operation's completion callback is created lazily by its Async method on first use.
        ''' The delegate is then reused for later calls and points at the matching
        ''' On...OperationCompleted handler.
        ''' </summary>
        Private sendMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private scheduleMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendWAPPushMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendMessageAsTemplateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private scheduleMessageAsTemplateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has assigned UseDefaultCredentials, or when the constructor found a
        ''' non-local URL. While it is false, moving Url from a local address to a remote one turns
        ''' default credentials off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url setter. The previous URL is still empty
            ' or unset here, which IsLocalFileSystemWebService treats as not local, so the
            ' credential reset in the setter cannot fire during construction.
            Me.Url = My.MySettings.Default.SelriVio_net_pmgateway_TxTNotifyServiceService
            ' Example: a localhost URL on port 8080 passes the check, so default credentials are
            ' switched on. A localhost URL with no port, which uses 80 for http, takes the Else
            ' branch, and so does any other host.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowed property sets the explicit flag, so the flag must
                ' be cleared on the next line. Clearing it afterwards keeps this automatic choice
                ' revocable if Url later moves to a remote host.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting URL counts as an explicit choice, so later Url changes
                ' never alter UseDefaultCredentials on this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base Url, so the credential rule only runs when the property is
        ''' reached through this class's type. Code holding a SoapHttpClientProtocol reference sets
        ''' the base property directly and skips the rule.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are cleared only when three things hold: the old URL is local, the
                ' credential mode was chosen automatically, and the new URL is not local. Example:
                ' a proxy built for localhost port 8080 and then pointed at a remote host stops
                ' sending default credentials. Pointed at another localhost port of 1024 or more,
                ' it keeps them. When the first two tests pass, a malformed new value makes the
                ' Uri parse throw before MyBase.Url changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly, so the explicit flag stays false.
                    ' Moving back to a local URL later does not switch credentials on again.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the current value, marks the credential mode as the caller's
        ''' own, so later Url changes leave it alone.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each event is raised when its Async operation finishes. VB backs each event with a
        ''' hidden delegate field named after the event plus "Event", and the completion handlers
        ''' test that field before raising.
        ''' </summary>
        Public Event sendMessageCompleted As sendMessageCompletedEventHandler
        
        Public Event sendSMSCompleted As sendSMSCompletedEventHandler
        
        Public Event sendEmailCompleted As sendEmailCompletedEventHandler
        
        Public Event scheduleMessageCompleted As scheduleMessageCompletedEventHandler
        
        Public Event sendWAPPushMessageCompleted As sendWAPPushMessageCompletedEventHandler
        
        Public Event sendMessageAsTemplateCompleted As sendMessageAsTemplateCompletedEventHandler
        
        Public Event scheduleMessageAsTemplateCompleted As scheduleMessageAsTemplateCompletedEventHandler
        
        ''' <summary>
        ''' Invoke looks this method up by the name passed to it and serializes the object array
        ''' against the parameter list, position by position, so the array order must match the
        ''' signature. It then blocks until the response arrives. A SOAP fault surfaces as an
        ''' exception. Only the first result element is used: it is cast to Reply, and Nothing stays
        ''' Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function sendMessage(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String) As <System.Xml.Serialization.SoapElementAttribute("sendMessageReturn")> Reply
            Dim results() As Object = Me.Invoke("sendMessage", New Object() {nickname, subject, message, recipients, adminEmail})
            Return CType(results(0),Reply)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so calls made this way cannot be singled out by
        ''' CancelAsync.
        ''' </summary>
        Public Overloads Sub sendMessageAsync(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String)
            Me.sendMessageAsync(nickname, subject, message, recipients, adminEmail, Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends the same request without blocking. userState comes back in the completion event
        ''' and is the key CancelAsync matches, so distinct values let one pending call be told
        ''' apart from another.
        ''' </summary>
        Public Overloads Sub sendMessageAsync(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal userState As Object)
            If (Me.sendMessageOperationCompleted Is Nothing) Then
                Me.sendMessageOperationCompleted = AddressOf Me.OnsendMessageOperationCompleted
            End If
            Me.InvokeAsync("sendMessage", New Object() {nickname, subject, message, recipients, adminEmail}, Me.sendMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when InvokeAsync finishes, with arg being the base class's
        ''' InvokeCompletedEventArgs. With no subscribers, the outcome, including any error, is
        ''' dropped silently. Otherwise the four parts of arg are copied into the operation's own
        ''' event arguments.
        ''' </summary>
        Private Sub OnsendMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendMessageCompleted(Me, New sendMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Single-destination SMS. Unlike sendMessage, it takes one destination string instead of a
        ''' Recipient array, and has no subject or admin email. The three values are sent in the
        ''' order shown.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function sendSMS(ByVal nickname As String, ByVal destination As String, ByVal message As String) As <System.Xml.Serialization.SoapElementAttribute("sendSMSReturn")> Reply
            Dim results() As Object = Me.Invoke("sendSMS", New Object() {nickname, destination, message})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub sendSMSAsync(ByVal nickname As String, ByVal destination As String, ByVal message As String)
            Me.sendSMSAsync(nickname, destination, message, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same lazy-callback pattern as sendMessageAsync, with its own delegate field,
        ''' so completions of different operations never share a handler.
        ''' </summary>
        Public Overloads Sub sendSMSAsync(ByVal nickname As String, ByVal destination As String, ByVal message As String, ByVal userState As Object)
            If (Me.sendSMSOperationCompleted Is Nothing) Then
                Me.sendSMSOperationCompleted = AddressOf Me.OnsendSMSOperationCompleted
            End If
            Me.InvokeAsync("sendSMS", New Object() {nickname, destination, message}, Me.sendSMSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises sendSMSCompleted only if something is subscribed. Otherwise the result or error
        ''' of the call is discarded.
        ''' </summary>
        Private Sub OnsendSMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendSMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendSMSCompleted(Me, New sendSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as sendSMS with a subject added. The destination is a single string rather
        ''' than Recipient objects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function sendEmail(ByVal nickname As String, ByVal destination As String, ByVal subject As String, ByVal message As String) As <System.Xml.Serialization.SoapElementAttribute("sendEmailReturn")> Reply
            Dim results() As Object = Me.Invoke("sendEmail", New Object() {nickname, destination, subject, message})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub sendEmailAsync(ByVal nickname As String, ByVal destination As String, ByVal subject As String, ByVal message As String)
            Me.sendEmailAsync(nickname, destination, subject, message, Nothing)
        End Sub
        
        Public Overloads Sub sendEmailAsync(ByVal nickname As String, ByVal destination As String, ByVal subject As String, ByVal message As String, ByVal userState As Object)
            If (Me.sendEmailOperationCompleted Is Nothing) Then
                Me.sendEmailOperationCompleted = AddressOf Me.OnsendEmailOperationCompleted
            End If
            Me.InvokeAsync("sendEmail", New Object() {nickname, destination, subject, message}, Me.sendEmailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base completion arguments into sendEmailCompletedEventArgs. It does nothing
        ''' when no handler is attached.
        ''' </summary>
        Private Sub OnsendEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendEmailCompleted(Me, New sendEmailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes sendMessage's arguments plus a SchedulerTask appended last. The task's fifteen
        ''' integer fields are sent as they stand, with no client-side check of dates, interval or
        ''' count.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function scheduleMessage(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask) As <System.Xml.Serialization.SoapElementAttribute("scheduleMessageReturn")> Reply
            Dim results() As Object = Me.Invoke("scheduleMessage", New Object() {nickname, subject, message, recipients, adminEmail, task})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub scheduleMessageAsync(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask)
            Me.scheduleMessageAsync(nickname, subject, message, recipients, adminEmail, task, Nothing)
        End Sub
        
        ''' <summary>
        ''' The task is added as the sixth array element, matching its position in the blocking
        ''' scheduleMessage signature that Invoke maps against.
        ''' </summary>
        Public Overloads Sub scheduleMessageAsync(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask, ByVal userState As Object)
            If (Me.scheduleMessageOperationCompleted Is Nothing) Then
                Me.scheduleMessageOperationCompleted = AddressOf Me.OnscheduleMessageOperationCompleted
            End If
            Me.InvokeAsync("scheduleMessage", New Object() {nickname, subject, message, recipients, adminEmail, task}, Me.scheduleMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the outcome of scheduleMessageAsync for subscribers of scheduleMessageCompleted.
        ''' It does nothing when there are none.
        ''' </summary>
        Private Sub OnscheduleMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.scheduleMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent scheduleMessageCompleted(Me, New scheduleMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The brackets around text only escape the identifier. The value is sent second, between
        ''' nickname and wapPushUrl, and neither string is checked here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function sendWAPPushMessage(ByVal nickname As String, ByVal [text] As String, ByVal wapPushUrl As String, ByVal recipients() As Recipient, ByVal adminEmail As String) As <System.Xml.Serialization.SoapElementAttribute("sendWAPPushMessageReturn")> Reply
            Dim results() As Object = Me.Invoke("sendWAPPushMessage", New Object() {nickname, [text], wapPushUrl, recipients, adminEmail})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub sendWAPPushMessageAsync(ByVal nickname As String, ByVal [text] As String, ByVal wapPushUrl As String, ByVal recipients() As Recipient, ByVal adminEmail As String)
            Me.sendWAPPushMessageAsync(nickname, [text], wapPushUrl, recipients, adminEmail, Nothing)
        End Sub
        
        Public Overloads Sub sendWAPPushMessageAsync(ByVal nickname As String, ByVal [text] As String, ByVal wapPushUrl As String, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal userState As Object)
            If (Me.sendWAPPushMessageOperationCompleted Is Nothing) Then
                Me.sendWAPPushMessageOperationCompleted = AddressOf Me.OnsendWAPPushMessageOperationCompleted
            End If
            Me.InvokeAsync("sendWAPPushMessage", New Object() {nickname, [text], wapPushUrl, recipients, adminEmail}, Me.sendWAPPushMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Same completion pattern, producing sendWAPPushMessageCompletedEventArgs.
        ''' </summary>
        Private Sub OnsendWAPPushMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendWAPPushMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendWAPPushMessageCompleted(Me, New sendWAPPushMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The template string and the TagParam pairs go over the wire unchanged, with tags placed
        ''' before recipients. Nothing here substitutes tag values into the template.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function sendMessageAsTemplate(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String) As <System.Xml.Serialization.SoapElementAttribute("sendMessageAsTemplateReturn")> Reply
            Dim results() As Object = Me.Invoke("sendMessageAsTemplate", New Object() {nickname, subject, template, tags, recipients, adminEmail})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub sendMessageAsTemplateAsync(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String)
            Me.sendMessageAsTemplateAsync(nickname, subject, template, tags, recipients, adminEmail, Nothing)
        End Sub
        
        ''' <summary>
        ''' Six values are queued in the same order as the blocking call, and userState is kept
        ''' apart from them.
        ''' </summary>
        Public Overloads Sub sendMessageAsTemplateAsync(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal userState As Object)
            If (Me.sendMessageAsTemplateOperationCompleted Is Nothing) Then
                Me.sendMessageAsTemplateOperationCompleted = AddressOf Me.OnsendMessageAsTemplateOperationCompleted
            End If
            Me.InvokeAsync("sendMessageAsTemplate", New Object() {nickname, subject, template, tags, recipients, adminEmail}, Me.sendMessageAsTemplateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises sendMessageAsTemplateCompleted with the copied results, error, cancel flag and
        ''' userState. It does nothing when no handler is attached.
        ''' </summary>
        Private Sub OnsendMessageAsTemplateOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendMessageAsTemplateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendMessageAsTemplateCompleted(Me, New sendMessageAsTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Combines the template arguments with a trailing SchedulerTask, giving seven values in
        ''' the order listed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function scheduleMessageAsTemplate(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask) As <System.Xml.Serialization.SoapElementAttribute("scheduleMessageAsTemplateReturn")> Reply
            Dim results() As Object = Me.Invoke("scheduleMessageAsTemplate", New Object() {nickname, subject, template, tags, recipients, adminEmail, task})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub scheduleMessageAsTemplateAsync(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask)
            Me.scheduleMessageAsTemplateAsync(nickname, subject, template, tags, recipients, adminEmail, task, Nothing)
        End Sub
        
        Public Overloads Sub scheduleMessageAsTemplateAsync(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask, ByVal userState As Object)
            If (Me.scheduleMessageAsTemplateOperationCompleted Is Nothing) Then
                Me.scheduleMessageAsTemplateOperationCompleted = AddressOf Me.OnscheduleMessageAsTemplateOperationCompleted
            End If
            Me.InvokeAsync("scheduleMessageAsTemplate", New Object() {nickname, subject, template, tags, recipients, adminEmail, task}, Me.scheduleMessageAsTemplateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Last of the completion handlers. It follows the same subscriber test and argument copy
        ''' as the others.
        ''' </summary>
        Private Sub OnscheduleMessageAsTemplateOperationCompleted(ByVal arg As Object)
            If (Not (Me.scheduleMessageAsTemplateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent scheduleMessageAsTemplateCompleted(Me, New scheduleMessageAsTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base method and forwards to it, so cancelling by userState behaves exactly
        ''' as in the base class. The completion event of a cancelled call reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' A URL counts as local only when its host is localhost, compared without regard to case,
        ''' and its port is 1024 or higher. This decides whether default credentials are switched on
        ''' automatically.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and empty input return false before any parsing, so an unset URL never
            ' counts as local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL throws UriFormatException here. Nothing in this class
            ' catches it, so the exception reaches the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost on port 8080 gives true. localhost with no explicit port reports
            ' 80 for http and gives false. A loopback IP address gives false on any port, because
            ' only the host name is compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' One addressee in a sendMessage, sendWAPPushMessage or template request. It is a plain holder
    ''' with no validation, and SoapType places it in the bean namespace on the wire.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.832"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="urn:bean.notify.soap.primemessage.com")>  _
    Public Class Recipient
        
        ''' <summary>
        ''' deliveryType is a raw integer with no enumeration here. As a value type it is always
        ''' sent, as 0 when never set.
        ''' </summary>
        Private deliveryTypeField As Integer
        
        Private destinationField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        Public Property deliveryType() As Integer
            Get
                Return Me.deliveryTypeField
            End Get
            Set
                Me.deliveryTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable makes a string left as Nothing go out as an explicit nil element instead of
        ''' being omitted. The same rule applies to firstName and lastName.
        ''' </summary>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property destination() As String
            Get
                Return Me.destinationField
            End Get
            Set
                Me.destinationField = value
            End Set
        End Property
        
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property firstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property lastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One tag and value pair for the template operations. Both strings may be Nothing, in which
    ''' case they are sent as nil elements.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.832"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="urn:bean.notify.soap.primemessage.com")>  _
    Public Class TemplateParam
        
        Private tagField As String
        
        Private valueField As String
        
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property tag() As String
            Get
                Return Me.tagField
            End Get
            Set
                Me.tagField = value
            End Set
        End Property
        
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Schedule passed to scheduleMessage and scheduleMessageAsTemplate. It stores start and end
    ''' moments as separate integer parts, plus an interval and an execution count. Nothing here
    ''' checks that the parts form real dates or that the end follows the start, and every unset
    ''' field is sent as 0.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.832"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="urn:bean.notify.soap.primemessage.com")>  _
    Public Class SchedulerTask
        
        Private fromDayField As Integer
        
        Private fromHourField As Integer
        
        Private fromMinField As Integer
        
        Private fromMonthField As Integer
        
        Private fromSecField As Integer
        
        Private fromYearField As Integer
        
        ''' <summary>
        ''' intervalUnit and intervalValue are plain integers, and this class gives the unit codes
        ''' no meaning. Pairing them correctly is left to the caller and the server.
        ''' </summary>
        Private intervalUnitField As Integer
        
        Private intervalValueField As Integer
        
        ''' <summary>
        ''' numberOfExecutions is sent as given, so zero or a negative count reaches the server
        ''' unchanged.
        ''' </summary>
        Private numberOfExecutionsField As Integer
        
        Private toDayField As Integer
        
        Private toHourField As Integer
        
        Private toMinField As Integer
        
        Private toMonthField As Integer
        
        Private toSecField As Integer
        
        Private toYearField As Integer
        
        Public Property fromDay() As Integer
            Get
                Return Me.fromDayField
            End Get
            Set
                Me.fromDayField = value
            End Set
        End Property
        
        Public Property fromHour() As Integer
            Get
                Return Me.fromHourField
            End Get
            Set
                Me.fromHourField = value
            End Set
        End Property
        
        Public Property fromMin() As Integer
            Get
                Return Me.fromMinField
            End Get
            Set
                Me.fromMinField = value
            End Set
        End Property
        
        Public Property fromMonth() As Integer
            Get
                Return Me.fromMonthField
            End Get
            Set
                Me.fromMonthField = value
            End Set
        End Property
        
        Public Property fromSec() As Integer
            Get
                Return Me.fromSecField
            End Get
            Set
                Me.fromSecField = value
            End Set
        End Property
        
        Public Property fromYear() As Integer
            Get
                Return Me.fromYearField
            End Get
            Set
                Me.fromYearField = value
            End Set
        End Property
        
        Public Property intervalUnit() As Integer
            Get
                Return Me.intervalUnitField
            End Get
            Set
                Me.intervalUnitField = value
            End Set
        End Property
        
        Public Property intervalValue() As Integer
            Get
                Return Me.intervalValueField
            End Get
            Set
                Me.intervalValueField = value
            End Set
        End Property
        
        Public Property numberOfExecutions() As Integer
            Get
                Return Me.numberOfExecutionsField
            End Get
            Set
                Me.numberOfExecutionsField = value
            End Set
        End Property
        
        Public Property toDay() As Integer
            Get
                Return Me.toDayField
            End Get
            Set
                Me.toDayField = value
            End Set
        End Property
        
        Public Property toHour() As Integer
            Get
                Return Me.toHourField
            End Get
            Set
                Me.toHourField = value
            End Set
        End Property
        
        Public Property toMin() As Integer
            Get
                Return Me.toMinField
            End Get
            Set
                Me.toMinField = value
            End Set
        End Property
        
        Public Property toMonth() As Integer
            Get
                Return Me.toMonthField
            End Get
            Set
                Me.toMonthField = value
            End Set
        End Property
        
        Public Property toSec() As Integer
            Get
                Return Me.toSecField
            End Get
            Set
                Me.toSecField = value
            End Set
        End Property
        
        Public Property toYear() As Integer
            Get
                Return Me.toYearField
            End Get
            Set
                Me.toYearField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result of every blocking call, and of every Async call through its completion event. Its
    ''' string fields may be Nothing when the response carries nil, so check them before
    ''' dereferencing.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.832"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="urn:bean.notify.soap.primemessage.com")>  _
    Public Class Reply
        
        ''' <summary>
        ''' returnCode is an integer that is not interpreted anywhere in this class, and it stays 0
        ''' if the response never sets it.
        ''' </summary>
        Private returnCodeField As Integer
        
        Private messageField As String
        
        ''' <summary>
        ''' smsMessageId and emailMessageId are separate fields, so a caller reads whichever one the
        ''' operation it used fills in.
        ''' </summary>
        Private smsMessageIdField As String
        
        Private emailMessageIdField As String
        
        Public Property returnCode() As Integer
            Get
                Return Me.returnCodeField
            End Get
            Set
                Me.returnCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
        
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property smsMessageId() As String
            Get
                Return Me.smsMessageIdField
            End Get
            Set
                Me.smsMessageIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property emailMessageId() As String
            Get
                Return Me.emailMessageIdField
            End Get
            Set
                Me.emailMessageIdField = value
            End Set
        End Property
    End Class
    
End Namespace
