' Lets the user select and edit airport objects on a GMap.NET map. A marker click decodes the
' marker's Tag text, fills the coordinate and heading boxes, and draws a yellow selection circle.
' The Tag format picks the path: "£" records, "|" chart-route points, or plain names looked up as
' lines in the current gap text gapa(curgap). _add and get_coords read "key = lat lon heading"
' lines through get_latlon, append "£"-prefixed records to shared strings such as gatew, pushw,
' stair and bagg, and widen the lat/lon bounding box. Selection state lives in shared fields
' (curgap, seltxt, marker_.Text, arwang), which circle_selected and get_vehic_angle read right
' after the click handler sets them.
Imports System.IO
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms.Markers
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any runtime error jumps to ending, whose Resume Next continues after the failing statement,
    ''' so a malformed tag field skips only that step.
    ''' </summary>
    Private Sub GMapControl1_OnMarkerClick(ByVal item As GMap.NET.WindowsForms.GMapMarker, ByVal e As MouseEventArgs) Handles GMapControl1.OnMarkerClick
        On Error GoTo ending
        ' A right click on a "£" marker keeps its tag in itemtag and opens markerMenu at the click
        ' point, then carries on as a normal click.
        If e.Button = Windows.Forms.MouseButtons.Right And InStr(item.Tag, "£") > 0 Then
            itemtag = item.Tag
            markerMenu.Show(GMapControl1, e.Location)

        End If
        tabch = False ' to know that not tab change but from clicked object

        Dim vv1() As String
        Dim ret As Integer
        Dim b As String = ""
        ' While cros is set, the click places a new item through plot_new_item instead of
        ' selecting.
        If cros = True Then
            plot_new_item(False)
            Exit Sub
        End If

        If cros = True Or ed = True Or tabs <> 2 Then Exit Sub
        If InStr(item.Tag, "jet") > 0 Then Exit Sub
        ' With no gap chosen the click only navigates: the second tag line (or the first line
        ' minus its first character when it contains "@") is title-cased and passed to find_gate.
        ' "GATE 12" becomes "Gate 12" and selects list 1, and a name containing "Parking" selects
        ' list 2.
        If curgap = -1 Then

            vv1 = Split(item.ToolTipText, vbCrLf)
            vv1 = Split(item.Tag, vbCrLf)
            If UBound(vv1) > 0 Then
                If InStr(vv1(0), "@") > 0 Then vv1(1) = Mid(vv1(0), 2)
                If Trim(vv1(1)) <> "" Then
                    vv1(1) = vv1(1).Substring(0, 1).ToUpper & vv1(1).Substring(1).ToLower
                    find_gate(vv1(1))
                    If InStr(vv1(1), "Gate") > 0 Then
                        list_select(1)
                    Else
                        If InStr(vv1(1), "Parking") > 0 Then list_select(2) Else MsgBox("Click On a gate/parking slot")
                    End If
                End If
            Else
                MsgBox("Click On a gate/parking slot")
            End If
            Exit Sub
        End If

        ' The circle is drawn at the marker's own position before any tag parsing, so it appears
        ' even when the tag later fails to parse.
        launch_edit()
        tabch = True

        circle_selected(CStr(item.Tag), item.Position.Lat, item.Position.Lng)
        If GMapControl1.Cursor = Cursors.Cross Or draw_route = True Then Exit Sub

        If item IsNot Nothing Then
            ' Stop, "@", jet and untagged markers have no editable position, so the selection is
            ' cleared and the panels are hidden.
            If InStr(item.Tag, "stop") > 0 Or item.Tag = "" Or InStr(item.Tag, "jet") > 0 Or InStr(item.Tag, "@") > 0 Then
                remove_circle()
                marker_.Text = ""
                TextBox4.Text = ""
                panels_off()
                set_hght(True)
                Exit Sub
            End If
        End If

        Dim markerSize As Integer = item.Size.Width
        If markerSize < item.Size.Height Then markerSize = item.Size.Height

        ' Chart points have tags "kind|index|value". For "1|5|120", RadioButton2 is checked and
        ' point 5 gets a 20-pixel black ring on bmp1 when xc holds more than 5 entries. TextBox10
        ' then shows 120.
        If isRealDrag = False Then
            If InStr(item.Tag, "|") > 0 Then
                seltxt = item.Tag
                vv1 = Split(item.Tag, "|")
                Select Case vv1(0)
                    Case 0
                        RadioButton1.Checked = True
                    Case 1
                        RadioButton2.Checked = True
                    Case 2
                        RadioButton3.Checked = True
                End Select
                Const length As Integer = 20

                Dim gr As Graphics = Graphics.FromImage(bmp1)
                Dim blackPen As New Pen(Color.Black, 2)
                circle_selected(CStr(item.Tag), item.Position.Lat, item.Position.Lng)
                GMapControl1.Refresh()
                chrtP = dec_(vv1(1))
                If xc.Count > chrtP Then

                    chk_chart()
                    ' The ring's left edge is 7 pixels left of the point, and its top is half the
                    ' ring size above it.
                    Dim x As Integer = xc(chrtP) - 7
                    Dim y As Integer = yc(chrtP) - length / 2
                    gr.DrawEllipse(blackPen, x, y, length, length)

                    PictureBox7.Invalidate()
                    isRealDrag = False
                End If
                ' The Graphics and Pen are disposed even when the index is outside the chart.
                gr.Dispose() : blackPen.Dispose()
                ' Set after the chart is redrawn, which fills the box with the route's highest value.
                TextBox10.Text = vv1(2)
                Exit Sub
            End If
        End If

        ' The first tag line is searched in gapa(curgap), and get_line returns the text line at
        ' that position, which holds the coordinates.
        vv1 = Split(item.Tag, vbCrLf)
        If UBound(vv1) < 1 And item.Tag = "" Then Exit Sub
        ret = InStr(gapa(curgap), vv1(0))
        b = get_line(ret)
        b = Trim(b)
        ' If the name isn't found, a "|" tag is rewritten at the marker's position and the map is
        ' redrawn. A "£" tag falls back to the marker position with heading 90, and any other tag
        ' stops here.
        If b = "" Then
            b = CStr(item.Tag)
            If InStr(b, "|") > 0 Then
                replace_marker(b, item.Position.Lat, item.Position.Lng)
                update_map(False)
            End If
            If InStr(b, "£") = 0 Then Exit Sub
            b = nocoms(CStr(item.Position.Lat)) & " " & nocoms(CStr(item.Position.Lng)) & " 90"
        End If

        b = Replace(b, "(", "")
        b = Replace(b, ")", "")
        ' we don't touch top menu while draw route

        Dim vls() As String
        ' Coordinates may be comma- or space-separated. Parentheses are removed first, so
        ' "(51.47,-0.45,90)" splits into latitude, longitude and heading.
        If InStr(b, ",") > 0 Then vls = Split(b, ",") Else vls = Split(b, " ")
        If InStr(vv1(0), "|") > 0 Then vv1(0) = ""
        If draw_route = False Then marker_.Text = vv1(0) : seltxt = vv1(0)
        If UBound(vls) < 1 Then Exit Sub
        TextBox4.Text = vls(0) & " " & vls(1)
        ' A third field is the heading. It goes to TextBox1 (and a fourth field to TextBox6) for
        ' "system" markers that are not "stopp". TextBox8 always ends with the heading in nocoms
        ' form, and arwang keeps it. "51.47 -0.45 90" gives TextBox4 "51.47 -0.45" and arwang 90.
        ' With no third field, or for jet names, arwang is 0.
        If UBound(vls) > 1 And InStr(marker_.Text, "jet") = 0 Then
            Dim a2 As Double = dec_(vls(2))
            If InStr(marker_.Text, "system") = 0 Or InStr(marker_.Text, "stopp") > 0 Then
                TextBox8.Text = Math.Round(dec_(vls(2)), 4)

            Else
                TextBox1.Text = Math.Round(dec_(vls(2)), 4) : If UBound(vls) > 2 Then TextBox6.Text = Math.Round(dec_(vls(3)), 4)
            End If
            TextBox8.Text = nocoms(Math.Round(a2, 4))
            arwang = dec_(vls(2))

        Else : arwang = 0
        End If
        If InStr(marker_.Text, "entergate") > 0 Then set_hght(False) Else set_hght(True)
        TextBox4.Enabled = True
        Button7.Enabled = True
        Button6.Enabled = True
        TextBox8.Enabled = True
        ' The final circle uses the coordinates read from the text rather than the marker
        ' position.
        If isRealDrag = False Then
            circle_selected(CStr(item.Tag), vls(0), vls(1))
        End If
        Exit Sub
ending:
        Resume Next

    End Sub

    ''' <summary>
    ''' The vehicle comes from the third character of marker_.Text, not from the argument: "A" reads
    ''' idl(0) and "C" reads idl(2). The heading is also stored in arwang.
    ''' </summary>
    Function get_vehic_angle(s As String) As String
        Dim posi, ret As Integer
        Dim st1, st2 As String
        posi = Asc(Mid(marker_.Text, 3, 1)) - Asc("A")
        ' A missing idl entry or a slice with fewer than three comma fields leaves the result at
        ' "0".
        On Error Resume Next
        get_vehic_angle = "0"
        ret = InStr(idl(posi), "'waypoints")
        If ret = 0 Then Exit Function
        st1 = InStr(idl(posi), "'leaveWaypoints'")
        If st1 = 0 Then st1 = Len(idl(posi)) + 1
        ' Takes the text from 'waypoints up to 'leaveWaypoints' or the end; its third
        ' comma-separated field is the heading, and "0" stays when no waypoints are found.
        st2 = Mid(idl(posi), ret, st1 - ret)
        Dim vv() As String
        vv = Split(st2, ",")
        arwang = dec_(vv(2))
        get_vehic_angle = vv(2)
    End Function
    ''' <summary>
    ''' Radius ln = (22 - mapzoom) * 1.5 as an Integer, so the circle shrinks as the map zooms in:
    ''' zoom 18 gives 6, zoom 20 gives 3. It does nothing outside tab 2, and an error ends it
    ''' without a message.
    ''' </summary>
    Sub circle_selected(ByVal tag As String, ByVal lat As String, ByVal lng As String)
        On Error GoTo ending
        If tabs <> 2 Then Exit Sub

        Dim polygonOverlay As GMapPolygon
        remove_circle()
        overlayc = New GMapOverlay("circle")
        GMapControl1.Overlays.Add(overlayc)
        Dim ln As Integer

        ln = dec_((22 - mapzoom) * 1.5)
        polygonOverlay = CreateCirclePolygon(New PointLatLng(dec_(lat), dec_(lng)), ln, Color.Yellow, 60)
        overlayc.Polygons.Add(polygonOverlay)
        If marker_.Text <> "" Or InStr(seltxt, "|") > 0 Then
            PictureBox2.Visible = True
        End If
        Button7.Enabled = True
        Button6.Enabled = True
        TextBox8.Enabled = True
        GMapControl1.Refresh()

        ' Among "£" tags, only a four-character tag whose fourth character is "1" fills the
        ' position and heading boxes. Any other "£" tag returns before the panels change.
        If InStr(tag, "£") > 0 Then
            If Mid(tag, 4, 1) = 1 And tag.Length = 4 Then
                TextBox4.Text = nocoms(lat) & " " & nocoms(lng)
                TextBox8.Text = get_vehic_angle(tag)
            Else : Exit Sub
            End If
        End If
        ' Panel7 shows for "objectpos" markers that aren't "£" records. Panel6 shows for other
        ' named, non-chart selections.
        If InStr(marker_.Text, "objectpos") = 0 Or InStr(tag, "£") > 0 Then
            If InStr(seltxt, "|") = 0 And marker_.Text <> "" Then Panel6.Visible = True : Panel7.Visible = False
        Else
            Panel6.Visible = False
            Panel7.Visible = True
        End If
ending:
    End Sub
    ''' <summary>
    ''' Collects one object kind for gap t. a is 0 for parking, 1 pushback, 2 parking system, 3
    ''' stairs and 4 baggage, and the last two go entirely to get_coords. curgap is switched to t
    ''' while the record is built.
    ''' </summary>
    Sub _add(ByVal a As Integer, ByVal t As Integer)
        Dim vv_() As String, ret As Integer
        Dim stt1 As String, ch As String
        Dim st11, st12 As String
        On Error GoTo ending
        Dim currgap As Integer = curgap
        curgap = t
        Select Case a
            Case 0
                ch = "this_parking_pos"
            Case 1
                ch = "pushback_pos" : st11 = "Pushback Position"
            Case 2 ' parking system
                st11 = "Parking System"
                ch = "parkingsystem_objectposition"
            Case 3
                get_coords(3, t, 0, "stairs_front_pos")
                get_coords(3, t, 1, "stairs_middle_pos")
                get_coords(3, t, 2, "stairs_rear_pos")
                Exit Sub
            Case 4
                get_coords(4, t, 0, "baggage_loader_front_pos")
                get_coords(4, t, 2, "baggage_loader_rear_pos")
                get_coords(4, t, 1, "baggage_loader_main_pos")
                get_coords(4, t, 3, "baggage_train_front_pos")
                get_coords(4, t, 5, "baggage_train_rear_pos")
                get_coords(4, t, 4, "baggage_train_main_pos")
                Exit Sub
        End Select
        ret = InStr(gapa(t), ch)

        ' Parking with no "this_parking_pos" key and an empty slt(t) falls back to the "deice"
        ' line. A gap with neither is skipped.
        If ret = 0 And a = 0 Then
            If slt(t) = "" Then
                If ret = 0 Then ret = InStr(gapa(t), "deice")
                If ret = 0 Then Exit Sub
            End If
        End If
        If slt(t) <> "" And a = 0 Then
            stt1 = slt(t)
        Else
            stt1 = get_latlon(t, ret)

        End If

        If stt1 = "" Then Exit Sub
        vv_ = Split(stt1)
        ' Coordinates are "lat lon [x] [heading]". A fourth field replaces the third as plang,
        ' except for parking systems.
        cury = dec_(vv_(0)) : curx = dec_(vv_(1))
        If UBound(vv_) > 1 Then
            plang = 0
            If vv_(2) <> "" Then plang = dec_(vv_(2))
            If UBound(vv_) > 2 And a <> 2 Then plang = dec_(vv_(3))
        Else
            plang = 0
        End If
        stt1 = ""
        ' maxwingspan and pushbacklabels take the text after "=" on their line, with "]" and CR
        ' removed. Labels have their commas turned into spaces. A deice gap without maxwingspan
        ' gets "-1".
        If a = 0 Then
            Dim retp As Integer
            retp = InStr(gapa(t), "maxwingspan")
            If retp > 0 Then
                st11 = Mid(gapa(t), retp + 1)
                ret = InStr(st11, vbLf)
                If ret > 0 Then
                    st11 = st11.Substring(0, ret - 1)
                    ret = InStr(st11, "=")
                    If ret > 0 Then
                        st11 = Mid(st11, ret + 1)
                        st11 = Replace(st11, "]", "")
                        st11 = Replace(st11, vbCr, "")
                    End If
                End If
            Else
                If InStr(gapa(t), "deice") > 0 Then st11 = "-1"
            End If
            retp = InStr(gapa(t), "pushbacklabels")
            If retp > 0 Then
                st12 = Mid(gapa(t), retp + 1)

                ret = InStr(st12, vbLf)
                If ret > 0 Then
                    st12 = st12.Substring(0, ret - 1)
                    ret = InStr(st12, "=")
                    If ret > 0 Then
                        st12 = Mid(st12, ret + 1)
                        st12 = Replace(st12, "]", "")
                        st12 = Replace(st12, vbCr, "")
                        st12 = Replace(st12, ",", " ")
                    End If
                End If
            End If
        End If
        ' Without labels the key name serves as the label.
        If st12 = "" Then st12 = ch
        ' The first gap line, without CR or "]", names the gap in each record.
        Dim vv2() As String = Split(gapa(t), vbLf)
        stt1 = Trim(vv2(0))
        stt1 = Replace(stt1, vbCr, "")
        stt1 = Replace(stt1, "]", "")
        ' Parking records are lat,lon,third,gap,wingspan,labels, while pushback and system records
        ' put labels before the gap. A coordinate with fewer than three fields makes vv_(2) raise,
        ' and the append is skipped.
        Select Case a
            Case 0
                gatew = gatew & "£" & vv_(0) & "," & vv_(1) & "," & vv_(2) & "," & stt1 & "," & st11 & "," & st12  ' this_parking_pos
            Case 1
                pushw = pushw & "£" & vv_(0) & "," & vv_(1) & "," & vv_(2) & "," & st12 & "," & stt1 & "," ' pushback_pos
            Case 2
                If InStr(gapa(t), "arshal") > 0 Then
                    marsh = marsh & "£" & vv_(0) & "," & vv_(1) & "," & vv_(2) & "," & st12 & "," & stt1 & ",Marshaller"
                Else
                    guid = guid & "£" & vv_(0) & "," & vv_(1) & "," & vv_(2) & "," & st12 & "," & stt1 & ",Guidance"
                End If
        End Select
        curgap = currgap
        ' The bounding box here only ever widens.
        If cury > maxlat Then maxlat = cury
        If curx > maxlon Then maxlon = curx
        If cury < minlat Then minlat = cury
        If curx < minlon Then minlon = curx
        Exit Sub
ending:
        Resume Next
    End Sub
    Sub get_coords(a As Integer, t As Integer, n As Integer, s1 As String)

        Dim ret As Integer
        Dim stt1 As String = ""
        ret = InStr(gapa(t), s1)
        On Error GoTo ending

        stt1 = get_latlon(t, ret)

        If stt1 = "" Then Exit Sub
        Dim vv_() As String
        vv_ = Split(stt1)
        Dim lat As Double = dec_(vv_(0)), lng As Double = dec_(vv_(1))
        ' get plang
        If UBound(vv_) > 1 Then
            plang = 0
            If vv_(2) <> "" Then plang = dec_(vv_(2))
            ' A fourth field is treated as radians and converted to degrees, so 1.5708 becomes
            ' about 90.
            If UBound(vv_) > 2 Then plang = vv_(3) * 180 / Math.PI
        Else
            plang = 0
        End If

        vv_ = Split(gapa(t), vbLf)
        stt1 = Trim(vv_(0))
        stt1 = Replace(stt1, vbCr, "")
        stt1 = Replace(stt1, "]", "")
        Select Case a
            Case 3

                ' Each record is "£lat,lng,heading,key,gap name".
                stair = stair & "£" & nocom(lat) & "," & nocom(lng) & "," & nocom(plang) & "," & s1 & "," & stt1

            Case 4

                bagg = bagg & "£" & nocom(lat) & "," & nocom(lng) & "," & nocom(plang) & "," & s1 & "," & stt1
        End Select

        Exit Sub
ending:
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns the value on the line starting at character i of gapa(t): text after "=" up to the
    ''' line feed, with CR removed, double spaces halved in one pass, and trimmed. "this_parking_pos
    ''' = 51.47  -0.45 90" gives "51.47 -0.45 90". A zero t or i, or a line without a line feed or
    ''' "=", returns no text.
    ''' </summary>
    Public Function get_latlon(ByVal t As Object, ByVal i As Object) As String
        On Error GoTo ending
        If t = 0 Then Exit Function
        Dim vta As String = ""
        If i = 0 Then Exit Function
        vta = Mid(gapa(t), i)
        Dim btt As String
        i = InStr(vta, vbLf)
        If i = 0 Then Exit Function
        btt = vta.Substring(0, i - 1)
        i = InStr(btt, "=")
        If i = 0 Then Exit Function
        btt = Mid(btt, i + 1)
        btt = Replace(btt, vbCr, "")
        btt = Replace(btt, "  ", " ")
        get_latlon = Trim(btt)
        Exit Function
ending:
        Resume Next
    End Function
    Private Sub BingSatelliteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BingSatelliteToolStripMenuItem.Click
        mapid = 1
        plot_map()
    End Sub
    Private Sub GoogleSatelliteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleSatelliteToolStripMenuItem.Click
        mapid = 2
        plot_map()
    End Sub
    ''' <summary>
    ''' Uses the selected row, not the row under the cursor. The text before "=" goes to TextBox2
    ''' before search() runs.
    ''' </summary>
    Private Sub ListBox4_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListBox4.MouseDown
        Dim vv() As String
        Dim currentMouseOverRow As Integer = ListBox4.SelectedIndex
        If currentMouseOverRow < 0 Then Exit Sub
        Dim t As Object = ListBox4.Items(currentMouseOverRow)

        If currentMouseOverRow > -1 Then TextBox2.Text = CStr(ListBox4.Items(currentMouseOverRow))
        vv = Split(t, "=")
        If UBound(vv) > 0 Then t = vv(0)
        TextBox2.Text = Trim(t)
        search()
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
    End Sub
    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click

    End Sub
    ''' <summary>
    ''' Deletes each cached tile file under the control's cache location, skipping files that can't
    ''' be removed. DoEvents keeps the form responsive between deletions.
    ''' </summary>
    Private Sub ClearCacheToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim cacheDir As String = GMapControl1.CacheLocation & "\TileDBv5\en\"
        For Each filePath As String In Directory.GetFiles(cacheDir)
            Try
                Kill(filePath)
                Application.DoEvents()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' mapid 0 and 1 both select Bing satellite, 2 selects Google satellite and 3 the Bing road
    ''' map. Any other value keeps the current provider.
    ''' </summary>
    Sub plot_map()
        On Error Resume Next
        Select Case mapid
            Case 0 ' bing
                GMapControl1.MapProvider = GMap.NET.MapProviders.BingSatelliteMapProvider.Instance
            Case 1
                GMapControl1.MapProvider = GMap.NET.MapProviders.BingSatelliteMapProvider.Instance
            Case 2 ' google
                GMapControl1.MapProvider = GMap.NET.MapProviders.GoogleSatelliteMapProvider.Instance
            Case 3 'bingmap
                GMapControl1.MapProvider = GMap.NET.MapProviders.BingMapProvider.Instance

        End Select
        GMapControl1.Refresh()
    End Sub
    ''' <summary>
    ''' Only an overlay currently on the control is removed and emptied, and any failure is ignored.
    ''' </summary>
    Private Sub removeOvl(ByVal overlay As GMap.NET.WindowsForms.GMapOverlay)
        Try
            If overlay IsNot Nothing Then
                If GMapControl1.Overlays.Contains(overlay) Then
                    GMapControl1.Overlays.Remove(overlay)
                    overlay.Clear()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
