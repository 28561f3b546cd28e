Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SMSWebService
    
    ''' <summary>
    ''' Proxy for the provider's SOAP binding. The binding name and namespace must match the service
    ''' description, or the request envelope will not match the operations the service expects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SMSSoap", [Namespace]:="http://upsidewireless.com/webservice/sms")>  _
    Public Class SMS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion delegate for Send_TestAsync. It stays Nothing until the first
        ''' asynchronous call creates it, and that same delegate is then passed to every later
        ''' InvokeAsync for this operation.
        ''' </summary>
        Private Send_TestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Send_PlainAsync fills this field the same way. Each operation needs its own field
        ''' because each callback raises a different event with a different argument type.
        ''' </summary>
        Private Send_PlainOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for Send_Plain_DedicatedAsync, filled on first use and never
        ''' cleared.
        ''' </summary>
        Private Send_Plain_DedicatedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for Send_Plain_DeferredAsync, filled on first use and never cleared.
        ''' </summary>
        Private Send_Plain_DeferredOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for Send_FlashAsync, filled on first use and never cleared.
        ''' </summary>
        Private Send_FlashOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for Send_WAPPushAsync, filled on first use and never cleared.
        ''' </summary>
        Private Send_WAPPushOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False means the proxy chose the credentials itself because the address was local. True
        ''' means the constructor or a caller fixed the choice, and the Url setter then leaves
        ''' UseDefaultCredentials alone. It starts False, so the Url assignment in the constructor
        ''' runs while it is still False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base constructor runs first. The Url assignment below therefore already goes
            ' through this class's shadowed Url setter, not straight to the base property.
            MyBase.New
            ' The endpoint comes from application settings, so it can be changed in configuration
            ' without touching this class. It is read once per instance; later setting changes do
            ' not affect an existing proxy.
            Me.Url = My.MySettings.Default.SelriVio_com_upsidewireless_api_SMS
            ' Default credentials are switched on automatically only for a localhost address on
            ' port 1024 or higher. The flag stays false in that case, so moving to a remote
            ' address later can switch them off again.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed UseDefaultCredentials setter, which also sets the
                ' flag to True. That is why the next line must come after this one.
                Me.UseDefaultCredentials = true
                ' Resetting the flag after the property write undoes the setter's side effect. If
                ' these two lines were swapped, the flag would stay True and the Url setter would
                ' never switch the credentials off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other address the credential choice counts as already made. The Url
                ' setter will then never change UseDefaultCredentials on its own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows, not Overrides. A caller holding this object as a SoapHttpClientProtocol sets
        ''' the base Url directly and skips the credential handling below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' The getter reads straight from the base, so it always agrees with the base
                ' property. Only the setter adds behaviour.
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current address is local, the proxy picked
                ' the credentials itself, and the new address is not local. For example, a proxy
                ' built for localhost on port 8080 and then pointed at a remote host turns default
                ' credentials off. The same proxy moved to localhost on port 9090 keeps them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writing the base property skips the shadowed setter, so the flag stays
                    ' False. Nothing in this setter turns default credentials back on, so moving
                    ' back to a local address afterwards leaves them off.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base Url is assigned only after the test above, because the test has to read
                ' the old address from MyBase.Url. When the first two conditions hold and the new
                ' address cannot be parsed, the test throws before this line and the old Url stays
                ' in place.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment here, even of the current value, marks the choice as explicit. After
        ''' that, the Url setter stops resetting the credentials.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Returns the base value, whichever of the constructor, the Url setter or a caller
                ' last wrote it.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written first and then the flag. Both happen on every
                ' assignment; there is no comparison with the old value.
                MyBase.UseDefaultCredentials = value
                ' From here on the first flag check in the Url setter fails, so credentials are
                ' entirely up to the caller.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event Send_TestCompleted As Send_TestCompletedEventHandler
        
        '''<remarks/>
        Public Event Send_PlainCompleted As Send_PlainCompletedEventHandler
        
        '''<remarks/>
        Public Event Send_Plain_DedicatedCompleted As Send_Plain_DedicatedCompletedEventHandler
        
        '''<remarks/>
        Public Event Send_Plain_DeferredCompleted As Send_Plain_DeferredCompletedEventHandler
        
        '''<remarks/>
        Public Event Send_FlashCompleted As Send_FlashCompletedEventHandler
        
        '''<remarks/>
        Public Event Send_WAPPushCompleted As Send_WAPPushCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://upsidewireless.com/webservice/sms/Send_Test", RequestNamespace:="http://upsidewireless.com/webservice/sms", ResponseNamespace:="http://upsidewireless.com/webservice/sms", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Send_Test(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding) As SMSSendResult
            ' The array must list the arguments in the same order as the method's parameters,
            ' because they are serialized by position. A SOAP fault comes back as a thrown
            ' SoapException, not as a result.
            Dim results() As Object = Me.Invoke("Send_Test", New Object() {token, signature, recipient, message, encoding})
            ' The first element holds the deserialized response body.
            Return CType(results(0),SMSSendResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub Send_TestAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding)
            ' Forwards with Nothing as the user state, so handlers of Send_TestCompleted see
            ' UserState as Nothing and cannot use it to tell calls apart.
            Me.Send_TestAsync(token, signature, recipient, message, encoding, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Send_TestAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding, ByVal userState As Object)
            ' The callback delegate is created on first use and reused by every later call.
            If (Me.Send_TestOperationCompleted Is Nothing) Then
                Me.Send_TestOperationCompleted = AddressOf Me.OnSend_TestOperationCompleted
            End If
            ' This returns at once. Completion is reported through Send_TestCompleted, on the
            ' synchronization context captured when the call started.
            Me.InvokeAsync("Send_Test", New Object() {token, signature, recipient, message, encoding}, Me.Send_TestOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync calls this when the request finishes, whether it succeeded, failed or was
        ''' cancelled. It is the only place Send_TestCompleted is raised.
        ''' </summary>
        Private Sub OnSend_TestOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the result of the call, including any error, is dropped
            ' without notice. Send_TestCompletedEvent is the backing field VB creates for the
            ' event.
            If (Not (Me.Send_TestCompletedEvent) Is Nothing) Then
                ' The argument arrives typed as Object. The InvokeAsync call in Send_TestAsync
                ' supplies an InvokeCompletedEventArgs, so the cast holds for calls started there.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The untyped results, error, cancel flag and user state are copied into the
                ' operation's own argument type. Handlers then get a Result typed as SMSSendResult
                ' instead of an Object array.
                RaiseEvent Send_TestCompleted(Me, New Send_TestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://upsidewireless.com/webservice/sms/Send_Plain", RequestNamespace:="http://upsidewireless.com/webservice/sms", ResponseNamespace:="http://upsidewireless.com/webservice/sms", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Send_Plain(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding) As SMSSendResult
            ' Blocks until the response arrives or the request fails. Invoke finds the SOAP action
            ' and namespaces through the attribute on the method whose name is passed here, so the
            ' string must stay equal to this method's name.
            Dim results() As Object = Me.Invoke("Send_Plain", New Object() {token, signature, recipient, message, encoding})
            ' A wrapped response gives one return value, so only the first element is read.
            Return CType(results(0),SMSSendResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub Send_PlainAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding)
            ' Forwards with no user state, the same as the short overload of Send_TestAsync.
            Me.Send_PlainAsync(token, signature, recipient, message, encoding, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Send_PlainAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding, ByVal userState As Object)
            ' The lazy creation works as in Send_TestAsync. This field is written only here.
            If (Me.Send_PlainOperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance, so the cached delegate raises events on the
                ' proxy that started the call.
                Me.Send_PlainOperationCompleted = AddressOf Me.OnSend_PlainOperationCompleted
            End If
            ' The argument array repeats the order of the synchronous Send_Plain. Both lists must
            ' change together if the operation's parameters change.
            Me.InvokeAsync("Send_Plain", New Object() {token, signature, recipient, message, encoding}, Me.Send_PlainOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Send_PlainAsync passes this to InvokeAsync. Its only work is to turn the untyped
        ''' completion argument into Send_PlainCompletedEventArgs.
        ''' </summary>
        Private Sub OnSend_PlainOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completed call and any error it carries are discarded.
            If (Not (Me.Send_PlainCompletedEvent) Is Nothing) Then
                ' The cast holds because Send_PlainAsync is the only caller that passes this
                ' callback to InvokeAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results may be Nothing when Error is set. The event args guard their Result
                ' property for that case.
                RaiseEvent Send_PlainCompleted(Me, New Send_PlainCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://upsidewireless.com/webservice/sms/Send_Plain_Dedicated", RequestNamespace:="http://upsidewireless.com/webservice/sms", ResponseNamespace:="http://upsidewireless.com/webservice/sms", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Send_Plain_Dedicated(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding, ByVal carrierCode As String, ByVal dedicatedNumber As String, ByVal tariff As Double) As SMSSendResult
            ' tariff is sent as an xs:double. carrierCode and dedicatedNumber go out as given,
            ' with no checking on this side.
            Dim results() As Object = Me.Invoke("Send_Plain_Dedicated", New Object() {token, signature, recipient, message, encoding, carrierCode, dedicatedNumber, tariff})
            ' This returns the same SMSSendResult as Send_Plain. The carrier, number and tariff
            ' arguments change only the request, not the shape of the result.
            Return CType(results(0),SMSSendResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub Send_Plain_DedicatedAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding, ByVal carrierCode As String, ByVal dedicatedNumber As String, ByVal tariff As Double)
            ' Forwards with Nothing as the user state, so concurrent dedicated sends can't be told
            ' apart by UserState.
            Me.Send_Plain_DedicatedAsync(token, signature, recipient, message, encoding, carrierCode, dedicatedNumber, tariff, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Send_Plain_DedicatedAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding, ByVal carrierCode As String, ByVal dedicatedNumber As String, ByVal tariff As Double, ByVal userState As Object)
            ' The delegate is created on first use and reused, as in the other asynchronous
            ' methods.
            If (Me.Send_Plain_DedicatedOperationCompleted Is Nothing) Then
                ' The delegate is bound to this instance's handler for the dedicated send only.
                Me.Send_Plain_DedicatedOperationCompleted = AddressOf Me.OnSend_Plain_DedicatedOperationCompleted
            End If
            ' Eight arguments go out in the synchronous method's order, with tariff last.
            ' userState is a separate argument and never goes into the request.
            Me.InvokeAsync("Send_Plain_Dedicated", New Object() {token, signature, recipient, message, encoding, carrierCode, dedicatedNumber, tariff}, Me.Send_Plain_DedicatedOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for Send_Plain_DedicatedAsync. It copies the untyped completion data into the
        ''' typed arguments.
        ''' </summary>
        Private Sub OnSend_Plain_DedicatedOperationCompleted(ByVal arg As Object)
            ' If Send_Plain_DedicatedCompleted has no handler, a failure of this send is never
            ' reported.
            If (Not (Me.Send_Plain_DedicatedCompletedEvent) Is Nothing) Then
                ' The cast holds for calls started through Send_Plain_DedicatedAsync, the only
                ' place this callback is handed out.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The completion data is wrapped unchanged; Result on the new object throws if
                ' Error is set or Cancelled is True.
                RaiseEvent Send_Plain_DedicatedCompleted(Me, New Send_Plain_DedicatedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://upsidewireless.com/webservice/sms/Send_Plain_Deferred", RequestNamespace:="http://upsidewireless.com/webservice/sms", ResponseNamespace:="http://upsidewireless.com/webservice/sms", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Send_Plain_Deferred(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding, ByVal DelayHours As Integer, ByVal DelayMinutes As Integer, ByVal label As String) As SMSSendResult
            ' DelayHours and DelayMinutes are passed through unchecked. The parameter names, with
            ' their capital letters, are the element names the service sees.
            Dim results() As Object = Me.Invoke("Send_Plain_Deferred", New Object() {token, signature, recipient, message, encoding, DelayHours, DelayMinutes, label})
            ' Only the first element of the results array is read, as in the other send methods.
            Return CType(results(0),SMSSendResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub Send_Plain_DeferredAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding, ByVal DelayHours As Integer, ByVal DelayMinutes As Integer, ByVal label As String)
            ' Forwards with Nothing as the user state. Use the longer overload to tag each
            ' deferred send.
            Me.Send_Plain_DeferredAsync(token, signature, recipient, message, encoding, DelayHours, DelayMinutes, label, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Send_Plain_DeferredAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal encoding As SmsEncoding, ByVal DelayHours As Integer, ByVal DelayMinutes As Integer, ByVal label As String, ByVal userState As Object)
            ' The completion delegate is created on the first deferred asynchronous send.
            If (Me.Send_Plain_DeferredOperationCompleted Is Nothing) Then
                ' The delegate is bound to this instance's handler for the deferred send.
                Me.Send_Plain_DeferredOperationCompleted = AddressOf Me.OnSend_Plain_DeferredOperationCompleted
            End If
            ' The eight request arguments match the synchronous Send_Plain_Deferred in order.
            ' label comes last, and userState stays outside the request.
            Me.InvokeAsync("Send_Plain_Deferred", New Object() {token, signature, recipient, message, encoding, DelayHours, DelayMinutes, label}, Me.Send_Plain_DeferredOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for Send_Plain_DeferredAsync. It raises the typed event only when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnSend_Plain_DeferredOperationCompleted(ByVal arg As Object)
            ' Without a handler, the outcome of the deferred send, including any error, is lost.
            If (Not (Me.Send_Plain_DeferredCompletedEvent) Is Nothing) Then
                ' The cast holds because only Send_Plain_DeferredAsync passes this callback to
                ' InvokeAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event argument keeps the raw results array and reads element zero only when
                ' Result is accessed.
                RaiseEvent Send_Plain_DeferredCompleted(Me, New Send_Plain_DeferredCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://upsidewireless.com/webservice/sms/Send_Flash", RequestNamespace:="http://upsidewireless.com/webservice/sms", ResponseNamespace:="http://upsidewireless.com/webservice/sms", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Send_Flash(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String) As SMSSendResult
            ' Send_Flash takes four arguments and no encoding, so nothing for encoding is
            ' serialized in this request.
            Dim results() As Object = Me.Invoke("Send_Flash", New Object() {token, signature, recipient, message})
            ' The return shape is the same as the other operations: one SMSSendResult in the first
            ' element.
            Return CType(results(0),SMSSendResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub Send_FlashAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String)
            ' Forwards with Nothing as the user state.
            Me.Send_FlashAsync(token, signature, recipient, message, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Send_FlashAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal message As String, ByVal userState As Object)
            ' The delegate is created on the first flash send and reused afterwards.
            If (Me.Send_FlashOperationCompleted Is Nothing) Then
                ' The delegate is bound to this instance's flash completion handler.
                Me.Send_FlashOperationCompleted = AddressOf Me.OnSend_FlashOperationCompleted
            End If
            ' The four arguments match the synchronous Send_Flash in order.
            Me.InvokeAsync("Send_Flash", New Object() {token, signature, recipient, message}, Me.Send_FlashOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for Send_FlashAsync. It is the only source of Send_FlashCompleted.
        ''' </summary>
        Private Sub OnSend_FlashOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the result and any error of the flash send are discarded.
            If (Not (Me.Send_FlashCompletedEvent) Is Nothing) Then
                ' The cast holds for calls started through Send_FlashAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The completion data is copied into Send_FlashCompletedEventArgs so Result comes
                ' back typed.
                RaiseEvent Send_FlashCompleted(Me, New Send_FlashCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://upsidewireless.com/webservice/sms/Send_WAPPush", RequestNamespace:="http://upsidewireless.com/webservice/sms", ResponseNamespace:="http://upsidewireless.com/webservice/sms", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Send_WAPPush(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal title As String, ByVal url As String) As SMSSendResult
            ' VB names ignore case, so url inside this method means the parameter, not the proxy's
            ' Url property. The parameter travels in the request body, while Me.Url stays the
            ' endpoint the request is posted to.
            Dim results() As Object = Me.Invoke("Send_WAPPush", New Object() {token, signature, recipient, title, url})
            ' The first response element is cast to SMSSendResult like every other send.
            Return CType(results(0),SMSSendResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub Send_WAPPushAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal title As String, ByVal url As String)
            ' Forwards with Nothing as the user state.
            Me.Send_WAPPushAsync(token, signature, recipient, title, url, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Send_WAPPushAsync(ByVal token As String, ByVal signature As String, ByVal recipient As String, ByVal title As String, ByVal url As String, ByVal userState As Object)
            ' The delegate is created on the first WAP push send and reused afterwards.
            If (Me.Send_WAPPushOperationCompleted Is Nothing) Then
                ' The delegate is bound to this instance's WAP push completion handler.
                Me.Send_WAPPushOperationCompleted = AddressOf Me.OnSend_WAPPushOperationCompleted
            End If
            ' Here too url is the parameter, so the address given by the caller goes into the
            ' request and does not change the endpoint.
            Me.InvokeAsync("Send_WAPPush", New Object() {token, signature, recipient, title, url}, Me.Send_WAPPushOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for Send_WAPPushAsync. It raises Send_WAPPushCompleted when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnSend_WAPPushOperationCompleted(ByVal arg As Object)
            ' Without a handler, the outcome of the push, including any error, is dropped.
            If (Not (Me.Send_WAPPushCompletedEvent) Is Nothing) Then
                ' The cast holds because only Send_WAPPushAsync passes this callback to
                ' InvokeAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results, error, cancel flag and user state are carried over unchanged into
                ' the typed argument.
                RaiseEvent Send_WAPPushCompleted(Me, New Send_WAPPushCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The user state picks which pending call to cancel. A call started through a short
            ' overload carries Nothing, so Nothing is the value that names it here.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address counts as local for the credential rule. The constructor and
        ''' the Url setter call it; it reads only its argument and changes no state.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Only Nothing and String.Empty are screened here. Any other text goes to the Uri
            ' constructor below.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Nothing returns False without building a Uri.
                Return false
            End If
            ' A relative or malformed address throws UriFormatException here. That exception
            ' reaches the caller of the constructor or of the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' True only for the exact host name localhost at port 1024 or above.
                Return true
            End If
            ' Every other parsed address counts as not local. The Url setter then treats it as
            ' remote.
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.832"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://upsidewireless.com/webservice/sms")>  _
    Public Class SMSSendResult
        
        ''' <summary>
        ''' Booleans missing from a response stay False, and missing strings stay Nothing. Read the
        ''' other flags together with isOk.
        ''' </summary>
        Private isOkField As Boolean
        
        ''' <summary>
        ''' The tracking text is kept as received, with no parsing or checking.
        ''' </summary>
        Private trackingIdField As String
        
        ''' <summary>
        ''' Kept exactly as it appears in the response.
        ''' </summary>
        Private numberField As String
        
        ''' <summary>
        ''' Stored separately from number. Nothing in this class ties the two strings together.
        ''' </summary>
        Private convertedNumberField As String
        
        ''' <summary>
        ''' Like the other flags, this is False unless the response says otherwise.
        ''' </summary>
        Private deferUntilOccursInThePastField As Boolean
        
        ''' <summary>
        ''' Read together with isOk, as for the other flags.
        ''' </summary>
        Private messageIsEmptyField As Boolean
        
        ''' <summary>
        ''' Read together with isOk, as for the other flags.
        ''' </summary>
        Private tooManyMessagesField As Boolean
        
        ''' <summary>
        ''' Read together with isOk, as for the other flags.
        ''' </summary>
        Private invalidCountryCodeField As Boolean
        
        ''' <summary>
        ''' The reason text is in BlockedReason. This flag only says whether the send was blocked.
        ''' </summary>
        Private isBlockedField As Boolean
        
        ''' <summary>
        ''' The reason text is filled only when the service sends it. Expect Nothing otherwise.
        ''' </summary>
        Private blockedReasonField As String
        
        '''<remarks/>
        Public Property isOk() As Boolean
            Get
                ' The serializer reads and writes through the public properties, so the property
                ' name, not the field name, is the element name in the response.
                Return Me.isOkField
            End Get
            Set
                ' Setters must stay public so the serializer can fill the object from the
                ' response.
                Me.isOkField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property trackingId() As String
            Get
                ' Returns Nothing when the response had no trackingId element.
                Return Me.trackingIdField
            End Get
            Set
                ' Renaming this property would change the element name the serializer looks for,
                ' and the value would then stay Nothing.
                Me.trackingIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property number() As String
            Get
                ' Returns the text as it was received, with no formatting applied.
                Return Me.numberField
            End Get
            Set
                ' A plain store with no validation.
                Me.numberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property convertedNumber() As String
            Get
                ' Returns Nothing when the element was absent.
                Return Me.convertedNumberField
            End Get
            Set
                ' A plain store with no validation.
                Me.convertedNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property deferUntilOccursInThePast() As Boolean
            Get
                ' Returns False when the element was absent, the same as an explicit false.
                Return Me.deferUntilOccursInThePastField
            End Get
            Set
                ' A plain store; nothing here checks this flag against the others.
                Me.deferUntilOccursInThePastField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property messageIsEmpty() As Boolean
            Get
                ' Returns False when the element was absent.
                Return Me.messageIsEmptyField
            End Get
            Set
                ' A plain store.
                Me.messageIsEmptyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property tooManyMessages() As Boolean
            Get
                ' Returns False when the element was absent.
                Return Me.tooManyMessagesField
            End Get
            Set
                ' A plain store.
                Me.tooManyMessagesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property invalidCountryCode() As Boolean
            Get
                ' Returns False when the element was absent.
                Return Me.invalidCountryCodeField
            End Get
            Set
                ' A plain store.
                Me.invalidCountryCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property isBlocked() As Boolean
            Get
                ' Returns False when the element was absent.
                Return Me.isBlockedField
            End Get
            Set
                ' A plain store.
                Me.isBlockedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BlockedReason() As String
            Get
                ' Unlike the other properties, this name starts with a capital letter. The
                ' serializer matches element names case-sensitively, so the response must use this
                ' exact spelling.
                Return Me.blockedReasonField
            End Get
            Set
                ' A plain store; Nothing is kept as Nothing.
                Me.blockedReasonField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Send_TestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This is Nothing when the call failed. The check in Result stops the index from being
        ''' reached in that case.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend keeps construction inside this assembly. The proxy builds these objects in its
        ''' completion callback.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The exception, cancel flag and user state go to AsyncCompletedEventArgs, which
            ' exposes them as Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            ' Only the array reference is stored. Nothing reads it until Result is accessed.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SMSSendResult
            Get
                ' This throws a TargetInvocationException wrapping Error if the call failed, or an
                ' InvalidOperationException if it was cancelled. Only a successful call gets past
                ' this line.
                Me.RaiseExceptionIfNecessary
                ' Element zero is the value the synchronous Send_Test would have returned.
                Return CType(Me.results(0),SMSSendResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Send_PlainCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' As in Send_TestCompletedEventArgs, this is Nothing when the call failed, and Result
        ''' checks first.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only the proxy's Send_Plain callback creates this object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the error, cancel flag and user state.
            MyBase.New(exception, cancelled, userState)
            ' Stores the raw results; the cast happens later, in Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SMSSendResult
            Get
                ' Result throws instead of returning when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Element zero is the value the synchronous Send_Plain would have returned.
                Return CType(Me.results(0),SMSSendResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Send_Plain_DedicatedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This is Nothing on failure, and Result checks before indexing it.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only the proxy's dedicated-send callback creates this object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the error, cancel flag and user state.
            MyBase.New(exception, cancelled, userState)
            ' Stores the raw results for Result to read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SMSSendResult
            Get
                ' Result throws instead of returning when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Element zero is the value the synchronous Send_Plain_Dedicated would have
                ' returned.
                Return CType(Me.results(0),SMSSendResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Send_Plain_DeferredCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This is Nothing on failure, and Result checks before indexing it.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only the proxy's deferred-send callback creates this object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the error, cancel flag and user state.
            MyBase.New(exception, cancelled, userState)
            ' Stores the raw results for Result to read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SMSSendResult
            Get
                ' Result throws instead of returning when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Element zero is the value the synchronous Send_Plain_Deferred would have
                ' returned.
                Return CType(Me.results(0),SMSSendResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Send_FlashCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This is Nothing on failure, and Result checks before indexing it.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only the proxy's flash-send callback creates this object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the error, cancel flag and user state.
            MyBase.New(exception, cancelled, userState)
            ' Stores the raw results for Result to read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SMSSendResult
            Get
                ' Result throws instead of returning when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Element zero is the value the synchronous Send_Flash would have returned.
                Return CType(Me.results(0),SMSSendResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Send_WAPPushCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This is Nothing on failure, and Result checks before indexing it.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only the proxy's WAP push callback creates this object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the error, cancel flag and user state.
            MyBase.New(exception, cancelled, userState)
            ' Stores the raw results for Result to read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SMSSendResult
            Get
                ' Result throws instead of returning when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Element zero is the value the synchronous Send_WAPPush would have returned.
                Return CType(Me.results(0),SMSSendResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub Send_FlashCompletedEventHandler(ByVal sender As Object, ByVal e As Send_FlashCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub Send_PlainCompletedEventHandler(ByVal sender As Object, ByVal e As Send_PlainCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub Send_Plain_DedicatedCompletedEventHandler(ByVal sender As Object, ByVal e As Send_Plain_DedicatedCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub Send_Plain_DeferredCompletedEventHandler(ByVal sender As Object, ByVal e As Send_Plain_DeferredCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub Send_TestCompletedEventHandler(ByVal sender As Object, ByVal e As Send_TestCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub Send_WAPPushCompletedEventHandler(ByVal sender As Object, ByVal e As Send_WAPPushCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.832"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://upsidewireless.com/webservice/sms")>  _
    Public Enum SmsEncoding
        
        '''<remarks/>
        Seven
        
        '''<remarks/>
        Eight
        
        '''<remarks/>
        Sixteen
    End Enum
End Namespace
