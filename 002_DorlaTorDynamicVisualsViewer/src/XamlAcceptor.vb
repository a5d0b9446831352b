Public Class XamlAcceptor
    Public Shared Function AcceptXaml(ByVal xaml As String) As Boolean
        Dim accepted As Boolean = True
        If Not String.IsNullOrEmpty(xaml) Then
            Dim xamlLower As String = xaml.ToLower()
            If xamlLower.Contains("<x:code") Then
                accepted = False
            End If
            If xamlLower.Contains("<webbrowser") Then
                accepted = False
            End If
            If xamlLower.Contains("<clipboard") Then
                accepted = False
            End If
            If xamlLower.Contains("<x:xamlreader") Then
                accepted = False
            End If
        End If
        Return accepted
    End Function
    Public Shared Function GetNotAcceptXamlMessage(ByVal xaml As String) As String
        Dim message As String = ""
        If Not String.IsNullOrEmpty(xaml) Then
            Dim xamlLower As String = xaml.ToLower()
            If xamlLower.Contains("<x:code") Then
                message = "XAML <x:Code> elements are not allowed."
            End If
            If xamlLower.Contains("<webbrowser") Then
                message = "XAML <WebBrowser> elements are not allowed."
            End If
            If xamlLower.Contains("<clipboard") Then
                message = "XAML <Clipboard> elements are not allowed."
            End If
            If xamlLower.Contains("<x:xamlreader") Then
                message = "XAML <x:XamlReader> elements are not allowed."
            End If
        End If
        Return message
    End Function
End Class
