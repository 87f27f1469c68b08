''' <summary>
''' A centred message box: callers put the text in Label1 through SetMessage, both buttons only
''' close the form, and DoNotShowNextTime is never changed here, so it keeps whatever the caller
''' assigns.
''' </summary>
Public Class Form7
    Public Property DoNotShowNextTime As Boolean
    Public Sub SetMessage(ByVal text As String)
        Label1.Text = text
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()

    End Sub

    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.CenterToScreen()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
