Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TALVITRAWebService
    ''' <summary>
    ''' The binding name and namespace here identify which service description this client follows.
    ''' The same namespace string prefixes every SOAPAction and every request and response namespace
    ''' below, and all of them must match the server's. DesignerCategory("code") makes Visual Studio
    ''' open the file as code rather than in the component designer. DebuggerStepThrough makes the
    ''' debugger step over these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://JalviNix/TALVITRAWebService/")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these fields holds the completion delegate for one operation. It is created on
        ''' the first async call and reused after that. InvokeAsync posts it back through the async
        ''' operation captured when the call started, so completion handlers run on the caller's
        ''' synchronization context: the UI thread in a Windows Forms program, or a thread-pool
        ''' thread when there is no context.
        ''' </summary>
        Private SetNodeDataOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Each numbered variant such as SetNodeData3 has its own callback field, so its
        ''' completions never pass through the SetNodeData or SetNodeData1 paths, even though the
        ''' requests have a similar shape.
        ''' </summary>
        Private SetNodeData3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Like every field in this group, this one stays Nothing on an instance that only makes
        ''' synchronous calls, because only the matching async overload that takes a userState
        ''' assigns it.
        ''' </summary>
        Private SetNodeData1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetServiceStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCPUStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The field, the callback method and the event each follow the operation name. The async
        ''' overload refers to both the field and the callback, so renaming one of them means
        ''' updating that overload too.
        ''' </summary>
        Private LogFilesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetAlarmStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNodeStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNodeStatus1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNodeStatus3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNodeStatus2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNodeSettingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNodeSettings1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNodeSettings3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNodeSettings4OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Each async overload tests only its own field, so starting GetCommandAsync never creates
        ''' the delegates for any other operation.
        ''' </summary>
        Private GetCommandOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSMSCommandOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateSMSCommandOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateCommandOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetSiteSettingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetSMSRecipientsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ResetDatabaseAsync takes no operation arguments, but it still goes through this field
        ''' and the same completion pattern as the operations that do.
        ''' </summary>
        Private ResetDatabaseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The callback stored here raises DownloadFileCompleted with plain
        ''' AsyncCompletedEventArgs, because the DownloadFile operation returns no value.
        ''' </summary>
        Private DownloadFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BrowseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestSiteDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestSiteDataForSiteIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestSiteData_NodeStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetActiveSiteIDListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsServerBusyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteCommandOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' As with DownloadFile, the callback stored here passes on no Results, because
        ''' SetDiagnosticData is a Sub.
        ''' </summary>
        Private SetDiagnosticDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetDiagnosticData3OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The fields, events and operations have to stay in step. Adding an operation means adding
        ''' a field here, an event below and the three async members that tie them together.
        ''' </summary>
        Private SetDiagnosticData1OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This flag is True once the caller has set UseDefaultCredentials through this class, or
        ''' when the client started on a non-local address. While it is False, moving Url from a
        ''' local address to a remote one turns default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The constructor fixes the starting address. The credential choice made here is what the
        ''' Url setter later compares against.
        ''' </summary>
        Public Sub New()
            ' With the address assigned below, the host is not localhost and there is no port, so
            ' IsLocalFileSystemWebService returns False. The Else branch then runs, the flag ends
            ' True, and UseDefaultCredentials keeps whatever the base class starts with.
            MyBase.New
            ' This assignment runs through the shadowed Url setter while
            ' useDefaultCredentialsSetExplicitly is still False. The check below then sets
            ' credentials from this starting address.
            Me.Url = "http://service.example/TALVITRAWebService/service.asmx"
            ' Only a local starting address switches on default credentials, meaning the Windows
            ' identity of the running process.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Setting the property here goes through the shadowed setter, which also sets
                ' useDefaultCredentialsSetExplicitly to True. The next line has to come after it
                ' to clear the flag again. That way a localhost address gets default credentials
                ' without counting as the caller's own choice. If the two lines were swapped, the
                ' flag would stay True and later Url changes could never turn the credentials off.
                Me.UseDefaultCredentials = true
                ' This is the only place in the class that assigns False to the flag. Starting on
                ' localhost is therefore the only way an instance reaches a state where the Url
                ' setter can still change its credentials.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' With a non-local starting address the flag is set here. As a result, later Url
                ' changes never alter UseDefaultCredentials for this instance, even after a move
                ' to localhost and back.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property rather than overriding it. Code that holds this object
        ''' as SoapHttpClientProtocol or WebClientProtocol and sets Url reaches the base property
        ''' directly and skips the credential check below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' This getter reads straight from the base. A read through this class and a read
                ' through a base-typed reference always return the same address; only the setter
                ' adds behaviour.
                Return MyBase.Url
            End Get
            Set
                ' This test reads MyBase.Url, which still holds the old address, so it must stay
                ' ahead of the assignment below. Credentials are dropped only when all three hold:
                ' the client is leaving a local address, the caller never set
                ' UseDefaultCredentials, and the new address is not local. For example, moving
                ' from localhost on port 8080 to a remote host clears them, while moving from
                ' localhost 8080 to localhost 9090 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writing MyBase rather than Me.UseDefaultCredentials keeps the flag False.
                    ' Going through the shadowed property would mark this automatic reset as the
                    ' caller's choice. The setter only ever turns credentials off, so moving back
                    ' to localhost afterwards does not turn them on again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base setter stores the new address. Every later Invoke and InvokeAsync call
                ' uses it.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Url, this property only hides the base one. A caller that sets
        ''' UseDefaultCredentials through a base-typed reference does not mark the flag, so a later
        ''' Url change away from localhost may still clear the value it chose.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' No separate copy is kept. The value lives only in the base property, and the
                ' flag is the one piece of state this class adds.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Setting the value here marks it as the caller's choice. From then on the Url
                ' setter leaves credentials alone.
                MyBase.UseDefaultCredentials = value
                ' Nothing outside the constructor sets the flag back to False. After a caller sets
                ' this property once, the Url setter leaves credentials alone for the rest of the
                ' instance's life, whatever addresses follow.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Visual Basic backs each event with a hidden field named after it with an "Event" suffix,
        ''' for example SetNodeDataCompletedEvent. The completion methods read that field directly,
        ''' so renaming an event also renames the field they depend on.
        ''' </summary>
        Public Event SetNodeDataCompleted As SetNodeDataCompletedEventHandler
        
        ''' <summary>
        ''' Only OnSetNodeData3OperationCompleted raises this event. A handler here hears nothing of
        ''' SetNodeData or SetNodeData1 calls, so code that needs all three has to attach to each
        ''' event.
        ''' </summary>
        Public Event SetNodeData3Completed As SetNodeData3CompletedEventHandler
        
        Public Event SetNodeData1Completed As SetNodeData1CompletedEventHandler
        
        Public Event SetServiceStatusCompleted As SetServiceStatusCompletedEventHandler
        
        Public Event SetCPUStatusCompleted As SetCPUStatusCompletedEventHandler
        
        ''' <summary>
        ''' Raised with LogFilesCompletedEventArgs wrapping the raw Results array; the string that
        ''' the synchronous LogFiles returns sits at index 0 of that array.
        ''' </summary>
        Public Event LogFilesCompleted As LogFilesCompletedEventHandler
        
        Public Event SetAlarmStatusCompleted As SetAlarmStatusCompletedEventHandler
        
        Public Event SetNodeStatusCompleted As SetNodeStatusCompletedEventHandler
        
        Public Event SetNodeStatus1Completed As SetNodeStatus1CompletedEventHandler
        
        Public Event SetNodeStatus3Completed As SetNodeStatus3CompletedEventHandler
        
        Public Event SetNodeStatus2Completed As SetNodeStatus2CompletedEventHandler
        
        Public Event SetNodeSettingsCompleted As SetNodeSettingsCompletedEventHandler
        
        Public Event SetNodeSettings1Completed As SetNodeSettings1CompletedEventHandler
        
        Public Event SetNodeSettings3Completed As SetNodeSettings3CompletedEventHandler
        
        Public Event SetNodeSettings4Completed As SetNodeSettings4CompletedEventHandler
        
        Public Event GetCommandCompleted As GetCommandCompletedEventHandler
        
        Public Event GetSMSCommandCompleted As GetSMSCommandCompletedEventHandler
        
        Public Event UpdateSMSCommandCompleted As UpdateSMSCommandCompletedEventHandler
        
        Public Event UpdateCommandCompleted As UpdateCommandCompletedEventHandler
        
        Public Event SetSiteSettingsCompleted As SetSiteSettingsCompletedEventHandler
        
        Public Event SetSMSRecipientsCompleted As SetSMSRecipientsCompletedEventHandler
        
        Public Event ResetDatabaseCompleted As ResetDatabaseCompletedEventHandler
        
        Public Event UploadFileCompleted As UploadFileCompletedEventHandler
        
        ''' <summary>
        ''' The handler type for this event has to accept AsyncCompletedEventArgs, because
        ''' OnDownloadFileOperationCompleted passes that type. There is no Results array to read.
        ''' </summary>
        Public Event DownloadFileCompleted As DownloadFileCompletedEventHandler
        
        ''' <summary>
        ''' Handlers receive BrowseCompletedEventArgs built around the raw Results array. Its first
        ''' element is the deserialized response that the synchronous Browse would have cast and
        ''' returned.
        ''' </summary>
        Public Event BrowseCompleted As BrowseCompletedEventHandler
        
        Public Event RequestSiteDataCompleted As RequestSiteDataCompletedEventHandler
        
        Public Event RequestSiteDataForSiteIDCompleted As RequestSiteDataForSiteIDCompletedEventHandler
        
        Public Event RequestSiteData_NodeStatusCompleted As RequestSiteData_NodeStatusCompletedEventHandler
        
        Public Event GetActiveSiteIDListCompleted As GetActiveSiteIDListCompletedEventHandler
        
        ''' <summary>
        ''' IsServerBusyAsync reports its reply only through this event, while the synchronous
        ''' IsServerBusy hands the same Integer back directly.
        ''' </summary>
        Public Event IsServerBusyCompleted As IsServerBusyCompletedEventHandler
        
        Public Event DeleteCommandCompleted As DeleteCommandCompletedEventHandler
        
        ''' <summary>
        ''' Like DownloadFileCompleted, this event carries plain AsyncCompletedEventArgs, because
        ''' SetDiagnosticData returns nothing.
        ''' </summary>
        Public Event SetDiagnosticDataCompleted As SetDiagnosticDataCompletedEventHandler
        
        Public Event SetDiagnosticData3Completed As SetDiagnosticData3CompletedEventHandler
        
        ''' <summary>
        ''' The backing field is read when the completion callback runs, not when the call starts. A
        ''' handler attached after SetDiagnosticData1Async is called, but before the reply arrives,
        ''' still receives that completion.
        ''' </summary>
        Public Event SetDiagnosticData1Completed As SetDiagnosticData1CompletedEventHandler
        
        ''' <summary>
        ''' The first string is sent as the SOAPAction header, and the server routes the request by
        ''' it. With Literal use and Wrapped style, the arguments travel inside an element named
        ''' after the operation in the request namespace. Each argument becomes a child element
        ''' named after its Visual Basic parameter, so renaming SiteID or Data changes the message
        ''' the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeData", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeData(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' Invoke finds the operation by the name passed here, which must equal the name of
            ' this method. The object array must list the arguments in their declared order. A
            ' SOAP fault reaches the caller as SoapException and a transport failure as
            ' WebException; neither is caught here.
            Dim results() As Object = Me.Invoke("SetNodeData", New Object() {SiteID, Data})
            ' Index 0 holds the operation's return value. There are no ByRef parameters, so the
            ' array carries nothing else.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. Calls made this way cannot be told apart in the completed
        ''' event or singled out for cancellation.
        ''' </summary>
        Public Overloads Sub SetNodeDataAsync(ByVal SiteID As Integer, ByVal Data As String)
            ' Forwards with Nothing, so both overloads share a single InvokeAsync path and the
            ' same completion callback.
            Me.SetNodeDataAsync(SiteID, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' The call returns at once. Its outcome, including any failure, arrives only through
        ''' SetNodeDataCompleted, with errors placed in the event arguments instead of being thrown.
        ''' </summary>
        Public Overloads Sub SetNodeDataAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            ' The delegate is created only once and reused for every later call.
            If (Me.SetNodeDataOperationCompleted Is Nothing) Then
                ' AddressOf Me binds the delegate to this instance. Completions of calls started
                ' here therefore raise this instance's events and no other's.
                Me.SetNodeDataOperationCompleted = AddressOf Me.OnSetNodeDataOperationCompleted
            End If
            ' The operation name and the argument order must match the synchronous SetNodeData,
            ' because InvokeAsync takes the serialization rules from that method, not from this
            ' overload. A userState other than Nothing should not be shared by two calls pending
            ' at once, since CancelAsync and the completed event tell calls apart by it.
            Me.InvokeAsync("SetNodeData", New Object() {SiteID, Data}, Me.SetNodeDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This runs on the captured context once the call ends. If no handler is attached, the
        ''' result and any error of that call are discarded.
        ''' </summary>
        Private Sub OnSetNodeDataOperationCompleted(ByVal arg As Object)
            ' Reading the backing field avoids building event arguments when nobody listens.
            If (Not (Me.SetNodeDataCompletedEvent) Is Nothing) Then
                ' The cast cannot fail here. This method is only ever handed to InvokeAsync as the
                ' callback, and InvokeAsync posts an InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler gets the raw Results array together with Error, Cancelled and the
                ' userState given at the start, which lets it match the event to its call.
                RaiseEvent SetNodeDataCompleted(Me, New SetNodeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SetNodeData3 has its own SOAPAction and request element. The digit is part of the
        ''' operation name the server receives; this is not an overload of SetNodeData.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeData3", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeData3(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String) As Integer
            ' ServerCmd sits between SiteID and Data, matching the declared parameter order. Each
            ' array position is serialized as the parameter declared at that position, so
            ' reordering one without the other sends values under the wrong element names.
            Dim results() As Object = Me.Invoke("SetNodeData3", New Object() {SiteID, ServerCmd, Data})
            ' CType unboxes the Integer read from the response. If index 0 held Nothing, CType
            ' would give 0 rather than throw, and that could not be told apart from a real 0.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Convenience overload without userState. Calls started this way share Nothing as their
        ''' state, as described for SetNodeDataAsync.
        ''' </summary>
        Public Overloads Sub SetNodeData3Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String)
            Me.SetNodeData3Async(SiteID, ServerCmd, Data, Nothing)
        End Sub
        
        Public Overloads Sub SetNodeData3Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String, ByVal userState As Object)
            If (Me.SetNodeData3OperationCompleted Is Nothing) Then
                ' Created on the first SetNodeData3Async call and kept in the field, so later
                ' calls reuse the same delegate object.
                Me.SetNodeData3OperationCompleted = AddressOf Me.OnSetNodeData3OperationCompleted
            End If
            ' Each async call sends its own argument array, so overlapping calls keep separate
            ' values.
            Me.InvokeAsync("SetNodeData3", New Object() {SiteID, ServerCmd, Data}, Me.SetNodeData3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Same shape as OnSetNodeDataOperationCompleted, but it raises SetNodeData3Completed and
        ''' builds SetNodeData3CompletedEventArgs.
        ''' </summary>
        Private Sub OnSetNodeData3OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeData3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A new args object is built for each completion, so handlers of overlapping calls
                ' each get their own Results and UserState.
                RaiseEvent SetNodeData3Completed(Me, New SetNodeData3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The base64Binary element attribute on Data makes the byte array travel as base64 text
        ''' inside a single Data element, not as a sequence of numeric child elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeData1", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeData1(ByVal SiteID As Integer, ByVal ServerCmd As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Data() As Byte) As Integer
            ' Invoke finds this method by the name given and reads the parameter attributes from
            ' it, including the base64Binary marking on Data.
            Dim results() As Object = Me.Invoke("SetNodeData1", New Object() {SiteID, ServerCmd, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetNodeData1Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data() As Byte)
            ' Forwards with Nothing as userState. The byte array reference is passed on as it is.
            Me.SetNodeData1Async(SiteID, ServerCmd, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' This overload's Data carries no XmlElement attribute, yet the bytes are still sent as
        ''' base64. InvokeAsync serializes with the metadata of the synchronous method named in its
        ''' first argument.
        ''' </summary>
        Public Overloads Sub SetNodeData1Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data() As Byte, ByVal userState As Object)
            If (Me.SetNodeData1OperationCompleted Is Nothing) Then
                Me.SetNodeData1OperationCompleted = AddressOf Me.OnSetNodeData1OperationCompleted
            End If
            ' The byte array is placed in the argument array without being copied here. Changing
            ' it before the request is written may change what is sent.
            Me.InvokeAsync("SetNodeData1", New Object() {SiteID, ServerCmd, Data}, Me.SetNodeData1OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SetNodeData1Completed. Its Results array holds the Integer that SetNodeData1
        ''' would return.
        ''' </summary>
        Private Sub OnSetNodeData1OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeData1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error is set when the exchange failed; Results should then not be relied on.
                RaiseEvent SetNodeData1Completed(Me, New SetNodeData1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAPAction and both namespaces use the same prefix as every other operation. Only
        ''' the trailing operation name changes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetServiceStatus", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetServiceStatus(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' Same two-argument shape as SetNodeData. Only the operation name, and with it the
            ' SOAPAction and the wrapper element, differs.
            Dim results() As Object = Me.Invoke("SetServiceStatus", New Object() {SiteID, Data})
            ' The Integer reply is returned as is; this method gives no meaning to its value.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetServiceStatusAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetServiceStatusAsync(SiteID, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses its own field and callback, so SetServiceStatus completions never arrive through
        ''' SetNodeDataCompleted.
        ''' </summary>
        Public Overloads Sub SetServiceStatusAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetServiceStatusOperationCompleted Is Nothing) Then
                Me.SetServiceStatusOperationCompleted = AddressOf Me.OnSetServiceStatusOperationCompleted
            End If
            Me.InvokeAsync("SetServiceStatus", New Object() {SiteID, Data}, Me.SetServiceStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the context captured when SetServiceStatusAsync was called, as described for the
        ''' completion fields.
        ''' </summary>
        Private Sub OnSetServiceStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetServiceStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetServiceStatusCompleted(Me, New SetServiceStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' One of the operations whose reply is a String rather than an Integer, so the Return
        ''' below casts to String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetCPUStatus", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetCPUStatus(ByVal SiteID As Integer, ByVal Data As String) As String
            ' Sends SiteID and Data in that order. The reply is a single string element.
            Dim results() As Object = Me.Invoke("SetCPUStatus", New Object() {SiteID, Data})
            ' CType to String passes the deserialized text through. If index 0 held Nothing, the
            ' caller would get Nothing here, not an empty string.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SetCPUStatusAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetCPUStatusAsync(SiteID, Data, Nothing)
        End Sub
        
        Public Overloads Sub SetCPUStatusAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetCPUStatusOperationCompleted Is Nothing) Then
                Me.SetCPUStatusOperationCompleted = AddressOf Me.OnSetCPUStatusOperationCompleted
            End If
            ' The same two-element argument array as the synchronous SetCPUStatus, in the same
            ' order.
            Me.InvokeAsync("SetCPUStatus", New Object() {SiteID, Data}, Me.SetCPUStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handlers of SetCPUStatusCompleted receive the String reply inside the Results array of
        ''' the event args.
        ''' </summary>
        Private Sub OnSetCPUStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetCPUStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetCPUStatusCompleted(Me, New SetCPUStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Another operation with a String reply. Its request has the same SiteID and Data shape as
        ''' SetCPUStatus.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/LogFiles", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogFiles(ByVal SiteID As Integer, ByVal Data As String) As String
            ' Only SiteID and the Data string are sent. This method attaches nothing else to the
            ' request.
            Dim results() As Object = Me.Invoke("LogFiles", New Object() {SiteID, Data})
            ' As with SetCPUStatus, an element read as Nothing reaches the caller as Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub LogFilesAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.LogFilesAsync(SiteID, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply to this call arrives through LogFilesCompleted, not as a return value.
        ''' </summary>
        Public Overloads Sub LogFilesAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.LogFilesOperationCompleted Is Nothing) Then
                Me.LogFilesOperationCompleted = AddressOf Me.OnLogFilesOperationCompleted
            End If
            Me.InvokeAsync("LogFiles", New Object() {SiteID, Data}, Me.LogFilesOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogFilesOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogFilesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogFilesCompleted(Me, New LogFilesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shares the String reply shape with SetCPUStatus and LogFiles.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetAlarmStatus", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetAlarmStatus(ByVal SiteID As Integer, ByVal Data As String) As String
            ' Arguments go in the declared order, SiteID then Data.
            Dim results() As Object = Me.Invoke("SetAlarmStatus", New Object() {SiteID, Data})
            ' The String reply is passed back unchanged; this method does not inspect or parse it.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SetAlarmStatusAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetAlarmStatusAsync(SiteID, Data, Nothing)
        End Sub
        
        Public Overloads Sub SetAlarmStatusAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetAlarmStatusOperationCompleted Is Nothing) Then
                Me.SetAlarmStatusOperationCompleted = AddressOf Me.OnSetAlarmStatusOperationCompleted
            End If
            ' Uses SetAlarmStatusOperationCompleted, so its completion is raised only on
            ' SetAlarmStatusCompleted.
            Me.InvokeAsync("SetAlarmStatus", New Object() {SiteID, Data}, Me.SetAlarmStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetAlarmStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetAlarmStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetAlarmStatusCompleted(Me, New SetAlarmStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SetNodeStatus, SetNodeStatus1, SetNodeStatus3 and SetNodeStatus2 are separate
        ''' operations. Each has its own SOAPAction, wrapper element and completion event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeStatus", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeStatus(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' The plain variant sends only SiteID and a Data string.
            Dim results() As Object = Me.Invoke("SetNodeStatus", New Object() {SiteID, Data})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Overload without userState, forwarding Nothing.
        ''' </summary>
        Public Overloads Sub SetNodeStatusAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetNodeStatusAsync(SiteID, Data, Nothing)
        End Sub
        
        Public Overloads Sub SetNodeStatusAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetNodeStatusOperationCompleted Is Nothing) Then
                Me.SetNodeStatusOperationCompleted = AddressOf Me.OnSetNodeStatusOperationCompleted
            End If
            ' The argument array must keep the same order as in SetNodeStatus.
            Me.InvokeAsync("SetNodeStatus", New Object() {SiteID, Data}, Me.SetNodeStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetNodeStatusOperationCompleted(ByVal arg As Object)
            ' Builds the event args only when a handler is attached, as in the other completion
            ' methods.
            If (Not (Me.SetNodeStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNodeStatusCompleted(Me, New SetNodeStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SetNodeStatus1 has the same parameter list as SetNodeStatus, so only the operation name
        ''' distinguishes the two requests on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeStatus1", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeStatus1(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' Because the argument shapes match, the string passed to Invoke is the only thing
            ' that selects SetNodeStatus1 rather than SetNodeStatus.
            Dim results() As Object = Me.Invoke("SetNodeStatus1", New Object() {SiteID, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetNodeStatus1Async(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetNodeStatus1Async(SiteID, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' Calls to SetNodeStatus1Async and SetNodeStatusAsync can run at the same time without
        ''' mixing their results, because each uses its own callback and event.
        ''' </summary>
        Public Overloads Sub SetNodeStatus1Async(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetNodeStatus1OperationCompleted Is Nothing) Then
                Me.SetNodeStatus1OperationCompleted = AddressOf Me.OnSetNodeStatus1OperationCompleted
            End If
            Me.InvokeAsync("SetNodeStatus1", New Object() {SiteID, Data}, Me.SetNodeStatus1OperationCompleted, userState)
        End Sub
        
        Private Sub OnSetNodeStatus1OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeStatus1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNodeStatus1Completed(Me, New SetNodeStatus1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The three-argument variant adds ServerCmd between SiteID and Data.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeStatus3", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeStatus3(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String) As Integer
            ' The order in this array must match the declared order SiteID, ServerCmd, Data.
            Dim results() As Object = Me.Invoke("SetNodeStatus3", New Object() {SiteID, ServerCmd, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetNodeStatus3Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String)
            Me.SetNodeStatus3Async(SiteID, ServerCmd, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' The async form sends the same three arguments as SetNodeStatus3.
        ''' </summary>
        Public Overloads Sub SetNodeStatus3Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String, ByVal userState As Object)
            If (Me.SetNodeStatus3OperationCompleted Is Nothing) Then
                Me.SetNodeStatus3OperationCompleted = AddressOf Me.OnSetNodeStatus3OperationCompleted
            End If
            Me.InvokeAsync("SetNodeStatus3", New Object() {SiteID, ServerCmd, Data}, Me.SetNodeStatus3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SetNodeStatus3Completed with the raw Results array; the Integer reply is its
        ''' first element.
        ''' </summary>
        Private Sub OnSetNodeStatus3OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeStatus3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNodeStatus3Completed(Me, New SetNodeStatus3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Data is a byte array sent as base64 text because of the element attribute on the
        ''' parameter below.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeStatus2", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeStatus2(ByVal SiteID As Integer, ByVal ServerCmd As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Data() As Byte) As Integer
            ' The byte array travels as one base64 element. The other two arguments are written as
            ' plain elements before it.
            Dim results() As Object = Me.Invoke("SetNodeStatus2", New Object() {SiteID, ServerCmd, Data})
            ' The Integer reply is unboxed from index 0, in the same way as the string variants.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState, passing the array reference on unchanged.
        ''' </summary>
        Public Overloads Sub SetNodeStatus2Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data() As Byte)
            Me.SetNodeStatus2Async(SiteID, ServerCmd, Data, Nothing)
        End Sub
        
        Public Overloads Sub SetNodeStatus2Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data() As Byte, ByVal userState As Object)
            If (Me.SetNodeStatus2OperationCompleted Is Nothing) Then
                Me.SetNodeStatus2OperationCompleted = AddressOf Me.OnSetNodeStatus2OperationCompleted
            End If
            ' As in SetNodeData1Async, the array is passed along as it is, so it should stay
            ' unchanged until the call completes.
            Me.InvokeAsync("SetNodeStatus2", New Object() {SiteID, ServerCmd, Data}, Me.SetNodeStatus2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSetNodeStatus2OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeStatus2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNodeStatus2Completed(Me, New SetNodeStatus2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SetNodeSettings family follows the same pattern as SetNodeStatus: a two-argument
        ''' base form and numbered variants.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeSettings", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeSettings(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' Sends SiteID and Data only.
            Dim results() As Object = Me.Invoke("SetNodeSettings", New Object() {SiteID, Data})
            ' Returns the Integer reply without interpreting it.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetNodeSettingsAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetNodeSettingsAsync(SiteID, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses one delegate per instance for every SetNodeSettingsAsync call.
        ''' </summary>
        Public Overloads Sub SetNodeSettingsAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetNodeSettingsOperationCompleted Is Nothing) Then
                Me.SetNodeSettingsOperationCompleted = AddressOf Me.OnSetNodeSettingsOperationCompleted
            End If
            Me.InvokeAsync("SetNodeSettings", New Object() {SiteID, Data}, Me.SetNodeSettingsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion for SetNodeSettingsAsync; it raises SetNodeSettingsCompleted only.
        ''' </summary>
        Private Sub OnSetNodeSettingsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeSettingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNodeSettingsCompleted(Me, New SetNodeSettingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameter list as SetNodeSettings; the operation name alone tells the two requests
        ''' apart.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeSettings1", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeSettings1(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' The name passed to Invoke picks the SOAPAction and wrapper element for
            ' SetNodeSettings1.
            Dim results() As Object = Me.Invoke("SetNodeSettings1", New Object() {SiteID, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetNodeSettings1Async(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetNodeSettings1Async(SiteID, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' Overlapping calls to this and SetNodeSettingsAsync stay separate, because each has its
        ''' own field and event.
        ''' </summary>
        Public Overloads Sub SetNodeSettings1Async(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetNodeSettings1OperationCompleted Is Nothing) Then
                Me.SetNodeSettings1OperationCompleted = AddressOf Me.OnSetNodeSettings1OperationCompleted
            End If
            Me.InvokeAsync("SetNodeSettings1", New Object() {SiteID, Data}, Me.SetNodeSettings1OperationCompleted, userState)
        End Sub
        
        Private Sub OnSetNodeSettings1OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeSettings1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNodeSettings1Completed(Me, New SetNodeSettings1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The three-argument variant with ServerCmd, the same shape as SetNodeSettings4.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeSettings3", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeSettings3(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String) As Integer
            ' Arguments go in the order SiteID, ServerCmd, Data.
            Dim results() As Object = Me.Invoke("SetNodeSettings3", New Object() {SiteID, ServerCmd, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetNodeSettings3Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String)
            Me.SetNodeSettings3Async(SiteID, ServerCmd, Data, Nothing)
        End Sub
        
        Public Overloads Sub SetNodeSettings3Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String, ByVal userState As Object)
            If (Me.SetNodeSettings3OperationCompleted Is Nothing) Then
                Me.SetNodeSettings3OperationCompleted = AddressOf Me.OnSetNodeSettings3OperationCompleted
            End If
            Me.InvokeAsync("SetNodeSettings3", New Object() {SiteID, ServerCmd, Data}, Me.SetNodeSettings3OperationCompleted, userState)
        End Sub
        
        Private Sub OnSetNodeSettings3OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeSettings3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNodeSettings3Completed(Me, New SetNodeSettings3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SetNodeSettings4 has the same parameters as SetNodeSettings3. Only the operation name
        ''' differs, so calling the wrong one sends the data to a different server operation without
        ''' any error here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetNodeSettings4", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetNodeSettings4(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String) As Integer
            ' Only the name string separates this request from SetNodeSettings3 on the wire.
            Dim results() As Object = Me.Invoke("SetNodeSettings4", New Object() {SiteID, ServerCmd, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetNodeSettings4Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String)
            Me.SetNodeSettings4Async(SiteID, ServerCmd, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses SetNodeSettings4OperationCompleted, so its completion never appears on
        ''' SetNodeSettings3Completed.
        ''' </summary>
        Public Overloads Sub SetNodeSettings4Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data As String, ByVal userState As Object)
            If (Me.SetNodeSettings4OperationCompleted Is Nothing) Then
                Me.SetNodeSettings4OperationCompleted = AddressOf Me.OnSetNodeSettings4OperationCompleted
            End If
            Me.InvokeAsync("SetNodeSettings4", New Object() {SiteID, ServerCmd, Data}, Me.SetNodeSettings4OperationCompleted, userState)
        End Sub
        
        Private Sub OnSetNodeSettings4OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNodeSettings4CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetNodeSettings4Completed(Me, New SetNodeSettings4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a String, unlike UpdateCommand and DeleteCommand, which return Integers.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/GetCommand", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCommand(ByVal SiteID As Integer, ByVal Data As String) As String
            ' Sends SiteID and Data. The reply is read back as one string.
            Dim results() As Object = Me.Invoke("GetCommand", New Object() {SiteID, Data})
            ' If index 0 held Nothing, the caller would get Nothing rather than an empty string.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetCommandAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.GetCommandAsync(SiteID, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' The String reply arrives inside the Results array of GetCommandCompleted.
        ''' </summary>
        Public Overloads Sub GetCommandAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.GetCommandOperationCompleted Is Nothing) Then
                Me.GetCommandOperationCompleted = AddressOf Me.OnGetCommandOperationCompleted
            End If
            Me.InvokeAsync("GetCommand", New Object() {SiteID, Data}, Me.GetCommandOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCommandOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCommandCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCommandCompleted(Me, New GetCommandCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as GetCommand, with a String reply, under its own operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/GetSMSCommand", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSMSCommand(ByVal SiteID As Integer, ByVal Data As String) As String
            ' Arguments go in the declared order, SiteID then Data.
            Dim results() As Object = Me.Invoke("GetSMSCommand", New Object() {SiteID, Data})
            ' The reply is passed through unchanged; this method does no parsing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSMSCommandAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.GetSMSCommandAsync(SiteID, Data, Nothing)
        End Sub
        
        Public Overloads Sub GetSMSCommandAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.GetSMSCommandOperationCompleted Is Nothing) Then
                Me.GetSMSCommandOperationCompleted = AddressOf Me.OnGetSMSCommandOperationCompleted
            End If
            Me.InvokeAsync("GetSMSCommand", New Object() {SiteID, Data}, Me.GetSMSCommandOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSMSCommandOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSMSCommandCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSMSCommandCompleted(Me, New GetSMSCommandCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' UpdateSMSCommand returns an Integer, while GetSMSCommand returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/UpdateSMSCommand", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateSMSCommand(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' Sends SiteID and Data under the UpdateSMSCommand operation name.
            Dim results() As Object = Me.Invoke("UpdateSMSCommand", New Object() {SiteID, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub UpdateSMSCommandAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.UpdateSMSCommandAsync(SiteID, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply arrives through UpdateSMSCommandCompleted.
        ''' </summary>
        Public Overloads Sub UpdateSMSCommandAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.UpdateSMSCommandOperationCompleted Is Nothing) Then
                Me.UpdateSMSCommandOperationCompleted = AddressOf Me.OnUpdateSMSCommandOperationCompleted
            End If
            Me.InvokeAsync("UpdateSMSCommand", New Object() {SiteID, Data}, Me.UpdateSMSCommandOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateSMSCommandOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateSMSCommandCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateSMSCommandCompleted(Me, New UpdateSMSCommandCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameter list as UpdateSMSCommand, under a different operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/UpdateCommand", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateCommand(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' Only the operation name separates this request from UpdateSMSCommand.
            Dim results() As Object = Me.Invoke("UpdateCommand", New Object() {SiteID, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub UpdateCommandAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.UpdateCommandAsync(SiteID, Data, Nothing)
        End Sub
        
        Public Overloads Sub UpdateCommandAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.UpdateCommandOperationCompleted Is Nothing) Then
                Me.UpdateCommandOperationCompleted = AddressOf Me.OnUpdateCommandOperationCompleted
            End If
            Me.InvokeAsync("UpdateCommand", New Object() {SiteID, Data}, Me.UpdateCommandOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateCommandOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateCommandCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateCommandCompleted(Me, New UpdateCommandCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a site number and a Data string and gets an Integer back, like the node settings
        ''' operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetSiteSettings", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetSiteSettings(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' Arguments go in the declared order, SiteID then Data.
            Dim results() As Object = Me.Invoke("SetSiteSettings", New Object() {SiteID, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetSiteSettingsAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetSiteSettingsAsync(SiteID, Data, Nothing)
        End Sub
        
        Public Overloads Sub SetSiteSettingsAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetSiteSettingsOperationCompleted Is Nothing) Then
                Me.SetSiteSettingsOperationCompleted = AddressOf Me.OnSetSiteSettingsOperationCompleted
            End If
            Me.InvokeAsync("SetSiteSettings", New Object() {SiteID, Data}, Me.SetSiteSettingsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetSiteSettingsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetSiteSettingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetSiteSettingsCompleted(Me, New SetSiteSettingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same two-argument shape as SetSiteSettings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetSMSRecipients", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetSMSRecipients(ByVal SiteID As Integer, ByVal Data As String) As Integer
            ' The Data string is sent as given. Any format inside it is left to the server.
            Dim results() As Object = Me.Invoke("SetSMSRecipients", New Object() {SiteID, Data})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetSMSRecipientsAsync(ByVal SiteID As Integer, ByVal Data As String)
            Me.SetSMSRecipientsAsync(SiteID, Data, Nothing)
        End Sub
        
        Public Overloads Sub SetSMSRecipientsAsync(ByVal SiteID As Integer, ByVal Data As String, ByVal userState As Object)
            If (Me.SetSMSRecipientsOperationCompleted Is Nothing) Then
                Me.SetSMSRecipientsOperationCompleted = AddressOf Me.OnSetSMSRecipientsOperationCompleted
            End If
            Me.InvokeAsync("SetSMSRecipients", New Object() {SiteID, Data}, Me.SetSMSRecipientsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetSMSRecipientsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetSMSRecipientsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetSMSRecipientsCompleted(Me, New SetSMSRecipientsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' One of the operations with no parameters: ResetDatabase, GetActiveSiteIDList,
        ''' IsServerBusy and DeleteCommand.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/ResetDatabase", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ResetDatabase() As Integer
            ' New Object(-1) {} is an empty array, because an upper bound of -1 gives zero
            ' elements. The request is then just the empty wrapper element for the operation.
            Dim results() As Object = Me.Invoke("ResetDatabase", New Object(-1) {})
            ' The Integer reply is returned unchanged; its meaning is not interpreted here.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState; the overload has no operation arguments to pass.
        ''' </summary>
        Public Overloads Sub ResetDatabaseAsync()
            Me.ResetDatabaseAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The only parameter is userState, which is passed to InvokeAsync and not sent to the
        ''' server.
        ''' </summary>
        Public Overloads Sub ResetDatabaseAsync(ByVal userState As Object)
            If (Me.ResetDatabaseOperationCompleted Is Nothing) Then
                Me.ResetDatabaseOperationCompleted = AddressOf Me.OnResetDatabaseOperationCompleted
            End If
            ' An empty argument array, as in the synchronous ResetDatabase call.
            Me.InvokeAsync("ResetDatabase", New Object(-1) {}, Me.ResetDatabaseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ResetDatabaseCompleted with the Integer reply inside Results.
        ''' </summary>
        Private Sub OnResetDatabaseOperationCompleted(ByVal arg As Object)
            If (Not (Me.ResetDatabaseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ResetDatabaseCompleted(Me, New ResetDatabaseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Data is sent as base64 text, and the reply is a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/UploadFile", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadFile(ByVal FilePath As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Data() As Byte) As Boolean
            ' FilePath comes first and Data second, matching the declared order.
            Dim results() As Object = Me.Invoke("UploadFile", New Object() {FilePath, Data})
            ' CType to Boolean unboxes the reply. If index 0 held Nothing, CType would give False,
            ' the same as a False reply.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState; the byte array reference is passed on as it is.
        ''' </summary>
        Public Overloads Sub UploadFileAsync(ByVal FilePath As String, ByVal Data() As Byte)
            Me.UploadFileAsync(FilePath, Data, Nothing)
        End Sub
        
        Public Overloads Sub UploadFileAsync(ByVal FilePath As String, ByVal Data() As Byte, ByVal userState As Object)
            If (Me.UploadFileOperationCompleted Is Nothing) Then
                Me.UploadFileOperationCompleted = AddressOf Me.OnUploadFileOperationCompleted
            End If
            ' The file bytes stay referenced by the pending request until it completes.
            Me.InvokeAsync("UploadFile", New Object() {FilePath, Data}, Me.UploadFileOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises UploadFileCompleted; the Boolean reply is the first element of Results.
        ''' </summary>
        Private Sub OnUploadFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadFileCompleted(Me, New UploadFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DownloadFile returns nothing, so its async path uses AsyncCompletedEventArgs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/DownloadFile", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub DownloadFile(ByVal Files() As FileInformation, ByVal SiteID As String)
            ' Invoke still waits for the response. A SoapException or WebException reaches the
            ' caller, even though the returned array is discarded.
            Me.Invoke("DownloadFile", New Object() {Files, SiteID})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState, passing the Files array reference unchanged.
        ''' </summary>
        Public Overloads Sub DownloadFileAsync(ByVal Files() As FileInformation, ByVal SiteID As String)
            Me.DownloadFileAsync(Files, SiteID, Nothing)
        End Sub
        
        Public Overloads Sub DownloadFileAsync(ByVal Files() As FileInformation, ByVal SiteID As String, ByVal userState As Object)
            If (Me.DownloadFileOperationCompleted Is Nothing) Then
                Me.DownloadFileOperationCompleted = AddressOf Me.OnDownloadFileOperationCompleted
            End If
            ' The Files array is serialized when the request is written, so its contents at that
            ' moment are what the server receives.
            Me.InvokeAsync("DownloadFile", New Object() {Files, SiteID}, Me.DownloadFileOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Because there is no result to carry, this callback builds the base
        ''' AsyncCompletedEventArgs directly rather than a typed args class.
        ''' </summary>
        Private Sub OnDownloadFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.DownloadFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Because DownloadFile returns nothing, completion uses plain
                ' AsyncCompletedEventArgs and carries no Results array.
                RaiseEvent DownloadFileCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a path and an enum value and returns an array of FileInformation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/Browse", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Browse(ByVal FilePath As String, ByVal FileExtension As FileExtensions) As FileInformation()
            ' XmlSerializer writes the FileExtension value as the text it maps that enum member
            ' to, which is its name unless an XmlEnum attribute on the enum says otherwise. It is
            ' not sent as the underlying number.
            Dim results() As Object = Me.Invoke("Browse", New Object() {FilePath, FileExtension})
            ' The response element is read back as an array of FileInformation. Its fields are
            ' filled by XmlSerializer from the elements the server returns.
            Return CType(results(0),FileInformation())
        End Function
        
        Public Overloads Sub BrowseAsync(ByVal FilePath As String, ByVal FileExtension As FileExtensions)
            Me.BrowseAsync(FilePath, FileExtension, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completed event carries the array inside Results, not as a typed return value.
        ''' </summary>
        Public Overloads Sub BrowseAsync(ByVal FilePath As String, ByVal FileExtension As FileExtensions, ByVal userState As Object)
            If (Me.BrowseOperationCompleted Is Nothing) Then
                Me.BrowseOperationCompleted = AddressOf Me.OnBrowseOperationCompleted
            End If
            ' The enum argument is serialized as described for Browse.
            Me.InvokeAsync("Browse", New Object() {FilePath, FileExtension}, Me.BrowseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises BrowseCompleted with the raw Results array; element 0 holds the FileInformation
        ''' array.
        ''' </summary>
        Private Sub OnBrowseOperationCompleted(ByVal arg As Object)
            If (Not (Me.BrowseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BrowseCompleted(Me, New BrowseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' StartDateTime and EndDateTime are plain strings. This method applies no date formatting
        ''' or checking, so the caller's text is sent as is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/RequestSiteData", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestSiteData(ByVal StartDateTime As String, ByVal EndDateTime As String) As Integer
            ' The two strings go in the order StartDateTime, EndDateTime. Swapping them here would
            ' swap their element names.
            Dim results() As Object = Me.Invoke("RequestSiteData", New Object() {StartDateTime, EndDateTime})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub RequestSiteDataAsync(ByVal StartDateTime As String, ByVal EndDateTime As String)
            Me.RequestSiteDataAsync(StartDateTime, EndDateTime, Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends the same two strings as the synchronous RequestSiteData.
        ''' </summary>
        Public Overloads Sub RequestSiteDataAsync(ByVal StartDateTime As String, ByVal EndDateTime As String, ByVal userState As Object)
            If (Me.RequestSiteDataOperationCompleted Is Nothing) Then
                Me.RequestSiteDataOperationCompleted = AddressOf Me.OnRequestSiteDataOperationCompleted
            End If
            Me.InvokeAsync("RequestSiteData", New Object() {StartDateTime, EndDateTime}, Me.RequestSiteDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestSiteDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestSiteDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestSiteDataCompleted(Me, New RequestSiteDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Extends RequestSiteData with SiteID and DataType. The date values are still plain
        ''' strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/RequestSiteDataForSiteID", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestSiteDataForSiteID(ByVal StartDateTime As String, ByVal EndDateTime As String, ByVal SiteID As Integer, ByVal DataType As String) As Integer
            ' Four arguments in the declared order. SiteID is the only non-string among them.
            Dim results() As Object = Me.Invoke("RequestSiteDataForSiteID", New Object() {StartDateTime, EndDateTime, SiteID, DataType})
            ' Returns the Integer reply unchanged.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub RequestSiteDataForSiteIDAsync(ByVal StartDateTime As String, ByVal EndDateTime As String, ByVal SiteID As Integer, ByVal DataType As String)
            Me.RequestSiteDataForSiteIDAsync(StartDateTime, EndDateTime, SiteID, DataType, Nothing)
        End Sub
        
        Public Overloads Sub RequestSiteDataForSiteIDAsync(ByVal StartDateTime As String, ByVal EndDateTime As String, ByVal SiteID As Integer, ByVal DataType As String, ByVal userState As Object)
            If (Me.RequestSiteDataForSiteIDOperationCompleted Is Nothing) Then
                Me.RequestSiteDataForSiteIDOperationCompleted = AddressOf Me.OnRequestSiteDataForSiteIDOperationCompleted
            End If
            ' The argument order matches the synchronous RequestSiteDataForSiteID call.
            Me.InvokeAsync("RequestSiteDataForSiteID", New Object() {StartDateTime, EndDateTime, SiteID, DataType}, Me.RequestSiteDataForSiteIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RequestSiteDataForSiteIDCompleted with the Integer reply inside Results.
        ''' </summary>
        Private Sub OnRequestSiteDataForSiteIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestSiteDataForSiteIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestSiteDataForSiteIDCompleted(Me, New RequestSiteDataForSiteIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The underscore is part of the operation name, so it appears in the SOAPAction and the
        ''' wrapper element exactly as written.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/RequestSiteData_NodeStatus", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestSiteData_NodeStatus(ByVal StartDateTime As String, ByVal EndDateTime As String) As Integer
            ' The argument shape is the same as RequestSiteData; only the operation name differs.
            Dim results() As Object = Me.Invoke("RequestSiteData_NodeStatus", New Object() {StartDateTime, EndDateTime})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub RequestSiteData_NodeStatusAsync(ByVal StartDateTime As String, ByVal EndDateTime As String)
            Me.RequestSiteData_NodeStatusAsync(StartDateTime, EndDateTime, Nothing)
        End Sub
        
        ''' <summary>
        ''' The async form sends the same two strings as RequestSiteData_NodeStatus.
        ''' </summary>
        Public Overloads Sub RequestSiteData_NodeStatusAsync(ByVal StartDateTime As String, ByVal EndDateTime As String, ByVal userState As Object)
            If (Me.RequestSiteData_NodeStatusOperationCompleted Is Nothing) Then
                Me.RequestSiteData_NodeStatusOperationCompleted = AddressOf Me.OnRequestSiteData_NodeStatusOperationCompleted
            End If
            Me.InvokeAsync("RequestSiteData_NodeStatus", New Object() {StartDateTime, EndDateTime}, Me.RequestSiteData_NodeStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestSiteData_NodeStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestSiteData_NodeStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestSiteData_NodeStatusCompleted(Me, New RequestSiteData_NodeStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no parameters and returns one String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/GetActiveSiteIDList", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetActiveSiteIDList() As String
            ' The request carries only the empty wrapper element.
            Dim results() As Object = Me.Invoke("GetActiveSiteIDList", New Object(-1) {})
            ' The reply is a single String. Nothing here splits or parses it.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetActiveSiteIDListAsync()
            Me.GetActiveSiteIDListAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetActiveSiteIDListAsync(ByVal userState As Object)
            If (Me.GetActiveSiteIDListOperationCompleted Is Nothing) Then
                Me.GetActiveSiteIDListOperationCompleted = AddressOf Me.OnGetActiveSiteIDListOperationCompleted
            End If
            ' No arguments; the request carries only the operation element.
            Me.InvokeAsync("GetActiveSiteIDList", New Object(-1) {}, Me.GetActiveSiteIDListOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetActiveSiteIDListCompleted; the String reply is element 0 of Results.
        ''' </summary>
        Private Sub OnGetActiveSiteIDListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetActiveSiteIDListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetActiveSiteIDListCompleted(Me, New GetActiveSiteIDListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no parameters and returns an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/IsServerBusy", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsServerBusy() As Integer
            ' An empty argument array, as in ResetDatabase.
            Dim results() As Object = Me.Invoke("IsServerBusy", New Object(-1) {})
            ' The Integer is returned without interpretation; the caller decides what its values
            ' mean.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub IsServerBusyAsync()
            Me.IsServerBusyAsync(Nothing)
        End Sub
        
        Public Overloads Sub IsServerBusyAsync(ByVal userState As Object)
            If (Me.IsServerBusyOperationCompleted Is Nothing) Then
                Me.IsServerBusyOperationCompleted = AddressOf Me.OnIsServerBusyOperationCompleted
            End If
            ' No arguments; the reply arrives through IsServerBusyCompleted.
            Me.InvokeAsync("IsServerBusy", New Object(-1) {}, Me.IsServerBusyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises IsServerBusyCompleted with the Integer reply inside Results.
        ''' </summary>
        Private Sub OnIsServerBusyOperationCompleted(ByVal arg As Object)
            If (Not (Me.IsServerBusyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsServerBusyCompleted(Me, New IsServerBusyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no parameters and returns an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/DeleteCommand", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteCommand() As Integer
            ' An empty argument array. The request carries no site number or command text.
            Dim results() As Object = Me.Invoke("DeleteCommand", New Object(-1) {})
            ' Returns the Integer reply unchanged.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub DeleteCommandAsync()
            Me.DeleteCommandAsync(Nothing)
        End Sub
        
        Public Overloads Sub DeleteCommandAsync(ByVal userState As Object)
            If (Me.DeleteCommandOperationCompleted Is Nothing) Then
                Me.DeleteCommandOperationCompleted = AddressOf Me.OnDeleteCommandOperationCompleted
            End If
            ' No arguments are sent; the server alone decides which command is deleted.
            Me.InvokeAsync("DeleteCommand", New Object(-1) {}, Me.DeleteCommandOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteCommandOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteCommandCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteCommandCompleted(Me, New DeleteCommandCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A Sub: the server sends no value back, but the call still waits for the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetDiagnosticData", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetDiagnosticData(ByVal SiteID As Integer, ByVal DataRow As String)
            ' SiteID and DataRow go in the declared order. The discarded result means only
            ' exceptions report problems.
            Me.Invoke("SetDiagnosticData", New Object() {SiteID, DataRow})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SetDiagnosticDataAsync(ByVal SiteID As Integer, ByVal DataRow As String)
            Me.SetDiagnosticDataAsync(SiteID, DataRow, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is reported on SetDiagnosticDataCompleted, with no Results.
        ''' </summary>
        Public Overloads Sub SetDiagnosticDataAsync(ByVal SiteID As Integer, ByVal DataRow As String, ByVal userState As Object)
            If (Me.SetDiagnosticDataOperationCompleted Is Nothing) Then
                Me.SetDiagnosticDataOperationCompleted = AddressOf Me.OnSetDiagnosticDataOperationCompleted
            End If
            Me.InvokeAsync("SetDiagnosticData", New Object() {SiteID, DataRow}, Me.SetDiagnosticDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetDiagnosticDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetDiagnosticDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value, completion uses plain AsyncCompletedEventArgs and carries
                ' no Results.
                RaiseEvent SetDiagnosticDataCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SetDiagnosticData3 is a separate operation from SetDiagnosticData, with its own
        ''' SOAPAction and completion event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetDiagnosticData3", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetDiagnosticData3(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal DataRow As String) As Integer
            ' This variant adds ServerCmd and returns an Integer, unlike SetDiagnosticData, which
            ' returns nothing.
            Dim results() As Object = Me.Invoke("SetDiagnosticData3", New Object() {SiteID, ServerCmd, DataRow})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SetDiagnosticData3Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal DataRow As String)
            Me.SetDiagnosticData3Async(SiteID, ServerCmd, DataRow, Nothing)
        End Sub
        
        Public Overloads Sub SetDiagnosticData3Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal DataRow As String, ByVal userState As Object)
            If (Me.SetDiagnosticData3OperationCompleted Is Nothing) Then
                Me.SetDiagnosticData3OperationCompleted = AddressOf Me.OnSetDiagnosticData3OperationCompleted
            End If
            ' The same three arguments, in the same order, as the synchronous SetDiagnosticData3.
            Me.InvokeAsync("SetDiagnosticData3", New Object() {SiteID, ServerCmd, DataRow}, Me.SetDiagnosticData3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SetDiagnosticData3Completed with the Integer reply inside Results.
        ''' </summary>
        Private Sub OnSetDiagnosticData3OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetDiagnosticData3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetDiagnosticData3Completed(Me, New SetDiagnosticData3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Data is sent as base64 text because of the element attribute on the parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://JalviNix/TALVITRAWebService/SetDiagnosticData1", RequestNamespace:="http://JalviNix/TALVITRAWebService/", ResponseNamespace:="http://JalviNix/TALVITRAWebService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetDiagnosticData1(ByVal SiteID As Integer, ByVal ServerCmd As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Data() As Byte) As Integer
            ' Data goes as base64 text, the same as the other byte-array operations.
            Dim results() As Object = Me.Invoke("SetDiagnosticData1", New Object() {SiteID, ServerCmd, Data})
            ' Returns the Integer reply unchanged.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetDiagnosticData1Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data() As Byte)
            Me.SetDiagnosticData1Async(SiteID, ServerCmd, Data, Nothing)
        End Sub
        
        ''' <summary>
        ''' As in SetNodeData1Async, the base64 handling comes from the synchronous method's
        ''' metadata, not from this overload's parameter.
        ''' </summary>
        Public Overloads Sub SetDiagnosticData1Async(ByVal SiteID As Integer, ByVal ServerCmd As String, ByVal Data() As Byte, ByVal userState As Object)
            If (Me.SetDiagnosticData1OperationCompleted Is Nothing) Then
                Me.SetDiagnosticData1OperationCompleted = AddressOf Me.OnSetDiagnosticData1OperationCompleted
            End If
            Me.InvokeAsync("SetDiagnosticData1", New Object() {SiteID, ServerCmd, Data}, Me.SetDiagnosticData1OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The last completion method. It follows the same check, cast and raise steps as all the
        ''' others.
        ''' </summary>
        Private Sub OnSetDiagnosticData1OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetDiagnosticData1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetDiagnosticData1Completed(Me, New SetDiagnosticData1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancellation finds the pending call by the userState object it was started with. Calls
        ''' started through the overloads without a userState carry Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base method unchanged. Shadows only hides the base member, so a call
            ' through a base-typed reference reaches the same code.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a service address points at the local machine. The result drives whether
        ''' default credentials are switched on at construction and off again on a later Url change.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A url that is Nothing or String.Empty returns False before any parsing, so it is
            ' treated as non-local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning here also keeps New Uri below from receiving Nothing, which it would
                ' reject with an exception.
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed address. In the
            ' setter, AndAlso short-circuits, so the new value is parsed only when the current
            ' address is local and the flag is still False. Otherwise the value is passed to
            ' MyBase.Url without being parsed here.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' A url on host localhost at port 8080 gives Port 8080 and a matching Host, so the
            ' result is True. With no port and the http scheme, Port is the scheme default 80, so
            ' the result is False. A numeric loopback address fails the host comparison even at
            ' port 8080, because only the host name is compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Both conditions must hold. OrdinalIgnoreCase lets LOCALHOST and localhost match
                ' equally.
                Return true
            End If
            ' Any other host or port, including localhost below 1024, counts as not local.
            Return false
        End Function
    End Class
End Namespace
