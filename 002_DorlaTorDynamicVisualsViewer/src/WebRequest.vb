Public Class WebRequest

    ''' <summary>
    ''' Fetches the text the URL returns, waiting for it; an empty string when that fails.
    ''' </summary>
    Public Shared Function GetWebRequest(url As String) As String
        Dim narrateText As String = ""
        Try
            narrateText = New System.Net.WebClient().DownloadString(url)
        Catch ex As Exception
        End Try
        Return narrateText
    End Function
End Class
