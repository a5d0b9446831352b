Public Class WebRequest

    ''' <summary>
    ''' Fetches the text the URL returns, waiting for it; an empty string when that fails.
    ''' </summary>
    Public Shared Function GetWebRequest(url As String) As String
        Dim text As String = ""
        Try
            text = New System.Net.WebClient().DownloadString(url)
        Catch ex As Exception
        End Try
        Return text
    End Function
End Class
