''' <summary>
''' Modal dialog for editing a name: setting Rename fills the text box, OK copies the edited text
''' back into Rename, and Cancel leaves it as it was set.
''' </summary>
Public Class RenameDialog

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        _Rename = NameTextBox.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private _Rename As String
    Public Property Rename As String
        Get
            Return _Rename
        End Get
        Set(value As String)
            _Rename = value
            ' Mirroring the value into the box makes the field open showing the current name.
            NameTextBox.Text = _Rename
        End Set
    End Property

End Class
