''' <summary>
''' Asks the user to accept a license and reports the choice through AgreedToLicense and
''' DialogResult, which the caller reads after the dialog closes.
''' </summary>
Public Class LicenseDialog
    Private _AgreedToLicense As Boolean

    Public Property AgreedToLicense As Boolean
        Get
            Return _AgreedToLicense
        End Get
        Set(value As Boolean)
            _AgreedToLicense = value
        End Set
    End Property
    

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The checkbox is read only on OK, so Cancel keeps whatever value the property held
        ' before.
        _AgreedToLicense = AgreeCheckBox.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LicenseLinkLabel_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LicenseLinkLabel.LinkClicked
        ' The label's visible text serves as the target, and Process.Start hands it to the shell's
        ' default handler.
        System.Diagnostics.Process.Start(LicenseLinkLabel.Text)
    End Sub
End Class
