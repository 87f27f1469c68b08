Imports GMap.NET.WindowsForms
Public Class MarkerDragController
    Public Event MarkerDragStart(m As GMapMarker)
    Public Event MarkerDrag(m As GMapMarker)
    Public Event MarkerDragEnd(m As GMapMarker)
    Public Sub New(map As GMapControl)
    End Sub
End Class
