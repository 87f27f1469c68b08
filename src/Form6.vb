''' <summary>
''' Edits the text held in _newgate, which the box shows on opening; OK stores the trimmed text back
''' before closing.
''' </summary>
Public Class Form6
    Private Sub Form6_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The caller empties _newgate before each opening.
        If Visible Then TextBox1.Text = _newgate
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        _newgate = Trim(TextBox1.Text)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing this way leaves _newgate as the caller set it.
    ''' </summary>
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
