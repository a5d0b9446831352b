''' <summary>
''' Modal dialog for entering an event name and a delay. Callers set EventName and Delay before
''' showing it to fill the text boxes; the delay is held in milliseconds but shown in seconds. OK
''' copies both boxes back into the fields and closes with DialogResult.OK. Cancel closes without
''' touching the fields, so they keep whatever the caller last set.
''' </summary>
Public Class NewMoveDialog
    Dim _EventName As String
    Dim _Delay As Integer

    Public Property EventName() As String
        Get
            Return _EventName
        End Get
        Set(ByVal value As String)
            _EventName = value
            ' A Nothing name still clears the field but leaves the text box showing its earlier
            ' text.
            If Not value Is Nothing Then
                EventNameTextBox.Text = _EventName
            End If

        End Set
    End Property
    Public Property Delay() As Integer
        Get
            Return _Delay
        End Get
        Set(ByVal value As Integer)
            _Delay = value
            ' Floating division keeps fractions, e.g. 2500 is shown as 2.5.
            DelayTextBox.Text = (_Delay / 1000).ToString
        End Set
    End Property

    Private Function ParseDelay() As Integer
        Dim intDelay As Integer = 0
        Dim dblTimeSeconds As Double = 0

        ' On unparsable text TryParse yields 0, so the delay becomes 0.
        Double.TryParse(DelayTextBox.Text, dblTimeSeconds)
        ' Rounds to whole milliseconds, e.g. 1.5 s gives 1500; a delay past the Integer range is
        ' held at its end.
        intDelay = CommandDialog.Milliseconds(dblTimeSeconds)

        Return intDelay
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        _EventName = EventNameTextBox.Text
        _Delay = ParseDelay()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub DelayTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelayTextBox.TextChanged

    End Sub
End Class
