''' <summary>
''' Keeps the list view lv1 as wide as the form, with equal left and right margins, and stretches
''' its last column over the leftover width. On load and on every resize, reset_width adds up the
''' widths of all columns but the last and gives the last column the rest of lv1's client width
''' minus 4 pixels. It does nothing when there are no columns and ignores errors.
''' </summary>
Public Class Form8
    Private Sub Form8_Load(sender As Object, e As EventArgs) Handles Me.Load
        reset_width()
    End Sub

    Private Sub Form8_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        lv1.Width = Me.ClientSize.Width - 2 * lv1.Left
        reset_width()
    End Sub

    Sub reset_width()
        Dim i As Integer
        If lv1.Columns.Count = 0 Then
            Exit Sub
        End If

        On Error Resume Next

        Dim n As Integer

        n = lv1.Columns.Count() - 1
        Dim c As Integer = 0
        Dim d As Integer

        For i = 0 To n - 1
            c = c + lv1.Columns(i).Width
        Next i

        d = 4
        lv1.Columns(n).Width = lv1.ClientSize.Width - c - d

    End Sub

End Class
