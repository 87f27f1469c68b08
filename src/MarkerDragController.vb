Imports GMap.NET.WindowsForms

''' <summary>
''' Lets the user drag a map marker with the left button. A press on a marker raises
''' MarkerDragStart and holds the map from panning; once the mouse has moved past the system drag
''' size, the marker's Position follows the mouse (keeping the point where it was grabbed) and
''' MarkerDrag is raised on each move; the release raises MarkerDragEnd after such a move. A press
''' and release without a move raises only MarkerDragStart, and the map's OnMarkerClick follows on
''' the release in both cases.
''' </summary>
Public Class MarkerDragController
    Public Event MarkerDragStart(m As GMapMarker)
    Public Event MarkerDrag(m As GMapMarker)
    Public Event MarkerDragEnd(m As GMapMarker)

    Private ReadOnly map As GMapControl
    Private marker As GMapMarker
    Private pressAt As Point
    Private grab As Point
    Private moved As Boolean

    Public Sub New(map As GMapControl)
        Me.map = map
        AddHandler map.MouseDown, AddressOf map_MouseDown
        AddHandler map.MouseMove, AddressOf map_MouseMove
        AddHandler map.MouseUp, AddressOf map_MouseUp
    End Sub

    ''' <summary>The topmost visible marker under a point of the map, or Nothing.</summary>
    Private Function hit(pt As Point) As GMapMarker
        For i As Integer = map.Overlays.Count - 1 To 0 Step -1
            Dim o As GMapOverlay = map.Overlays(i)
            If Not o.IsVisibile Then Continue For
            For j As Integer = o.Markers.Count - 1 To 0 Step -1
                If o.Markers(j).IsVisible AndAlso o.Markers(j).LocalArea.Contains(pt) Then Return o.Markers(j)
            Next
        Next
        Return Nothing
    End Function

    Private Sub map_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        marker = hit(e.Location)
        If marker Is Nothing Then Exit Sub
        moved = False
        pressAt = e.Location
        ' From the mouse to the marker's anchor point (its local position less its offset).
        grab = New Point(marker.LocalPosition.X - marker.Offset.X - e.X, marker.LocalPosition.Y - marker.Offset.Y - e.Y)
        map.CanDragMap = False
        RaiseEvent MarkerDragStart(marker)
    End Sub

    Private Sub map_MouseMove(sender As Object, e As MouseEventArgs)
        If marker Is Nothing OrElse e.Button <> MouseButtons.Left Then Exit Sub
        If Not moved AndAlso Math.Abs(e.X - pressAt.X) <= SystemInformation.DragSize.Width \ 2 _
            AndAlso Math.Abs(e.Y - pressAt.Y) <= SystemInformation.DragSize.Height \ 2 Then Exit Sub
        moved = True
        marker.Position = map.FromLocalToLatLng(e.X + grab.X, e.Y + grab.Y)
        map.Invalidate()
        RaiseEvent MarkerDrag(marker)
    End Sub

    Private Sub map_MouseUp(sender As Object, e As MouseEventArgs)
        If marker Is Nothing Then Exit Sub
        Dim m As GMapMarker = marker
        marker = Nothing
        map.CanDragMap = True
        If moved Then RaiseEvent MarkerDragEnd(m)
    End Sub
End Class
