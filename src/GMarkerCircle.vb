Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>
''' A marker drawn as a circle of RadiusMeters around its position at the map's current scale,
''' filled with Fill, outlined with Outline, with Label written in LabelColor at its centre. It has
''' no size, so clicks pass through it to the map.
''' </summary>
Public Class GMarkerCircle
    Inherits GMapMarker
    Private Shared ReadOnly labelFont As New Font("Arial", 8)
    Public Property RadiusMeters As Double
    Public Property Fill As Brush
    Public Property Outline As Pen
    Public Property Label As String
    Public Property LabelColor As Brush

    Public Sub New(p As PointLatLng)
        MyBase.New(p)
    End Sub

    Public Overrides Sub OnRender(g As Graphics)
        If Overlay Is Nothing OrElse Overlay.Control Is Nothing Then Exit Sub
        Dim map As GMapControl = Overlay.Control
        ' Metres per pixel at the marker's latitude and the map's zoom.
        Dim r As Single = CSng(RadiusMeters / map.MapProvider.Projection.GetGroundResolution(map.Zoom, Position.Lat))
        Dim c As Point = LocalPosition
        Dim box As New RectangleF(c.X - r, c.Y - r, 2 * r, 2 * r)
        If Fill IsNot Nothing Then g.FillEllipse(Fill, box)
        If Outline IsNot Nothing Then g.DrawEllipse(Outline, box)
        If Label <> "" AndAlso LabelColor IsNot Nothing Then
            Using sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                g.DrawString(Label, labelFont, LabelColor, c.X, c.Y, sf)
            End Using
        End If
    End Sub
End Class
