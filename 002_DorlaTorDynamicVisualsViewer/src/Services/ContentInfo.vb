' Holds the search summary of one uploaded library or workspace; CommunityService fills it from a
' search answer's attributes.
Namespace Services

    Public Class ContentInfo

        Public Property ID As System.Guid
        Public Property Name As String
        Public Property Description As String
        Public Property Author As String
        Public Property WebSite As String
        Public Property AvgRating As Double
        Public Property UploadTime As DateTime
        Public Property Downloads As Integer
        ''' <summary>
        ''' The list exists from construction and can be filled but not replaced; search parsing
        ''' leaves it empty.
        ''' </summary>
        Public ReadOnly Property Tags As New List(Of String)
        Public Property Type As ContentTypes
        Public Property MajorVersion As Short
        Public Property MinorVersion As Short

    End Class

End Namespace
