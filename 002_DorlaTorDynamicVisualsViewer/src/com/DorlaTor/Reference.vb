' Defines the client-side message and data contracts for a community content service. Each
' operation has a request wrapper whose single Body member carries a data-contract body, and a
' matching response wrapper whose body holds the result. Every message contract is unwrapped, so
' the Body member's Name becomes the SOAP body element, while DataMember Order fixes the sequence
' of fields inside it. The CompletedEventArgs classes carry the results of asynchronous calls to
' event handlers; reading Result first rethrows any error or cancellation and then casts the first
' slot of the results array. ArrayOfString is the list type used for tags both going out and
' coming back.
Option Strict On
Option Explicit On


Namespace com.DorlaTor
    ''' <summary>
    ''' Serializes as an element named ArrayOfString with one "string" child per entry. Inheriting
    ''' ObservableCollection lets bound views see additions and removals.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"), _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfString", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", ItemName:="string")> _
    Public Class ArrayOfString
        Inherits System.Collections.ObjectModel.ObservableCollection(Of String)

    End Class

    ''' <summary>
    ''' Unwrapped, so no extra element surrounds the body; the attribute on Body names the outgoing
    ''' body element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class CreateContentRequest
        
        ''' <summary>
        ''' As the only body part, its Name, CreateContent, is the element placed directly in the
        ''' message body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateContent", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As CreateContentRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing, so it must be assigned separately; the other overload sets it in
        ''' one step.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CreateContentRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    ''' <summary>
    ''' Fields are written in ascending Order from 0 to 11, so the element sequence runs user,
    ''' password, id and on down to tags.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class CreateContentRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing string is left out of the message entirely
        ''' instead of being sent as an empty or nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)> _
        Public user As String
        
        ''' <summary>
        ''' The DataContractSerializer writes the byte array as base64 text, and a Nothing array is
        ''' omitted like the strings.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)> _
        Public password() As Byte
        
        ''' <summary>
        ''' Value-type members such as this Guid have no EmitDefaultValue setting, so they are
        ''' always written, even when left at their default.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)> _
        Public id As System.Guid
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)> _
        Public title As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)> _
        Public description As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)> _
        Public author As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)> _
        Public website As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)> _
        Public definition As String
        
        ''' <summary>
        ''' The three Short members are always emitted; when left unset they go out as 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=8)> _
        Public type As Short
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=9)> _
        Public majorVersion As Short
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=10)> _
        Public minorVersion As Short
        
        ''' <summary>
        ''' Nothing omits the tags element, whereas an empty ArrayOfString is still sent as an empty
        ''' list.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)> _
        Public tags As ArrayOfString
        
        ''' <summary>
        ''' Leaves every field at its default, so unset strings, the byte array and tags are omitted
        ''' when sent.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument to the field of the same name, in the same order as the DataMember
        ''' Order values.
        ''' </summary>
        Public Sub New(ByVal user As String, ByVal password() As Byte, ByVal id As System.Guid, ByVal title As String, ByVal description As String, ByVal author As String, ByVal website As String, ByVal definition As String, ByVal type As Short, ByVal majorVersion As Short, ByVal minorVersion As Short, ByVal tags As ArrayOfString)
            MyBase.New
            Me.user = user
            Me.password = password
            Me.id = id
            Me.title = title
            Me.description = description
            Me.author = author
            Me.website = website
            Me.definition = definition
            Me.type = type
            Me.majorVersion = majorVersion
            Me.minorVersion = minorVersion
            Me.tags = tags
        End Sub
    End Class

    ''' <summary>
    ''' Mirrors the request wrapper for the reply; the incoming unwrapped body element named
    ''' CreateContentResponse is read into Body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class CreateContentResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateContentResponse", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As CreateContentResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CreateContentResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class CreateContentResponseBody
        
        ''' <summary>
        ''' Being a Boolean, this is always written, and it stays False if the reply lacks the
        ''' element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)> _
        Public CreateContentResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CreateContentResult As Boolean)
            MyBase.New
            Me.CreateContentResult = CreateContentResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the CreateComment operation, with the same unwrapped, single-body layout
    ''' as CreateContentRequest.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class CreateCommentRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateComment", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As CreateCommentRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CreateCommentRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    ''' <summary>
    ''' Carries the credentials, three Guids and the text, written in Order 0 to 5.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class CreateCommentRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)> _
        Public user As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)> _
        Public password() As Byte
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)> _
        Public id As System.Guid
        
        ''' <summary>
        ''' These Guids, like id, are always serialized; only the two strings and the byte array can
        ''' be omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)> _
        Public content As System.Guid
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)> _
        Public parent As System.Guid
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)> _
        Public text As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the fields one to one, in the same order as their DataMember Order.
        ''' </summary>
        Public Sub New(ByVal user As String, ByVal password() As Byte, ByVal id As System.Guid, ByVal content As System.Guid, ByVal parent As System.Guid, ByVal text As String)
            MyBase.New
            Me.user = user
            Me.password = password
            Me.id = id
            Me.content = content
            Me.parent = parent
            Me.text = text
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for CreateComment, read from an unwrapped CreateCommentResponse element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class CreateCommentResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateCommentResponse", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As CreateCommentResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CreateCommentResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class CreateCommentResponseBody
        
        ''' <summary>
        ''' Always written when sent; on reading, a missing element leaves it False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)> _
        Public CreateCommentResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CreateCommentResult As Boolean)
            MyBase.New
            Me.CreateCommentResult = CreateCommentResult
        End Sub
    End Class

    ''' <summary>
    ''' The request body element is "GetTags" in the service namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class GetTagsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetTags", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As GetTagsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetTagsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    ''' <summary>
    ''' Its single member is a Guid, so this body always serializes with exactly one child element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class GetTagsRequestBody
        
        ''' <summary>
        ''' Always serialized because Guid is a value type.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)> _
        Public content As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal content As System.Guid)
            MyBase.New
            Me.content = content
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for GetTags; its body holds the tag list as an ArrayOfString.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class GetTagsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetTagsResponse", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As GetTagsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetTagsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class GetTagsResponseBody
        
        ''' <summary>
        ''' A reply without this element leaves GetTagsResult as Nothing, so check it before
        ''' enumerating.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)> _
        Public GetTagsResult As ArrayOfString
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetTagsResult As ArrayOfString)
            MyBase.New
            Me.GetTagsResult = GetTagsResult
        End Sub
    End Class

    ''' <summary>
    ''' The request body element is "Search" in the service namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class SearchRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Search", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As SearchRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SearchRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    ''' <summary>
    ''' Request body for the search operation, holding a single string field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class SearchRequestBody
        
        ''' <summary>
        ''' An unset query is omitted rather than sent empty, which leaves the body element with no
        ''' children.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)> _
        Public query As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal query As String)
            MyBase.New
            Me.query = query
        End Sub
    End Class

    ''' <summary>
    ''' The reply body element is "SearchResponse" in the service namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class SearchResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SearchResponse", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As SearchResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SearchResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    ''' <summary>
    ''' Reply body for the search operation; its one field is a string.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class SearchResponseBody
        
        ''' <summary>
        ''' A Nothing value is omitted when written, and a reply lacking the element deserializes to
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)> _
        Public SearchResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SearchResult As String)
            MyBase.New
            Me.SearchResult = SearchResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for GetContentDefinition, with the same single-body, unwrapped layout as the
    ''' others.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class GetContentDefinitionRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetContentDefinition", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As GetContentDefinitionRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetContentDefinitionRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class GetContentDefinitionRequestBody
        
        ''' <summary>
        ''' Always written, because a Guid is a value type.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)> _
        Public content As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal content As System.Guid)
            MyBase.New
            Me.content = content
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class GetContentDefinitionResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetContentDefinitionResponse", [Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx", _
            Order:=0)> _
        Public Body As GetContentDefinitionResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetContentDefinitionResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    ''' <summary>
    ''' Reply body whose single field is the definition text.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://service.dorlator.com/dynamicvisualscommunityservice.aspx")> _
    Public Class GetContentDefinitionResponseBody
        
        ''' <summary>
        ''' The definition comes back as one string, which is Nothing when the element is absent
        ''' from the reply.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)> _
        Public GetContentDefinitionResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetContentDefinitionResult As String)
            MyBase.New
            Me.GetContentDefinitionResult = GetContentDefinitionResult
        End Sub
    End Class

    ''' <summary>
    ''' Each CompletedEventArgs class pairs the standard error, cancellation and user-state data
    ''' with the operation's raw results array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    Public Class ContentExistsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw outputs of the call; only slot 0, the return value, is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The base class stores exception, cancelled and userState, which
        ''' RaiseExceptionIfNecessary consults later.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws first when the call failed or was cancelled: an error surfaces as a
                ' TargetInvocationException wrapping it, and a cancellation as an
                ' InvalidOperationException. The cast below therefore runs only on success.
                Me.RaiseExceptionIfNecessary
                ' Converts slot 0; under Visual Basic conversion rules, a Nothing entry becomes
                ' False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same shape as the class above; Result is the Boolean return of the content-creation call.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    Public Class CreateContentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same shape again; Result is the Boolean returned for a comment.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    Public Class CreateCommentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same shape again; Result is read from slot 0 as a Boolean.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    Public Class CreateRatingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Here Result is a String rather than a Boolean.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    Public Class GetContentDefinitionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' CType to String passes a Nothing slot through as Nothing rather than an empty
                ' string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This has the same shape as the other completion types, and Result is the tag list.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    Public Class GetTagsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The cast returns the same ArrayOfString instance that the results array holds, so any
        ''' change to it is seen through both references.
        ''' </summary>
        Public ReadOnly Property Result() As ArrayOfString
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ArrayOfString)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This has the same shape as the other completion types, and Result is the search result markup.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    Public Class SearchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Same two-step read as the other Result properties: rethrow on failure or
                ' cancellation, then cast slot 0 to String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This has the same shape as the other completion types, and Result is the Boolean reply.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    Public Class PingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' As with the other Boolean results, reading this after a failed or cancelled call
                ' throws instead of returning False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

End Namespace
