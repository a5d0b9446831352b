Public Class WebRequest

    ''' <summary>
    ''' Always returns an empty string, whatever the URL.
    ''' </summary>
    Public Shared Function GetWebRequest(url As String) As String
        Dim narrateText As String = ""
        Return narrateText
    End Function
End Class
