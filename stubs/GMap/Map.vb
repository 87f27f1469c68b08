' Stand-in for the GMap.NET WinForms map control, which no package registry here serves.
' Draws overlays (routes, polygons, markers) over a plain background in Web Mercator;
' no tiles are fetched. Only the members the program calls.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports GMap.NET
Imports GMap.NET.MapProviders

Namespace GMap.NET.WindowsForms

    Public Enum MarkerTooltipMode
        OnMouseOver
        Never
        Always
    End Enum

    Public Delegate Sub MarkerClick(item As GMapMarker, e As MouseEventArgs)
    Public Delegate Sub MapClick(pointClick As PointLatLng, e As MouseEventArgs)
    Public Delegate Sub MapZoomChanged()

    Public Class GMapControl
        Inherits UserControl

        Public Event OnMarkerClick As MarkerClick
        Public Event OnMapClick As MapClick
        Public Event OnMapDoubleClick As MapClick
        Public Event OnMapZoomChanged As MapZoomChanged

        Public ReadOnly Property Overlays As New OverlayCollection(Me)
        Public ReadOnly Property Manager As New CacheManager
        Public Property MapProvider As GMapProvider = EmptyProvider.Instance
        Public Property ShowCenter As Boolean = True
        Public Property MouseWheelZoomType As MouseWheelZoomType = MouseWheelZoomType.MousePositionAndCenter
        Public Property CacheLocation As String = ""
        Public Property DragButton As MouseButtons = MouseButtons.Right
        ''' <summary>While True, changes are not redrawn until Refresh.</summary>
        Public Property HoldInvalidation As Boolean
        Public Property MinZoom As Integer = 2
        Public Property MaxZoom As Integer = 17
        ''' <summary>True while a caller (such as a marker drag) holds the map from panning.</summary>
        Public Property CanDragMap As Boolean = True

        Private _position As PointLatLng
        Private _zoom As Double = 2
        Private dragStart As Point
        Private dragCenter As PointF
        Private dragging As Boolean
        Private moved As Boolean
        Private pressedMarker As Boolean
        Private overMarker As GMapMarker
        Private ReadOnly proj As New PureProjection

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.FromArgb(200, 208, 200)
        End Sub

        Public Property Position As PointLatLng
            Get
                Return _position
            End Get
            Set(value As PointLatLng)
                _position = value
                Redraw()
            End Set
        End Property

        Public Property Zoom As Double
            Get
                Return _zoom
            End Get
            Set(value As Double)
                Dim z As Double = Math.Max(MinZoom, Math.Min(MaxZoom, value))
                If z <> _zoom Then
                    _zoom = z
                    RaiseEvent OnMapZoomChanged()
                End If
                Redraw()
            End Set
        End Property

        Private Sub Redraw()
            If Not HoldInvalidation Then Invalidate()
        End Sub

        Public Overrides Sub Refresh()
            HoldInvalidation = False
            MyBase.Refresh()
        End Sub

        Private Function CenterPixel() As PointF
            Return proj.FromLatLngToPixel(_position, _zoom)
        End Function

        Public Function FromLatLngToLocal(p As PointLatLng) As Point
            Dim c As PointF = CenterPixel(), q As PointF = proj.FromLatLngToPixel(p, _zoom)
            Return New Point(CInt(q.X - c.X + Width / 2), CInt(q.Y - c.Y + Height / 2))
        End Function

        Public Function FromLocalToLatLng(x As Integer, y As Integer) As PointLatLng
            Dim c As PointF = CenterPixel()
            Return proj.FromPixelToLatLng(c.X + x - Width / 2, c.Y + y - Height / 2, _zoom)
        End Function

        ''' <summary>Metres per pixel at the map's centre.</summary>
        Public Function MetersPerPixel() As Double
            Return proj.GetGroundResolution(_zoom, _position.Lat)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.DrawString(MapProvider.Name, Font, Brushes.DimGray, 4, 4)
            For Each o As GMapOverlay In Overlays.ToArray()
                If Not o.IsVisibile Then Continue For
                For Each pg As GMapPolygon In o.Polygons.ToArray()
                    Dim pts As Point() = pg.Points.Select(Function(p) FromLatLngToLocal(p)).ToArray()
                    If pts.Length > 2 Then
                        If pg.Fill IsNot Nothing Then g.FillPolygon(pg.Fill, pts)
                        If pg.Stroke IsNot Nothing Then g.DrawPolygon(pg.Stroke, pts)
                    End If
                Next
                For Each r As GMapRoute In o.Routes.ToArray()
                    Dim pts As Point() = r.Points.Select(Function(p) FromLatLngToLocal(p)).ToArray()
                    If pts.Length > 1 AndAlso r.Stroke IsNot Nothing Then g.DrawLines(r.Stroke, pts)
                Next
                For Each m As GMapMarker In o.Markers.ToArray()
                    If Not m.IsVisible Then Continue For
                    Dim lp As Point = FromLatLngToLocal(m.Position)
                    m.OnRender(g)
                    If m.ToolTipText <> "" AndAlso (m.ToolTipMode = MarkerTooltipMode.Always OrElse (m.ToolTipMode = MarkerTooltipMode.OnMouseOver AndAlso m Is overMarker)) Then
                        g.DrawString(m.ToolTipText, Font, Brushes.Black, lp.X + 10, lp.Y - 8)
                    End If
                Next
            Next
            If ShowCenter Then g.DrawEllipse(Pens.Red, Width \ 2 - 3, Height \ 2 - 3, 6, 6)
        End Sub

        ''' <summary>The topmost visible marker under a local point, or Nothing.</summary>
        Public Function MarkerAt(pt As Point) As GMapMarker
            Dim ovs As GMapOverlay() = Overlays.ToArray()
            For i As Integer = ovs.Length - 1 To 0 Step -1
                If Not ovs(i).IsVisibile Then Continue For
                Dim ms As GMapMarker() = ovs(i).Markers.ToArray()
                For j As Integer = ms.Length - 1 To 0 Step -1
                    If ms(j).IsVisible AndAlso ms(j).LocalArea.Contains(pt) Then Return ms(j)
                Next
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            moved = False
            pressedMarker = MarkerAt(e.Location) IsNot Nothing
            If e.Button = DragButton AndAlso CanDragMap Then
                dragging = True
                dragStart = e.Location
                dragCenter = CenterPixel()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If dragging AndAlso CanDragMap AndAlso e.Button = DragButton AndAlso (Math.Abs(e.X - dragStart.X) > 2 OrElse Math.Abs(e.Y - dragStart.Y) > 2 OrElse moved) Then
                moved = True
                _position = proj.FromPixelToLatLng(dragCenter.X - (e.X - dragStart.X), dragCenter.Y - (e.Y - dragStart.Y), _zoom)
                Invalidate()
            Else
                Dim m As GMapMarker = MarkerAt(e.Location)
                If m IsNot overMarker Then overMarker = m : Invalidate()
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim wasPan As Boolean = dragging AndAlso moved
            dragging = False
            If wasPan Then Return
            Dim m As GMapMarker = MarkerAt(e.Location)
            If m IsNot Nothing Then
                RaiseEvent OnMarkerClick(m, e)
            ElseIf Not pressedMarker Then
                ' A press that began on a marker (one dragged away, say) is no click on the map.
                RaiseEvent OnMapClick(FromLocalToLatLng(e.X, e.Y), e)
            End If
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If MarkerAt(e.Location) Is Nothing Then RaiseEvent OnMapDoubleClick(FromLocalToLatLng(e.X, e.Y), e)
        End Sub

        ' Takes focus when the mouse enters, as the real control does, so that wheel messages reach it.
        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            Focus()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Dim before As PointLatLng = FromLocalToLatLng(e.X, e.Y)
            Dim hold As Boolean = HoldInvalidation
            HoldInvalidation = True
            Zoom = _zoom + Math.Sign(e.Delta)
            HoldInvalidation = hold
            If MouseWheelZoomType <> MouseWheelZoomType.ViewCenter Then
                ' Keeps the point under the mouse in place.
                Dim q As PointF = proj.FromLatLngToPixel(before, _zoom)
                _position = proj.FromPixelToLatLng(q.X - e.X + Width / 2, q.Y - e.Y + Height / 2, _zoom)
            End If
            Invalidate()
        End Sub
    End Class

    Public Class OverlayCollection
        Inherits Collection(Of GMapOverlay)
        Private ReadOnly map As GMapControl
        Public Sub New(map As GMapControl)
            Me.map = map
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As GMapOverlay)
            item.Control = map
            MyBase.InsertItem(index, item)
            map.Invalidate()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            map.Invalidate()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            map.Invalidate()
        End Sub
    End Class

    Public Class MarkerCollection
        Inherits Collection(Of GMapMarker)
        Private ReadOnly overlay As GMapOverlay
        Public Sub New(overlay As GMapOverlay)
            Me.overlay = overlay
        End Sub
        ''' <summary>
        ''' Adding a marker only links it to its overlay and does not redraw the map. GMap.NET's
        ''' overlay redraws its control on marker changes unless invalidation is held.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As GMapMarker)
            item.Overlay = overlay
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class GMapOverlay
        Public Property Id As String
        Public Property Control As GMapControl
        Public ReadOnly Property Markers As MarkerCollection
        ''' <summary>
        ''' Routes and Polygons are plain lists here, so adding to them redraws nothing until the
        ''' map is invalidated by something else. GMap.NET's overlay watches these collections and
        ''' redraws its control when they change.
        ''' </summary>
        Public ReadOnly Property Routes As New List(Of GMapRoute)
        Public ReadOnly Property Polygons As New List(Of GMapPolygon)
        Private _visible As Boolean = True
        Public Sub New(id As String)
            Me.Id = id
            Markers = New MarkerCollection(Me)
        End Sub
        Public Sub Clear()
            Markers.Clear()
            Routes.Clear()
            Polygons.Clear()
        End Sub
        Public Property IsVisibile As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Control IsNot Nothing Then Control.Invalidate()
            End Set
        End Property
    End Class

    Public MustInherit Class GMapMarker
        Public Property Position As PointLatLng
        Public Property Tag As Object
        Public Property ToolTipText As String = ""
        Public Property ToolTipMode As MarkerTooltipMode = MarkerTooltipMode.OnMouseOver
        Public Property Size As Size
        Public Property Offset As Point
        Public Property IsVisible As Boolean = True
        Public Property Overlay As GMapOverlay
        Private _local As Point
        ''' <summary>Top-left corner on the control: Position plus Offset while its overlay is on a map.</summary>
        Public Property LocalPosition As Point
            Get
                ' While the overlay is on a map, the getter recomputes the point from Position and
                ' Offset, so a value given to the setter only shows when the marker is off a map.
                ' In GMap.NET the control sets LocalPosition and the getter returns what was set.
                If Overlay Is Nothing OrElse Overlay.Control Is Nothing Then Return _local
                Dim lp As Point = Overlay.Control.FromLatLngToLocal(Position)
                Return New Point(lp.X + Offset.X, lp.Y + Offset.Y)
            End Get
            Set(value As Point)
                _local = value
            End Set
        End Property
        Protected Sub New(p As PointLatLng)
            Position = p
        End Sub
        Public ReadOnly Property LocalArea As Rectangle
            Get
                Return New Rectangle(LocalPosition, Size)
            End Get
        End Property
        Public Overridable Sub OnRender(g As Graphics)
        End Sub
    End Class

    Public Class GMapRoute
        Public Property Name As String
        Public ReadOnly Property Points As List(Of PointLatLng)
        Public Property Stroke As New Pen(Color.FromArgb(144, Color.MidnightBlue), 5)
        Public Sub New(points As IEnumerable(Of PointLatLng), name As String)
            Me.Points = New List(Of PointLatLng)(points)
            Me.Name = name
        End Sub
    End Class

    Public Class GMapPolygon
        Public Property Name As String
        Public ReadOnly Property Points As List(Of PointLatLng)
        Public Property Fill As Brush = New SolidBrush(Color.FromArgb(24, Color.Blue))
        Public Property Stroke As New Pen(Color.FromArgb(155, Color.MidnightBlue), 5)
        Public Sub New(points As IEnumerable(Of PointLatLng), name As String)
            Me.Points = New List(Of PointLatLng)(points)
            Me.Name = name
        End Sub
    End Class

End Namespace

Namespace GMap.NET.WindowsForms.Markers

    Public Enum GMarkerGoogleType
        red_pushpin
    End Enum

    ''' <summary>A marker drawn as its bitmap, or as a red pushpin.</summary>
    Public Class GMarkerGoogle
        Inherits GMapMarker
        Public ReadOnly Property Bitmap As Bitmap
        Public Sub New(p As PointLatLng, bmp As Bitmap)
            MyBase.New(p)
            Bitmap = bmp
            Size = bmp.Size
            Offset = New Point(-Size.Width \ 2, -Size.Height)
        End Sub
        ''' <summary>
        ''' The type argument is ignored: every such marker is drawn as a red circle on a short
        ''' stem, 16 by 24 pixels, not as GMap.NET's pushpin image.
        ''' </summary>
        Public Sub New(p As PointLatLng, type As GMarkerGoogleType)
            MyBase.New(p)
            Size = New Size(16, 24)
            Offset = New Point(-8, -24)
        End Sub
        Public Overrides Sub OnRender(g As Graphics)
            If Bitmap IsNot Nothing Then
                g.DrawImage(Bitmap, LocalPosition.X, LocalPosition.Y, Size.Width, Size.Height)
            Else
                g.FillEllipse(Brushes.Red, LocalPosition.X + 2, LocalPosition.Y, 12, 12)
                g.DrawLine(Pens.DarkRed, LocalPosition.X + 8, LocalPosition.Y + 12, LocalPosition.X + 8, LocalPosition.Y + 24)
            End If
        End Sub
    End Class

End Namespace

Namespace GMap.NET.WindowsForms.ToolTips
    ''' <summary>The tooltip drawn beside a marker (drawn by GMapControl).</summary>
    Public Class GMapToolTip
    End Class
End Namespace
