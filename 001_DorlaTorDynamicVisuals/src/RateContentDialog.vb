''' <summary>
''' Modal dialog that turns the chosen rating label into a number from 1 to 5, stored in Rating when
''' OK is pressed, while Cancel closes without touching it.
''' </summary>
Public Class RateContentDialog

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        ' Text outside the five labels matches no case, so Rating keeps its earlier value, which
        ' is 0 if it was never set.
        Select Case RatingComboBox.Text

            Case "Poor"
                _Rating = 1

            Case "Below Average"
                _Rating = 2

            Case "Average"
                _Rating = 3

            Case "Good"
                _Rating = 4

            Case "Great"
                _Rating = 5

        End Select

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private _Rating As Integer
    Public Property Rating As Integer

        Get
            Return _Rating
        End Get
        Set(value As Integer)
            _Rating = value
        End Set

    End Property

End Class
