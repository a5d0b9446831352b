' Lets callers reach a SOAP community service without blocking, using the WCF ClientBase. The
' calls cover checking whether content exists, creating content, comments and ratings, reading
' tags, searching, fetching a content definition and pinging. Each XxxAsync method packs any
' arguments into an object array and gives ClientBase.InvokeAsync three delegates cached in
' fields. OnBeginXxx unpacks the array and starts the call, OnEndXxx collects the reply and wraps
' any value in an array, and OnXxxCompleted raises XxxCompleted. Begin and End reach the wire
' through the nested channel class, which names each operation by string. Where the interface
' takes request and response messages, private overloads fill the request body and unwrap the
' result.
Option Strict On
Option Explicit On


Namespace com.DorlaTor
    
    ''' <summary>
    ''' Stepping in the debugger passes over the members of this class instead of entering them, so
    ''' tracing a call is easier from the handlers of the XxxCompleted events or from the code that
    ''' calls Begin and End.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DynamicVisuals_CommunityServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap)
        Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap
        
        ''' <summary>
        ''' Begin adapter for ContentExists, handed to InvokeAsync together with the packed argument
        ''' array. It stays Nothing until the first ContentExistsAsync call assigns it, and is
        ''' reused by every later call on this instance.
        ''' </summary>
        Private onBeginContentExistsDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' End adapter for ContentExists; it turns the finished IAsyncResult into the object array
        ''' that later appears as Results in the completion state.
        ''' </summary>
        Private onEndContentExistsDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback for ContentExists. InvokeAsync posts it to the synchronization
        ''' context captured when the call started, so for example a call started on a UI thread has
        ''' its ContentExistsCompleted event raised back on that thread.
        ''' </summary>
        Private onContentExistsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin adapter for CreateContent; it unpacks twelve values, so it must stay in step with
        ''' the array built in CreateContentAsync.
        ''' </summary>
        Private onBeginCreateContentDelegate As BeginOperationDelegate
        
        Private onEndCreateContentDelegate As EndOperationDelegate
        
        Private onCreateContentCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin adapter for CreateComment; it unpacks six values in the order CreateCommentAsync
        ''' packs them.
        ''' </summary>
        Private onBeginCreateCommentDelegate As BeginOperationDelegate
        
        Private onEndCreateCommentDelegate As EndOperationDelegate
        
        Private onCreateCommentCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin adapter for CreateRating; unlike CreateContent and CreateComment, it passes plain
        ''' parameters to the interface with no request message.
        ''' </summary>
        Private onBeginCreateRatingDelegate As BeginOperationDelegate
        
        Private onEndCreateRatingDelegate As EndOperationDelegate
        
        Private onCreateRatingCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin adapter for GetTags; it goes through the private BeginGetTags that wraps the Guid
        ''' in a request body.
        ''' </summary>
        Private onBeginGetTagsDelegate As BeginOperationDelegate
        
        Private onEndGetTagsDelegate As EndOperationDelegate
        
        Private onGetTagsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin adapter for Search; it goes through the private BeginSearch that wraps the query
        ''' string in a request body.
        ''' </summary>
        Private onBeginSearchDelegate As BeginOperationDelegate
        
        Private onEndSearchDelegate As EndOperationDelegate
        
        Private onSearchCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin adapter for GetContentDefinition; it goes through the private overload that builds
        ''' the request body.
        ''' </summary>
        Private onBeginGetContentDefinitionDelegate As BeginOperationDelegate
        
        Private onEndGetContentDefinitionDelegate As EndOperationDelegate
        
        Private onGetContentDefinitionCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin adapter for Ping; PingAsync passes Nothing instead of an argument array, and this
        ''' adapter never reads it.
        ''' </summary>
        Private onBeginPingDelegate As BeginOperationDelegate
        
        Private onEndPingDelegate As EndOperationDelegate
        
        Private onPingCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Open and Close use the same three-delegate pattern as the service operations, but they
        ''' act on the communication object itself and yield no return value.
        ''' </summary>
        Private onBeginOpenDelegate As BeginOperationDelegate
        
        Private onEndOpenDelegate As EndOperationDelegate
        
        Private onOpenCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin adapter for Close, wired to ICommunicationObject.BeginClose.
        ''' </summary>
        Private onBeginCloseDelegate As BeginOperationDelegate
        
        Private onEndCloseDelegate As EndOperationDelegate
        
        Private onCloseCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Uses the endpoint configured for the service interface in the application's
        ''' configuration file.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the configured endpoint with this name, for a configuration that defines more than
        ''' one endpoint for the interface.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Like the named-endpoint form, but sends to remoteAddress instead of the configured
        ''' address; ClientBase turns the string into an EndpointAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Takes the address already built as an EndpointAddress, so a caller can prepare it, with
        ''' identity or headers, before passing it in.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration entry: the caller supplies both the binding and the address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Raised from OnContentExistsCompleted when a ContentExistsAsync call finishes, whether it
        ''' succeeded, failed or was cancelled. The args carry Error, the Cancelled flag and the
        ''' caller's userState alongside the results, so handlers should check Error before using
        ''' the result.
        ''' </summary>
        Public Event ContentExistsCompleted As System.EventHandler(Of ContentExistsCompletedEventArgs)
        
        ''' <summary>
        ''' Raised when a CreateContentAsync call finishes; its results hold the unwrapped Boolean
        ''' from the response body, not the response message.
        ''' </summary>
        Public Event CreateContentCompleted As System.EventHandler(Of CreateContentCompletedEventArgs)
        
        ''' <summary>
        ''' Raised when a CreateCommentAsync call finishes; its results hold the Boolean taken from
        ''' the response body.
        ''' </summary>
        Public Event CreateCommentCompleted As System.EventHandler(Of CreateCommentCompletedEventArgs)
        
        ''' <summary>
        ''' Raised when a CreateRatingAsync call finishes; its results hold the Boolean the service
        ''' returns directly.
        ''' </summary>
        Public Event CreateRatingCompleted As System.EventHandler(Of CreateRatingCompletedEventArgs)
        
        ''' <summary>
        ''' Raised when a GetTagsAsync call finishes; its results hold the ArrayOfString from the
        ''' response body.
        ''' </summary>
        Public Event GetTagsCompleted As System.EventHandler(Of GetTagsCompletedEventArgs)
        
        ''' <summary>
        ''' Raised when a SearchAsync call finishes; its results hold the single String from the
        ''' response body.
        ''' </summary>
        Public Event SearchCompleted As System.EventHandler(Of SearchCompletedEventArgs)
        
        ''' <summary>
        ''' Raised when a GetContentDefinitionAsync call finishes; its results hold the definition
        ''' String from the response body.
        ''' </summary>
        Public Event GetContentDefinitionCompleted As System.EventHandler(Of GetContentDefinitionCompletedEventArgs)
        
        ''' <summary>
        ''' Raised when a PingAsync call finishes; its results hold the Boolean reply.
        ''' </summary>
        Public Event PingCompleted As System.EventHandler(Of PingCompletedEventArgs)
        
        ''' <summary>
        ''' Opening yields no value, so this event uses the plain AsyncCompletedEventArgs, which has
        ''' no results at all.
        ''' </summary>
        Public Event OpenCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)
        
        ''' <summary>
        ''' Like OpenCompleted, this carries only Error, Cancelled and UserState, because closing
        ''' yields no value.
        ''' </summary>
        Public Event CloseCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)
        
        ''' <summary>
        ''' Straight pass-through to the channel: ContentExists takes a plain Guid, so no request
        ''' message is built. The returned IAsyncResult must later go to EndContentExists to collect
        ''' the Boolean.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginContentExists(ByVal id As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginContentExists
            Return MyBase.Channel.BeginContentExists(id, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Under the Begin/End pattern, a failure of the call surfaces here as an exception rather
        ''' than in BeginContentExists; InvokeAsync catches it for the async path and reports it as
        ''' Error.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndContentExists(ByVal result As System.IAsyncResult) As Boolean Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndContentExists
            Return MyBase.Channel.EndContentExists(result)
        End Function
        
        ''' <summary>
        ''' Element 0 of inValues is the Guid placed there by ContentExistsAsync. The CType unboxes
        ''' it, which Option Strict requires to be written out. Calling through the interface lands
        ''' on BeginContentExists above.
        ''' </summary>
        Private Function OnBeginContentExists(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim id As System.Guid
            id = CType(inValues(0),System.Guid)
            Return CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).BeginContentExists(id, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' InvokeAsync carries results as an Object array, so the Boolean is wrapped in a
        ''' one-element array; a True reply becomes {True}, which OnContentExistsCompleted receives
        ''' as e.Results.
        ''' </summary>
        Private Function OnEndContentExists(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean
            retVal = CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).EndContentExists(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' ContentExistsCompletedEvent is the hidden field Visual Basic creates behind the event.
        ''' It is Nothing while no handler is attached, and in that case the state is not even cast
        ''' and no args object is built.
        ''' </summary>
        Private Sub OnContentExistsCompleted(ByVal state As Object)
            If (Not (Me.ContentExistsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                ' state is the InvokeAsyncCompletedEventArgs that ClientBase hands to the
                ' completion callback. It holds the array returned by OnEndContentExists as
                ' Results, or has Error set when the call failed.
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent ContentExistsCompleted(Me, New ContentExistsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState, so handlers cannot tell concurrent calls apart; use the
        ''' overload with userState when more than one call may be outstanding.
        ''' </summary>
        Public Sub ContentExistsAsync(ByVal id As System.Guid)
            Me.ContentExistsAsync(id, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each delegate is created once per instance and then reused; the Guid travels to
        ''' OnBeginContentExists as the only element of a fresh array.
        ''' </summary>
        Public Sub ContentExistsAsync(ByVal id As System.Guid, ByVal userState As Object)
            If (Me.onBeginContentExistsDelegate Is Nothing) Then
                Me.onBeginContentExistsDelegate = AddressOf Me.OnBeginContentExists
            End If
            If (Me.onEndContentExistsDelegate Is Nothing) Then
                Me.onEndContentExistsDelegate = AddressOf Me.OnEndContentExists
            End If
            If (Me.onContentExistsCompletedDelegate Is Nothing) Then
                Me.onContentExistsCompletedDelegate = AddressOf Me.OnContentExistsCompleted
            End If
            ' InvokeAsync returns at once; the request runs in the background, and
            ' OnContentExistsCompleted is posted when it ends.
            MyBase.InvokeAsync(Me.onBeginContentExistsDelegate, New Object() {id}, Me.onEndContentExistsDelegate, Me.onContentExistsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Interface member taking a whole CreateContentRequest, forwarded to the channel
        ''' unchanged. Callers who build the message themselves use this, while CreateContentAsync
        ''' goes through the private overload below, which builds the message for them.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginCreateContent(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginCreateContent
            Return MyBase.Channel.BeginCreateContent(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Overload with the same name but flat parameters. It creates a request and its body and
        ''' copies each argument into the body field of the same name. A field added to the body
        ''' therefore has to be added here, in OnBeginCreateContent and in both CreateContentAsync
        ''' overloads.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function BeginCreateContent(ByVal user As String, ByVal password() As Byte, ByVal id As System.Guid, ByVal title As String, ByVal description As String, ByVal author As String, ByVal website As String, ByVal definition As String, ByVal type As Short, ByVal majorVersion As Short, ByVal minorVersion As Short, ByVal tags As ArrayOfString, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentRequest = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentRequest()
            ' A fresh request and body are created on each call, so no message object is shared
            ' between calls in flight at the same time.
            inValue.Body = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentRequestBody()
            inValue.Body.user = user
            inValue.Body.password = password
            inValue.Body.id = id
            inValue.Body.title = title
            inValue.Body.description = description
            inValue.Body.author = author
            inValue.Body.website = website
            inValue.Body.definition = definition
            inValue.Body.type = type
            inValue.Body.majorVersion = majorVersion
            inValue.Body.minorVersion = minorVersion
            inValue.Body.tags = tags
            ' Calling through the interface makes overload resolution see only the member taking a
            ' CreateContentRequest. The call therefore reaches the public BeginCreateContent above
            ' rather than this overload again.
            Return CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).BeginCreateContent(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Carries the com_DorlaTor_ prefix because Visual Basic cannot overload on return type
        ''' alone: the private EndCreateContent below takes the same single IAsyncResult but returns
        ''' Boolean. Through the interface this member is still EndCreateContent.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function com_DorlaTor_DynamicVisuals_CommunityServiceSoap_EndCreateContent(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndCreateContent
            Return MyBase.Channel.EndCreateContent(result)
        End Function
        
        ''' <summary>
        ''' Reaches the renamed member above through the interface and returns only the body's
        ''' CreateContentResult, which is the value the CreateContentCompleted event reports.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function EndCreateContent(ByVal result As System.IAsyncResult) As Boolean
            Dim retVal As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentResponse = CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).EndCreateContent(result)
            Return retVal.Body.CreateContentResult
        End Function
        
        ''' <summary>
        ''' Unpacks the twelve values in exactly the order CreateContentAsync packed them: user,
        ''' password, id, title, description, author, website, definition, type, majorVersion,
        ''' minorVersion, tags. Swapping two entries of the same type, such as title and author,
        ''' would send wrong data with no error; swapping entries of different types would fail the
        ''' casts.
        ''' </summary>
        Private Function OnBeginCreateContent(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim user As String
            user = CType(inValues(0),String)
            Dim password() As Byte
            password = CType(inValues(1),Byte())
            Dim id As System.Guid
            id = CType(inValues(2),System.Guid)
            Dim title As String
            title = CType(inValues(3),String)
            Dim description As String
            description = CType(inValues(4),String)
            Dim author As String
            author = CType(inValues(5),String)
            Dim website As String
            website = CType(inValues(6),String)
            Dim definition As String
            definition = CType(inValues(7),String)
            Dim type As Short
            ' type, majorVersion and minorVersion were boxed as Short when placed in the Object
            ' array; CType unboxes each one, so a boxed 3 comes back as the Short 3.
            type = CType(inValues(8),Short)
            Dim majorVersion As Short
            majorVersion = CType(inValues(9),Short)
            Dim minorVersion As Short
            minorVersion = CType(inValues(10),Short)
            Dim tags As ArrayOfString
            tags = CType(inValues(11),ArrayOfString)
            ' Goes to the private flat-parameter overload, which builds the CreateContentRequest
            ' before anything is sent.
            Return Me.BeginCreateContent(user, password, id, title, description, author, website, definition, type, majorVersion, minorVersion, tags, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the private EndCreateContent, so the event's single result is the unwrapped Boolean
        ''' rather than the CreateContentResponse.
        ''' </summary>
        Private Function OnEndCreateContent(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean
            retVal = Me.EndCreateContent(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Same shape as every completion callback here: nothing happens without a handler.
        ''' Otherwise Results, Error, Cancelled and UserState are copied into typed args, and
        ''' CreateContentCompleted fires where InvokeAsync posted the completion.
        ''' </summary>
        Private Sub OnCreateContentCompleted(ByVal state As Object)
            If (Not (Me.CreateContentCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent CreateContentCompleted(Me, New CreateContentCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub CreateContentAsync(ByVal user As String, ByVal password() As Byte, ByVal id As System.Guid, ByVal title As String, ByVal description As String, ByVal author As String, ByVal website As String, ByVal definition As String, ByVal type As Short, ByVal majorVersion As Short, ByVal minorVersion As Short, ByVal tags As ArrayOfString)
            Me.CreateContentAsync(user, password, id, title, description, author, website, definition, type, majorVersion, minorVersion, tags, Nothing)
        End Sub
        
        ''' <summary>
        ''' The order of the array built on the last line must match the indexes
        ''' OnBeginCreateContent reads, element 0 user through element 11 tags.
        ''' </summary>
        Public Sub CreateContentAsync(ByVal user As String, ByVal password() As Byte, ByVal id As System.Guid, ByVal title As String, ByVal description As String, ByVal author As String, ByVal website As String, ByVal definition As String, ByVal type As Short, ByVal majorVersion As Short, ByVal minorVersion As Short, ByVal tags As ArrayOfString, ByVal userState As Object)
            If (Me.onBeginCreateContentDelegate Is Nothing) Then
                Me.onBeginCreateContentDelegate = AddressOf Me.OnBeginCreateContent
            End If
            If (Me.onEndCreateContentDelegate Is Nothing) Then
                Me.onEndCreateContentDelegate = AddressOf Me.OnEndCreateContent
            End If
            If (Me.onCreateContentCompletedDelegate Is Nothing) Then
                Me.onCreateContentCompletedDelegate = AddressOf Me.OnCreateContentCompleted
            End If
            ' Twelve values go into the array; the three Short values are boxed here, and the
            ' CType calls in OnBeginCreateContent reverse that.
            MyBase.InvokeAsync(Me.onBeginCreateContentDelegate, New Object() {user, password, id, title, description, author, website, definition, type, majorVersion, minorVersion, tags}, Me.onEndCreateContentDelegate, Me.onCreateContentCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Interface member taking a ready-built CreateCommentRequest, forwarded to the channel
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginCreateComment(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginCreateComment
            Return MyBase.Channel.BeginCreateComment(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Builds the comment request from flat values: user and password, three Guids named id,
        ''' content and parent, and the text. Its different signature lets it sit beside the public
        ''' BeginCreateComment of the same name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function BeginCreateComment(ByVal user As String, ByVal password() As Byte, ByVal id As System.Guid, ByVal content As System.Guid, ByVal parent As System.Guid, ByVal text As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentRequest = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentRequest()
            inValue.Body = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentRequestBody()
            inValue.Body.user = user
            inValue.Body.password = password
            inValue.Body.id = id
            inValue.Body.content = content
            inValue.Body.parent = parent
            inValue.Body.text = text
            ' Through the interface this lands on the public BeginCreateComment, which hands the
            ' finished message to the channel.
            Return CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).BeginCreateComment(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Prefixed for the same reason as its CreateContent counterpart: the private
        ''' EndCreateComment below has an identical parameter list and differs only in returning
        ''' Boolean.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function com_DorlaTor_DynamicVisuals_CommunityServiceSoap_EndCreateComment(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndCreateComment
            Return MyBase.Channel.EndCreateComment(result)
        End Function
        
        ''' <summary>
        ''' Returns the body's CreateCommentResult, which becomes the single result of the
        ''' CreateCommentCompleted event.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function EndCreateComment(ByVal result As System.IAsyncResult) As Boolean
            Dim retVal As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentResponse = CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).EndCreateComment(result)
            Return retVal.Body.CreateCommentResult
        End Function
        
        ''' <summary>
        ''' Indexes 0 to 5 hold user, password, id, content, parent and text. id, content and parent
        ''' are all Guids, so reordering them in CreateCommentAsync would pass the casts and send
        ''' each Guid to the wrong body field.
        ''' </summary>
        Private Function OnBeginCreateComment(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim user As String
            user = CType(inValues(0),String)
            Dim password() As Byte
            password = CType(inValues(1),Byte())
            Dim id As System.Guid
            id = CType(inValues(2),System.Guid)
            Dim content As System.Guid
            content = CType(inValues(3),System.Guid)
            Dim parent As System.Guid
            parent = CType(inValues(4),System.Guid)
            Dim text As String
            text = CType(inValues(5),String)
            Return Me.BeginCreateComment(user, password, id, content, parent, text, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the unwrapped Boolean in a one-element array for InvokeAsync.
        ''' </summary>
        Private Function OnEndCreateComment(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean
            retVal = Me.EndCreateComment(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises CreateCommentCompleted only when a handler is attached, converting the ClientBase
        ''' state into the typed args.
        ''' </summary>
        Private Sub OnCreateCommentCompleted(ByVal state As Object)
            If (Not (Me.CreateCommentCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent CreateCommentCompleted(Me, New CreateCommentCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub CreateCommentAsync(ByVal user As String, ByVal password() As Byte, ByVal id As System.Guid, ByVal content As System.Guid, ByVal parent As System.Guid, ByVal text As String)
            Me.CreateCommentAsync(user, password, id, content, parent, text, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the three CreateComment delegates on first use and reuses them on later calls.
        ''' </summary>
        Public Sub CreateCommentAsync(ByVal user As String, ByVal password() As Byte, ByVal id As System.Guid, ByVal content As System.Guid, ByVal parent As System.Guid, ByVal text As String, ByVal userState As Object)
            If (Me.onBeginCreateCommentDelegate Is Nothing) Then
                Me.onBeginCreateCommentDelegate = AddressOf Me.OnBeginCreateComment
            End If
            If (Me.onEndCreateCommentDelegate Is Nothing) Then
                Me.onEndCreateCommentDelegate = AddressOf Me.OnEndCreateComment
            End If
            If (Me.onCreateCommentCompletedDelegate Is Nothing) Then
                Me.onCreateCommentCompletedDelegate = AddressOf Me.OnCreateCommentCompleted
            End If
            ' The six-element array's order is the contract with OnBeginCreateComment's indexes.
            MyBase.InvokeAsync(Me.onBeginCreateCommentDelegate, New Object() {user, password, id, content, parent, text}, Me.onEndCreateCommentDelegate, Me.onCreateCommentCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' CreateRating is not wrapped in a message: the Guid and the Integer go straight to the
        ''' channel, which sends them as two arguments. Unlike CreateContent and CreateComment, no
        ''' user or password is sent with a rating.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginCreateRating(ByVal content As System.Guid, ByVal rating As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginCreateRating
            Return MyBase.Channel.BeginCreateRating(content, rating, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the service's Boolean directly, with no response body to unwrap.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndCreateRating(ByVal result As System.IAsyncResult) As Boolean Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndCreateRating
            Return MyBase.Channel.EndCreateRating(result)
        End Function
        
        ''' <summary>
        ''' Element 0 is the content Guid and element 1 the rating. Their types differ, so swapping
        ''' them in CreateRatingAsync would show up here as an InvalidCastException.
        ''' </summary>
        Private Function OnBeginCreateRating(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim content As System.Guid
            content = CType(inValues(0),System.Guid)
            Dim rating As Integer
            ' No range is checked on this side; any Integer, including zero or a negative value,
            ' is passed on as it is.
            rating = CType(inValues(1),Integer)
            Return CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).BeginCreateRating(content, rating, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the Boolean reply for InvokeAsync, exactly as OnEndContentExists does.
        ''' </summary>
        Private Function OnEndCreateRating(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean
            retVal = CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).EndCreateRating(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises CreateRatingCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCreateRatingCompleted(ByVal state As Object)
            If (Not (Me.CreateRatingCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent CreateRatingCompleted(Me, New CreateRatingCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub CreateRatingAsync(ByVal content As System.Guid, ByVal rating As Integer)
            Me.CreateRatingAsync(content, rating, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates the three CreateRating delegates, then starts the call.
        ''' </summary>
        Public Sub CreateRatingAsync(ByVal content As System.Guid, ByVal rating As Integer, ByVal userState As Object)
            If (Me.onBeginCreateRatingDelegate Is Nothing) Then
                Me.onBeginCreateRatingDelegate = AddressOf Me.OnBeginCreateRating
            End If
            If (Me.onEndCreateRatingDelegate Is Nothing) Then
                Me.onEndCreateRatingDelegate = AddressOf Me.OnEndCreateRating
            End If
            If (Me.onCreateRatingCompletedDelegate Is Nothing) Then
                Me.onCreateRatingCompletedDelegate = AddressOf Me.OnCreateRatingCompleted
            End If
            ' Packs content at index 0 and rating at index 1, matching OnBeginCreateRating.
            MyBase.InvokeAsync(Me.onBeginCreateRatingDelegate, New Object() {content, rating}, Me.onEndCreateRatingDelegate, Me.onCreateRatingCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Interface member for BeginGetTags under a prefixed name. Code holding the interface
        ''' still calls it BeginGetTags, while code using this class directly must use the prefixed
        ''' name or go through GetTagsAsync.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function com_DorlaTor_DynamicVisuals_CommunityServiceSoap_BeginGetTags(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginGetTags
            Return MyBase.Channel.BeginGetTags(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the content Guid, the only request field, in a new GetTagsRequest body.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function BeginGetTags(ByVal content As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsRequest = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsRequest()
            inValue.Body = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsRequestBody()
            inValue.Body.content = content
            ' Through the interface this reaches the prefixed member above and so the channel.
            Return CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).BeginGetTags(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Prefixed so it can sit beside the private EndGetTags, which takes the same IAsyncResult
        ''' but returns the unwrapped ArrayOfString.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function com_DorlaTor_DynamicVisuals_CommunityServiceSoap_EndGetTags(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndGetTags
            Return MyBase.Channel.EndGetTags(result)
        End Function
        
        ''' <summary>
        ''' Unwraps GetTagsResult from the response body; OnEndGetTags puts this value, not the
        ''' response, into the event results.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function EndGetTags(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.ArrayOfString
            Dim retVal As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsResponse = CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).EndGetTags(result)
            Return retVal.Body.GetTagsResult
        End Function
        
        ''' <summary>
        ''' Element 0 is the content Guid packed by GetTagsAsync.
        ''' </summary>
        Private Function OnBeginGetTags(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim content As System.Guid
            content = CType(inValues(0),System.Guid)
            Return Me.BeginGetTags(content, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ArrayOfString, which may itself be Nothing if the body carries none, as the
        ''' single result.
        ''' </summary>
        Private Function OnEndGetTags(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.ArrayOfString
            retVal = Me.EndGetTags(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetTagsCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnGetTagsCompleted(ByVal state As Object)
            If (Not (Me.GetTagsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetTagsCompleted(Me, New GetTagsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub GetTagsAsync(ByVal content As System.Guid)
            Me.GetTagsAsync(content, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates the three GetTags delegates and starts the call.
        ''' </summary>
        Public Sub GetTagsAsync(ByVal content As System.Guid, ByVal userState As Object)
            If (Me.onBeginGetTagsDelegate Is Nothing) Then
                Me.onBeginGetTagsDelegate = AddressOf Me.OnBeginGetTags
            End If
            If (Me.onEndGetTagsDelegate Is Nothing) Then
                Me.onEndGetTagsDelegate = AddressOf Me.OnEndGetTags
            End If
            If (Me.onGetTagsCompletedDelegate Is Nothing) Then
                Me.onGetTagsCompletedDelegate = AddressOf Me.OnGetTagsCompleted
            End If
            ' A one-element array carries the Guid to OnBeginGetTags.
            MyBase.InvokeAsync(Me.onBeginGetTagsDelegate, New Object() {content}, Me.onEndGetTagsDelegate, Me.onGetTagsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Prefixed interface member that takes the whole SearchRequest; SearchAsync builds that
        ''' request through the private BeginSearch.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function com_DorlaTor_DynamicVisuals_CommunityServiceSoap_BeginSearch(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginSearch
            Return MyBase.Channel.BeginSearch(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Copies query into the body unchanged; no trimming or empty-string check happens here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function BeginSearch(ByVal query As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchRequest = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchRequest()
            inValue.Body = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchRequestBody()
            inValue.Body.query = query
            Return CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).BeginSearch(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Prefixed so it can sit beside the private EndSearch, which takes the same parameter but
        ''' returns String.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function com_DorlaTor_DynamicVisuals_CommunityServiceSoap_EndSearch(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndSearch
            Return MyBase.Channel.EndSearch(result)
        End Function
        
        ''' <summary>
        ''' Returns the body's SearchResult as one String; any structure inside that string is not
        ''' interpreted in this class.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function EndSearch(ByVal result As System.IAsyncResult) As String
            Dim retVal As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchResponse = CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).EndSearch(result)
            Return retVal.Body.SearchResult
        End Function
        
        ''' <summary>
        ''' Element 0 is the query string packed by SearchAsync.
        ''' </summary>
        Private Function OnBeginSearch(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim query As String
            query = CType(inValues(0),String)
            Return Me.BeginSearch(query, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the result string as the single element of the event results.
        ''' </summary>
        Private Function OnEndSearch(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String
            retVal = Me.EndSearch(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises SearchCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnSearchCompleted(ByVal state As Object)
            If (Not (Me.SearchCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent SearchCompleted(Me, New SearchCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub SearchAsync(ByVal query As String)
            Me.SearchAsync(query, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates the three Search delegates and starts the call.
        ''' </summary>
        Public Sub SearchAsync(ByVal query As String, ByVal userState As Object)
            If (Me.onBeginSearchDelegate Is Nothing) Then
                Me.onBeginSearchDelegate = AddressOf Me.OnBeginSearch
            End If
            If (Me.onEndSearchDelegate Is Nothing) Then
                Me.onEndSearchDelegate = AddressOf Me.OnEndSearch
            End If
            If (Me.onSearchCompletedDelegate Is Nothing) Then
                Me.onSearchCompletedDelegate = AddressOf Me.OnSearchCompleted
            End If
            ' A one-element array carries the query to OnBeginSearch.
            MyBase.InvokeAsync(Me.onBeginSearchDelegate, New Object() {query}, Me.onEndSearchDelegate, Me.onSearchCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Prefixed interface member that takes the whole GetContentDefinitionRequest.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function com_DorlaTor_DynamicVisuals_CommunityServiceSoap_BeginGetContentDefinition(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginGetContentDefinition
            Return MyBase.Channel.BeginGetContentDefinition(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the content Guid in a new GetContentDefinitionRequest body, its only field.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function BeginGetContentDefinition(ByVal content As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionRequest = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionRequest()
            inValue.Body = New Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionRequestBody()
            inValue.Body.content = content
            Return CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).BeginGetContentDefinition(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Prefixed so it can sit beside the private EndGetContentDefinition, which takes the same
        ''' parameter but returns String.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function com_DorlaTor_DynamicVisuals_CommunityServiceSoap_EndGetContentDefinition(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndGetContentDefinition
            Return MyBase.Channel.EndGetContentDefinition(result)
        End Function
        
        ''' <summary>
        ''' Returns the definition as a String from the response body, handed on without parsing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function EndGetContentDefinition(ByVal result As System.IAsyncResult) As String
            Dim retVal As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionResponse = CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).EndGetContentDefinition(result)
            Return retVal.Body.GetContentDefinitionResult
        End Function
        
        ''' <summary>
        ''' Element 0 is the content Guid packed by GetContentDefinitionAsync.
        ''' </summary>
        Private Function OnBeginGetContentDefinition(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim content As System.Guid
            content = CType(inValues(0),System.Guid)
            Return Me.BeginGetContentDefinition(content, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the definition string as the single event result.
        ''' </summary>
        Private Function OnEndGetContentDefinition(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String
            retVal = Me.EndGetContentDefinition(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetContentDefinitionCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnGetContentDefinitionCompleted(ByVal state As Object)
            If (Not (Me.GetContentDefinitionCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetContentDefinitionCompleted(Me, New GetContentDefinitionCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub GetContentDefinitionAsync(ByVal content As System.Guid)
            Me.GetContentDefinitionAsync(content, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates the three GetContentDefinition delegates and starts the call.
        ''' </summary>
        Public Sub GetContentDefinitionAsync(ByVal content As System.Guid, ByVal userState As Object)
            If (Me.onBeginGetContentDefinitionDelegate Is Nothing) Then
                Me.onBeginGetContentDefinitionDelegate = AddressOf Me.OnBeginGetContentDefinition
            End If
            If (Me.onEndGetContentDefinitionDelegate Is Nothing) Then
                Me.onEndGetContentDefinitionDelegate = AddressOf Me.OnEndGetContentDefinition
            End If
            If (Me.onGetContentDefinitionCompletedDelegate Is Nothing) Then
                Me.onGetContentDefinitionCompletedDelegate = AddressOf Me.OnGetContentDefinitionCompleted
            End If
            ' A one-element array carries the Guid to OnBeginGetContentDefinition.
            MyBase.InvokeAsync(Me.onBeginGetContentDefinitionDelegate, New Object() {content}, Me.onEndGetContentDefinitionDelegate, Me.onGetContentDefinitionCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Ping takes no service arguments; only the callback and state go to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginPing
            Return MyBase.Channel.BeginPing(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Boolean reply directly from the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndPing(ByVal result As System.IAsyncResult) As Boolean Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndPing
            Return MyBase.Channel.EndPing(result)
        End Function
        
        ''' <summary>
        ''' inValues is Nothing here, because PingAsync passes Nothing, and it is never read.
        ''' </summary>
        Private Function OnBeginPing(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).BeginPing(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the Boolean reply as the single event result.
        ''' </summary>
        Private Function OnEndPing(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean
            retVal = CType(Me,Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).EndPing(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises PingCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnPingCompleted(ByVal state As Object)
            If (Not (Me.PingCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent PingCompleted(Me, New PingCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub PingAsync()
            Me.PingAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates the three Ping delegates; the call itself carries no argument array.
        ''' </summary>
        Public Sub PingAsync(ByVal userState As Object)
            If (Me.onBeginPingDelegate Is Nothing) Then
                Me.onBeginPingDelegate = AddressOf Me.OnBeginPing
            End If
            If (Me.onEndPingDelegate Is Nothing) Then
                Me.onEndPingDelegate = AddressOf Me.OnEndPing
            End If
            If (Me.onPingCompletedDelegate Is Nothing) Then
                Me.onPingCompletedDelegate = AddressOf Me.OnPingCompleted
            End If
            ' Nothing stands in for the argument array because there is nothing to pack.
            MyBase.InvokeAsync(Me.onBeginPingDelegate, Nothing, Me.onEndPingDelegate, Me.onPingCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' The cast to ICommunicationObject reaches ClientBase's own BeginOpen, which opens the
        ''' underlying channel; inValues is Nothing and unused.
        ''' </summary>
        Private Function OnBeginOpen(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,System.ServiceModel.ICommunicationObject).BeginOpen(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns Nothing rather than an array because opening yields no value, so OnOpenCompleted
        ''' reads only Error, Cancelled and UserState.
        ''' </summary>
        Private Function OnEndOpen(ByVal result As System.IAsyncResult) As Object()
            CType(Me,System.ServiceModel.ICommunicationObject).EndOpen(result)
            Return Nothing
        End Function
        
        ''' <summary>
        ''' Raises OpenCompleted only when a handler is attached; any failure to open arrives in
        ''' Error.
        ''' </summary>
        Private Sub OnOpenCompleted(ByVal state As Object)
            If (Not (Me.OpenCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                ' Builds plain AsyncCompletedEventArgs, leaving out e.Results, which opening never
                ' fills.
                RaiseEvent OpenCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub OpenAsync()
            Me.OpenAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Opening through InvokeAsync lets the caller wait for the channel without blocking and
        ''' learn of failures through OpenCompleted.
        ''' </summary>
        Public Sub OpenAsync(ByVal userState As Object)
            If (Me.onBeginOpenDelegate Is Nothing) Then
                Me.onBeginOpenDelegate = AddressOf Me.OnBeginOpen
            End If
            If (Me.onEndOpenDelegate Is Nothing) Then
                Me.onEndOpenDelegate = AddressOf Me.OnEndOpen
            End If
            If (Me.onOpenCompletedDelegate Is Nothing) Then
                Me.onOpenCompletedDelegate = AddressOf Me.OnOpenCompleted
            End If
            ' No argument array is needed to open the channel.
            MyBase.InvokeAsync(Me.onBeginOpenDelegate, Nothing, Me.onEndOpenDelegate, Me.onOpenCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Closes through ICommunicationObject.BeginClose, which shuts the channel in the normal
        ''' way rather than aborting it.
        ''' </summary>
        Private Function OnBeginClose(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,System.ServiceModel.ICommunicationObject).BeginClose(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns Nothing for the same reason as OnEndOpen: closing yields no value.
        ''' </summary>
        Private Function OnEndClose(ByVal result As System.IAsyncResult) As Object()
            CType(Me,System.ServiceModel.ICommunicationObject).EndClose(result)
            Return Nothing
        End Function
        
        ''' <summary>
        ''' Raises CloseCompleted only when a handler is attached; any failure while closing arrives
        ''' in Error.
        ''' </summary>
        Private Sub OnCloseCompleted(ByVal state As Object)
            If (Not (Me.CloseCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent CloseCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState.
        ''' </summary>
        Public Sub CloseAsync()
            Me.CloseAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates the three Close delegates, then starts closing in the background.
        ''' </summary>
        Public Sub CloseAsync(ByVal userState As Object)
            If (Me.onBeginCloseDelegate Is Nothing) Then
                Me.onBeginCloseDelegate = AddressOf Me.OnBeginClose
            End If
            If (Me.onEndCloseDelegate Is Nothing) Then
                Me.onEndCloseDelegate = AddressOf Me.OnEndClose
            End If
            If (Me.onCloseCompletedDelegate Is Nothing) Then
                Me.onCloseCompletedDelegate = AddressOf Me.OnCloseCompleted
            End If
            ' No argument array is needed to close the channel.
            MyBase.InvokeAsync(Me.onBeginCloseDelegate, Nothing, Me.onEndCloseDelegate, Me.onCloseCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' ClientBase calls this to obtain the object behind MyBase.Channel. Returning the nested
        ''' class means every Begin and End call above ends in ChannelBase's BeginInvoke and
        ''' EndInvoke, keyed by operation name.
        ''' </summary>
        Protected Overrides Function CreateChannel() As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap
            Return New DynamicVisuals_CommunityServiceSoapClientChannel(Me)
        End Function
        
        ''' <summary>
        ''' Implements the service interface on ChannelBase. Each Begin method puts its parameters
        ''' in an Object array and calls BeginInvoke with the operation name. Each End method calls
        ''' EndInvoke with the same name and an empty array, then casts the returned Object to the
        ''' interface's return type.
        ''' </summary>
        Private Class DynamicVisuals_CommunityServiceSoapClientChannel
            Inherits System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap).ChannelBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap)
            Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap
            
            ''' <summary>
            ''' Binds this channel to the owning client that created it in CreateChannel.
            ''' </summary>
            Public Sub New(ByVal client As System.ServiceModel.ClientBase(Of Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap))
                MyBase.New(client)
            End Sub
            
            ''' <summary>
            ''' Dim _args(0) declares an upper bound, not a length, so the array has one slot, which
            ''' holds the Guid.
            ''' </summary>
            Public Function BeginContentExists(ByVal id As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginContentExists
                Dim _args(0) As Object
                _args(0) = id
                ' The string must name an operation of the service interface and must be the same
                ' in BeginContentExists and EndContentExists.
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("ContentExists", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Dim _args(-1) gives an empty array because ContentExists has no ByRef parameters to
            ''' fill on return; CType unboxes the returned Object to the Boolean reply.
            ''' </summary>
            Public Function EndContentExists(ByVal result As System.IAsyncResult) As Boolean Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndContentExists
                Dim _args(-1) As Object
                Dim _result As Boolean = CType(MyBase.EndInvoke("ContentExists", _args, result),Boolean)
                Return _result
            End Function
            
            ''' <summary>
            ''' The whole request message is the single argument; its body was filled by the outer
            ''' class.
            ''' </summary>
            Public Function BeginCreateContent(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginCreateContent
                Dim _args(0) As Object
                _args(0) = request
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("CreateContent", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Casts the reply to CreateContentResponse; the outer class's private EndCreateContent
            ''' then takes CreateContentResult out of its body.
            ''' </summary>
            Public Function EndCreateContent(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndCreateContent
                Dim _args(-1) As Object
                Dim _result As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentResponse = CType(MyBase.EndInvoke("CreateContent", _args, result),Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateContentResponse)
                Return _result
            End Function
            
            ''' <summary>
            ''' As with CreateContent, the request message is the only argument.
            ''' </summary>
            Public Function BeginCreateComment(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginCreateComment
                Dim _args(0) As Object
                _args(0) = request
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("CreateComment", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Casts the reply to CreateCommentResponse for the outer class to unwrap.
            ''' </summary>
            Public Function EndCreateComment(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndCreateComment
                Dim _args(-1) As Object
                Dim _result As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentResponse = CType(MyBase.EndInvoke("CreateComment", _args, result),Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.CreateCommentResponse)
                Return _result
            End Function
            
            ''' <summary>
            ''' Dim _args(1) has two slots: index 0 for content and index 1 for rating, in the
            ''' interface's parameter order.
            ''' </summary>
            Public Function BeginCreateRating(ByVal content As System.Guid, ByVal rating As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginCreateRating
                Dim _args(1) As Object
                _args(0) = content
                _args(1) = rating
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("CreateRating", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' The Boolean reply is unboxed here and passed straight up through EndCreateRating.
            ''' </summary>
            Public Function EndCreateRating(ByVal result As System.IAsyncResult) As Boolean Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndCreateRating
                Dim _args(-1) As Object
                Dim _result As Boolean = CType(MyBase.EndInvoke("CreateRating", _args, result),Boolean)
                Return _result
            End Function
            
            ''' <summary>
            ''' The GetTagsRequest built by the private BeginGetTags is the only argument.
            ''' </summary>
            Public Function BeginGetTags(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginGetTags
                Dim _args(0) As Object
                _args(0) = request
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("GetTags", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Casts the reply to GetTagsResponse; the outer class's private EndGetTags reads
            ''' GetTagsResult from its body.
            ''' </summary>
            Public Function EndGetTags(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndGetTags
                Dim _args(-1) As Object
                Dim _result As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsResponse = CType(MyBase.EndInvoke("GetTags", _args, result),Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetTagsResponse)
                Return _result
            End Function
            
            ''' <summary>
            ''' The SearchRequest carrying the query is the only argument.
            ''' </summary>
            Public Function BeginSearch(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginSearch
                Dim _args(0) As Object
                _args(0) = request
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("Search", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Casts the reply to SearchResponse; the outer class's private EndSearch reads
            ''' SearchResult from its body.
            ''' </summary>
            Public Function EndSearch(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndSearch
                Dim _args(-1) As Object
                Dim _result As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchResponse = CType(MyBase.EndInvoke("Search", _args, result),Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.SearchResponse)
                Return _result
            End Function
            
            ''' <summary>
            ''' The GetContentDefinitionRequest carrying the content Guid is the only argument.
            ''' </summary>
            Public Function BeginGetContentDefinition(ByVal request As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginGetContentDefinition
                Dim _args(0) As Object
                _args(0) = request
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("GetContentDefinition", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Casts the reply to GetContentDefinitionResponse for the outer class to unwrap.
            ''' </summary>
            Public Function EndGetContentDefinition(ByVal result As System.IAsyncResult) As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionResponse Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndGetContentDefinition
                Dim _args(-1) As Object
                Dim _result As Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionResponse = CType(MyBase.EndInvoke("GetContentDefinition", _args, result),Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.GetContentDefinitionResponse)
                Return _result
            End Function
            
            ''' <summary>
            ''' Ping sends nothing, so the Begin side also uses an empty array.
            ''' </summary>
            Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.BeginPing
                Dim _args(-1) As Object
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("Ping", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Ping's reply is a Boolean, unboxed here and passed straight up through EndPing in
            ''' the outer class.
            ''' </summary>
            Public Function EndPing(ByVal result As System.IAsyncResult) As Boolean Implements Global.DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoap.EndPing
                Dim _args(-1) As Object
                Dim _result As Boolean = CType(MyBase.EndInvoke("Ping", _args, result),Boolean)
                Return _result
            End Function
        End Class
    End Class
End Namespace
