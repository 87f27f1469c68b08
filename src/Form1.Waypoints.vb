' Edits position lists stored as text in the current gate's block gapa(curgap) and in the list
' idl, and draws temporary markers and routes on the GMap.NET control. get_pushleft_right copies
' pushback positions from the gate text into the "£"-separated accumulators pushl and pushr.
' add_nw_wp inserts or removes one point in an idl entry, then calls recompilesv, which writes all
' of idl back into the vehicleapproachpaths line of gapa(curgap). The map click handler drives the
' insert when nwwp is set, or fills TextBox4 with clicked coordinates when the cursor is a cross.
' plot_tmp draws the ListBox17 positions as image markers joined by a coloured route, and set_sav
' marks unsaved state in the caption.
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports System.IO
Imports GMap.NET.WindowsForms.Markers

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' aa picks the key: 0/1 left approach, 2/3 right approach, 4 left, 5 right. Cases 0, 2, 4 and
    ''' 5 read one unnumbered key, while 1 and 3 read the numbered keys ending in 2, 3, … until one
    ''' is missing.
    ''' </summary>
    Sub get_pushleft_right(aa As Integer)
        Dim i, ui As Integer
        Dim gp, ss, ss1 As String
        Dim sa() As String

        gp = ""
        ss = ""
        ss1 = ""
        Dim ga() As String

        ' The string "2" converts to the integer 2, so the numbered search starts at suffix 2.
        ui = "2"
        ' Any runtime error, such as a bad curgap index, jumps to "are", which resumes at the next
        ' statement, so the routine never stops on an error.
        On Error GoTo are
        Select Case aa
            Case 1
                ss1 = "pushbackleftapproachpos"
            Case 0
                ga = Split(gapa(curgap), "leftapproachpos")
                ' Split yields one more part than there are matches, so UBound(ga) < 2 means the
                ' gate text holds fewer than two "leftapproachpos" keys while pushl already has a
                ' numbered left entry.
                If InStr(pushl, "leftapproachpos2", 0) > 0 And UBound(ga) < 2 Then
                    MsgBox("No leftapproach")
                    Exit Sub
                End If
                ss1 = "pushbackleftapproachpos"
            Case 3
                ss1 = "pushbackrightapproachpos"
            Case 2
                ga = Split(gapa(curgap), "rightapproachpos")
                If InStr(pushr, "rightapproachpos2", 0) > 0 And UBound(ga) < 2 Then
                    MsgBox("No rightapproach")
                    Exit Sub
                End If
                ss1 = "pushbackrightapproachpos"
            Case 4
                ss1 = "pushbackleftpos"
            Case 5
                ss1 = "pushbackrightpos"

        End Select

        Select Case aa
            Case 0, 2, 4, 5
                ' get_line gets the match position, and its trimmed result is handled as
                ' space-separated coordinates.
                i = InStr(gapa(curgap), ss1)
                If i > 0 Then
                    gp = get_line(i)
                    gp = Trim(gp)
                    If Trim(gp) <> "" Then
                        sa = Split(gp)
                        ' Example: "51,5 -0,12)" splits to "51,5" and "-0,12)". Decimal commas
                        ' become dots and ")" is removed, which gives "51.5,-0.12". With only two
                        ' parts, ",0" is then added.
                        For a = 0 To UBound(sa)
                            If sa(a) <> "" Then
                                sa(a) = Replace(sa(a), ")", "")
                                sa(a) = Replace(sa(a), ",", ".")
                                ss += sa(a)
                                If a < UBound(sa) Then
                                    ss += ","
                                End If
                            End If
                        Next
                        If ss <> "" Then
                            If UBound(sa) = 1 Then
                                ss += ",0"
                            End If
                            ' The key name decides the accumulator. Example: pushl gets
                            ' "£51.5,-0.12,0,pushbackleftpos".
                            If InStr(ss1, "left") > 0 Then
                                pushl += "£" + ss + "," + ss1
                            Else
                                pushr += "£" + ss + "," + ss1
                            End If
                        End If
                    End If
                End If
            Case 1, 3

                ' The loop ends at the first numbered key that is not found, so a gap such as 2
                ' then 4 stops after 2.
                Do
                    Dim tmp As String = ""
                    tmp = ss1 + CStr(ui)
                    i = InStr(gapa(curgap), tmp)
                    If i = 0 Then Exit Do
                    gp = get_line(i)
                    gp = Trim(gp)
                    sa = Split(gp, " ")
                    ' A line with two values gets " 0.0" added, so every entry carries three
                    ' coordinates.
                    If UBound(sa) = 1 Then
                        gp += " 0.0"
                        sa = Split(gp, " ")
                    End If
                    ss = ""
                    For a = 0 To UBound(sa)
                        sa(a) = Replace(sa(a), ")", "")
                        sa(a) = Replace(sa(a), ",", ".")
                        ss += sa(a)
                        If a < UBound(sa) Then
                            ss += ","
                        End If
                    Next
                    If ss <> "" Then
                        ' The stored key includes its number, for example
                        ' "pushbackrightapproachpos3".
                        If InStr(tmp, "left") > 0 Then
                            pushl += "£" + ss + "," + tmp
                        Else
                            pushr += "£" + ss + "," + tmp
                        End If
                    End If
                    ui += 1
                Loop

        End Select
        Exit Sub
are:
        Resume Next
    End Sub
    ''' <summary>
    ''' Hides the edit panels and the extra button and picture, then turns the lists back on.
    ''' </summary>
    Sub panels_off()
        Panel6.Visible = False
        Button15.Visible = False
        PictureBox2.Visible = False
        Panel7.Visible = False
        enable_lists(True)
    End Sub

    ''' <summary>
    ''' Returns the waypoint list (from its "[") of the entry at index a in idl
    ''' (the leave waypoints when CheckBox24 is checked)
    ''' </summary>
    ''' <param name="a">The index of the entry in idl</param>
    ''' <returns>The waypoint list text, or "" if none is found</returns>
    Function get_wp(a) As String
        Dim i As Integer
        Dim s1, gn As String

        s1 = idl(a)
        gn = ""

        If CheckBox24.Checked = True Then
            i = InStr(s1, "leave")
            If i = 0 Then Return gn
            s1 = Mid(s1, i)
        End If

        ' The search is case-insensitive, so the match also finds "leaveWaypoints" after the leave
        ' offset. Example: "'waypoints':[(1,2,0,False)]…" returns "[(1,2,0,False)", with "[" kept
        ' and "]" dropped.
        i = InStr(LCase(s1), "waypoint")
        If i > 0 Then
            s1 = Mid(s1, i + 8)
            i = InStr(s1, "[")
            ' Without a "[", the text just after "waypoint" is used as it stands.
            If i > 0 Then s1 = Mid(s1, i)
            i = InStr(s1, "]")
            If i = 0 Then Return gn
            s1 = s1.Substring(0, i - 1)
            gn = s1
        End If
        Return gn
    End Function

    ''' <summary>
    ''' Adds/deletes waypoint selected by mouse click before/after selected waypoint
    ''' </summary>
    ''' <param name="aa">true=adds waypoint before selected waypoint, false=deletes selected wp
    ''' (wp is selected according itemtag value that contains position of wp (eg "ABC3" - 3rd wp, counted from 1, in waypoints'=[..] field ))
    ''' </param>

    Sub add_nw_wp(aa As Boolean)
        Dim i, ib, iw As Integer
        Dim nwl, s1, wl As String
        Dim sa() As String

        s1 = ""
        nwl = ""

        On Error GoTo are
        ' The third character of itemtag is a letter giving the idl index ('A'→0), and the digits
        ' from the fourth character give the point number. Example: "ABC3" gives ib = 2 and iw =
        ' 3.
        ib = Asc(Mid(itemtag, 3, 1)) - 65
        iw = Val(Mid(itemtag, 4))
        wl = get_wp(ib)
        If wl = "" Then Exit Sub
        ' Splitting "[(1,2,0,False),(3,4,0,False)" on "(" gives sa(0) = "[", sa(1) =
        ' "1,2,0,False)," and sa(2) = "3,4,0,False)". Adding "(" back before each part from index
        ' 1 rebuilds the points, and the "[" comes back from the literal used later.
        sa = Split(wl, "(")
        wl = ""
        If aa = True Then
            ' Points 1..iw are kept first, so the new point lands right after point iw. Example:
            ' iw = 1 gives (1,2…),(new…),(3,4…).
            For i = 1 To iw
                wl += "(" + sa(i)
            Next
            Dim mstr() As String = Split(Label4.Text, " ")
            ' The new point takes the first two space-separated fields of Label4.Text, with a
            ' third value of 0 and the flag False.
            wl += "(" + nocoms(mstr(0)) + "," + nocoms(mstr(1)) + ",0,False),"
            If iw < UBound(sa) Then
                For i = iw + 1 To UBound(sa)
                    wl += "(" + sa(i)
                Next
            End If

        Else
            ' Deleting copies every point except number iw.
            For i = 1 To UBound(sa)
                If i <> iw Then
                    wl += "(" + sa(i)
                End If
            Next
        End If
        ' The trailing comma from the last copied point is removed before the list is closed.
        If wl.EndsWith(",") = True Then wl = wl.Substring(0, Len(wl) - 1)
        wl += "]"

        If CheckBox24.Checked = False Then
            ' The entry must contain "waypoints". The text after the new list is kept from "leave"
            ' onward.
            i = InStr(idl(ib), "waypoints")
            ' s1 is everything before "waypoints", and the literal then adds "waypoints':[" back.
            s1 = idl(ib).Substring(0, i - 1)

            i = InStr(idl(ib), "leave")
            ' Without a leave section, the text after the old list's "]" follows the new list.
            If i = 0 Then nwl = Mid(idl(ib), InStr(Len(s1) + 1, idl(ib), "]") + 1) Else nwl = ",'" + Mid(idl(ib), i)
            idl(ib) = s1 + "waypoints':[" + wl + nwl
        Else
            ' In leave mode the prefix ends before "leave". The tail begins after the first "]"
            ' that follows it, so text after the leave list is kept.
            i = InStr(idl(ib), "leave")
            s1 = idl(ib).Substring(0, i - 1)

            nwl = Mid(idl(ib), i)
            i = InStr(nwl, "]")
            nwl = Mid(nwl, i + 1)
            idl(ib) = s1 + "leaveWaypoints':[" + wl + nwl
        End If
        ' Writes the changed idl back into the gate text.
        recompilesv()

        Exit Sub
are:
        ' The error text is shown, and execution then goes on with the next statement.
        MsgBox(ErrorToString)
        Resume Next
    End Sub
    ''' <summary>
    ''' Compiles the vehicle approach path list (idl) into the vehicleapproachpaths line of the current gate's text
    ''' </summary>
    Sub recompilesv()
        Dim i As Integer
        Dim gp, s2 As String
        Dim sa(), sa1() As String

        gp = "vehicleapproachpaths = ["

        ' Every entry gets the prefix "'id'", and only the first gets "{". Any other separators
        ' must already be in each idl entry's text.
        For i = 0 To idl.Count - 1
            ' Line breaks are stripped so the whole list fits on one line, because the gate text
            ' is split and rebuilt by lines below.
            idl(i) = Replace(idl(i), vbLf, "")
            idl(i) = Replace(idl(i), vbCr, "")
            If i = 0 Then gp += "{"
            gp += "'id'" + idl(i)

        Next
        gp = RTrim(gp)
        ' A closing "]" is added only when the trimmed text does not already end with one.
        If gp.EndsWith("]") = False Then gp += "]"

        chk_bracks(gp)

        sa = Split(gapa(curgap), vbCrLf)
        s2 = ""

        For i = 0 To UBound(sa)
            ' Empty lines are dropped, so the rebuilt gate text contains no blank lines.
            If sa(i) = "" Then Continue For
            ' Every line containing "vehicleapproach" is replaced whole by the rebuilt list.
            If InStr(sa(i), "vehicleapproach") > 0 Then

                ' A single pass, so ",,," becomes ",,", not ",".
                If InStr(gp, ",,") > 0 Then gp = Replace(gp, ",,", ",")
                sa(i) = gp
                sa1 = Split(sa(i), "[")
                Dim sa2() As String
                sa2 = Split(sa(i), "]")
                ' A mismatch only warns, and the line is stored anyway.
                If UBound(sa1) <> UBound(sa2) Then MsgBox("[] not matching")

            End If
            s2 += sa(i) + vbCrLf

        Next
        gapa(curgap) = s2
    End Sub
    Private Sub GMapControl1_OnMapClick(point As PointLatLng, mouseArgs As MouseEventArgs) Handles GMapControl1.OnMapClick

        On Error GoTo are
        ' New-waypoint mode lasts for a single click, and the cursor is reset before the point is
        ' added.
        If nwwp = True Then
            nwwp = False
            Me.Cursor = Cursors.Arrow
            GMapControl1.Cursor = Cursors.Arrow
            add_nw_wp(True)
        End If

        If (Panel7.Visible = True Or Panel6.Visible = True) And ed = True Then

            Dim ress As Integer
            ress = MsgBox("Cancel edit?", MsgBoxStyle.YesNo)
            ' Answering No keeps edit mode and ignores the click.
            If ress <> MsgBoxResult.Yes Then Exit Sub
            ed = False
            arrow = False
        End If

        panels_off()

        If tabs < 2 And msg(8) = 0 And Label21.Text <> "Gate" Then
            show_msg(8, "Click Edit")
            Exit Sub
        End If
        If draw_route = False Then
            PictureBox2.Visible = False
            routebtn(True)
        End If

        ' A left click while the circle overlay or arrow mode is active only clears the selection
        ' and redraws, so nothing is placed.
        If mouseArgs.Button = MouseButtons.Left Then

            If GMapControl1.Overlays.Contains(overlayc) Or arrow = True Then
                remove_circle()
                clear_marker()
                set_orange(False)
                seltxt = ""
                enable_lists(True)
                btn4(False)
                PictureBox2.Visible = False
                cancel_arrow()
                arrow = False
                update_map(False)
                Exit Sub
            End If

        End If
        ' The cross cursor means placing mode. The lat/lng goes into TextBox4, plus a third value
        ' of 0.0 unless the selection is a gatepos.
        If GMapControl1.Cursor = Cursors.Cross Then
            TextBox4.Enabled = True
            TextBox4.Text = nocoms(point.Lat) + " " + nocoms(point.Lng)
            If InStr(seltxt, "gatepos") = 0 Then
                TextBox4.Text += " 0.0"
            End If
            arwang = 0
            TextBox8.Text = "0"
            If seltxt = "" Then Exit Sub

            ' Path-type selections (waypoints, pushbacks, vehicle) are plotted with
            ' plot_new_item(False), with TextBox4 locked and Button15 and PictureBox2 shown. Other
            ' selections use plot_new_item(True).
            If InStr(seltxt, "waypoints") > 0 Or InStr(seltxt, "pushbackright") > 0 _
                Or InStr(seltxt, "pushbackleft") > 0 Or InStr(seltxt, "vehic") > 0 Then
                TextBox4.Enabled = False
                plot_new_item(False)
                Button15.Visible = True
                PictureBox2.Visible = True
            Else
                If seltxt <> "" Then
                    plot_new_item(True)
                End If
            End If
            Exit Sub
        Else
            cros = False
        End If
        Exit Sub
are:
        Resume Next
    End Sub
    Sub remove_circle()

        If GMapControl1.Overlays.Contains(overlayc) = True Then GMapControl1.Overlays.Remove(overlayc)
    End Sub
    Private Sub AddMarker(position As PointLatLng)
        ' Create a marker for the arrow
        Dim marker = New GMarkerGoogle(position, GMarkerGoogleType.red_pushpin)
        ' Set the properties of the marker
        marker.Tag = marker_.Text + vbCrLf
        ' Add the marker to the overlay
        overlayarw.Markers.Add(marker)
        ' Refresh the map to display the marker
        GMapControl1.Refresh()
    End Sub

    ''' <summary>
    ''' Removes the arrow overlay, redraws, clears the arrow state and logs the cancel to TextBox11.
    ''' </summary>
    Sub cancel_arrow()
        remove_arw()
        GMapControl1.Refresh()
        set_orange(False)
        arrow = False
        add11("arrow =-1 cancel arrow")
    End Sub
    Sub add11(s1 As String)
        TextBox11.Text += s1 + vbCrLf
    End Sub

    Sub remove_arw()
        removeOvl(overlayarw)

    End Sub
    ''' <summary>
    ''' Plots tmp rendered route for walker/vehicle/near wp path
    ''' </summary>
    ''' <param name="aa">type of route(0=vehicle,1=near,2=path,3=escort,4=attack,5=shopper,6=after attack, 7=security, 8=construction, 9=lowrider, 10=guard, 11= swat, 12= political, 13= fastfood )</param>
    Sub plot_tmp(aa As Integer)
        Dim del_trail As Integer
        Dim ove0, ove1, ove2 As Double
        Dim list_pos As New List(Of Tuple(Of Double, Double, Double))
        Dim ctrl() As String
        On Error GoTo are
        ' The old temporary overlay is replaced with a new one, so only one temporary route is
        ' shown.
        removeOvl(tmpoverlay)

        tmpoverlay = New GMapOverlay("tmp_route")
        GMapControl1.Overlays.Add(tmpoverlay)
        Dim img1 As String
        ' Types 0–4 use "cnt<aa>.png". Every type above 4 shares vhc.png.
        img1 = Application.StartupPath + "\system\imgs\cnt" + aa.ToString + ".png"
        If aa > 4 Then img1 = Application.StartupPath + "\system\imgs\vhc.png"
        ' ListBox17 is read from the end, so list_pos and the route run from the last item to the
        ' first.
        For del_trail = ListBox17.Items.Count - 1 To 0 Step -1
            ' Each item is "lat lng [third]" separated by spaces. A missing third value becomes
            ' 0.0.
            ctrl = Split(ListBox17.Items(del_trail), " ")
            ove0 = dec_(ctrl(0))
            ove1 = dec_(ctrl(1))
            If UBound(ctrl) > 1 Then
                ove2 = dec_(ctrl(2))
            Else
                ove2 = 0.0
            End If
            list_pos.Add(Tuple.Create(ove0, ove1, ove2))

            ' Backslashes are changed to the platform's separator so the path also resolves where
            ' "\" is not the separator.
            Dim originalImage As Image = Image.FromFile(Replace(img1, "\", IO.Path.DirectorySeparatorChar))

            ' Calculate the new dimensions
            Dim newWidth As Integer = originalImage.Width * 1.5
            ' Integer assignment rounds the size. Example: a 21 px width × 1.5 = 31.5, which
            ' becomes 32.
            Dim newHeight As Integer = originalImage.Height * 1.5
            ' Create a new bitmap with the enlarged size
            Dim newBitmap As Bitmap = New Bitmap(newWidth, newHeight)

            ' Create a graphics object from the new bitmap
            Dim gfx As Graphics = Graphics.FromImage(newBitmap)

            ' Draw the original image onto the new bitmap, maintaining aspect ratio
            gfx.DrawImage(originalImage, 0, 0)
            gfx.Dispose() : originalImage.Dispose()

            Dim bmp = newBitmap
            Dim position As New PointLatLng(ove0, ove1)

            Dim marker As New GMarkerGoogle(position, bmp)

            ' The marker moves up and left by a third of the bitmap size. Example: a 48×48 bitmap
            ' gives an offset of (-16,-16).
            Dim offsetX As Double = bmp.Width \ 3
            Dim offsetY As Double = bmp.Height \ 3
            marker.Offset = New Point(-offsetX, -offsetY)

            tmpoverlay.Markers.Add(marker)
        Next del_trail

        ' A route needs at least two points, so a single item gets only its marker.
        If ListBox17.Items.Count < 2 Then Exit Sub
        Dim list_points As New List(Of PointLatLng)
        Dim skip As Integer = 0
        ' Loop through the list of positions
        For Each pos11 In list_pos
            list_points.Add(New PointLatLng(pos11.Item1, pos11.Item2))
            skip += 1
            If skip > ListBox17.Items.Count - 1 Then Exit For

        Next
        Dim new_route = New GMapRoute(list_points, "walker_route")
        ' Types with no case here, such as 14, keep GMapRoute's default stroke.
        Select Case aa

            Case 0, 5 'vehicle approach,shopper
                new_route.Stroke = New Pen(Color.PaleTurquoise, 4)
            Case 1, 6
                new_route.Stroke = New Pen(Color.Yellow, 4)
            Case 2
                new_route.Stroke = New Pen(Color.Purple, 4)
            Case 3
                new_route.Stroke = New Pen(Color.DarkGreen, 4)
            Case 4
                new_route.Stroke = New Pen(Color.Red, 4)
            Case 7
                new_route.Stroke = New Pen(Color.Orange, 3)
            Case 8, 9
                new_route.Stroke = New Pen(Color.LightGreen, 3)
            Case 10
                new_route.Stroke = New Pen(Color.FromArgb(80, 80, 0), 3)
            Case 11
                new_route.Stroke = New Pen(Color.Azure, 3)
            Case 12, 13
                new_route.Stroke = New Pen(Color.DarkMagenta, 3)


        End Select

        tmpoverlay.Routes.Add(new_route)

        Exit Sub
are:
        ' An error on any line, such as a missing image file, is skipped, and execution goes on
        ' with the next statement.
        Resume Next
    End Sub

    ''' <summary>
    ''' Sets the sav variable to k and updates the Button24 visibility and the caption text accordingly.
    ''' </summary>
    ''' <param name="k">Indicates whether the file needs to be saved (True) or not (False).</param>
    Sub set_sav(k As Boolean)
        sav = k

        Dim s1 As String
        s1 = curf
        If k = True Then
            ' The "*" after curf shows unsaved changes in the caption.
            s1 += "*"
        Else
            If k = False Then
                ' Clearing the unsaved flag also ends edit mode.
                ed = k 'no unsaved changes = not editing

            End If
        End If
        'visible is button to save files
        Button24.Visible = True
        cap(s1)
    End Sub


End Class
