''' <summary>
''' An about box whose label shows "Version:" followed by the shared curvers string; its button
''' closes it.
''' </summary>
Public Class Form5
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles Me.Load
        Label3.Text = "Version:" & curvers

    End Sub
End Class
