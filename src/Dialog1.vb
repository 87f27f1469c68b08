Public Class Dialog1
    Inherits System.Windows.Forms.Form
End Class
