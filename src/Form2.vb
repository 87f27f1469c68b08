''' <summary>
''' Edits the shared folder path pthgsx. The text box loads it when the form is shown, and only OK
''' writes the text back, so Cancel or the close box leaves pthgsx unchanged.
''' </summary>
Public Class Form2
    Private Sub Form2_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The default instance is reused, so the current folder is shown on every opening.
        If Visible Then TextBox1.Text = pthgsx : TextBox1.SelectAll()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Browsing starts at the typed folder, and a cancelled dialog leaves the text as it was.
        FolderBrowserDialog1.SelectedPath = TextBox1.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then TextBox1.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        pthgsx = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
