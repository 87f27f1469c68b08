Public Class Form4
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Selects the next match of the find term after the current selection, wrapping to the top.
        Dim i As Integer
        If TextBox1.Text = "" Then Exit Sub
        i = InStr(Texttmp.SelectionStart + Texttmp.SelectionLength + 1, Texttmp.Text, TextBox1.Text, CompareMethod.Text)
        If i = 0 Then i = InStr(1, Texttmp.Text, TextBox1.Text, CompareMethod.Text)
        If i = 0 Then Exit Sub
        Texttmp.Focus()
        Texttmp.Select(i - 1, Len(TextBox1.Text))
        Texttmp.ScrollToCaret()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' A line typed under Mono ends in LF alone, while the caller splits the text on CRLF.
        Texttmp.Text = Replace(Replace(Texttmp.Text, vbCrLf, vbLf), vbLf, vbCrLf)
        txted = True
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
