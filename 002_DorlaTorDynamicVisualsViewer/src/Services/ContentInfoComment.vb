' Holds one comment on shared content, with a comparer that sorts comments by Time, earliest
' first.
Namespace Services

    Public Class ContentInfoComment

        Public Property ID As System.Guid
        Public Property LibraryID As System.Guid
        Public Property UserName As String
        Public Property Time As DateTime
        Public Property Text As String
        Public Property ParentID As System.Guid

    End Class

    Public Class ContentInfoCommentTimeComparer
        Implements IComparer(Of ContentInfoComment)


        ''' <summary>
        ''' Both arguments must be non-Nothing; equal times give 0, and List.Sort then leaves their
        ''' order unfixed.
        ''' </summary>
        Public Function Compare(x As ContentInfoComment, y As ContentInfoComment) As Integer Implements System.Collections.Generic.IComparer(Of ContentInfoComment).Compare
            Return DateTime.Compare(x.Time, y.Time)
        End Function
    End Class
End Namespace
