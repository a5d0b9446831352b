Imports System.IO
Imports System.Xml

''' <summary>
''' Rejects markup containing x:Code, WebBrowser, Clipboard or x:XamlReader elements. AcceptXaml
''' gives the verdict and GetNotAcceptXamlMessage gives the matching text, so both must check the
''' same tags.
''' </summary>
Public Class XamlAcceptor
    Public Shared Function AcceptXaml(ByVal xaml As String) As Boolean
        ' Nothing or "" is accepted.
        Dim accepted As Boolean = True
        If Not String.IsNullOrEmpty(xaml) Then
            ' Lower-casing makes the check case-insensitive, and Holds relies on it: its tags are
            ' lower case, and so is the XAML namespace URI it compares.
            Dim xamlLower As String = xaml.ToLower()
            If Holds(xamlLower, "x:code") Then
                accepted = False
            End If
            If Holds(xamlLower, "webbrowser") Then
                accepted = False
            End If
            If Holds(xamlLower, "clipboard") Then
                accepted = False
            End If
            If Holds(xamlLower, "x:xamlreader") Then
                accepted = False
            End If
        End If
        Return accepted
    End Function
    Public Shared Function GetNotAcceptXamlMessage(ByVal xaml As String) As String
        ' When several tags occur, the message of the last one checked wins; accepted markup gets
        ' "".
        Dim message As String = ""
        If Not String.IsNullOrEmpty(xaml) Then
            Dim xamlLower As String = xaml.ToLower()
            If Holds(xamlLower, "x:code") Then
                message = "XAML <x:Code> elements are not allowed."
            End If
            If Holds(xamlLower, "webbrowser") Then
                message = "XAML <WebBrowser> elements are not allowed."
            End If
            If Holds(xamlLower, "clipboard") Then
                message = "XAML <Clipboard> elements are not allowed."
            End If
            If Holds(xamlLower, "x:xamlreader") Then
                message = "XAML <x:XamlReader> elements are not allowed."
            End If
        End If
        Return message
    End Function
    ''' <summary>
    ''' Whether the lower-cased markup holds an element of this name, an x: name in the XAML namespace
    ''' under whatever prefix; markup that is no well-formed XML is searched as text.
    ''' </summary>
    Private Shared Function Holds(ByVal xamlLower As String, ByVal tag As String) As Boolean
        ' "x:code" gives "code"; for "webbrowser", IndexOf returns -1, so the whole tag is kept.
        Dim localName As String = tag.Substring(tag.IndexOf(":"c) + 1)
        ' Markup without the local name as a substring cannot hold the element, so parsing is
        ' skipped.
        If Not xamlLower.Contains(localName) Then Return False
        Try
            Using reader As XmlReader = XmlReader.Create(New StringReader(xamlLower), New XmlReaderSettings With {.ConformanceLevel = ConformanceLevel.Fragment})
                Do While reader.Read()
                    ' A tag without a prefix matches that local name in any namespace. A prefixed
                    ' tag matches only in the XAML namespace, under whatever prefix declares it.
                    If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = localName AndAlso (localName = tag OrElse reader.NamespaceURI = "http://schemas.microsoft.com/winfx/2006/xaml") Then Return True
                Loop
            End Using
            Return False
        Catch ex As XmlException
            ' Malformed markup is searched for "<" followed by the tag, so here only the literal
            ' x: prefix is matched.
            Return xamlLower.Contains("<" & tag)
        End Try
    End Function
End Class
