' Scores how completely one gate entry's text block from gapa is configured, and draws that
' entry's passenger, deboarding and walker paths onto GMapControl1. The shared curgap field
' selects the entry: get_pax reads gapa(curgap), while get_score points curgap at the scored index
' for its duration and puts the old value back before returning. The zoom handler shows or hides
' the overlays these routines create, CreateCirclePolygon builds ring outlines, get_pushpos pulls
' values out of vehicle records, and get_veh_typs turns the idl list into 0/1 flags in vha and
' vhl.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Adds points for each configuration key found in gapa(t). When aa is 1 it also reports most
    ''' missing keys through add16. Example for the pushback section: two "pushbackright" and one
    ''' "pushbackleft" occurrence give 2 + 1 + 4 (both directions present) = 7. The On Error handler
    ''' resumes at the following statement, so a failing step does not end the scoring.
    ''' </summary>
    Public Function get_score(t As Integer, aa As Integer) As Integer
        Dim missingPush As Boolean
        Dim gap As String = gapa(t)
        Dim score As Integer = 0
        Dim pos, n, cnt As Integer
        Dim hasRight As Boolean = False
        ' curgap is switched to t so the helpers called below work on the scored entry; the old
        ' value is restored at the end, so callers see curgap unchanged.
        Dim oldGap As Integer = curgap
        curgap = t
        On Error GoTo L0
        pos = InStr(gap, "de_ice")
        If pos > 0 Then
            pos = InStr(gap, "deice")
        End If
        If pos > 0 Then
            score = score + 2
        End If
        If InStr(gap, "this_parking") > 0 Then
            score = score + 1
        Else
            If aa = 1 Then
                add16("this parking")
            End If
        End If
        If InStr(gap, "maxwingspan") > 0 Then
            score = score + 1
        Else
            If aa = 1 Then
                add16("maxwingspan")
            End If
        End If
        If InStr(gap, "nopassengerbus") > 0 Then
            score = score + 1
        Else
            If aa = 1 Then
                add16("nopassengerbus")
            End If
        End If
        If InStr(gap, "pushback_pos") > 0 Then
            score = score + 1
        End If
        If InStr(gap, "vehicleapproach") > 0 Then
            Dim vehicles As String()
            ' Split returns one more part than there are separators, so UBound is the number of
            ' "{'id" records; three vehicles add 6 points.
            vehicles = Split(get_vehic_line(), "{'id")
            score = score + UBound(vehicles) * 2
        End If
        pos = InStr(gap, "pushbacklabels")
        If pos > 0 Then
            ' The pushback labels count only if their line holds a "|" separator; an empty or
            ' undivided value is reported as missing.
            If InStr(get_line(pos), "|") > 0 Then
                score = score + 2
            Else
                If aa = 1 Then
                    add16("pushbacklabels")
                End If
            End If
        Else
            If aa = 1 Then
                add16("pushbacklabels")
            End If
        End If
        ' Counts occurrences through UBound(Split(...)): a block containing "pushbackright" twice
        ' splits into three parts, so cnt is 2 and adds 2 points.
        cnt = UBound(Split(gap, "pushbackright"))
        score = score + cnt
        If cnt = 0 Then
            If aa = 1 Then
                add16("pushbackright")
                ' missingPush keeps the later "pushbackaddpos" report quiet when a pushback
                ' direction is already reported missing.
                missingPush = True
            End If
        Else
            hasRight = True
        End If
        cnt = UBound(Split(gap, "pushbackleft"))
        score = score + cnt
        If cnt = 0 Then
            If aa = 1 Then
                add16("pushbackleft")
                missingPush = True
            End If
        Else
            If hasRight = True Then
                ' Bonus given only when both directions exist, because hasRight was set by the
                ' right-hand check above.
                score = score + 4
            End If
        End If
        pos = InStr(gap, "pushbackaddpos")
        If pos > 0 Then
            ' Extra pushback positions count only when their line contains a decimal point, which
            ' is taken as the sign of real coordinates.
            If InStr(get_line(pos), ".") > 0 Then
                score = score + 2
            Else
                If aa = 1 And missingPush = False Then
                    add16("pushbackaddpos")
                End If
            End If
        End If
        cnt = UBound(Split(gap, "baggage"))
        score = score + cnt
        If cnt = 0 And aa = 1 Then
            add16("baggage")
        End If
        cnt = UBound(Split(gap, "stairs_"))
        score = score + cnt
        If cnt = 0 Then
            If aa = 1 Then
                add16("stairs")
            End If
        End If
        ' Each jetway adds half a point and CInt rounds half to even: score 10 with one jetway
        ' gives 10.5, which becomes 10, and with three jetways 11.5 becomes 12.
        score = CInt(score + UBound(Split(gap, "jetway_bridge")) / 2)
        ' Either spelling, "de_ice" or "deice", earns 2 points in this check.
        pos = InStr(gap, "de_ice")
        If pos = 0 Then
            pos = InStr(gap, "deice")
        End If
        If pos > 0 Then
            score = score + 2
        End If
        ' InStr also matches the start of "passengerwaypoints_deboarding", so a block with only
        ' deboarding waypoints passes this check as well.
        pos = InStr(gap, "passengerwaypoints")
        If pos > 0 Then
            If InStr(get_line(pos), ".") > 0 Then
                score = score + 2
            Else
                If aa = 1 Then
                    add16("passengerwaypoints")
                End If
            End If
        Else
            If aa = 1 Then
                add16("passengerwaypoints")
            End If
        End If
        pos = InStr(gap, "passengerwaypoints_deboarding")
        If pos > 0 Then
            If InStr(get_line(pos), ".") > 0 Then
                score = score + 1
            Else
                If aa = 1 Then
                    add16("passengerwaypoints_deboarding")
                End If
            End If
        Else
            If aa = 1 Then
                add16("passengerwaypoints_deboarding")
            End If
        End If
        pos = InStr(gap, "walkerwaypoints")
        If pos > 0 Then
            If InStr(get_line(pos), ".") > 0 Then
                score = score + 4
            Else
                If aa = 1 Then
                    add16("walkerwaypoints")
                End If
            End If
        Else
            If aa = 1 Then
                add16("walkerwaypoints")
            End If
        End If
        ' Parking system counts only if the rest of its line is longer than one character.
        pos = InStr(gap, "parkingsystem =")
        If pos > 0 Then
            If Len(get_line(pos)) > 1 Then
                score = score + 1
            End If
        End If
        pos = InStr(gap, "quickeditpos")
        If pos > 0 Then
            score = score + 1
        End If
        score = score + UBound(Split(gap, "quickeditapproach"))
        pos = InStr(gap, "parkingsystem_objectposition")
        If pos > 0 Then
            score = score + 1
        Else
            If aa = 1 Then
                add16("parkingsystem_objectposition")
            End If
        End If
        pos = InStr(gap, "parkingsystem_stopposition")
        If pos > 0 Then
            score = score + 2
        Else
            If aa = 1 Then
                add16("parkingsystem_stopposition")
            End If
        End If
        ' "approach" is also found inside "vehicleapproach" and "quickeditapproach", so either of
        ' those keys alone earns these 2 points.
        pos = InStr(gap, "approach")
        If pos > 0 Then
            score = score + 2
        End If
        ' Each of pos2 through pos6 present adds 2, for up to 10 points.
        For n = 2 To 6
            If InStr(gap, "pos" & CStr(n)) > 0 Then
                score = score + 2
            End If
        Next
        curgap = oldGap
        get_score = score
        Exit Function
L0:
        Resume Next
    End Function

    ''' <summary>
    ''' Reads the coordinate lists of the current entry and draws up to three routes with a marker
    ''' per point: deboarding in yellow (tag prefix 2), boarding in pale turquoise (1) and walkers
    ''' in purple (0). Each marker's Tag has the form "kind|index|height" so later code can tell
    ''' which list and point it belongs to.
    ''' </summary>
    Public Sub get_pax()
        Dim parts, coords As String()
        Dim j As Integer
        Dim lng, height, lat As Double
        Dim pos As Integer
        Dim gapText As String = ""
        Dim lineText As String = ""
        Dim gatePos As String = ""
        Dim paxPoints As New List(Of Tuple(Of Double, Double, Double))
        Dim debPoints As New List(Of Tuple(Of Double, Double, Double))
        Dim walkPoints As New List(Of Tuple(Of Double, Double, Double))
        Dim thin As Boolean = False
        On Error GoTo L0
        gapText = gapa(curgap)
        ' Returns early only when the block has neither passenger nor walker keys and Module2.tabs
        ' is 0.
        If InStr(gapText, "passenger") = 0 And InStr(gapText, "walkerwaypoints") = 0 And Module2.tabs = 0 Then
            Exit Sub
        End If
        pos = InStr(gapText, "passengerwaypoints_deboarding")
        Dim idx As Integer
        Dim heights As List(Of Single)
        If pos > 0 Then
            If pos > 0 Then
                lineText = get_line(pos)
                lineText &= gatePos
                ' Example: "[(1.5,2.5,3),(4,5)]" splits into "[", "1.5,2.5,3),", "4,5)]". After
                ' brackets are removed, the first chunk gives lat 1.5, lng 2.5, height 3, and the
                ' second has no third value, so its height is 0. Parts(0), the text before the
                ' first "(", is skipped by starting at 1.
                parts = Split(lineText, "(")
                Dim points As List(Of PointLatLng)
                Dim route As GMapRoute
                Dim bmp As Bitmap
                For j = 1 To UBound(parts)
                    parts(j) = Replace(parts(j), ")", "")
                    parts(j) = Replace(parts(j), "]", "")
                    parts(j) = Replace(parts(j), "[", "")
                    coords = Split(parts(j), ",")
                    lat = Module2.dec_(coords(0))
                    lng = Module2.dec_(coords(1))
                    If UBound(coords) > 1 Then
                        height = Module2.dec_(coords(2))
                    Else
                        height = 0
                    End If
                    debPoints.Add(Tuple.Create(lat, lng, height))
                Next
                Paxdeboard = New GMapOverlay("passengerdeb")
                GMapControl1.Overlays.Add(Paxdeboard)
                points = New List(Of PointLatLng)
                heights = New List(Of Single)
                ' heights is filled in the same order as points, so the marker loop can look up a
                ' point's height by its index.
                For Each pnt As Tuple(Of Double, Double, Double) In debPoints
                    heights.Add(CSng(pnt.Item3.ToString()))
                    points.Add(New PointLatLng(pnt.Item1, pnt.Item2))
                Next
                route = New GMapRoute(points, "passenger_route")
                thin = False
                If thin = False Then
                    route.Stroke = New Pen(Color.Yellow, 4)
                Else
                    route.Stroke = New Pen(Color.Yellow, 2)
                End If
                Paxdeboard.Routes.Add(route)
                ' The path is written with backslashes and then converted to the platform's
                ' separator so it also resolves where "\" is not a separator.
                bmp = New Bitmap(Replace(Application.StartupPath & "\system\imgs\cnt1.png", "\", IO.Path.DirectorySeparatorChar))
                idx = 0
                For Each pt As PointLatLng In points
                    Dim newPt As New PointLatLng(pt.Lat, pt.Lng)
                    Dim marker As New GMarkerGoogle(newPt, bmp)
                    ' Shifts the icon up and left by a third of its size so it sits over the route
                    ' point.
                    marker.Offset = New Point(-bmp.Width \ 3, -bmp.Height \ 3)
                    marker.Tag = "2|" & idx & "|" & heights(idx)
                    idx += 1
                    Paxdeboard.Markers.Add(marker)
                Next
            End If
        End If
        pos = InStr(gapa(curgap), "passengerentergatepos =")
        gatePos = ""
        If pos > 0 Then
            ' The gate position is read from the rest of its line; if it has no comma, inner
            ' spaces become commas, so "1.5 2.5" becomes "1.5,2.5".
            gatePos = LTrim(get_line(pos))
            If InStr(gatePos, ",") = 0 Then
                gatePos = Trim(gatePos)
                gatePos = Replace(gatePos, " ", ",")
            End If
        End If
        ' The " =" in the key keeps "passengerwaypoints_deboarding =" from matching here.
        pos = InStr(gapa(curgap), "passengerwaypoints =")
        If pos > 0 Then
            lineText = get_line(pos)
            parts = Split(lineText, "(")
            Dim points As List(Of PointLatLng)
            Dim route As GMapRoute
            Dim bmp As Bitmap
            For j = 1 To UBound(parts)
                parts(j) = Replace(parts(j), ")", "")
                parts(j) = Replace(parts(j), "]", "")
                parts(j) = Replace(parts(j), "[", "")
                coords = Split(parts(j), ",")
                lat = Module2.dec_(coords(0))
                lng = Module2.dec_(coords(1))
                If UBound(coords) > 1 Then
                    height = Module2.dec_(coords(2))
                Else
                    height = 0
                End If
                paxPoints.Add(Tuple.Create(lat, lng, height))
            Next
            ' Points are parsed exactly as in the deboarding block above; only the overlay,
            ' colour, icon and tag prefix differ.
            Paxoverlay = New GMapOverlay("passenger_route")
            GMapControl1.Overlays.Add(Paxoverlay)
            points = New List(Of PointLatLng)
            heights = New List(Of Single)
            For Each pnt As Tuple(Of Double, Double, Double) In paxPoints
                points.Add(New PointLatLng(pnt.Item1, pnt.Item2))
                heights.Add(CSng(pnt.Item3.ToString()))
            Next
            route = New GMapRoute(points, "passenger_route")
            thin = False
            If thin = False Then
                route.Stroke = New Pen(Color.PaleTurquoise, 4)
            Else
                route.Stroke = New Pen(Color.PaleTurquoise, 2)
            End If
            Paxoverlay.Routes.Add(route)
            bmp = New Bitmap(Replace(Application.StartupPath & "\system\imgs\cnt0.png", "\", IO.Path.DirectorySeparatorChar))
            idx = 0
            For Each pt As PointLatLng In points
                Dim newPt As New PointLatLng(pt.Lat, pt.Lng)
                Dim marker As New GMarkerGoogle(newPt, bmp)
                marker.Offset = New Point(-bmp.Width \ 3, -bmp.Height \ 3)
                marker.Tag = "1|" & idx & "|" & heights(idx)
                idx += 1
                Paxoverlay.Markers.Add(marker)
            Next
        End If
        pos = InStr(gapa(curgap), "walkerwaypoints =")
        If pos > 0 Then
            ' The walker overlay is attached before its line is read, so an empty line leaves an
            ' empty overlay on the map and ends the routine.
            Wlkoverlay = New GMapOverlay("walker_route")
            GMapControl1.Overlays.Add(Wlkoverlay)
            lineText = get_line(pos)
            If lineText = "" Then
                Exit Sub
            End If
            parts = Split(lineText, "(")
            Dim points As List(Of PointLatLng)
            Dim route As GMapRoute
            Dim bmp As Bitmap
            For j = 1 To UBound(parts)
                parts(j) = Replace(parts(j), ")", "")
                coords = Split(parts(j), ",")
                lat = Module2.dec_(coords(0))
                lng = Module2.dec_(coords(1))
                If UBound(coords) > 1 Then
                    height = Module2.dec_(coords(2))
                Else
                    height = 0
                    ' A point without a third value gets height 0, and the gap is logged once per
                    ' such point.
                    Module2.log_("Height Data missing in waypoints")
                End If
                walkPoints.Add(Tuple.Create(lat, lng, height))
            Next
            points = New List(Of PointLatLng)
            heights = New List(Of Single)
            For Each pnt As Tuple(Of Double, Double, Double) In walkPoints
                points.Add(New PointLatLng(pnt.Item1, pnt.Item2))
                heights.Add(CSng(pnt.Item3.ToString()))
            Next
            route = New GMapRoute(points, "walker_route")
            route.Stroke = New Pen(Color.Purple, 4)
            Wlkoverlay.Routes.Add(route)
            bmp = New Bitmap(Replace(Application.StartupPath & "\system\imgs\cnt2.png", "\", IO.Path.DirectorySeparatorChar))
            idx = 0
            For Each pt As PointLatLng In points
                Dim newPt As New PointLatLng(pt.Lat, pt.Lng)
                ' The first walker point uses the start icon and every later point uses the normal
                ' icon.
                If idx = 0 Then
                    bmp = New Bitmap(Replace(Application.StartupPath & "\system\imgs\cnt2st.png", "\", IO.Path.DirectorySeparatorChar))
                Else
                    bmp = New Bitmap(Replace(Application.StartupPath & "\system\imgs\cnt2.png", "\", IO.Path.DirectorySeparatorChar))
                End If
                Dim marker As New GMarkerGoogle(newPt, bmp)
                marker.Offset = New Point(-bmp.Width \ 3, -bmp.Height \ 3)
                marker.Tag = "0|" & idx & "|" & heights(idx)
                idx += 1
                Wlkoverlay.Markers.Add(marker)
            Next
            GMapControl1.Overlays.Add(overlay)
        End If
        Exit Sub
L0:
        Resume Next
    End Sub

    ''' <summary>
    ''' Only overlays that exist and are already attached to the control are changed; IsVisibile is
    ''' the property name as the map library spells it.
    ''' </summary>
    Private Sub showoverlay(overlay As GMapOverlay, k As Boolean)
        If overlay IsNot Nothing AndAlso GMapControl1.Overlays.Contains(overlay) Then
            overlay.IsVisibile = k
        End If

    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    ''' <summary>
    ''' Below zoom 17 the P, M, pushpp and passenger overlays are hidden; below 15 the G, B and S
    ''' overlays are hidden too. At zoom 16, for example, G, B and S stay visible and the other four
    ''' are hidden. From 17 up, all seven are shown, while the deboarding and walker overlays are
    ''' left as they are.
    ''' </summary>
    Private Sub GMapControl1_OnMapZoomChanged() Handles GMapControl1.OnMapZoomChanged
#Enable Warning IDE0060 ' Remove unused parameter
        On Error Resume Next
        ' aktuellen Zoomfaktor abrufen und auf Steuerelement anwenden
        mapzoom = GMapControl1.Zoom
        Application.DoEvents()
        If mapzoom < 17 Then ' Laden von kleinen Bildern lohnt sich hier nicht
            showoverlay(overlayP, False)
            showoverlay(overlayM, False)

            If mapzoom < 15 Then
                showoverlay(overlayG, False)
                showoverlay(overlayB, False)
                showoverlay(overlayS, False)

            Else
                showoverlay(overlayG, True)
                showoverlay(overlayB, True)
                showoverlay(overlayS, True)
            End If

            showoverlay(pushpp, False)
            showoverlay(Paxoverlay, False)
            GMapControl1.Refresh() ' Markierungen neu zeichnen, damit die Änderung für den Benutzer sichtbar wird

            Return
        End If
        showoverlay(overlayG, True)
        showoverlay(overlayB, True)
        showoverlay(overlayS, True)
        showoverlay(overlayP, True)
        showoverlay(overlayM, True)
        showoverlay(Paxoverlay, True)
        showoverlay(pushpp, True)
        GMapControl1.Refresh()
    End Sub

    ''' <summary>
    ''' Approximates a circle by stepping the angle in segments equal parts around a sphere of
    ''' radius 6378137 m. Each radian offset is turned into degrees, and the longitude offset is
    ''' widened by 1/cos(latitude). For a 100 m radius the latitude offset is 100/6378137 rad, about
    ''' 0.000898 degrees.
    ''' </summary>
    Private Function CreateCirclePolygon(ByVal center As PointLatLng, ByVal radiusMeters As Double, cl As Color, Optional ByVal segments As Integer = 60) As GMapPolygon

        Dim points As New List(Of PointLatLng)
        Dim lat As Double = center.Lat * Math.PI / 180
        ' The loop runs from 0 to segments inclusive, so the last point at angle 2π falls on the
        ' first one.
        For i As Integer = 0 To segments
            Dim angle As Double = (i * 2 * Math.PI) / segments
            Dim latOffset As Double = (radiusMeters / 6378137) * Math.Sin(angle)
            Dim lngOffset As Double = (radiusMeters / (6378137 * Math.Cos(lat))) * Math.Cos(angle)
            Dim pLat As Double = center.Lat + (latOffset * 180 / Math.PI)
            Dim pLng As Double = center.Lng + (lngOffset * 180 / Math.PI)
            points.Add(New PointLatLng(pLat, pLng))
        Next

        ' Appending the first point again explicitly closes the ring before it is handed to
        ' GMapPolygon.
        points.Add(points(0))
        Dim polygon As New GMapPolygon(points, "circle")
        ' A transparent fill means only the 2-pixel outline in colour cl is drawn.
        polygon.Fill = New SolidBrush(Color.Transparent)
        polygon.Stroke = New Pen(cl, 2)
        Return polygon

    End Function

    ''' <summary>
    ''' Picks a key by aa (0 "approach'", 1 "pos'", 2 "label'") and returns the text between the
    ''' first and second colon after it. Example: "...'pos': 12.5, 'x': 3" returns " 12.5, 'x'". Any
    ''' other aa, or a missing key, returns "".
    ''' </summary>
    Public Function get_pushpos(s1 As String, aa As Byte) As String
        Dim curpos As Integer
        Dim ss1 As String = ""

        Select Case aa
            Case 0
                'Entfernung zwischen pushpoints
                curpos = InStr(s1, "approach'")
            Case 1
                'Entfernung ist in Form
                curpos = InStr(s1, "pos'")
            Case 2
                curpos = InStr(s1, "label'")
        End Select
        If curpos > 0 Then
            ss1 = Mid(s1, curpos)
            Dim ss = Split(ss1, ":")
            If ss IsNot Nothing AndAlso ss.Length > 1 Then Return ss(1)

        End If


        Return ""

    End Function

    ''' <summary>
    ''' For each idl entry with a "'leave" marker, the text before it decides the vehicle type index
    ''' t. Later checks override earlier ones, so a PassengerBus name wins over any other match, and
    ''' "deb" in it selects deboarding (1). vha(t) becomes 0 when the type part contains "[]" and 1
    ''' otherwise, and vhl(t) is set the same way from the part starting at "'leave".
    ''' </summary>
    Public Sub get_veh_typs()
        If idl.Count = 0 Then Return
        Dim i, n As Integer
        Dim vty As String
        For i = 0 To idl.Count - 1
            n = InStr(idl(i), "'leave")
            If n > 0 Then
                ' InStr is 1-based, so n - 1 characters lie before "'leave" and Substring takes
                ' exactly those.
                vty = idl(i).Substring(0, n - 1)
                Dim t As Integer = -1
                If InStr(vty, "FuelTruck") > 0 Then
                    t = 2
                End If
                If InStr(vty, "ingVehicleF") > 0 Then
                    t = 3
                End If
                If InStr(vty, "ingVehicleR") > 0 Then
                    t = 4
                End If
                If InStr(vty, "Lavatory") > 0 Then
                    t = 5
                End If
                If InStr(vty, "Water") > 0 Then
                    t = 6
                End If
                If InStr(vty, "PassengerBus") > 0 Then
                    If InStr(vty, "deb") > 0 Then ' deboarding
                        t = 1
                    Else
                        t = 0
                    End If
                End If
                ' Entries that match no known type leave vha and vhl untouched. Example:
                ' "PassengerBus_deb [] 'leave [1,2]" sets vha(1) = 0 and vhl(1) = 1.
                If t > -1 Then
                    If InStr(vty, "[]") > 0 Then
                        vha(t) = 0
                    Else
                        vha(t) = 1
                    End If
                    vty = Mid(idl(i), n)
                    If InStr(vty, "[]") > 0 Then
                        vhl(t) = 0
                    Else
                        vhl(t) = 1
                    End If
                End If
            End If
        Next

    End Sub


End Class
