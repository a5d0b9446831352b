''' <summary>
''' Returns fixed extension strings, without a leading dot, for main and library files.
''' </summary>
Public Class FileExtensionHelper

    Public Shared Function GetFileExtension() As String
        Return "xsw"
    End Function
    Public Shared Function GetLibraryFileExtension() As String
        Return "xswl"
    End Function

End Class
