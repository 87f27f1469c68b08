Imports GMap.NET
Imports GMap.NET.WindowsForms
Public Class GMarkerCircle
    Inherits GMapMarker
    Public Property RadiusMeters As Double
    Public Property Fill As Brush
    Public Property Outline As Pen
    Public Property Label As String
    Public Property LabelColor As Brush
    Public Sub New(p As PointLatLng)
        MyBase.New(p)
    End Sub
End Class
