Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents NewGateParkingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NewFromICAOToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button28 As Button
    Friend WithEvents Panel8 As Panel
    Friend WithEvents PictureBox12 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents CheckBox13 As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents CheckBox15 As CheckBox
    Friend WithEvents TextBox12 As TextBox
    Friend WithEvents CheckBox16 As CheckBox
    Friend WithEvents Button27 As Button
    Friend WithEvents CheckBox17 As CheckBox
    Friend WithEvents TextBox14 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox15 As TextBox
    Friend WithEvents Button29 As Button
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Panel10 As Panel
    Friend WithEvents Panel11 As Panel
    Friend WithEvents Label21 As Label
    Friend WithEvents CheckBox18 As CheckBox
    Friend WithEvents CheckBox19 As CheckBox
    Friend WithEvents CheckBox20 As CheckBox
    Friend WithEvents CheckBox21 As CheckBox
    Friend WithEvents Button12 As Button
    Friend WithEvents Panel12 As Panel
    Friend WithEvents Button26 As Button
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents PictureBox13 As PictureBox
    Friend WithEvents CheckBox22 As CheckBox
    Friend WithEvents CheckBox23 As CheckBox
    Friend WithEvents CheckBox24 As CheckBox
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents CheckBox25 As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Button30 As Button
    Friend WithEvents PictureBox14 As PictureBox
    Friend WithEvents Label12 As Label
    Friend WithEvents CopyCateringFrontRouteToRearToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button31 As Button

    Public Structure GeoResult
        Public DistanceMeters As Double
        Public BearingDegrees As Double
    End Structure

    Private Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure
End Class
