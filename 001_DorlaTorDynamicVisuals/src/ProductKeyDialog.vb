''' <summary>
''' Shows a product-key prompt and checks the typed key, with dashes removed, through the Unlock
''' method of a new DynamicVisualsApplication. Only a key that passes is stored in ProductKey. The
''' trial button closes with the same OK result and leaves ProductKey unchanged. Two other buttons
''' open addresses read from My.Settings.
''' </summary>
Public Class ProductKeyDialog
    Private _ProductKey As String
    Public Property ProductKey() As String
        Get
            Return _ProductKey
        End Get
        Set(ByVal value As String)
            _ProductKey = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim app As IApplication = New DynamicVisualsApplication
        ' Dashes are removed before checking, so "ABCD-EFGH" is tested as "ABCDEFGH".
        If app.Unlock(ProductKeyTextBox.Text.Replace("-", "")) Then
            _ProductKey = ProductKeyTextBox.Text.Replace("-", "")
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' A rejected key leaves the dialog open and ProductKey untouched.
            MsgBox("The product key you typed in is invalid.")
        End If


    End Sub

    Private Sub TrialButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrialButton.Click
        ' This returns the same DialogResult as an unlocked key, so callers must look at
        ' ProductKey to tell the two apart.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Process.Start(My.Settings.BuyUrl)
    End Sub

    Private Sub btnCreateUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateUser.Click
        Process.Start(My.Settings.NewCommunityUserUrl)
    End Sub
End Class
