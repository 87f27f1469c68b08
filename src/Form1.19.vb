Partial Public Class Form1
    Public Sub plot_vehic()
    End Sub
End Class
