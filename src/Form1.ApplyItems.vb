' Turns coordinates typed into TextBox4 or picked on the map into text lines in the current entry
' of gapa, indexed by curgap, and then redraws the map. plot_new_item parses a "lat lon" or
' "lat,lon" pair, appends the matching line through add_gap, and places a rotated icon on a fresh
' "pointer" overlay. apply_ is the dispatcher. Items with a single position go to apply_obj, which
' either appends a new "key = ..." line or rewrites the existing one through replace_line. Routes
' are collected in ListBox17 and written as a bracketed list of tuples. Most routines skip any
' failing statement and carry on, then refresh state through set_sav, enable_lists and update_map.
Imports System.Drawing.Drawing2D
Imports GMap.NET
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When aa is False and TextBox4 is disabled, the Label4 position and the TextBox9 value are
    ''' queued in ListBox17 as a route point, a temporary marker is drawn, and the sub returns. When
    ''' aa is False and TextBox4 is enabled, only the coordinates are parsed before the icon is
    ''' drawn. When aa is True, the line is also written into gapa.
    ''' </summary>
    Public Sub plot_new_item(ByVal aa As Boolean)
        ''aa true when adding from v-drag/rotate, false when adding from dbl-click

        Dim ar() As String
        Dim it As Integer
        Dim angl As String = ""
        Dim ms As String = Label4.Text

        ' Any failing statement is skipped and the next one runs; a coordinate text that does not
        ' give two numbers leaves ar0 or ar1 NaN and the sub returns without plotting.
        On Error GoTo yy1

        Call remove_arw()   ''fixes doubled up arrows
        ' Decimal commas become points, so "51,5" is stored as "51.5".
        ms = Replace(ms, ",", ".")
        ' A new overlay is created on every call; remove_arw runs first so the previous arrow
        ' overlay is not left behind.
        overlayarw = New GMap.NET.WindowsForms.GMapOverlay("pointer")

        ed = True
        Call routebtn(False)

        GMapControl1.Overlays.Add(overlayarw)
        If aa = False Then
            If TextBox4.Enabled = True Then 'clicked after dragging in overlay
                Call set_sav(True)
                If TextBox4.Text = "" Then
                    TextBox4.Text = ms
                    Exit Sub
                End If
                angl = Trim(TextBox4.Text)
                ' Without a comma, spaces act as the separator: "51.5 -0.12" becomes "51.5,-0.12",
                ' so ar(0) is "51.5" and ar(1) is "-0.12".
                If InStr(angl, ",") = 0 Then
                    angl = Replace(angl, " ", ",")
                End If
                ar = Split(angl, ",")
                ' Both values are reset to NaN before parsing. If dec_ fails or ar has no second
                ' element, the handler skips the assignment, the value stays NaN, and the NaN sum
                ' test below exits.
                ar0 = Double.NaN : ar1 = Double.NaN
                ar0 = dec_(ar(0))
                ar1 = dec_(ar(1))
                If Double.IsNaN(ar0 + ar1) Then Exit Sub
            Else
                ListBox17.Items.Add(ms & " " & Trim(TextBox9.Text))
                ' Later tests override earlier ones, so a text containing both "walk" and "vehic"
                ' gets the vehicle code. For example, a ComboBox1 index of 2 gives 7.
                it = 0
                If InStr(marker_.Text, "walk") > 0 Then it = 2
                If InStr(marker_.Text, "_deb") > 0 Then it = 1
                If InStr(marker_.Text, "pushbackleft") > 0 Then it = 3
                If InStr(marker_.Text, "pushbackright") > 0 Then it = 4
                If InStr(marker_.Text, "vehic") > 0 Then it = 5 + ComboBox1.SelectedIndex
                Call plot_tmp(it)
                Exit Sub
            End If
        Else 'aa=true
            arwang = TextBox8.Text

            angl = Trim(TextBox4.Text)
            ' With dcm set, the text uses decimal commas and a space between values: "51,5 -0,12"
            ' becomes "51.5,-0.12".
            If dcm Then
                angl = Replace(angl, ",", ".")
                angl = Replace(angl, " ", ",")
            Else
                If InStr(angl, ",") = 0 And dcm = False Then
                    angl = Replace(angl, " ", ",")
                End If
            End If
            ' The " = " is added so the appended line reads "key = values"; add_gap later
            ' collapses the doubled spaces this can leave.
            If InStr(marker_.Text, "=") = 0 Then marker_.Text = marker_.Text & " = "
            ar = Split(angl, ",")
            ar0 = Double.NaN : ar1 = Double.NaN
            ar0 = dec_(ar(0))
            ar1 = dec_(ar(1))
            If Double.IsNaN(ar0 + ar1) Then Exit Sub
            ' Gate positions are written in parentheses as "(lat,lon,0.0)". Other keys use
            ' space-separated "lat lon 0.0", and "system" keys add a trailing " 0".
            If InStr(marker_.Text, "gatepos") > 0 Then
                add_gap(marker_.Text & "(" & nocoms(ar0) & "," & nocoms(ar1) & ",0.0)")
                Call set_hght(False)
            Else
                Call set_hght(True)
                If InStr(marker_.Text, "system") = 0 Then
                    add_gap(marker_.Text & nocoms(ar0) & " " & nocoms(ar1) & " 0.0")
                Else
                    add_gap(marker_.Text & "" & nocoms(ar0) & " " & nocoms(ar1) & " 0.0  0")
                    ' The parking-system line is added only if it is not already present, so
                    ' repeated placements do not duplicate it.
                    If InStr(gapa(curgap), "parkingsystem ") = 0 Then
                        gapa(curgap) = gapa(curgap) & "parkingsystem = Marshaller" & vbNewLine
                    End If
                End If
            End If
            Call chk_code(0)

            Call set_sav(True) ''ok
            Call update_map(False)
            If InStr(marker_.Text, "_obj") > 0 Then
                ' The hint is shown only while msg(7) is still 0.
                If msg(7) = 0 Then  ''show 
                    Call show_msg(7, "Check angles/position so it's visible to the pilot")
                End If
            End If
        End If ''aa

        Dim File As String = ""

        ''arrow
        If InStr(marker_.Text, "pushbackri") > 0 Then File = Application.StartupPath & "\system\imgs\prtpln.png"
        If InStr(marker_.Text, "gatepos_") > 0 Then
            File = Application.StartupPath & "\system\imgs\d.png"
        Else
            If InStr(marker_.Text, "gatepos") > 0 Then File = Application.StartupPath & "\system\imgs\b.png"
        End If

        If InStr(marker_.Text, "pushbackle") > 0 Then File = Application.StartupPath & "\system\imgs\stbpln.png"
        If InStr(marker_.Text, "stairs") > 0 Then
            If InStr(marker_.Text, "front") > 0 Then
                File = Application.StartupPath & "\system\imgs\strsf.png"
            Else
                If InStr(marker_.Text, "rear") > 0 Then
                    File = Application.StartupPath & "\system\imgs\strsr.png"
                Else
                    File = Application.StartupPath & "\system\imgs\strs.png"
                End If
            End If
        End If
        If InStr(marker_.Text, "train") > 0 Then
            File = Application.StartupPath & "\system\imgs\bgt.png"
        Else
            If InStr(marker_.Text, "loader") > 0 Then File = Application.StartupPath & "\system\imgs\ldr.png"
        End If
        If InStr(marker_.Text, "jetw") > 0 Then File = Application.StartupPath & "\system\imgs\jtw.png"
        If File = "" Then File = Application.StartupPath & "\system\imgs\arw.png"

        ' Backslashes are swapped for the platform separator so the path also resolves where "/"
        ' is used.
        Dim orgImg As Image = Image.FromFile(Replace(File, "\", IO.Path.DirectorySeparatorChar))
        ' The canvas is 1.5 times the source size so the rotated corners have room. A 40x40 image
        ' is drawn on a 60x60 bitmap and rotated about (20,20).
        Dim newImg As New Bitmap(CInt(orgImg.Width * 1.5), CInt(orgImg.Height * 1.5))
        Dim imgG As Graphics = Graphics.FromImage(newImg)
        Dim matrix As New Matrix()
        matrix.RotateAt(arwang, New PointF(orgImg.Width / 2, orgImg.Height / 2))
        imgG.Transform = matrix
        imgG.DrawImage(orgImg, 0, 0)
        imgG.Dispose() : orgImg.Dispose()

        Dim icon As Bitmap = newImg
        ' Create a new marker with the icon.
        Dim Position As New GMap.NET.PointLatLng(ar0, ar1)
        Dim marker As New GMap.NET.WindowsForms.Markers.GMarkerGoogle(Position, icon)
        ' A third of the enlarged size equals half of the original: 60/3 = 20. The rotation pivot
        ' therefore lands exactly on the geographic position.
        Dim mr1 As Double = icon.Width / 3
        Dim mr2 As Double = icon.Height / 3
        marker.Offset = New Point(-mr1, -mr2)

        marker.Tag = marker_.Text & vbCrLf

        ' Add the marker to the overlay.
        overlayarw.Markers.Add(marker)
        ' A pending pushback selection is cleared and the map is redrawn without it.
        If InStr(seltxt, "push") > 0 Then seltxt = "" : Call update_map(False)

        GMapControl1.Cursor = Cursors.Arrow
        If aa = True Then Call set_orange(False)
        cros = False
        Me.Cursor = Cursors.Arrow
        Exit Sub
' Any error resumes at the statement after the one that failed.
yy1:
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends one line to the current gapa entry. chk_crlf runs before the append, and a closing
    ''' line break is added if missing, so the next append starts on a new line. The Replace pass
    ''' halves runs of spaces rather than removing them all: four spaces become two.
    ''' </summary>
    Public Sub add_gap(ss As String)
        ''adds line ss to gapa
        On Error Resume Next
        ss = Replace(ss, "  ", " ")

        Call chk_crlf(0)
        gapa(curgap) = gapa(curgap) & ss
        If ss.EndsWith(vbCrLf) Then
            ''ok
        Else
            gapa(curgap) = gapa(curgap) & vbCrLf
        End If

        Call enable_lists(True)
        Call set_sav(True)
    End Sub

    ''' <summary>
    ''' Converts the half side from metres to degrees at 111320 m per degree. Longitude is widened
    ''' by 1/cos(lat). For a 100 m side at latitude 60, dLat ≈ 0.000449 and dLng ≈ 0.000898. The
    ''' fifth point repeats the first to close the ring.
    ''' </summary>
    Private Function CreateSquarePolygon(center As PointLatLng, sideMeters As Double) As GMap.NET.WindowsForms.GMapPolygon
        Dim halfSide As Double = sideMeters / 2
        Dim dLat As Double = halfSide / 111320 ' meters per degree latitude
        Dim dLng As Double = halfSide / (111320 * Math.Cos(center.Lat * Math.PI / 180))

        Dim Points As New List(Of PointLatLng) From {
            New PointLatLng(center.Lat + dLat, center.Lng - dLng),
            New PointLatLng(center.Lat + dLat, center.Lng + dLng),
            New PointLatLng(center.Lat - dLat, center.Lng + dLng),
            New PointLatLng(center.Lat - dLat, center.Lng - dLng),
            New PointLatLng(center.Lat + dLat, center.Lng - dLng) ' Close the square
        }

        Dim Polygon As New GMap.NET.WindowsForms.GMapPolygon(Points, "square")
        Polygon.Fill = New SolidBrush(Color.FromArgb(10, Color.Blue))
        Polygon.Stroke = New Pen(Color.Blue, 2)
        Return Polygon
    End Function

    Private Sub TextBox4_MouseDoubleClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        TextBox4.Text = ""
    End Sub

    ''' <summary>
    ''' Uses Web Mercator with 256-pixel tiles, where the world is 256·2^z pixels wide. For 1024 px
    ''' across 1.40625° of longitude, log2(1024·360/(1.40625·256)) = log2(1024) = 10. Latitude uses
    ''' Mercator y = ln(tan(π/4 + lat/2)) over a 2π world height. The result is fractional, not
    ''' rounded.
    ''' </summary>
    Private Function GetZoomFromBounds(minLat As Double, maxLat As Double, minLon As Double, maxLon As Double, mapWidthPx As Integer, mapHeightPx As Integer) As Double

        '' longitude
        Dim lonDiff As Double = Math.Abs(maxLon - minLon)
        ' Clamping a zero span to 1e-7 stops a division by zero when both bounds are the same
        ' point.
        If lonDiff < 0.0000001 Then lonDiff = 0.0000001
        Dim zoomX As Double = Math.Log(mapWidthPx * 360.0 / (lonDiff * 256), 2)

        '' Latitude
        Dim latRadMin As Double = minLat * Math.PI / 180
        Dim latRadMax As Double = maxLat * Math.PI / 180
        Dim ymin As Double = Math.Log(Math.Tan(Math.PI / 4 + latRadMin / 2))
        Dim ymax As Double = Math.Log(Math.Tan(Math.PI / 4 + latRadMax / 2))
        Dim latDiff As Double = Math.Abs(ymax - ymin)
        If latDiff < 0.0000001 Then latDiff = 0.0000001
        Dim zoomY As Double = Math.Log(mapHeightPx * (2 * Math.PI) / (latDiff * 256), 2)

        '' Final zoom is the smaller one to fit both dimensions
        Dim zoom As Double = Math.Min(zoomX, zoomY)
        If zoom < 1 Then zoom = 1
        If zoom > 20 Then zoom = 20

        Return zoom
    End Function

    ''' <summary>
    ''' For a passenger enter gate post, the bus is switched off first: a "nopassengerbus = 1" line
    ''' is added, or an existing 0 is flipped to 1. The key is then rebuilt from TextBox4 and
    ''' TextBox8 and written as a new or replaced line.
    ''' </summary>
    Public Sub apply_obj(s3 As Object) ''can load parts of itemsgapa e.g. s3= pushback etc.

        Dim ab As Integer
        Dim tstr As String = ""
        Dim llp As String = ""

        On Error GoTo yy1

        If s3.Contains("passengerentergatepost") = True Then
            If InStr(gapa(curgap), "nopassengerbus =") = 0 Then
                Call chk_crlf(0)
                gapa(curgap) = gapa(curgap) & "nopassengerbus = 1" & vbCrLf
            Else
                If InStr(gapa(curgap), "nopassengerbus = 0") > 0 Then
                    MsgBox("Bus disabled")
                    gapa(curgap) = Replace(gapa(curgap), "nopassengerbus = 0", "nopassengerbus = 1")
                End If
            End If
        End If

        ab = InStr(s3, "=")
        If ab > 0 Then
            ' InStr is 1-based, so ab-1 is the zero-based index of "=". With "gatepos = 1 2", ab
            ' is 9 and the key is "gatepos ".
            s3 = s3.substring(0, ab - 1)
        End If
        s3 = Trim(s3)

        ' The trailing space stops a short key from matching a longer one that shares its prefix,
        ' such as "pushback" against "pushbackenable".
        s3 = s3 + " "

        ab = InStr(gapa(curgap), s3)  ''pushbackenable =

        tstr = Trim(TextBox4.Text)           ''array from map
        If InStr(s3, "gatepos") = 0 Then
            tstr = Replace(tstr, ",", " ")
            ' Non-gate items store the normalised angle: TextBox4 "51.5,-0.12" with TextBox8 "270"
            ' gives "key = 51.5 -0.12 -90" once spaces collapse.
            TextBox8.Text = get_ang()
            llp = s3 + " = " + tstr + " " + TextBox8.Text
        Else
            ' Gate positions keep the raw TextBox8 angle inside the tuple, for example
            ' "(51.5,-0.12,270)".
            llp = s3 + " = (" + Replace(tstr, " ", ",") + "," + Trim(TextBox8.Text) + ")"
        End If

        If ab = 0 Then
            Call add_gap(llp)    ''does not exist, so add it
        Else
            Call replace_line(s3, llp, True)
        End If

        Call chk_code(0)

        Call btn4(False)
        Call set_orange(False)

        Call set_sav(True)
        Call enable_lists(True)
        Call btn4(False)
        Call set_sav(True)
        Call update_map(False)
        Exit Sub
yy1:
        Resume Next
    End Sub

    ''' <summary>
    ''' Val is converted to Integer, and only values above 180 are shifted down by 360: 270 becomes
    ''' -90, while 180 and below are returned as they are.
    ''' </summary>
    Public Function get_ang() As String
        ''checked this returns correct response (Check map-degree clock 21/feb/2025)
        ''forces degree to be in range of -180 to 180
        On Error Resume Next
        Dim pp As Integer = Val(TextBox8.Text)

        If pp > 180 Then
            pp = 360 - pp
            pp = 0 - pp
        End If

        Return pp

    End Function
    ''' <summary>
    ''' Rewrites the first line of gapa(curgap) containing "type =". It returns early if type is
    ''' absent, blank, or shorter than 5 characters after the "=" part and trailing spaces are
    ''' stripped.
    ''' </summary>
    Sub replace_line(ByVal type As String, ByVal s4 As String, ByVal k As Boolean)
        On Error GoTo ex
        Dim r As Integer
        ''type=e.g. gatepos
        ''s4=e.g. gapa(curgap) (will have everything: marker = blah  x y 0.0  0

        ''type= gapa entry to be replaced e.g.   gatepos(id,pid) or service.routemarker or beacon
        ''s4 with beginning removed (any prefix)

        If InStr(gapa(curgap), type) = 0 Then
            log_("Not found in gapa so cannot replace " & type)
            Exit Sub
        End If

        If Trim(type) = "" Then log_("replace line empty") : Exit Sub

        ' Everything up to the first "=" in s4 is dropped, leaving only the value part.
        Dim par As Integer = InStr(s4, "=")
        If par > 0 Then
            s4 = Mid(s4, par + 1)
            s4 = Trim(s4)
        End If

        par = InStr(type, "=")
        If par > 0 Then
            type = type.Substring(0, par - 1)
        End If

        type = RTrim(type)

        If Len(type) < 5 Then
            log_("type=" & type & ":Not replaced")
            Exit Sub
        End If

        Dim ar() As String
        Dim arr() As String
        ' Lines are split on either CRLF or LF and later rejoined with CRLF, which normalises
        ' endings and drops blank lines.
        arr = gapa(curgap).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)  ''cannot rejoin using vbcrlf or vblf or could be a mixture

        Dim s5 As String
        ' For these keys the value is kept exactly as passed.
        If InStr(type, "entergatepos") > 0 Or InStr(type, "waypoint") > 0 Or InStr(type, "thickness") > 0 Or InStr(type, "pushbacklab") > 0 Or InStr(type, "system") > 0 Then
            s5 = type & " = " & s4
        Else
            ' A leading "#" is removed from the value.
            If s4.Substring(0, 1) = "#" Then
                s5 = type & " = " & Mid(s4, 2)
            Else
                s4 = Replace(s4, "  ", " ")
                ar = Split(s4, " ")
                If InStr(s4, "(") = 0 Then
                    If UBound(ar) < 0 Then
                        MsgBox("Not replaced")
                        log_("replace_line " & type & "/" & TextBox4.Text & " not replaced")
                        Exit Sub
                    End If
                    ' Values without parentheses keep their first two tokens plus the current
                    ' TextBox8 angle: "51.5 -0.12 45" with TextBox8 "90" gives "type = 51.5 -0.12
                    ' 90".
                    s5 = type & " = " & ar(0) & " " & ar(1) & " " & Trim(TextBox8.Text)
                Else
                    s5 = type & " = " & s4
                End If
            End If

        End If

        For r = 0 To arr.Count - 1
            If arr(r).Contains(type & " =") Then
                arr(r) = s5
                Exit For
            End If
        Next

        Dim s2 As String = ""
        For r = 0 To arr.Count - 1
            If arr(r) <> "" Then s2 = s2 & arr(r) & vbCrLf
        Next
        gapa(curgap) = s2

        Call enable_lists(True)
        If k = True Then Call set_sav(True)

        Exit Sub
ex:
        Resume Next
    End Sub

    ''' <summary>
    ''' Without draw_route, the item needs at least two coordinate tokens and a marker name, then
    ''' goes to apply_obj. With draw_route, pushbacks go to apply_pushback, and other routes are
    ''' built from ListBox17.
    ''' </summary>
    Public Sub apply_()

        Dim mkey As String = ""
        Dim ar() As String
        Dim llp2 As String = ""
        Dim str2 As String = ""

        On Error GoTo yy1

        llp2 = Trim(marker_.Text) & " "
        mkey = Trim(marker_.Text)

        If draw_route = False Then
            If UBound(Split(Trim(Replace(TextBox4.Text, ",", " ")))) < 1 Then MsgBox("Object Cancelled") : Button15.Visible = False : Call set_orange(False) : Exit Sub
            If Trim(llp2) = "" Then MsgBox("Object Cancelled") : Button15.Visible = False : Call set_orange(False) : Exit Sub
            Call apply_obj(llp2)
            Exit Sub    ''end of items that just have co-ordinates
        Else
            If marker_.Text.Contains("pushback") Then
                Call apply_pushback()
                Exit Sub
            End If
        End If

        llp2 = "["
        draw_route = False
        wpts = ""
        Dim ia As Integer

        If ListBox17.Items.Count > 0 Then
            For ia = 0 To ListBox17.Items.Count - 1
                ' Each queued point is wrapped in parentheses and joined by commas. Spaces then
                ' become commas below, so "51.5 -0.12 3" and "51.6 -0.13 3" end as
                ' "[(51.5,-0.12,3),(51.6,-0.13,3)]".
                llp2 = (llp2 & "(") + ListBox17.Items(ia) + ")"
                If ia < ListBox17.Items.Count - 1 Then llp2 = llp2 & ","
            Next
        End If

        llp2 = llp2 & "]"
        ' An empty route removes the line instead of storing "[]".
        If llp2 = "[]" Then Call remove_line("", -1) : Exit Sub
        llp2 = Trim(llp2)
        llp2 = Replace(llp2, " ", ",")
        ' Vehicle paths are handed to apply_vehicle and never stored as a gapa line here; their
        ' overlay and queued points are cleared.
        If InStr(mkey, "vehic") > 0 Then
            apply_vehicle(mkey, llp2) '' goes to juncs vehicle path

            GMapControl1.Cursor = Cursors.Arrow
            Call set_orange(False)
            Me.Cursor = Cursors.Arrow
            cros = False
            TextBox4.Text = ""
            ListBox17.Items.Clear()

            removeOvl(vhoverlay)

            If CheckBox23.Checked = True Then CheckBox24.Checked = True

            update_map(False)
            calc_score()
            Button15.Visible = False
            Call btn4(False)
            Call set_sav(True)

            If CheckBox24.Checked = True Then MsgBox("Map changed to showing Return Paths only." & vbCrLf & vbCrLf & " Untick 'Show Return Path'.")

            Exit Sub
        End If

        llp2 = Trim(marker_.Text) & " = " & llp2
        ' Adding " =" makes the search match the key line itself rather than a longer key.
        If InStr(mkey, "=") = 0 Then mkey = mkey & " ="

        Button15.Visible = False
        PictureBox2.Visible = False
        If InStr(gapa(curgap), mkey) = 0 Then
            Call add_gap(llp2)
        Else
            Call replace_line(mkey, llp2, True)
            ' After replace_line, every remaining line containing mkey is set to the full new
            ' route text.
            ar = Split(gapa(curgap), vbCrLf)
            str2 = ""
            For ia = 0 To UBound(ar)
                If ar(ia) <> "" Then
                    If InStr(ar(ia), mkey) > 0 Then ar(ia) = llp2
                    str2 = str2 & ar(ia) & vbCrLf
                End If
            Next
            gapa(curgap) = str2
        End If
        ar = Split(gapa(curgap), vbCrLf)
        llp2 = ""

        For ia = 0 To UBound(ar)
            If ar(ia) <> "" Then
                llp2 = llp2 & ar(ia) & vbCrLf
            End If
        Next

        Call set_orange(False)
        Call enable_lists(True)
        gapa(curgap) = llp2   ''try

        ' chk_code(2) runs on the rebuilt text with empty lines already removed.
        Call chk_code(2)  ''this normalises it (but makes it neccessary to be read by v-inspector)
        Call enable_lists(True)
        Call chk_chart()

        Call set_sav(True)

        ' dat is rebuilt from every gapa entry, each prefixed with "[" and followed by a line
        ' break.
        dat = ""
        For ia = 0 To UBound(gapa)
            dat = dat & "[" & gapa(ia) & vbCrLf
        Next

        GMapControl1.Cursor = Cursors.Arrow
        Call set_orange(False)
        Me.Cursor = Cursors.Arrow
        cros = False
        TextBox4.Text = ""
        ListBox17.Items.Clear()
        update_map(False)

        calc_score()

        Call btn4(False)
        Call set_sav(False)
        Exit Sub
yy1:
        ' The error text is logged, and execution continues with the next statement.
        log_("apply_" & ErrorToString())
        Resume Next
    End Sub

End Class
