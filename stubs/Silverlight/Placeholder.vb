Public Class Placeholder
End Class
