' Stand-in for the DorlaTor community web service, which can't be had (see README): a small SOAP 1.1
' server on 127.0.0.1 for the contract in 002_DorlaTorDynamicVisualsViewer/src/com/DorlaTor. What is
' uploaded is kept in the data folder, one file per content, and every answer is read from there.
' Start: mono CommunityServer.exe <port> <data folder> [library file (.xswl) to seed]
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Xml.Linq

Public Class CommunityServer

    Public Const ServiceNamespace As String = "http://service.dorlator.com/dynamicvisualscommunityservice.aspx"
    Private Shared ReadOnly Ns As XNamespace = ServiceNamespace
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    Private ReadOnly _Listener As New HttpListener
    Private ReadOnly _Folder As String

    Public Shared Sub Main(ByVal args() As String)
        If args.Length < 2 Then
            Console.WriteLine("Usage: CommunityServer <port> <data folder> [library file to seed]")
            Return
        End If
        Dim server As New CommunityServer(Integer.Parse(args(0)), args(1))
        If args.Length > 2 Then server.Seed(args(2))
        Console.WriteLine("Community service on " & server.Address)
        server.Run()
    End Sub

    Public Sub New(ByVal port As Integer, ByVal folder As String)
        _Folder = folder
        Directory.CreateDirectory(folder)
        Address = "http://127.0.0.1:" & port & "/"
        _Listener.Prefixes.Add(Address)
        _Listener.Start()
    End Sub

    Public ReadOnly Property Address As String

    ''' <summary>
    ''' Answers requests one at a time until Close is called.
    ''' </summary>
    Public Sub Run()
        While _Listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = _Listener.GetContext()
            Catch ex As Exception When Not _Listener.IsListening
                Return
            End Try
            Answer(context)
        End While
    End Sub

    Public Sub Close()
        _Listener.Close()
    End Sub

    ''' <summary>
    ''' Stores a library file as library content, as the designer's AddLibrary would upload it.
    ''' </summary>
    Public Sub Seed(ByVal libraryFile As String)
        Dim library As XElement = XElement.Load(libraryFile)
        Create(New XElement(Ns + "CreateContent",
            New XElement(Ns + "id", library.@ID), New XElement(Ns + "title", library.@Name),
            New XElement(Ns + "description", library.@Description), New XElement(Ns + "author", library.@Author),
            New XElement(Ns + "website", library.@WebSite), New XElement(Ns + "definition", library.ToString()),
            New XElement(Ns + "type", 1), New XElement(Ns + "majorVersion", 1), New XElement(Ns + "minorVersion", 1)))
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim reply As XElement
        Try
            Dim body As XElement = XDocument.Load(context.Request.InputStream).Root.Element(Soap + "Body").Elements().First()
            reply = Operate(If(context.Request.Headers("SOAPAction"), "").Trim(""""c), body)
        Catch ex As Exception
            context.Response.StatusCode = 500
            reply = New XElement(Soap + "Fault", New XElement("faultcode", "s:Server"), New XElement("faultstring", ex.Message))
        End Try
        Dim envelope As New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "s", Soap),
                                     New XElement(Soap + "Body", reply))
        context.Response.ContentType = "text/xml; charset=utf-8"
        Dim bytes() As Byte = New Text.UTF8Encoding(False).GetBytes(envelope.ToString(SaveOptions.DisableFormatting))
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Function Operate(ByVal action As String, ByVal body As XElement) As XElement
        Select Case action
            Case ServiceNamespace & "/CreateContent"
                Return Result("CreateContent", Create(body))
            Case ServiceNamespace & "/Search"
                Return Result("Search", Search(CStr(body.Element(Ns + "query"))))
            Case ServiceNamespace & "/GetContentDefinition"
                Return Result("GetContentDefinition", GetDefinition(CType(body.Element(Ns + "content"), Guid)))
            Case ServiceNamespace & "/CreateRating"
                Return Result("CreateRating", Rate(CType(body.Element(Ns + "content"), Guid), CInt(body.Element(Ns + "rating"))))
        End Select
        Throw New NotSupportedException("No operation for SOAPAction " & action)
    End Function

    ''' <summary>
    ''' The response element of an operation; a Nothing value leaves its result element out.
    ''' </summary>
    Private Shared Function Result(ByVal operation As String, ByVal value As Object) As XElement
        Dim response As New XElement(Ns + (operation & "Response"))
        If value IsNot Nothing Then response.Add(New XElement(Ns + (operation & "Result"), value))
        Return response
    End Function

    Private Function PathOf(ByVal id As Guid) As String
        Return Path.Combine(_Folder, id.ToString() & ".xml")
    End Function

    ''' <summary>
    ''' Keeps the request's fields, tags and definition with the upload time. An id that is already
    ''' stored is refused.
    ''' </summary>
    Private Function Create(ByVal body As XElement) As Boolean
        Dim id As Guid = CType(body.Element(Ns + "id"), Guid)
        If File.Exists(PathOf(id)) Then Return False
        Dim content As New XElement("Content", New XAttribute("id", id),
            {"title", "description", "author", "website", "type", "majorVersion", "minorVersion", "user"}.Select(
                Function(name) New XAttribute(name, If(CStr(body.Element(Ns + name)), ""))),
            New XAttribute("uploadTime", DateTime.Now), New XAttribute("downloads", 0),
            body.Elements(Ns + "tags").Elements(Ns + "string").Select(Function(tag) New XElement("tag", tag.Value)),
            New XElement("definition", If(CStr(body.Element(Ns + "definition")), "")))
        content.Save(PathOf(id))
        Return True
    End Function

    ''' <summary>
    ''' Every content whose title, description, author or tags hold each word of the query (any
    ''' case), as ContentInfo elements in one document. An empty query finds everything.
    ''' </summary>
    Private Function Search(ByVal query As String) As String
        Dim words() As String = If(query, "").ToLowerInvariant().Split(New Char() {" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim found As New XElement("ContentInfos")
        For Each file As String In Directory.GetFiles(_Folder, "*.xml")
            Dim content As XElement = XElement.Load(file)
            Dim text As String = String.Join(" ", content.@title, content.@description, content.@author,
                                             String.Join(" ", content.<tag>.Select(Function(tag) tag.Value))).ToLowerInvariant()
            If words.All(Function(word) text.Contains(word)) Then found.Add(Info(content))
        Next
        Return found.ToString()
    End Function

    ''' <summary>
    ''' AvgRating is written in the current culture, which the client on this machine parses it with.
    ''' </summary>
    Private Shared Function Info(ByVal content As XElement) As XElement
        Dim ratings As Integer() = content.<rating>.Select(Function(rating) CInt(rating.Value)).ToArray()
        Dim average As Double = If(ratings.Length > 0, ratings.Average(), 0)
        Return New XElement("ContentInfo", New XAttribute("Author", content.@author),
            New XAttribute("AvgRating", average.ToString(CultureInfo.CurrentCulture)),
            New XAttribute("Downloads", content.@downloads), New XAttribute("ID", content.@id),
            New XAttribute("MajorVersion", content.@majorVersion), New XAttribute("MinorVersion", content.@minorVersion),
            New XAttribute("Name", content.@title), New XAttribute("Type", content.@type),
            New XAttribute("UploadTime", content.@uploadTime), New XAttribute("WebSite", content.@website))
    End Function

    ''' <summary>
    ''' The stored definition, counted as a download; Nothing for an unknown id.
    ''' </summary>
    Private Function GetDefinition(ByVal id As Guid) As String
        If Not File.Exists(PathOf(id)) Then Return Nothing
        Dim content As XElement = XElement.Load(PathOf(id))
        content.@downloads = (CInt(content.@downloads) + 1).ToString()
        content.Save(PathOf(id))
        Return content.<definition>.Value
    End Function

    Private Function Rate(ByVal id As Guid, ByVal rating As Integer) As Boolean
        If Not File.Exists(PathOf(id)) Then Return False
        Dim content As XElement = XElement.Load(PathOf(id))
        content.Add(New XElement("rating", rating))
        content.Save(PathOf(id))
        Return True
    End Function

End Class
