' Client proxy for an RPC-style SOAP notification service with seven operations, each offered as a
' blocking call and a pair of event-based async overloads. A blocking call packs its arguments in
' parameter order into an object array for Invoke and casts the first result to Reply. An async
' call passes the same array to InvokeAsync with a lazily cached callback, which turns the base
' completion arguments into the operation's typed event when a handler is attached. Username and
' Password are kept in the request SOAP context, where a filter installed through the class
' attribute reads them and writes them as header elements on each outgoing message. The Url and
' UseDefaultCredentials shadows share one flag, so default credentials granted for a localhost
' endpoint are withdrawn when the proxy is pointed elsewhere, unless the caller set them.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Microsoft.Web.Services3
Imports Microsoft.Web.Services3.Design


Namespace net.pmgateway
    
    ''' <summary>
    ''' The pipeline provider attribute in this list is what attaches the credential-header filter
    ''' to every call made by this proxy. The SoapInclude entries let Recipient and TemplateParam
    ''' values be serialized with SOAP encoding when they appear inside the argument arrays.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     TxTNotifyServicePipelineProvider,  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TxTNotifyServiceSoapBinding", [Namespace]:="urn:notify.soap.primemessage.com"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(Recipient)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(TemplateParam))>  _
    Public Class TxTNotifyServiceServiceWse
        Inherits Microsoft.Web.Services3.WebServicesClientProtocol
        
        ''' <summary>
        ''' Each of these seven callbacks is created on the first async call of its operation and
        ''' reused afterwards, so every completion of that operation routes through the same private
        ''' handler.
        ''' </summary>
        Private sendMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private scheduleMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendWAPPushMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendMessageAsTemplateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private scheduleMessageAsTemplateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was set by a caller. It is false only when the
        ''' constructor itself switched default credentials on for a localhost endpoint, and the Url
        ''' setter reads it to decide whether it may turn them off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The value is stored in the request SOAP context under the same key that
        ''' TxTNotifyServiceSoapFilter reads, which is how it reaches the outgoing header.
        ''' </summary>
        Public Property Username() As String
            Get
                Return CStr(MyBase.RequestSoapContext("TxTNotifyService_Username"))
            End Get
            Set(ByVal value As String)
                ' Add is used on every assignment, so setting Username a second time on the same
                ' proxy goes through Add again with the same key.
                MyBase.RequestSoapContext.Add("TxTNotifyService_Username", value)
            End Set
        End Property
        
        ''' <summary>
        ''' Same mechanism as Username. The filter writes a header only when both values are present
        ''' and non-empty.
        ''' </summary>
        Public Property Password() As String
            Get
                Return CStr(MyBase.RequestSoapContext("TxTNotifyService_Password"))
            End Get
            Set(ByVal value As String)
                MyBase.RequestSoapContext.Add("TxTNotifyService_Password", value)
            End Set
        End Property
        
        ''' <summary>
        ''' The order of steps matters here. Assigning UseDefaultCredentials through the shadowing
        ''' property sets the explicit flag to true, so the constructor must clear it on the next
        ''' line. That marks the setting as automatic, and it can then be undone by a later change
        ''' of Url.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings and passes through the shadowing Url
            ' setter below, not straight to the base property.
            Me.Url = My.MySettings.Default.SelriVio_net_pmgateway_TxTNotifyServiceService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows only hides the base member. Code that sets Url through a reference typed as the
        ''' base class skips this credential logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set(ByVal value As String)
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set(ByVal value As Boolean)
                ' Any assignment, including one that repeats the current value, marks the setting
                ' as the caller's choice, so later Url changes leave it alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event sendMessageCompleted As sendMessageCompletedEventHandler
        
        Public Event sendSMSCompleted As sendSMSCompletedEventHandler
        
        Public Event sendEmailCompleted As sendEmailCompletedEventHandler
        
        Public Event scheduleMessageCompleted As scheduleMessageCompletedEventHandler
        
        Public Event sendWAPPushMessageCompleted As sendWAPPushMessageCompletedEventHandler
        
        Public Event sendMessageAsTemplateCompleted As sendMessageAsTemplateCompletedEventHandler
        
        Public Event scheduleMessageAsTemplateCompleted As scheduleMessageAsTemplateCompletedEventHandler
        
        ''' <summary>
        ''' RPC style with SOAP encoding, so the service maps arguments by position. The return part
        ''' of the reply is read from the element named sendMessageReturn.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function sendMessage(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String) As <System.Xml.Serialization.SoapElementAttribute("sendMessageReturn")> Reply
            ' The array order must match the parameter order of this method. Invoke returns the
            ' response parts, and index zero holds the return value.
            Dim results() As Object = Me.Invoke("sendMessage", New Object() {nickname, subject, message, recipients, adminEmail})
            Return CType(results(0),Reply)
        End Function
        
        ''' <summary>
        ''' The overload without userState passes Nothing. With a Nothing token, the call cannot be
        ''' singled out later through CancelAsync.
        ''' </summary>
        Public Overloads Sub sendMessageAsync(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String)
            Me.sendMessageAsync(nickname, subject, message, recipients, adminEmail, Nothing)
        End Sub
        
        Public Overloads Sub sendMessageAsync(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal userState As Object)
            ' The callback is created lazily, the first time this operation is started
            ' asynchronously, and the same delegate is reused for later calls.
            If (Me.sendMessageOperationCompleted Is Nothing) Then
                Me.sendMessageOperationCompleted = AddressOf Me.OnsendMessageOperationCompleted
            End If
            Me.InvokeAsync("sendMessage", New Object() {nickname, subject, message, recipients, adminEmail}, Me.sendMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This runs when the async call finishes. The check reads the hidden backing field of the
        ''' event, so no event arguments are built when no handler is attached and the completion is
        ''' silently dropped.
        ''' </summary>
        Private Sub OnsendMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendMessageCompletedEvent) Is Nothing) Then
                ' The base class passes an InvokeCompletedEventArgs boxed as Object. Its Results,
                ' Error, Cancelled and UserState values are copied into the typed args that
                ' handlers receive.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendMessageCompleted(Me, New sendMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Single-recipient text message; the same invoke, async and completion pattern as
        ''' sendMessage, with three arguments.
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
        ''' Reuses the cached sendSMS callback. The userState given here comes back in the
        ''' completion args and is the token CancelAsync matches on.
        ''' </summary>
        Public Overloads Sub sendSMSAsync(ByVal nickname As String, ByVal destination As String, ByVal message As String, ByVal userState As Object)
            If (Me.sendSMSOperationCompleted Is Nothing) Then
                Me.sendSMSOperationCompleted = AddressOf Me.OnsendSMSOperationCompleted
            End If
            Me.InvokeAsync("sendSMS", New Object() {nickname, destination, message}, Me.sendSMSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises sendSMSCompleted only when a handler is attached; otherwise the completion result
        ''' is dropped.
        ''' </summary>
        Private Sub OnsendSMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendSMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendSMSCompleted(Me, New sendSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern with four positional arguments; the result is read from sendEmailReturn.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function sendEmail(ByVal nickname As String, ByVal destination As String, ByVal subject As String, ByVal message As String) As <System.Xml.Serialization.SoapElementAttribute("sendEmailReturn")> Reply
            Dim results() As Object = Me.Invoke("sendEmail", New Object() {nickname, destination, subject, message})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub sendEmailAsync(ByVal nickname As String, ByVal destination As String, ByVal subject As String, ByVal message As String)
            Me.sendEmailAsync(nickname, destination, subject, message, Nothing)
        End Sub
        
        ''' <summary>
        ''' The argument array must keep the same order as the synchronous sendEmail, because both
        ''' are sent to the same RPC operation.
        ''' </summary>
        Public Overloads Sub sendEmailAsync(ByVal nickname As String, ByVal destination As String, ByVal subject As String, ByVal message As String, ByVal userState As Object)
            If (Me.sendEmailOperationCompleted Is Nothing) Then
                Me.sendEmailOperationCompleted = AddressOf Me.OnsendEmailOperationCompleted
            End If
            Me.InvokeAsync("sendEmail", New Object() {nickname, destination, subject, message}, Me.sendEmailOperationCompleted, userState)
        End Sub
        
        Private Sub OnsendEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendEmailCompleted(Me, New sendEmailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Adds a SchedulerTask as the last positional argument after the fields that sendMessage
        ''' takes.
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
        ''' The task travels last in the array, matching the parameter order of scheduleMessage.
        ''' </summary>
        Public Overloads Sub scheduleMessageAsync(ByVal nickname As String, ByVal subject As String, ByVal message As String, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask, ByVal userState As Object)
            If (Me.scheduleMessageOperationCompleted Is Nothing) Then
                Me.scheduleMessageOperationCompleted = AddressOf Me.OnscheduleMessageOperationCompleted
            End If
            Me.InvokeAsync("scheduleMessage", New Object() {nickname, subject, message, recipients, adminEmail, task}, Me.scheduleMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for scheduleMessage; it follows the same handler check and argument
        ''' copy as the other operations.
        ''' </summary>
        Private Sub OnscheduleMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.scheduleMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent scheduleMessageCompleted(Me, New scheduleMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The recipients array and adminEmail sit in the same positions as in sendMessage, after
        ''' text and wapPushUrl.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function sendWAPPushMessage(ByVal nickname As String, ByVal text As String, ByVal wapPushUrl As String, ByVal recipients() As Recipient, ByVal adminEmail As String) As <System.Xml.Serialization.SoapElementAttribute("sendWAPPushMessageReturn")> Reply
            Dim results() As Object = Me.Invoke("sendWAPPushMessage", New Object() {nickname, text, wapPushUrl, recipients, adminEmail})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub sendWAPPushMessageAsync(ByVal nickname As String, ByVal text As String, ByVal wapPushUrl As String, ByVal recipients() As Recipient, ByVal adminEmail As String)
            Me.sendWAPPushMessageAsync(nickname, text, wapPushUrl, recipients, adminEmail, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches its own callback, so completions of this operation raise only
        ''' sendWAPPushMessageCompleted.
        ''' </summary>
        Public Overloads Sub sendWAPPushMessageAsync(ByVal nickname As String, ByVal text As String, ByVal wapPushUrl As String, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal userState As Object)
            If (Me.sendWAPPushMessageOperationCompleted Is Nothing) Then
                Me.sendWAPPushMessageOperationCompleted = AddressOf Me.OnsendWAPPushMessageOperationCompleted
            End If
            Me.InvokeAsync("sendWAPPushMessage", New Object() {nickname, text, wapPushUrl, recipients, adminEmail}, Me.sendWAPPushMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Drops the result when no handler is attached to sendWAPPushMessageCompleted.
        ''' </summary>
        Private Sub OnsendWAPPushMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendWAPPushMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendWAPPushMessageCompleted(Me, New sendWAPPushMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Template variant. The tags array goes between template and recipients, and Recipient and
        ''' TemplateParam are both covered by the class-level SoapInclude attributes.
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
        ''' Same argument order as the synchronous call, sent through InvokeAsync with the cached
        ''' callback.
        ''' </summary>
        Public Overloads Sub sendMessageAsTemplateAsync(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal userState As Object)
            If (Me.sendMessageAsTemplateOperationCompleted Is Nothing) Then
                Me.sendMessageAsTemplateOperationCompleted = AddressOf Me.OnsendMessageAsTemplateOperationCompleted
            End If
            Me.InvokeAsync("sendMessageAsTemplate", New Object() {nickname, subject, template, tags, recipients, adminEmail}, Me.sendMessageAsTemplateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds sendMessageAsTemplateCompletedEventArgs from the base completion args, only when
        ''' a handler is attached.
        ''' </summary>
        Private Sub OnsendMessageAsTemplateOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendMessageAsTemplateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendMessageAsTemplateCompleted(Me, New sendMessageAsTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Carries the most arguments of the seven operations: the template fields, then
        ''' recipients, adminEmail and the SchedulerTask last.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="tns:TxTNotifyService", ResponseNamespace:="")>  _
        Public Function scheduleMessageAsTemplate(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask) As <System.Xml.Serialization.SoapElementAttribute("scheduleMessageAsTemplateReturn")> Reply
            Dim results() As Object = Me.Invoke("scheduleMessageAsTemplate", New Object() {nickname, subject, template, tags, recipients, adminEmail, task})
            Return CType(results(0),Reply)
        End Function
        
        Public Overloads Sub scheduleMessageAsTemplateAsync(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask)
            Me.scheduleMessageAsTemplateAsync(nickname, subject, template, tags, recipients, adminEmail, task, Nothing)
        End Sub
        
        ''' <summary>
        ''' The eight-argument overload; it lazily creates the callback and starts the call with the
        ''' given userState.
        ''' </summary>
        Public Overloads Sub scheduleMessageAsTemplateAsync(ByVal nickname As String, ByVal subject As String, ByVal template As String, ByVal tags() As TemplateParam, ByVal recipients() As Recipient, ByVal adminEmail As String, ByVal task As SchedulerTask, ByVal userState As Object)
            If (Me.scheduleMessageAsTemplateOperationCompleted Is Nothing) Then
                Me.scheduleMessageAsTemplateOperationCompleted = AddressOf Me.OnscheduleMessageAsTemplateOperationCompleted
            End If
            Me.InvokeAsync("scheduleMessageAsTemplate", New Object() {nickname, subject, template, tags, recipients, adminEmail, task}, Me.scheduleMessageAsTemplateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The last completion handler; it follows the same pattern as the six before it.
        ''' </summary>
        Private Sub OnscheduleMessageAsTemplateOperationCompleted(ByVal arg As Object)
            If (Not (Me.scheduleMessageAsTemplateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent scheduleMessageAsTemplateCompleted(Me, New scheduleMessageAsTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes the token to the base class, which cancels the pending async call that was
        ''' started with that same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as local. Nothing or the empty string gives false
        ''' before any parsing, and a non-empty string that is not an absolute URI makes the Uri
        ''' constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Applied as an attribute on the proxy class, it supplies the client-side pipeline.
    ''' </summary>
    Public Class TxTNotifyServicePipelineProviderAttribute
        Inherits Attribute
        Implements IPipelineProvider

        Public Function CreateClientPipeline(ByVal context As PipelineCreationContext) As Pipeline Implements IPipelineProvider.CreateClientPipeline
            ' The first argument holds the input filters and is Nothing, so incoming replies are
            ' not filtered. The credential filter is the only output filter and runs on requests
            ' as they are sent.
            Return New Pipeline(Nothing, New SoapFilter() {New TxTNotifyServiceSoapFilter()})
        End Function

        Public Function CreateServicePipeline(ByVal context As PipelineCreationContext) As Pipeline Implements IPipelineProvider.CreateServicePipeline
            ' No service-side pipeline is provided, so this attribute is usable only on a client
            ' proxy.
            Throw New NotSupportedException
        End Function
    End Class

    Public Class TxTNotifyServiceSoapFilter
        Inherits SoapFilter

        ''' <summary>
        ''' This runs on each outgoing envelope. It adds the Username and Password that the proxy put
        ''' in the request's context as header elements in that order. CreateElement is called
        ''' without a namespace, so the elements go out unqualified.
        ''' </summary>
        Public Overrides Function ProcessMessage(ByVal envelope As SoapEnvelope) As SoapFilterResult

            ' Obtains the envelope's header element, which the credential elements are appended
            ' to.
            Dim header As Xml.XmlElement = envelope.CreateHeader()

            ' These keys must match the ones used by the proxy's Username and Password setters, or
            ' nothing is found here.
            Dim Username = CStr(envelope.Context("TxTNotifyService_Username"))
            Dim Password = CStr(envelope.Context("TxTNotifyService_Password"))

            ' In Visual Basic, comparing a string with Nothing treats Nothing as an empty string,
            ' so a missing value and an empty one both fail this test.
            If Username <> Nothing AndAlso Password <> Nothing Then

                Dim userNameElement As Xml.XmlElement = envelope.CreateElement("Username")
                userNameElement.InnerText = Username
                header.AppendChild(userNameElement)

                Dim passwordElement As Xml.XmlElement = envelope.CreateElement("Password")
                passwordElement.InnerText = Password
                header.AppendChild(passwordElement)

                Return SoapFilterResult.Continue
            End If
            ' If either credential is missing or empty, no elements are added and the filter
            ' returns Terminate instead of Continue.
            Return SoapFilterResult.Terminate
        End Function
    End Class

End Namespace
