' Draws a height profile of one gate's waypoint list onto a bitmap and handles the gate-editing
' buttons, lists and panels of the map form. plot_chart finds one of three waypoint lines in the
' current gate text gapa(curgap), reads the third comma field of each "(" group as a height,
' scales the heights against a y-axis rounded up to a multiple of 5, and appends each plotted
' pixel point to xc and yc. The other handlers edit the same gate text: chk_bus appends or
' replaces a key line, replace_pb drops pushback lines, and update_vehi_angle rewrites one
' waypoint field in idl. curgap must be a valid index before any gate text is read, and
' chk_crlf(0) runs before appending so a new key starts on its own line.
Imports GMap.NET
Imports GMap.NET.WindowsForms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' aa picks the list: 0 "walkerwaypoints" in purple, 1 the "gerwaypoints =" list in pale
    ''' turquoise, 2 "waypoints_deb" in yellow; each exits early, disposing the Graphics, unless its
    ''' matching radio button is checked.
    ''' </summary>
    Public Sub plot_chart(aa As Byte)
        Dim e, s As Long
        Dim g1 As Color
        Dim q As Integer
        Dim line As String
        Dim xx As String()
        Dim height_() As String
        Dim xh As Integer
        Dim g As Graphics = Graphics.FromImage(bmp1)

        ' An error jumps to label 1, whose Resume Next continues after the failing statement, so a
        ' waypoint group with fewer than three fields skips its parse steps instead of aborting
        ' the chart.
        On Error GoTo 1
        Dim maxi As Double = 0
        Select Case aa
            Case 0
                If RadioButton1.Checked = False Then g.Dispose() : Exit Sub
                q = InStr(gapa(curgap), "walkerwaypoints")
                g1 = Color.Purple
            Case 1
                If RadioButton2.Checked = False Then g.Dispose() : Exit Sub
                g1 = Color.PaleTurquoise
                q = InStr(gapa(curgap), "gerwaypoints =")
            Case 2
                If RadioButton3.Checked = False Then g.Dispose() : Exit Sub
                q = InStr(gapa(curgap), "waypoints_deb")
                g1 = Color.Yellow
        End Select
        ' The lists are cleared before the early exit on a missing key, so a gate without this
        ' list leaves them and TextBox10 empty.
        Heightt.Clear()
        xc.Clear()
        yc.Clear()

        TextBox10.Text = ""

        If q = 0 Then g.Dispose() : Exit Sub
        line = get_line(q)
        Dim pen2 As New Pen(Brushes.DarkRed, 4)
        ' Splitting on "(" leaves the text before the first point in xx(0), which is why the parse
        ' loop starts at 1.
        xx = Split(line, "(")
        Dim margin As Integer = 10
        Dim brm As Integer = 10
        Dim tpm As Integer = 10
        Dim bottomMargin As Integer = 5
        Dim leftMargin As Integer = margin
        Dim topMargin As Integer = tpm
        ' The plot area sits 10 px in from left, right and top and 5 px up from the bottom of
        ' PictureBox7.
        Dim graphWidth As Integer = PictureBox7.Width - margin - brm
        Dim graphHeight As Integer = PictureBox7.Height - tpm - bottomMargin

        Using axisPen As New Pen(Color.Black, 2)
            g.DrawLine(axisPen, leftMargin, topMargin + graphHeight, leftMargin + graphWidth, topMargin + graphHeight)
            g.DrawLine(axisPen, leftMargin, topMargin, leftMargin, topMargin + graphHeight)
        End Using

        Dim yAxisBrush As New SolidBrush(g1)
        Dim yAxisFont As New Font("Arial", 8, FontStyle.Regular)


        ' The third field of each group, stripped of ")" and "]", is the height; maxi tracks the
        ' largest and Heightt keeps them in list order.
        Dim n As Integer = UBound(xx)
        For j As Integer = 1 To n
            height_ = Split(xx(j), ",")
            height_(2) = Replace(height_(2), ")", "")
            height_(2) = Replace(height_(2), "]", "")
            If dec_(height_(2)) > maxi Then maxi = dec_(height_(2))
            Heightt.Add(dec_(height_(2)))
        Next
        ' maxh is the unrounded maximum converted to Integer for display; maxi is rounded up
        ' afterwards, for example 12.3 gives Ceiling(2.46) = 3 and so 15.
        Dim maxh As Integer = maxi
        TextBox10.Text = maxh
        ' Ensure maxi is a multiple of 5
        maxi = CInt(Math.Ceiling(maxi / 5)) * 5

        ' An empty or all-zero list would give maxi 0 and divide by zero in every scaling step
        ' below.
        If maxi = 0 Then maxi = 5
        Dim textBrush As New SolidBrush(Color.Black)

        ' i steps one unit at a time but only multiples of 5 get a tick and label; s maps a value
        ' to a pixel row, e.g. height 100 gives graphHeight 85, and i = 5 with maxi 15 gives 100 -
        ' 28.3 - 5, about 67.
        For i As Double = 0 To maxi
            s = (PictureBox7.Height - ((i / maxi) * graphHeight) - bottomMargin)
            Dim d1 As New Point(2, s)
            Dim d2 As New Point(5, s)
            pen2.Dispose() : pen2 = New Pen(Color.Black, 1)
            If i Mod 5 = 0 Then
                g.DrawLine(pen2, d1, d2)
                ' The 0 label is drawn 10 px above its tick so it stays inside the picture box;
                ' other labels go 2 px below.
                If i = 0 Then xh = -10 Else xh = 2
                g.DrawString(i, yAxisFont, textBrush, d1.X - 4, d1.Y + xh)
            End If
        Next

        Dim pointBrush As New SolidBrush(g1)
        xh = Heightt.Count()

        ' With at least two groups, points are spread evenly across graphWidth: with 5 heights and
        ' width 200, j = 2 lands at 10 + 2/4 × 200 = 110.
        If UBound(xx) > 1 Then
            For j As Integer = 0 To xh - 2
                s = (PictureBox7.Height - ((Heightt(j) / maxi) * graphHeight) - bottomMargin)
                e = (PictureBox7.Height - ((Heightt(j + 1) / maxi) * graphHeight) - bottomMargin)
                Dim aixc As Long = leftMargin + ((j / (xh - 1)) * graphWidth)
                Dim bixc As Long = leftMargin + (((j + 1) / (xh - 1)) * graphWidth)

                Dim p1 As New Point(aixc, s)
                Dim p2 As New Point(bixc, e)
                pen2.Dispose() : pen2 = New Pen(g1, 2)
                ' Segments starting at a zero height are drawn with a 3 px pen instead of 2 px.
                If Heightt(j) = 0 Then pen2.Dispose() : pen2 = New Pen(g1, 3)
                g.DrawLine(pen2, p1, p2)

                ' The first point is added only once, then each segment's end point, so xc and yc
                ' hold one entry per plotted height in order.
                If j = 0 Then
                    xc.Add(p1.X)
                    yc.Add(p1.Y)
                    g.FillEllipse(textBrush, p1.X, p1.Y - 3, 6, 6)
                End If
                xc.Add(p2.X)
                yc.Add(p2.Y)
                g.FillEllipse(textBrush, p2.X, p2.Y - 3, 6, 6)
            Next
        Else
            ' A single group gets one dot at the left margin at its height, since no segment can
            ' be drawn.
            s = (PictureBox7.Height - ((maxh / maxi) * graphHeight) - bottomMargin)
            xc.Add(leftMargin)
            yc.Add(s)
            g.FillEllipse(textBrush, leftMargin, s - 3, 6, 6)
        End If
        PictureBox7.Invalidate()
        pen2.Dispose() : yAxisBrush.Dispose() : yAxisFont.Dispose() : textBrush.Dispose() : pointBrush.Dispose() : g.Dispose()
        Exit Sub
1:
        Resume Next
    End Sub

    ''' <summary>
    ''' Markers whose Tag contains "@" show tooltips on hover while tabs is 0; all others show on
    ''' hover only when CheckBox13 is checked and kk is True, otherwise never.
    ''' </summary>
    Public Sub disable_tooltx(kk As Boolean)
        On Error Resume Next
        If GMapControl1.Overlays.Any(Function(o) o.Markers.Count > 0) Then
            For Each mm As GMapMarker In GMapControl1.Overlays.SelectMany(Function(o) o.Markers)
                If InStr(mm.Tag, "@") > 0 And tabs = 0 Then
                    mm.ToolTipMode = MarkerTooltipMode.OnMouseOver
                Else
                    If CheckBox13.Checked = False Or kk = False Then
                        mm.ToolTipMode = MarkerTooltipMode.Never
                    Else
                        mm.ToolTipMode = MarkerTooltipMode.OnMouseOver
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' curgap -1 means no gate is selected; check_ini runs before the editor is opened.
    ''' </summary>
    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        If curgap = -1 Then
            MsgBox("Select a parking slot/gate.")
        Else
            check_ini()
            launch_edit()
        End If
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs)
        launch_edit()
    End Sub

    ''' <summary>
    ''' The three route-drawing buttons are enabled or disabled together; the handlers below disable
    ''' them when drawing starts.
    ''' </summary>
    Public Sub routebtn(kk As Boolean)
        Button8.Enabled = kk
        Button13.Enabled = kk
        Button14.Enabled = kk
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        routebtn(False)
        remove_layers(True)
        draw_route = True
        list_edit(20)
        get_path_width(0)
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        ' A deboarding route needs the deboarding gate key first; msg(4) is 0 until the user ticks
        ' the dialog's checkbox in show_msg.
        If gapa(curgap).Contains("passengerentergatepos_deb") = False Then
            MsgBox("Add deboarding gate")
        Else
            If msg(4) = 0 Then show_msg(4, "Start left of plane's cockpit at wingtip's distance." & vbCrLf & vbCrLf & "Zoom In For accuracy.")
            routebtn(False)
            remove_layers(True)
            draw_route = True
            list_edit(19)
        End If
    End Sub
    ''' <summary>
    ''' Only aa 0 and 1 map to a checkbox; any other value changes nothing.
    ''' </summary>
    Public Sub apply_bus(aa As Integer, kk As Boolean)
        If aa = 0 Then CheckBox2.Checked = kk
        If aa = 1 Then CheckBox5.Checked = kk
    End Sub

    ''' <summary>
    ''' The stored value is the inverse of the checkbox, so unchecked writes 1. The " =" in each key
    ''' keeps "nopassengerbus =" from matching the deboarding key.
    ''' </summary>
    Public Sub chk_bus(aa As Byte)
        Dim f As Integer
        Dim l As String = ""
        Dim k As String = ""
        Select Case aa
            Case 0
                If CheckBox2.Checked = False Then l = "1" Else l = "0"
                k = "nopassengerbus ="
            Case 1
                If CheckBox5.Checked = False Then l = "1" Else l = "0"
                k = "nopassengerbus_deboarding ="
        End Select
        f = InStr(gapa(curgap), k)
        If f > 0 Then
            ' An existing key is rewritten through replace_line with "#" before the value.
            replace_line(k, "#" & l, True)
        Else
            ' Appending needs a trailing CRLF first; e.g. CheckBox5 checked with no key appends
            ' "nopassengerbus_deboarding = 0".
            chk_crlf(0)
            gapa(curgap) = gapa(curgap) + k + " " + l + vbCrLf
        End If
        set_sav(True)
    End Sub


    Private Sub Button15_Click(sender As Object, e As EventArgs)
        apply_()
    End Sub
    ''' <summary>
    ''' Returns at once with no gate selected; otherwise it sets tabs to 2, enables lists and height
    ''' controls, selects the parking system entry, and swaps Panel9 for Panel10.
    ''' </summary>
    Public Sub launch_edit()
        On Error Resume Next
        If curgap < 0 Then Exit Sub
        Button29.Visible = False
        enable_height(True)
        Dim f As Integer
        tabs = 2
        clear_listsel()
        arrow = False
        enable_lists(True)
        f = InStr(gapa(curgap), "parkingsystem =")
        If f > 0 Then
            Dim i As Integer
            Dim s As String
            Dim line As String
            line = Trim(get_line(f))
            i = ListBox13.Items.Count - 1
            ' f is reused as the loop index once the line is read; the first ListBox13 item
            ' containing the trimmed line is selected, and with no match this loop selects
            ' nothing.
            For f = 0 To i
                s = ListBox13.Items(f)
                If InStr(s, line) > 0 Then
                    ListBox13.SelectedIndex = f
                    Exit For
                End If
            Next
        End If
        chk_crlf(0)
        chk_crlf(1)
        GMapControl1.MaxZoom = 22
        Panel9.Visible = False
        Panel10.Visible = True
    End Sub

    ''' <summary>
    ''' Case 0 makes the current gate text end with CRLF so appended "key value" lines start on a
    ''' new line.
    ''' </summary>
    Public Sub chk_crlf(aa As Byte)
        Select Case aa
            Case 0
                If gapa(curgap).EndsWith(vbCrLf) = False Then
                    gapa(curgap) = gapa(curgap) + vbCrLf
                End If
            Case 1
        End Select
    End Sub
    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        launch_edit()
    End Sub


    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        ' A cleared selection returns first, as in ListBox1's handler, so that ListBox1's handler
        ' clearing this list does not clear the gate just picked.
        If ListBox2.SelectedIndex < 0 Then Exit Sub
        ' The other gate lists are cleared so only one list holds a selection.
        ListBox5.SelectedIndex = -1
        ListBox1.SelectedIndex = -1
        ListBox7.SelectedIndex = -1
        Dim i As Integer
        i = ListBox2.SelectedIndex
        If i < 0 Then Exit Sub
        list_select(2)
    End Sub

    Private Sub ListBox2_DoubleClick(sender As Object, e As EventArgs) Handles ListBox2.DoubleClick

    End Sub

    ''' <summary>
    ''' Values of TextBox8 beyond ±600 are rejected before anything is applied.
    ''' </summary>
    Private Sub Button15_Click_1(sender As Object, e As EventArgs) Handles Button15.Click
        On Error Resume Next
        marker_.Visible = True
        Button18.Visible = False
        Dim s As Double
        s = dec_(TextBox8.Text)
        Dim q As Byte = 0
        If Math.Abs(s) > 600 Then
            MsgBox("Check Value")
        Else
            apply_()
            ' The radio button is checked before plot_chart because plot_chart exits when the
            ' matching button is unchecked; "walker" is tested first, so it wins over "_deb".
            If InStr(marker_.Text, "walker") > 0 Then
                q = 0
                RadioButton1.Checked = True
            Else
                If InStr(marker_.Text, "_deb") > 0 Then
                    q = 2
                    RadioButton3.Checked = True
                Else
                    q = 1
                    RadioButton2.Checked = True
                End If
            End If

            plot_chart(q)
            ComboBox1.Enabled = True
            ed = False
        End If
    End Sub

    ''' <summary>
    ''' The third character of the marker text minus "A" indexes idl, and the digits from the fourth
    ''' character give the waypoint group, e.g. third character "C" and "7" after it give bp 2 and
    ''' gpn 7.
    ''' </summary>
    Public Sub update_vehi_angle()
        Dim xx() As String
        Dim ff() As String
        Dim wind As String = ""
        Dim newline, railheads As String
        Dim i, gpn, bp, k As Integer

        bp = Asc(Mid(marker_.Text, 3, 1)) - 65
        gpn = Val(Mid(marker_.Text, 4))
        Dim railhead As String
        Dim wayp As String

        ' Unchecked edits the 'waypoints list, checked edits the 'leaveWaypoints' list.
        If CheckBox24.Checked = False Then '==================Start Location
            k = InStr(idl(bp), "'waypoints")
            If k = 0 Then Exit Sub
            railhead = idl(bp).Substring(0, k - 1)
            ' InStr is 1-based, so Substring(0, k) keeps the opening quote and the key is rebuilt
            ' after it.
            newline = idl(bp).Substring(0, k) + "waypoints':["


            Dim k1 As Integer = InStr(idl(bp), "'leaveWaypoints'")
            ' Without a leave section the list ends at its first "]".
            If k1 = 0 Then k1 = InStr(k, idl(bp), "]") + 1
            ' wayp runs from the key up to the leave section; railheads keeps the rest and is
            ' appended unchanged.
            wayp = Mid(idl(bp), k, k1 - k)
            railheads = Mid(idl(bp), k1)
        Else '===================End Location
            k = InStr(idl(bp), "'leaveWaypoints'")
            ' The end case slices from 'leaveWaypoints' through its first "]".
            newline = idl(bp).Substring(0, k) + "leaveWaypoints':["
            wind = Mid(idl(bp), k)
            k = InStr(wind, "]")
            wayp = wind.Substring(0, k)
            railheads = Mid(wind, k + 1)
        End If
        xx = Split(wayp, "(")
        ' xx(gpn) is group gpn counted from 1, since xx(0) holds the key text; its third field is
        ' replaced by nocoms(arwang).
        ff = Split(xx(gpn), ",")
        ff(2) = nocoms(arwang)

        xx(gpn) = ""
        For i = 0 To UBound(ff)
            xx(gpn) = xx(gpn) + ff(i)
            xx(gpn) = xx(gpn) + ","
        Next
        ' Each field gets a trailing comma when rejoined, and the Replace collapses the double
        ' comma that an empty trailing field produces.
        xx(gpn) = Replace(xx(gpn), ",,", ",")
        ' xx(0) is skipped because newline already holds the prefix; "(" is put back before each
        ' group.
        For i = 1 To UBound(xx)
            newline = newline + "(" + xx(i)
        Next
        ' The rebuilt entry replaces the old one, then the data is recompiled, marked unsaved and
        ' the map redrawn.
        idl.Item(bp) = newline + railheads
        recompilesv()
        set_sav(True)
        arrow = False
        ed = False
        Panel6.Visible = False
        update_map(False)
    End Sub


    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click

        Dim seltx As String = marker_.Text
        Dim qq() As String
        ' A pushback marker clears CheckBox15 before editing.
        If InStr(seltx, "push") > 0 Then CheckBox15.Checked = False

        remove_circle()
        If InStr(marker_.Text, "£") > 0 Then
            update_vehi_angle()
        Else
            ' For a key without "=", TextBox4 "1.5 2.5" and TextBox8 "3" build "key = (1.5,2.5,3)"
            ' once the double space is collapsed.
            If InStr(marker_.Text, "=") = 0 Then seltx = seltx + " = "
            If Button6.Visible = True Then
                apply_()
                arrow = False
            Else
                TextBox4.Text = Replace(TextBox4.Text, "  ", " ")
                Dim s As String = Replace(TextBox4.Text, " ", ",")
                s = seltx + " (" + s + "," + Trim(TextBox8.Text) + ")"
                s = Replace(s, "  ", " ")
                replace_line(seltx, s, True)
                qq = Split(TextBox4.Text, " ")
                ' With fewer than two coordinates it returns before the flag resets below.
                If UBound(qq) < 1 Then Exit Sub
                ar0 = dec_(qq(0))

                ar1 = dec_(qq(1))
            End If
            arrow = False
            btn4(False)
            ed = False
            panels_off()
        End If

    End Sub

    Private Sub LogsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogsToolStripMenuItem.Click
        Dim a As Long
        ' The log path is quoted so paths with spaces open in Notepad.
        a = Shell("NOTEPAD.EXE " & Chr(34) & pthlg & Chr(34), AppWinStyle.NormalFocus)
    End Sub


    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        draw_route = True
        remove_circle()
        panels_off()
        marker_.Text = "pushbackleft"
        seltxt = "pushbackleft"
        ' Answering No or Cancel to replacing an existing route returns before any layers are
        ' removed.
        If InStr(gapa(curgap), seltxt) > 0 Then
            Dim ans As Integer = MsgBox("Already contains left pushback route. Replace?", vbYesNoCancel)
            If ans = vbYes Then replace_pb("left") Else Exit Sub
        End If
        remove_layers(True)
        show_msgpb()
        Cursor = Cursors.Cross

        GMapControl1.Cursor = Cursors.Cross
        ' DoEvents lets the cross cursor show before the zoom is raised to at least 18.
        Application.DoEvents()
        If mapzoom < 18 Then
            mapzoom = 18
            GMapControl1.Zoom = 18
            GMapControl1.Refresh()
        End If
        cros = True
        enable_lists(False)
    End Sub

    Public Sub show_msgpb()
        If msg(3) = 0 Then show_msg(3, "Start on Yellow striped line, outside Blue circle." & vbCrLf & vbCrLf & "Zoom In For accuracy.")
    End Sub

    ''' <summary>
    ''' Rebuilds the gate text without empty lines or lines containing "pushback" &amp; s; "left"
    ''' drops "pushbackleft" lines and keeps "pushbackright" ones, and every kept line ends in CRLF.
    ''' </summary>
    Public Sub replace_pb(s As String)

        Dim i As Integer
        Dim line2 As String = ""
        Dim lns() As String = Split(gapa(curgap), vbCrLf)
        For i = 0 To UBound(lns)
            If lns(i) <> "" And InStr(lns(i), "pushback" & s) = 0 Then line2 = line2 + lns(i) + vbCrLf
        Next
        gapa(curgap) = line2
        update_map(False)

    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        mapid = 3
        plot_map()
    End Sub

    ''' <summary>
    ''' Right-pushback version of Button16's handler, with the same replace prompt and cross-cursor
    ''' mode.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        draw_route = True
        panels_off()
        remove_circle()
        marker_.Text = "pushbackright"
        seltxt = "pushbackright"
        If InStr(gapa(curgap), seltxt) > 0 Then
            Dim ans As Integer = MsgBox("Already contains right pushback route. Replace?   ", vbYesNoCancel)
            If ans = vbYes Then replace_pb("right") Else Exit Sub
        End If
        remove_layers(True)
        show_msgpb()
        Cursor = Cursors.Cross

        GMapControl1.Cursor = Cursors.Cross
        cros = True

        If mapzoom < 19 Then
            mapzoom = 18
            GMapControl1.Zoom = 18
            GMapControl1.Refresh()
        End If

        enable_lists(False)
    End Sub

    Private Sub CheckBox1_MouseUp_1(sender As Object, e As MouseEventArgs) Handles CheckBox1.MouseUp

        update_map(False)
        plot_tmp(2)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' " =" keeps "passengerentergatepos_deb" out, so a deboarding gate alone does not pass
        ' this check.
        If gapa(curgap).Contains("passengerentergatepos =") = False Then
            MsgBox("Add Boarding Gate")
        Else
            ' A nonzero height makes the user confirm; Yes enables TextBox9 and stops so the
            ' height can be edited first.
            If Val(TextBox9.Text) > 0 Then
                Dim ans As Integer = MsgBox("Caution:height = " & TextBox9.Text & vbCrLf & vbCrLf & "Change this?", vbYesNo)
                If ans = vbYes Then
                    TextBox9.Enabled = True
                    Exit Sub
                End If
            End If
            If msg(2) = 0 Then show_msg(2, "Start left of plane's cockpit at wingtip's distance." & vbCrLf & vbCrLf & "Zoom In For accuracy.")
            remove_layers(True)
            routebtn(False)
            draw_route = True
            list_edit(18)
        End If
    End Sub

    ''' <summary>
    ''' aa 1 shows a warning icon, others an information icon; ticking the dialog's checkbox sets
    ''' msg(aa) to 1, which callers test to skip the hint later.
    ''' </summary>
    Public Sub show_msg(aa As Byte, s1 As String)
        Dim ff As Form7 = Form7
        If aa = 1 Then ff.PictureBox1.Image = SystemIcons.Warning.ToBitmap Else ff.PictureBox1.Image = SystemIcons.Information.ToBitmap
        ff.Label1.Text = s1
        ff.CheckBox1.Checked = False
        ff.ShowDialog()

        If ff.CheckBox1.Checked = True Then msg(aa) = 1
        ff = Nothing
    End Sub

    ''' <summary>
    ''' Cancels the current edit: removes the temporary overlay and resets the edit and drawing
    ''' flags and the list and button states.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ListBox17.Items.Clear()
        If GMapControl1.Overlays.Contains(tmpoverlay) Then
            GMapControl1.Overlays.Remove(tmpoverlay)
            GMapControl1.Refresh()
        End If
        set_orange(False)
        marker_.Visible = True
        arrow = False
        ed = False
        draw_route = False
        Button15.Visible = False
        clear_listsel()
        update_map(False)
        enable_lists(True)
        ComboBox1.Enabled = True
        Button18.Visible = False
    End Sub

    ''' <summary>
    ''' isTrashHover makes HighlightTrash run only when the cursor crosses into or out of cc's
    ''' client area, not on every call.
    ''' </summary>
    Private Sub UpdateTrashHover(cc As Object)
        Dim c As Point = cc.PointToClient(Cursor.Position)
        Dim isOverTrash As Boolean = cc.ClientRectangle.Contains(c)

        If isOverTrash AndAlso Not isTrashHover Then
            isTrashHover = True
            HighlightTrash(cc, True)
        ElseIf Not isOverTrash AndAlso isTrashHover Then
            isTrashHover = False
            HighlightTrash(cc, False)
        End If
    End Sub

    Private Sub HighlightTrash(cc As Object, highlight As Boolean)
        If highlight Then
            cc.BackColor = Color.LightGray
            cc.BorderStyle = BorderStyle.FixedSingle
        Else
            cc.BackColor = Color.Transparent
            cc.BorderStyle = BorderStyle.None
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode through exit_edit(True).
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        exit_edit(True)
    End Sub
End Class
