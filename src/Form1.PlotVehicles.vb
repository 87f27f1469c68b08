Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plots the vehicle paths of the current stand. idl gets the entries of its
    ''' vehicleapproachpaths line (the text after each "'id'", the way recompilesv joins them
    ''' back), vha and vhl are set from them, and each entry's waypoints (its leaveWaypoints when
    ''' CheckBox24 is ticked) are drawn as a route with one marker per waypoint, tagged "£v" +
    ''' Chr(65 + entry index) + the 1-based waypoint number, e.g. "£vB3". Nothing is drawn while
    ''' CheckBox21 is cleared; with CheckBox25 ticked only the vehicle chosen in ComboBox2 is.
    ''' </summary>
    Public Sub plot_vehic()
        Dim i, j As Integer
        Dim vl As String, k1 As String = "", k2 As String = ""
        Dim wp(), fl() As String
        idl = New List(Of String)
        vha = New Byte(20) {} : vhl = New Byte(20) {}
        If curgap < 0 Then Exit Sub
        ' Any failing statement is skipped and the plot carries on.
        On Error GoTo are
        vl = get_vehic_line()
        If vl = "" Then Exit Sub
        ' Piece 0 is "vehicleapproachpaths = [{", so the entries start at piece 1.
        wp = Split(vl, "'id'")
        For i = 1 To UBound(wp)
            idl.Add(wp(i))
        Next
        get_veh_typs()
        If CheckBox21.Checked = False Then Exit Sub

        ' The names in ComboBox2 are found by their appliesTo type and, for buses and the
        ' baggage contexts, by their context.
        If CheckBox25.Checked = True Then
            Select Case ComboBox2.Text
                Case "Bus Boarding" : k1 = "PassengerBus" : k2 = "'boarding'"
                Case "Bus Deboarding" : k1 = "PassengerBus" : k2 = "'deboarding'"
                Case "Catering Front" : k1 = "CateringVehicleFront"
                Case "Catering Rear" : k1 = "CateringVehicleRear"
                Case "Baggage Front" : k1 = "BaggageTrainFront"
                Case "Baggage Rear" : k1 = "BaggageTrainRear"
                Case "Loader Front" : k1 = "BaggageLoaderFront"
                Case "Loader Rear" : k1 = "BaggageLoaderRear"
                Case "Baggage Arrive" : k1 = "BaggageTrain" : k2 = "'boardarrive'"
                Case "Baggage Deboard" : k1 = "BaggageTrain" : k2 = "'deboard'"
                Case "Baggage Home" : k1 = "BaggageTrain" : k2 = "'boardhome'"
                Case Else : k1 = Replace(ComboBox2.Text, " ", "") ' FuelTruck, LavatoryTruck, WaterTruck
            End Select
        End If

        vhoverlay = New GMapOverlay("vehicles")
        GMapControl1.Overlays.Add(vhoverlay)
        Dim bmp As New Bitmap(Replace(Application.StartupPath & "\system\imgs\vhc.png", "\", IO.Path.DirectorySeparatorChar))
        For i = 0 To idl.Count - 1
            ' InStr finds "" at 1, so an empty k2 matches every entry.
            If k1 <> "" And (InStr(idl(i), k1) = 0 Or InStr(idl(i), k2) = 0) Then Continue For
            ' Piece 0 of the list is its "[", so waypoint n is piece n.
            wp = Split(get_wp(i), "(")
            Dim points As New List(Of PointLatLng)
            For j = 1 To UBound(wp)
                fl = Split(wp(j), ",")
                points.Add(New PointLatLng(dec_(fl(0)), dec_(fl(1))))
            Next
            If points.Count = 0 Then Continue For
            Dim route As New GMapRoute(points, "vehicle_route")
            If CheckBox24.Checked = True Then
                route.Stroke = New Pen(Color.Orange, 3)
            Else
                route.Stroke = New Pen(Color.PaleTurquoise, 3)
            End If
            vhoverlay.Routes.Add(route)
            For j = 0 To points.Count - 1
                Dim marker As New GMarkerGoogle(points(j), bmp)
                marker.Offset = New Point(-bmp.Width \ 3, -bmp.Height \ 3)
                marker.Tag = "£v" & Chr(65 + i) & (j + 1)
                ' The entry's name is its first quoted text, e.g. ": 'Fuel Truck', ..." gives
                ' "Fuel Truck 1".
                marker.ToolTipText = Split(idl(i), "'")(1) & " " & (j + 1)
                vhoverlay.Markers.Add(marker)
            Next
        Next
        Exit Sub
are:
        Resume Next
    End Sub
End Class
