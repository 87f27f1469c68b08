Public Class Dialog1
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' The checked context's text; its first letter completes the baggage path key.
        If RadioButton1.Checked Then sbag = RadioButton1.Text
        If RadioButton2.Checked Then sbag = RadioButton2.Text
        If RadioButton3.Checked Then sbag = RadioButton3.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
