' Declares the SOAP contract of the community web service as WCF Begin/End pairs. Each Begin call
' starts a request and returns an IAsyncResult, which must later be passed to the matching End
' call to get the reply. The operations check whether content exists, create content, comments and
' ratings, fetch tags, search, fetch a content definition and ping. The Option lines forbid
' implicit narrowing conversions and late binding, and require every variable to be declared.
Option Strict On
Option Explicit On


Namespace com.DorlaTor
    
    ''' <summary>
    ''' The contract namespace is the prefix of each operation's Action, and ConfigurationName is
    ''' the name that client endpoint configuration uses to refer to this contract.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", ConfigurationName:="com.DorlaTor.DynamicVisuals_CommunityServiceSoap")>  _
    Public Interface DynamicVisuals_CommunityServiceSoap
        
        ''' <summary>
        ''' With AsyncPattern true, WCF treats each Begin/End pair as one operation, so the service
        ''' sees a single ContentExists call; the callback runs when the call completes, and
        ''' asyncState comes back through the IAsyncResult.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx/ContentExists", ReplyAction:="*")>  _
        Function BeginContentExists(ByVal id As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' If the call has not finished, this blocks until it does, and any fault from the call is
        ''' raised here rather than in BeginContentExists.
        ''' </summary>
        Function EndContentExists(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Takes a request object rather than loose parameters, and EndCreateContent returns a
        ''' matching response object; CreateComment, GetTags, Search and GetContentDefinition follow
        ''' the same shape.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx/CreateContent", ReplyAction:="*")>  _
        Function BeginCreateContent(ByVal request As CreateContentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndCreateContent(ByVal result As System.IAsyncResult) As CreateContentResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx/CreateComment", ReplyAction:="*")>  _
        Function BeginCreateComment(ByVal request As CreateCommentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndCreateComment(ByVal result As System.IAsyncResult) As CreateCommentResponse
        
        ''' <summary>
        ''' Passes the content Guid and the integer rating directly, and the reply is only a
        ''' Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx/CreateRating", ReplyAction:="*")>  _
        Function BeginCreateRating(ByVal content As System.Guid, ByVal rating As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndCreateRating(ByVal result As System.IAsyncResult) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx/GetTags", ReplyAction:="*")>  _
        Function BeginGetTags(ByVal request As GetTagsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetTags(ByVal result As System.IAsyncResult) As GetTagsResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx/Search", ReplyAction:="*")>  _
        Function BeginSearch(ByVal request As SearchRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndSearch(ByVal result As System.IAsyncResult) As SearchResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx/GetContentDefinition"& _ 
            "", ReplyAction:="*")>  _
        Function BeginGetContentDefinition(ByVal request As GetContentDefinitionRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetContentDefinition(ByVal result As System.IAsyncResult) As GetContentDefinitionResponse
        
        ''' <summary>
        ''' Takes no input beyond the callback and state, and EndPing yields only a Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx/Ping", ReplyAction:="*")>  _
        Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndPing(ByVal result As System.IAsyncResult) As Boolean
    End Interface
    
End Namespace
