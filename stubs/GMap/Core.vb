' Stand-in for the GMap.NET map library, which no package registry here serves.
' Only the members the program calls; no tiles are fetched (there is no network):
' the chosen provider's name is drawn on a plain background.
Imports System.Collections.Generic

Namespace GMap.NET

    Public Structure PointLatLng
        Public Property Lat As Double
        Public Property Lng As Double
        Public Sub New(lat As Double, lng As Double)
            Me.Lat = lat
            Me.Lng = lng
        End Sub
        Public Overrides Function ToString() As String
            Return "{Lat=" & Lat & ", Lng=" & Lng & "}"
        End Function
    End Structure

    Public Enum AccessMode
        ServerOnly
        ServerAndCache
        CacheOnly
    End Enum

    Public Enum MouseWheelZoomType
        MousePositionAndCenter
        MousePositionWithoutCenter
        ViewCenter
    End Enum

    ''' <summary>Web Mercator projection with 256-pixel tiles.</summary>
    Public Class PureProjection
        Public Const TileSize As Integer = 256
        Public Const EarthRadiusKm As Double = 6378.137

        ''' <summary>Pixel position of a point in the whole world image at a zoom.</summary>
        Public Function FromLatLngToPixel(p As PointLatLng, zoom As Double) As System.Drawing.PointF
            Dim lat As Double = Math.Max(-85.05112878, Math.Min(85.05112878, p.Lat))
            Dim size As Double = TileSize * Math.Pow(2, zoom)
            Dim x As Double = (p.Lng + 180) / 360
            Dim s As Double = Math.Sin(lat * Math.PI / 180)
            Dim y As Double = 0.5 - Math.Log((1 + s) / (1 - s)) / (4 * Math.PI)
            Return New System.Drawing.PointF(CSng(x * size), CSng(y * size))
        End Function

        Public Function FromPixelToLatLng(x As Double, y As Double, zoom As Double) As PointLatLng
            Dim size As Double = TileSize * Math.Pow(2, zoom)
            Dim lng As Double = x / size * 360 - 180
            Dim n As Double = Math.PI - 2 * Math.PI * y / size
            Dim lat As Double = 180 / Math.PI * Math.Atan(Math.Sinh(n))
            Return New PointLatLng(lat, lng)
        End Function

        ''' <summary>Great-circle distance in km.</summary>
        Public Function GetDistance(p1 As PointLatLng, p2 As PointLatLng) As Double
            Dim lat1 As Double = p1.Lat * Math.PI / 180, lat2 As Double = p2.Lat * Math.PI / 180
            Dim dLat As Double = lat2 - lat1
            Dim dLng As Double = (p2.Lng - p1.Lng) * Math.PI / 180
            Dim a As Double = Math.Sin(dLat / 2) ^ 2 + Math.Cos(lat1) * Math.Cos(lat2) * Math.Sin(dLng / 2) ^ 2
            Return EarthRadiusKm * 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1 - a))
        End Function

        ''' <summary>Metres covered by one pixel at a latitude and zoom.</summary>
        Public Function GetGroundResolution(zoom As Double, lat As Double) As Double
            Return Math.Cos(lat * Math.PI / 180) * 2 * Math.PI * EarthRadiusKm * 1000 / (TileSize * Math.Pow(2, zoom))
        End Function
    End Class

    Public Class CacheManager
        ''' <summary>
        ''' Mode is only stored. Nothing in this stub fetches or caches tiles, while in GMap.NET the
        ''' mode decides whether tiles come from the server, the cache or both.
        ''' </summary>
        Public Property Mode As AccessMode = AccessMode.ServerAndCache
    End Class

End Namespace

Namespace GMap.NET.MapProviders

    Public MustInherit Class GMapProvider
        Public MustOverride ReadOnly Property Name As String
        ''' <summary>
        ''' Every provider here gets the same plain Web Mercator projection with 256-pixel tiles,
        ''' while in GMap.NET each provider supplies its own projection.
        ''' </summary>
        Public ReadOnly Property Projection As New GMap.NET.PureProjection
    End Class

    Public Class EmptyProvider
        Inherits GMapProvider
        Public Shared ReadOnly Instance As New EmptyProvider
        Public Overrides ReadOnly Property Name As String = "None"
    End Class

    Public Class BingSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Instance As New BingSatelliteMapProvider
        Public Overrides ReadOnly Property Name As String = "BingSatelliteMap"
    End Class

    Public Class GoogleSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Instance As New GoogleSatelliteMapProvider
        Public Overrides ReadOnly Property Name As String = "GoogleSatelliteMap"
    End Class

    Public Class BingMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Instance As New BingMapProvider
        Public Overrides ReadOnly Property Name As String = "BingMap"
    End Class

    Public Class GMapProviders
        Public Shared ReadOnly EmptyProvider As EmptyProvider = MapProviders.EmptyProvider.Instance
    End Class

End Namespace
