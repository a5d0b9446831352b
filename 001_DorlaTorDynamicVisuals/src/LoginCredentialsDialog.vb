''' <summary>
''' Collects a user name and password in a dialog; the OK handler copies both text boxes into the
''' backing fields before closing with OK, so callers should read the properties after that result.
''' Setting UserName also fills its text box, but setting Password leaves the password box
''' unchanged.
''' </summary>
Public Class LoginCredentialsDialog
  Private _UserName As String
  Public Property UserName() As String
    Get
      Return _UserName
    End Get
    Set(ByVal value As String)
      _UserName = value
      Me.UserNameTextBox.Text = _UserName
    End Set
  End Property
  Private _Password() As Byte
  Public Property Password() As Byte()
    Get
      Return _Password
    End Get
    Set(ByVal value As Byte())
      _Password = value
    End Set
  End Property
  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me._UserName = Me.UserNameTextBox.Text()
    ' The password is held as UTF-16 bytes of the typed text rather than as a string.
    Me._Password = System.Text.Encoding.Unicode.GetBytes(Me.PasswordTextBox.Text())
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub NewUserLinkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles NewUserLinkLabel.LinkClicked
    ' Opens the URL from application settings through the shell.
    System.Diagnostics.Process.Start(My.Settings.NewCommunityUserUrl)
  End Sub
End Class
