Public Class Form4
    Inherits System.Windows.Forms.Form
    Friend Texttmp As New TextBox, TextBox1 As New TextBox
End Class
