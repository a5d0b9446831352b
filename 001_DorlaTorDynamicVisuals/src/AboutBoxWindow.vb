Public NotInheritable Class AboutBoxWindow

    ''' <summary>
    ''' Add setup after InitializeComponent; controls do not exist before it runs.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
