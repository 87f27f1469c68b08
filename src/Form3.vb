Public Class Form3
    Private Sub Form3_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Prefilled from the open profile's ICAO, set by the caller before each opening.
        If Visible Then TextBox1.Text = tmpicao : TextBox1.SelectAll()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        tmpicao = Trim(TextBox1.Text)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub Form3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel or the close box clears tmpicao, so that the caller makes no profile.
        If Me.DialogResult <> DialogResult.OK Then tmpicao = ""
    End Sub
End Class
