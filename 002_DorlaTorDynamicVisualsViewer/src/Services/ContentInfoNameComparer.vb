' Orders ContentInfo items by Name with culture-sensitive String.Compare, where a Nothing name
' sorts first.
Namespace Services


    Public Class ContentInfoNameComparer
        Implements IComparer(Of ContentInfo)

        Public Function Compare(x As ContentInfo, y As ContentInfo) As Integer Implements System.Collections.Generic.IComparer(Of ContentInfo).Compare
            Return String.Compare(x.Name, y.Name)
        End Function
    End Class
End Namespace
