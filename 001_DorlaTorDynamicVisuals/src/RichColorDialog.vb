''' <summary>
''' A modal colour picker. Clicking a swatch panel copies its BackColor into Color, and the Color
''' setter repaints ColorPanel as a preview. Double-clicking a swatch does the same and then accepts
''' at once. The OK and Cancel buttons set DialogResult and close the form. A caller can preset
''' Color, show the dialog with ShowDialog, and read Color only when the result is DialogResult.OK.
''' </summary>
Public Class RichColorDialog

    ''' <summary>
    ''' Backing field for Color; the setter is the only code shown that writes it, so it always
    ''' matches ColorPanel's BackColor.
    ''' </summary>
    Private _Color As Color
    Public Property Color() As Color
        Get
            Return _Color
        End Get
        Set(ByVal value As Color)
            _Color = value
            ' Repainting here means both swatch clicks and callers who preset Color refresh the
            ' preview.
            ColorPanel.BackColor = _Color
        End Set
    End Property

    ''' <summary>
    ''' Shared by the OK button and swatch double-clicks so both accept the same way; DialogResult
    ''' is set before Close so ShowDialog returns OK.
    ''' </summary>
    Private Sub OK()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        OK()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' Color still holds the last clicked swatch after Cancel, so callers must check
        ' DialogResult before using it.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub Panel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel2.Click, Panel9.Click, Panel8.Click, Panel7.Click, Panel65.Click, Panel64.Click, Panel63.Click, Panel62.Click, Panel61.Click, Panel60.Click, Panel6.Click, Panel59.Click, Panel58.Click, Panel57.Click, Panel56.Click, Panel55.Click, Panel54.Click, Panel53.Click, Panel52.Click, Panel51.Click, Panel50.Click, Panel5.Click, Panel49.Click, Panel48.Click, Panel47.Click, Panel46.Click, Panel45.Click, Panel44.Click, Panel43.Click, Panel42.Click, Panel41.Click, Panel40.Click, Panel4.Click, Panel39.Click, Panel38.Click, Panel37.Click, Panel36.Click, Panel35.Click, Panel34.Click, Panel33.Click, Panel32.Click, Panel31.Click, Panel30.Click, Panel3.Click, Panel29.Click, Panel28.Click, Panel27.Click, Panel26.Click, Panel25.Click, Panel24.Click, Panel23.Click, Panel22.Click, Panel21.Click, Panel20.Click, Panel19.Click, Panel18.Click, Panel17.Click, Panel16.Click, Panel15.Click, Panel14.Click, Panel13.Click, Panel12.Click, Panel11.Click, Panel10.Click

        ' The direct cast works because only Panel controls are wired to this handler; assigning
        ' through the property also updates the preview.
        Me.Color = CType(sender, Panel).BackColor

    End Sub

    Private Sub Panel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel2.DoubleClick, Panel9.DoubleClick, Panel8.DoubleClick, Panel7.DoubleClick, Panel65.DoubleClick, Panel64.DoubleClick, Panel63.DoubleClick, Panel62.DoubleClick, Panel61.DoubleClick, Panel60.DoubleClick, Panel6.DoubleClick, Panel59.DoubleClick, Panel58.DoubleClick, Panel57.DoubleClick, Panel56.DoubleClick, Panel55.DoubleClick, Panel54.DoubleClick, Panel53.DoubleClick, Panel52.DoubleClick, Panel51.DoubleClick, Panel50.DoubleClick, Panel5.DoubleClick, Panel49.DoubleClick, Panel48.DoubleClick, Panel47.DoubleClick, Panel46.DoubleClick, Panel45.DoubleClick, Panel44.DoubleClick, Panel43.DoubleClick, Panel42.DoubleClick, Panel41.DoubleClick, Panel40.DoubleClick, Panel4.DoubleClick, Panel39.DoubleClick, Panel38.DoubleClick, Panel37.DoubleClick, Panel36.DoubleClick, Panel35.DoubleClick, Panel34.DoubleClick, Panel33.DoubleClick, Panel32.DoubleClick, Panel31.DoubleClick, Panel30.DoubleClick, Panel3.DoubleClick, Panel29.DoubleClick, Panel28.DoubleClick, Panel27.DoubleClick, Panel26.DoubleClick, Panel25.DoubleClick, Panel24.DoubleClick, Panel23.DoubleClick, Panel22.DoubleClick, Panel21.DoubleClick, Panel20.DoubleClick, Panel19.DoubleClick, Panel18.DoubleClick, Panel17.DoubleClick, Panel16.DoubleClick, Panel15.DoubleClick, Panel14.DoubleClick, Panel13.DoubleClick, Panel12.DoubleClick, Panel11.DoubleClick, Panel10.DoubleClick

        ' Goes through the property so the preview and value are set before the dialog accepts and
        ' closes.
        Me.Color = CType(sender, Panel).BackColor
        OK()


    End Sub

End Class
