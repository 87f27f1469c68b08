' Draws the pushback paths and the gate, stop and jetway positions of the current gapa entry onto
' GMapControl1. The pushbackaddpos groups, pushl and pushr are joined into one "£"-separated text
' of comma-field records. Each record is sorted by its tag into coloured dashed routes on
' plroverlay. The named positions are gathered into rst in the same record format, and each
' becomes a rotated icon marker on overlayrst. Element 0 of every "£" split is the text before the
' first "£", so every record loop starts at 1. Errors jump to a handler that resumes at the next
' statement, so a bad record costs only the failing statements.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Data.OleDb
Imports System.Security.Policy
Imports GMap.NET.MapProviders
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call adds new overlays to GMapControl1 and does not remove earlier ones.
    ''' </summary>
    Private Sub plot_pushback()
        On Error Resume Next
        Dim spl() As String
        Dim spl2() As String
        Dim spl3() As String
        Dim pstr As String
        Dim lon As Double
        Dim lat As Double
        Dim hdg As Double
        Dim arw As Double
        Dim sack As String
        Dim ch As String
        Dim rttmp As String
        Dim pos As String
        ' Replaces the earlier Resume Next. From here a failure, such as a record with too few
        ' fields, jumps to EndofRoute and carries on after the failing statement, with the
        ' variables still holding their earlier values.
        On Error GoTo EndofRoute

        ' A new pushad overlay is added to the map on every call, but this method puts no markers
        ' or routes on it.
        pushad = New GMapOverlay("pushad_route")
        GMapControl1.Overlays.Add(pushad)

        Dim a As Integer
        Dim b As Integer
        Dim m As Integer
        pushblue = ""
        ' InStr gives a 1-based position, or 0 when the name is absent, and that position is
        ' passed to get_line. When CheckBox18 is ticked these groups are not read, and pushblue
        ' stays empty.
        a = InStr(gapa(curgap), "pushbackaddpos", CompareMethod.Binary)
        If a > 0 And CheckBox18.Checked = False Then
            rttmp = get_line(a)
            ' Each "{" starts one group, and b numbers it. The number becomes the tag suffix, so
            ' group 3 yields records tagged "blue3". Only groups 1 to 5 have routes later.
            spl = Split(rttmp, "{", -1, CompareMethod.Binary)
            For b = 1 To UBound(spl)
                rttmp = spl(b)
                rttmp = Replace(rttmp, "[", "", 1, -1, CompareMethod.Binary)
                rttmp = Replace(rttmp, "]", "", 1, -1, CompareMethod.Binary)
                If Trim(rttmp) = "" Then Continue For
                ' " :" is collapsed to ":" before the text goes to get_pushpos.
                rttmp = Replace(rttmp, " :", ":", 1, -1, CompareMethod.Binary)
                pstr = get_pushpos(rttmp, 0)
                ' Each element after the first holds one tuple such as "51.1, 7.2, 90)". The ")"
                ' is stripped below before the comma split.
                spl2 = Split(pstr, "(", -1, CompareMethod.Binary)

                For a = 1 To UBound(spl2)
                    spl2(a) = Replace(spl2(a), ")", "")
                    spl3 = Split(spl2(a), ",")
                    lat = dec_(spl3(0))
                    lon = dec_(spl3(1))
                    hdg = dec_(spl3(1))
                    ' The record is appended before the heading checks, so even a tuple whose
                    ' heading is "none" or zero is kept. For example, the tuple above in group 2
                    ' gives a record built from 51.1, 7.2 and 90 (each passed through nocoms),
                    ' tagged blue2.
                    pushblue &= "£" & nocoms(spl3(0)) & "," & nocoms(spl3(1)) & "," & nocoms(spl3(2)) & ",blue" & b
                    ' A third field containing "none" is cut before that word, and the heading
                    ' falls back to the last nonzero heading in arw. A zero heading falls back the
                    ' same way. arw starts at 0.
                    If UBound(spl3) > 1 Then
                        m = InStr(LCase(spl3(2)), "none")
                        If m > 0 Then
                            spl3(2) = spl3(2).Substring(0, m - 1)
                            hdg = arw
                        Else
                            hdg = dec_(spl3(2))
                            If hdg = 0 Then
                                hdg = arw
                            End If
                        End If
                    Else
                        hdg = 0
                    End If
                    ' Only nonzero headings are carried forward in arw to later tuples.
                    If hdg = 0 Then Continue For
                    arw = hdg
                Next
            Next b
        End If

        ' Cleared before the six get_pushleft_right calls. pushl and pushr are read afterwards
        ' when the routes are built.
        pushl = ""
        pushr = ""

        ' rst gathers the marker records for the "rest" overlay, one "£lat,lon,heading,name" entry
        ' per position found.
        rst = ""

        For a = 0 To 5
            get_pushleft_right(a)
        Next

        pos = "this_parking_pos"
        b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If b = 0 Then
            pos = "parkingsystem_stop"
            b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        End If

        pos = "parkingsystem_stopposition"
        b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If b > 0 Then
            pstr = get_line(b)
            pstr = Trim(pstr)
            If InStr(pstr, ",") = 0 Then
                pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
            End If
            ' Without a comma, spaces become commas. ",0" then adds a zero heading, so "51.1 7.2"
            ' becomes "51.1,7.2,0,parkingsystem_stopposition".
            pstr &= ",0"
            rst &= "£" & pstr & "," & pos
        End If

        pos = ";new_pos"
        b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If b > 0 Then
            pstr = get_line(b)
            pstr = Trim(pstr)
            If InStr(pstr, ",") = 0 Then
                pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
            End If
            pstr &= ",0"
            rst &= "£" & pstr & "," & pos
        End If

        pos = "pushbackquickeditpos"
        b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If b > 0 Then
            pstr = get_line(b)
            pstr = Trim(pstr)
            If InStr(pstr, ",") = 0 Then
                pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
            End If
            ' No ",0" is added here, so the line's own third value is read as the heading.
            rst &= "£" & pstr & "," & pos
        End If
        pos = "quickeditapproachpos"
        ' Reads quickeditapproachpos2 to 5. Each tag gets the prefix "pushback".
        For b = 2 To 5
            a = InStr(gapa(curgap), pos & b, CompareMethod.Binary)
            If a > 0 Then
                pstr = get_line(a)
                pstr = Trim(pstr)
                If InStr(pstr, ",") = 0 Then
                    pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
                End If
                rst &= "£" & pstr & ",pushback" & pos & b
            End If
        Next


        ' The " =" in the search text stops it matching passengerentergatepos_deboarding, which is
        ' read separately below.
        pos = "passengerentergatepos ="
        a = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If a > 0 Then
            pstr = get_line(a)
            pstr = Trim(pstr)
            ' An empty line produces no record.
            If pstr = "" Then
            Else
                If InStr(pstr, ",") = 0 Then
                    pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
                End If
                pstr = Replace(pstr, "(", "", 1, -1, CompareMethod.Binary)
                pstr = Replace(pstr, ")", "", 1, -1, CompareMethod.Binary)

                rst &= "£" & pstr & "," & pos
            End If

        End If

        pos = "passengerentergatepos_deboarding"
        b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If b > 0 Then
            pstr = get_line(b)
            pstr = Trim(pstr)
            If InStr(pstr, ",") = 0 Then
                pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
            End If
            pstr = Replace(pstr, "(", "", 1, -1, CompareMethod.Binary)
            pstr = Replace(pstr, ")", "", 1, -1, CompareMethod.Binary)
            rst &= "£" & pstr & "," & pos
        End If

        ' The unnumbered name must exist before any numbered one is read. Pass 1 reads
        ' "jetway_pos", and passes 2 to 5 read jetway_pos2 to jetway_pos5.
        pos = "jetway_pos"
        b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If b > 0 Then
            ch = ""
            For a = 1 To 5
                If a > 1 Then ch = a
                pos = "jetway_pos" & ch
                b = InStr(gapa(curgap), pos, CompareMethod.Binary)
                If b > 0 Then
                    pstr = get_line(b)
                    pstr = Trim(pstr)
                    If InStr(pstr, ",") = 0 Then
                        pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
                    End If
                    rst &= "£" & pstr & "," & pos

                End If
            Next
        End If

        ' The name without a number is read here; the bridge loop below reads the numbered ones.
        ch = ""
        pos = "jetway_bridge_pos"
        b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If b > 0 Then
            pstr = get_line(b)
            pstr = Trim(pstr)
            If InStr(pstr, ",") = 0 Then
                pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
            End If
            rst &= "£" & pstr & "," & pos
        End If
        pos = "unof_plane_pos"
        b = InStr(gapa(curgap), pos, CompareMethod.Binary)
        If b > 0 Then
            pstr = get_line(b)
            pstr = Trim(pstr)
            If InStr(pstr, ",") = 0 Then
                pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
            End If
            rst &= "£" & pstr & "," & pos
        End If

        ' The numbered bridges put the digit before "_pos", for example jetway_bridge3_pos.
        For a = 2 To 5
            ch = a
            pos = "jetway_bridge" & ch & "_pos"
            b = InStr(gapa(curgap), pos, CompareMethod.Binary)
            If b > 0 Then
                pstr = get_line(b)
                pstr = Trim(pstr)
                If InStr(pstr, ",") = 0 Then
                    pstr = Replace(pstr, " ", ",", 1, -1, CompareMethod.Binary)
                End If
                rst &= "£" & pstr & "," & pos
            End If
        Next


        plroverlay = New GMapOverlay("plr_route")
        GMapControl1.Overlays.Add(plroverlay)
        Dim mrkpr As New List(Of Tuple(Of Double, Double, Double))
        Dim mrkpl As New List(Of Tuple(Of Double, Double, Double))
        Dim mrb1 As New List(Of Tuple(Of Double, Double, Double))
        Dim mrb2 As New List(Of Tuple(Of Double, Double, Double))
        Dim mrb3 As New List(Of Tuple(Of Double, Double, Double))
        Dim mrb4 As New List(Of Tuple(Of Double, Double, Double))
        Dim mrb5 As New List(Of Tuple(Of Double, Double, Double))
        ' All route records in one text. The blue groups join only when CheckBox18 is unticked.
        sack = pushl & pushr
        If CheckBox18.Checked = False Then
            sack &= pushblue
        End If


        spl = Split(sack, "£")
        If UBound(spl) > -1 Then
            For b = 1 To UBound(spl)
                spl2 = Split(spl(b), ",")
                lat = dec_(spl2(0))
                lon = dec_(spl2(1))
                hdg = dec_(spl2(2))
                ' A record containing "right" goes only to the right list. Any other record is
                ' checked against "left" and each blue tag, so it can land in more than one list.
                If InStr(spl(b), "right") > 0 Then
                    sack &= spl(b) & vbNewLine
                    mrkpr.Add(Tuple.Create(lat, lon, hdg))
                Else
                    If InStr(spl(b), "left") > 0 Then
                        mrkpl.Add(Tuple.Create(lat, lon, hdg))
                    End If
                    If InStr(spl(b), "blue1") > 0 Then
                        mrb1.Add(Tuple.Create(lat, lon, hdg))
                    End If
                    If InStr(spl(b), "blue2") > 0 Then
                        mrb2.Add(Tuple.Create(lat, lon, hdg))
                    End If
                    If InStr(spl(b), "blue3") > 0 Then
                        mrb3.Add(Tuple.Create(lat, lon, hdg))
                    End If
                    If InStr(spl(b), "blue4") > 0 Then
                        mrb4.Add(Tuple.Create(lat, lon, hdg))
                    End If
                    If InStr(spl(b), "blue5") > 0 Then
                        mrb5.Add(Tuple.Create(lat, lon, hdg))
                    End If
                End If

            Next

            Dim routepsl As New List(Of PointLatLng)
            Dim routeppl As New List(Of PointLatLng)
            Dim routeb1 As New List(Of PointLatLng)
            Dim routeb2 As New List(Of PointLatLng)
            Dim routeb3 As New List(Of PointLatLng)
            Dim routeb4 As New List(Of PointLatLng)
            Dim routeb5 As New List(Of PointLatLng)

            rttmp = ""

            a = 0
            For Each mrk As Tuple(Of Double, Double, Double) In mrkpr
                routepsl.Add(New PointLatLng(mrk.Item1, mrk.Item2))
            Next
            a = 0
            For Each mrk As Tuple(Of Double, Double, Double) In mrkpl
                ' The left route is capped at as many points as pushl has records. Three records
                ' give UBound 3, so the loop exits when a reaches 3, after three points.
                If a > (UBound(Split(pushl, "£")) - 1) Then Exit For
                rttmp &= mrk.Item1 & "/" & mrk.Item2
                routeppl.Add(New PointLatLng(mrk.Item1, mrk.Item2))
                a += 1
            Next
            a = 0

            ' A blue group is drawn only with two or more points. A single point leaves its route
            ' list empty.
            If mrb1.Count > 1 Then
                For Each mrk As Tuple(Of Double, Double, Double) In mrb1
                    rttmp &= mrk.Item1 & "/" & mrk.Item2
                    routeb1.Add(New PointLatLng(mrk.Item1, mrk.Item2))
                    a += 1
                Next
            End If

            a = 0
            If mrb2.Count > 1 Then
                For Each mrk As Tuple(Of Double, Double, Double) In mrb2
                    rttmp &= mrk.Item1 & "/" & mrk.Item2
                    routeb2.Add(New PointLatLng(mrk.Item1, mrk.Item2))
                    a += 1
                Next
            End If

            a = 0
            If mrb3.Count > 1 Then
                For Each mrk As Tuple(Of Double, Double, Double) In mrb3
                    rttmp &= mrk.Item1 & "/" & mrk.Item2
                    routeb3.Add(New PointLatLng(mrk.Item1, mrk.Item2))
                    a += 1
                Next
            End If
            a = 0

            If mrb4.Count > 1 Then
                For Each mrk As Tuple(Of Double, Double, Double) In mrb4
                    rttmp &= mrk.Item1 & "/" & mrk.Item2
                    routeb4.Add(New PointLatLng(mrk.Item1, mrk.Item2))
                    a += 1
                Next
            End If
            If mrb5.Count > 1 Then
                For Each mrk As Tuple(Of Double, Double, Double) In mrb5
                    rttmp &= mrk.Item1 & "/" & mrk.Item2
                    routeb5.Add(New PointLatLng(mrk.Item1, mrk.Item2))
                    a += 1
                Next
            End If

            ' All seven routes are added even when their point lists are empty.
            Dim routeObj0 As New GMapRoute(routepsl, "right")
            Dim routeObj As New GMapRoute(routeppl, "left")
            Dim routeObj1 As New GMapRoute(routeb1, "blue")
            Dim routeObj2 As New GMapRoute(routeb2, "blue")
            Dim routeObj3 As New GMapRoute(routeb3, "blue")
            Dim routeObj4 As New GMapRoute(routeb4, "blue")
            Dim routeObj5 As New GMapRoute(routeb5, "blue")

            ' The right route is red, the left route green, and groups 1 to 5 are shades of blue.
            ' All strokes are 4 pixels wide.
            routeObj0.Stroke = New Pen(Color.FromArgb(220, 60, 60), 4)
            routeObj.Stroke = New Pen(Color.Green, 4)
            routeObj1.Stroke = New Pen(Color.Blue, 4)
            routeObj2.Stroke = New Pen(Color.SteelBlue, 4)
            routeObj3.Stroke = New Pen(Color.DodgerBlue, 4)
            routeObj4.Stroke = New Pen(Color.CornflowerBlue, 4)
            routeObj5.Stroke = New Pen(Color.DarkBlue, 4)

            ' Dash lengths are in multiples of the pen width, so {2, 1} draws 8-pixel dashes with
            ' 4-pixel gaps.
            routeObj0.Stroke.DashPattern = {2, 1}
            routeObj.Stroke.DashPattern = {1, 1}
            routeObj1.Stroke.DashPattern = {2, 1}
            routeObj2.Stroke.DashPattern = {2, 1}
            routeObj3.Stroke.DashPattern = {2, 1}
            routeObj4.Stroke.DashPattern = {2, 1}

            plroverlay.Routes.Add(routeObj0)
            plroverlay.Routes.Add(routeObj)
            plroverlay.Routes.Add(routeObj1)
            plroverlay.Routes.Add(routeObj2)
            plroverlay.Routes.Add(routeObj3)
            plroverlay.Routes.Add(routeObj4)
            plroverlay.Routes.Add(routeObj5)

        End If

        ' Brackets are removed from all marker records at once so that dec_ sees bare numbers.
        rst = Replace(rst, "(", "", 1, -1, CompareMethod.Binary)
        rst = Replace(rst, ")", "", 1, -1, CompareMethod.Binary)

        If rst <> "" Then
            overlayrst = New GMapOverlay("rest")
            GMapControl1.Overlays.Add(overlayrst)
            Dim mystop As String
            Dim usglat As Boolean

            ' Field 0 is latitude and field 1 longitude. Field 2 is the heading, taken as zero
            ' when it is missing or contains "=". The name is in field 3 or field 4.
            spl = Split(rst, "£")
            For b = 1 To UBound(spl)
                usglat = False
                spl2 = Split(spl(b), ",")
                lat = dec_(spl2(0))
                lon = dec_(spl2(1))

                If UBound(spl2) > 1 Then
                    If InStr(spl2(2), "=") = 0 Then
                        hdg = dec_(spl2(2))
                    Else
                        hdg = 0
                    End If
                Else
                    hdg = 0
                End If

                ' The icon checks run in order, and each later match overrides an earlier one.
                ' Field 4 is checked for stop or new_, then field 3 for jetway or unof, then for
                ' the gate positions.
                If UBound(spl2) > 3 Then
                    If InStr(LCase(spl2(4)), "stop") > 0 Then
                        mystop = Application.StartupPath & "\system\imgs\stp.png"
                    Else
                        mystop = Application.StartupPath & "\system\imgs\blk.png"
                        If InStr(spl2(4), "new_") > 0 Then
                            mystop = Application.StartupPath & "\system\imgs\arw.png"
                        End If
                    End If
                Else
                    mystop = Application.StartupPath & "\system\imgs\blk.png"
                End If
                If UBound(spl2) > 2 Then
                    If InStr(spl2(3), "jetway") > 0 Then
                        mystop = Application.StartupPath & "\system\imgs\jtw.png"
                    End If
                    If InStr(spl2(3), "unof") > 0 Then
                        mystop = Application.StartupPath & "\system\imgs\blk.png"
                    End If
                End If

                If UBound(spl2) > 2 Then
                    ' "gatepos_d" is tested first because "gatepos" is contained in it. Both gate
                    ' icons set usglat, which keeps them unrotated.
                    If InStr(spl2(3), "gatepos_d") > 0 Then
                        mystop = Application.StartupPath & "\system\imgs\d.png"
                        usglat = True
                    Else
                        If InStr(spl2(3), "gatepos") > 0 Then
                            mystop = Application.StartupPath & "\system\imgs\b.png"
                            usglat = True
                        End If
                    End If
                End If

                ' Backslashes are replaced with the platform's directory separator so the icon
                ' path resolves on any system.
                Dim myplaneimage As Image = Image.FromFile(Replace(mystop, "\", IO.Path.DirectorySeparatorChar))
                ' The canvas is 1.5 times the icon size to leave room for rotated corners. A 20x20
                ' icon gets a 30x30 bitmap and is rotated about (10,10), its own centre.
                Dim myplaneresizedBitmap As Bitmap = New Bitmap(CInt(myplaneimage.Width * 1.5), CInt(myplaneimage.Height * 1.5))
                Dim myplanerotatedGraphics As Graphics = Graphics.FromImage(myplaneresizedBitmap)
                Dim myplanemx As New System.Drawing.Drawing2D.Matrix()
                ' A record with fewer than three fields is only logged and gets no marker.
                If UBound(spl2) < 2 Then
                    log_("WWW splt<2")
                Else
                    If usglat = False Then
                        If InStr(spl2(2), "=") = 0 Then
                            ' Mod on a Double keeps the sign, so 450 becomes 90 and -90 stays -90.
                            ' The result is stored in the shared plang.
                            plang = (dec_(spl2(2)) Mod 360)
                        Else
                            plang = 0
                        End If
                    Else
                        plang = 0
                    End If
                    myplanemx.RotateAt(plang, New PointF(myplaneimage.Width / 2, myplaneimage.Height / 2))
                    myplanerotatedGraphics.Transform = myplanemx
                    myplanerotatedGraphics.DrawImage(myplaneimage, 0, 0)
                    myplanerotatedGraphics.Dispose() : myplanemx.Dispose()

                    Dim resizedImage As Bitmap
                    resizedImage = myplaneresizedBitmap
                    Dim latLng = New PointLatLng(dec_(spl2(0)), dec_(spl2(1)))
                    Dim marker = New GMarkerGoogle(latLng, resizedImage)
                    ' Shifting by a third of the 1.5-times canvas equals half the original icon.
                    ' For the 30x30 example the offset is (-10,-10), which puts the icon's centre
                    ' on the position.
                    marker.Offset = New Point(-resizedImage.Width \ 3, -resizedImage.Height \ 3)
                    ' The tooltip comes from field 4 if present, otherwise field 3. Stop positions
                    ' and jetways get an empty Tag, and the others get their name followed by a
                    ' newline.
                    If UBound(spl2) > 3 Then
                        If InStr(spl2(4), "stoppos") > 0 Or InStr(spl2(4), "stoppos") > 0 Or InStr(spl2(4), "jetw") > 0 Then
                            marker.Tag = ""
                        Else
                            marker.Tag = spl2(4) & vbNewLine
                        End If
                        marker.ToolTipText = spl2(4)
                    Else
                        If UBound(spl2) > 2 Then
                            marker.ToolTipText = spl2(3)
                            marker.Tag = spl2(3) & vbNewLine
                        End If
                    End If
                    overlayrst.Markers.Add(marker)

                End If
            Next

        End If


        ' Keeps normal flow from falling into the error handler.
        Exit Sub
EndofRoute:
        ' Returns to the statement after the one that failed, so the rest of the method still
        ' runs.
        Resume Next
    End Sub


End Class
