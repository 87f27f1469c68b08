' Builds and edits the INI text of airport gate and parking slots shown on a GMap.NET map, ranks
' the slots by score, and links list boxes to map markers. Each slot's text lives in gapa, indexed
' from 1, and curgap selects the slot that get_line, list_edit, remove_line and clean_gapa work
' on. create_ini turns a pipe-separated record into a section, filling in the inip1 template and
' placing derived points with OffsetLatLng. calc_score fills ListBox15, whose selection goes
' through find_gate back to ListBox1, ListBox2 or ListBox7. list_edit either puts the map in
' crosshair mode to place a point or centres the map on a stored one.
Imports GMap.NET
Imports GMap.NET.WindowsForms

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' With aa = 0, builds a full section from a record split on "|": s(1) type code, s(2) and s(3)
    ''' name parts, s(4) wingspan, s(5) heading, s(6) jetway flag, s(7) longitude, s(8) latitude.
    ''' Any other aa gives a bare section with only this_parking_pos. The result always ends in an
    ''' extra CRLF.
    ''' </summary>
    Public Function create_ini(ByVal s1 As String, ByVal aa As Integer) As String
        Dim s() As String = Split(s1, "|")
        Dim tmp As String = ""
        Dim st As String = ""
        Dim width As Integer
        Dim ln() As String
        Dim sngle As Boolean = False

        ' Any runtime error, such as a record with too few fields, skips only the failing
        ' statement and goes on, so the returned text can lack lines rather than raise.
        On Error GoTo r1
        Dim pt = New GMap.NET.PointLatLng
        If aa = 0 Then 'new gate ini
            Dim s2 As String = ""

            ' The type is "P" for parking; a code containing "G" gives a gate, and anything else
            ' falls back to parking.
            If s(1) = "P" Then
                tmp = "[parking "
            Else
                If InStr(s(1), "G") > 0 Then
                    tmp = "[gate "
                Else
                    tmp = "[parking "
                End If
            End If
            If Len(s(1)) > 0 Then
                ' The first character of the code is dropped and the rest is lowercased. For
                ' example, s(1) = "GX", s(2) = "A" and s(3) = "12 " give "[gate x A 12]".
                s2 = LCase(Mid(s(1), 2))
            End If
            tmp = tmp & s2 & " " & s(2) & " " & RTrim(s(3)) & "]" & vbCrLf
            ' Joining empty parts leaves double spaces, which this collapses.
            tmp = Replace(tmp, "  ", " ")
            st = Mid(s(0), Len(s(0)), 1)
            If st = "M" Then width = 8
            If st = "L" Then width = 9
            If st = "S" Then width = 7

            ' Copies the inip1 template line by line, overwriting only the wingspan and jetway
            ' values, so the template sets which keys appear and in what order.
            ln = Split(inip1, vbCrLf)
            Dim oo As String = ""
            For ii = 0 To UBound(ln)
                If ln(ii).Contains("maxwingspan = ") Then
                    ln(ii) = "maxwingspan = " & s(4)
                End If
                If ln(ii).Contains("hasjetway = ") Then
                    ln(ii) = "hasjetway = " & s(6)
                End If
                oo = oo & ln(ii) & vbCrLf
            Next

            tmp = tmp & oo

            If Trim(s(4)) = "" Then s(4) = "56"
            ' Latitude comes from field 8 and longitude from field 7, the reverse of their order
            ' in the record.
            pt = New GMap.NET.PointLatLng(dec_(s(8)), dec_(s(7)))

            Dim cdt As New GMap.NET.PointLatLng
            cdt = OffsetLatLng(pt, -dec_(s(4) / 2), (dec_(s(5)) + 180) Mod 360)
            ' Assigning to an Integer rounds the result. A 56 m wingspan gives 56 / 2.1 = 26.67,
            ' so gg = 27 m.
            Dim gg As Integer = dec_(s(4)) / 2.1

            cdt = OffsetLatLng(pt, gg, dec_(s(5)))

            If sngle Then
                tmp = tmp & "pushback_pos = " & nocom(cdt.Lat) & " " & nocom(cdt.Lng) & " " & nocom((dec_(s(5)) + 180) Mod 360) & vbCrLf
            End If

            ' Every generated gate uses the Marshaller parking system.
            tmp = tmp & "parkingsystem = Marshaller" & vbCrLf

            ' width is reused here to hold the reversed heading.
            width = (dec_(s(5)) + 180) Mod 360
            ' A negative distance along the reversed heading lands ahead along the heading itself.
            ' For heading 90 and gg = 27, the bearing is 270 and the distance is -59.4 m, so the
            ' point lies 59.4 m east and is written with heading 270.
            cdt = OffsetLatLng(pt, -gg * 2.2, width)
            tmp = tmp & "parkingsystem_objectposition = " & nocom(cdt.Lat) & " " & nocom(cdt.Lng) & " " & nocom(width) & vbCrLf

            If sngle Then
                If dec_(s(4)) > 29 Then

                    width = (dec_(s(5)) + 5) Mod 360
                    cdt = OffsetLatLng(pt, gg, width)

                    tmp = tmp & "baggage_loader_front_pos = " & nocom(cdt.Lat) & " " & nocom(cdt.Lng) & " " & nocom(width) & vbCrLf

                    width = (dec_(s(5)) - 5) Mod 360
                    cdt = OffsetLatLng(pt, gg, width)

                    tmp = tmp & "baggage_loader_rear_pos = " & nocom(cdt.Lat) & " " & nocom(cdt.Lng) & " " & nocom(width) & vbCrLf

                    width = (dec_(s(5)) + 150) Mod 360
                    cdt = OffsetLatLng(pt, gg + 5, width)

                    tmp = tmp & "baggage_train_front_pos = " & nocom(cdt.Lat) & " " & nocom(cdt.Lng) & " " & nocom(width) & vbCrLf

                    width = (dec_(s(5)) + 151) Mod 360
                    cdt = OffsetLatLng(pt, gg, width)

                    tmp = tmp & "baggage_train_rear_pos = " & nocom(cdt.Lat) & " " & nocom(cdt.Lng) & " " & nocom(width) & vbCrLf

                    width = (dec_(s(5)) - 80) Mod 360
                    cdt = OffsetLatLng(pt, gg, width)

                    tmp = tmp & "stairs_front_pos = " & nocom(cdt.Lat) & " " & nocom(cdt.Lng) & " " & nocom(width) & vbCrLf

                    width = (dec_(s(5)) - 100) Mod 360
                    cdt = OffsetLatLng(pt, gg, width)

                    tmp = tmp & "stairs_rear_pos = " & nocom(cdt.Lat) & " " & nocom(cdt.Lng) & " " & nocom(width) & vbCrLf


                End If
            End If

        Else

            ' A name of "0" counts as no name, and no section is written without both a name and
            ' s(4).
            If s(0) = "0" Then s(0) = ""
            If s(0) <> "" And s(4) <> "" Then
                tmp = "[parking " & RTrim(s(0)) & "]" & vbCrLf
                tmp = tmp & "this_parking_pos = " & s(4) & " " & s(3) & " 0.0" & vbCrLf
            End If

        End If

        create_ini = tmp & vbCrLf
        Exit Function
r1:
        Resume Next

    End Function

    ''' <summary>
    ''' Scores every slot from 1 to UBound(gapa) and lists them in ListBox15 from highest to lowest
    ''' score. It also picks two icon images from the scores and from how many "this_" entries dat
    ''' holds. Slot 0 is never scored.
    ''' </summary>
    Sub calc_score()
        Dim i As Integer

        Dim lwidth As Integer = -1
        If UBound(gapa) < 1 Then MsgBox("No data") : Exit Sub

        Dim indcs() As Integer
        Dim scre() As Long
        Dim np() As String


        ReDim indcs(UBound(gapa))
        ReDim scre(UBound(gapa))
        ReDim np(UBound(gapa))
        ListBox15.Items.Clear()
        Dim j, mx, mn As Integer
        Dim s As Long

        Dim done As Boolean
        Dim pngf As String
        mx = 0
        mn = 100
        hon()

        Dim savedgap As Integer
        savedgap = curgap
        For i = 1 To UBound(gapa)
            ' scr keeps the scores for use outside this method.
            scre(i) = get_score(i, 0)
            indcs(i) = i
            If scre(i) > mx Then
                mx = scre(i)
            End If
            If scre(i) < mn Then
                mn = scre(i)
            End If
            ' get_line reads from slot curgap, so curgap is pointed at each slot in turn to fetch
            ' its first line, then restored after the loop.
            curgap = i
            np(i) = get_line(1)
            scr(i) = scre(i)
        Next
        curgap = savedgap

        ' The highest score chooses an icon from 1s.png to 5s.png. For example, mx = 24 gives 24 /
        ' 7 = 3.43, which rounds to 3, so 3s.png.
        lwidth = mx / 7
        If lwidth < 1 Then lwidth = 1
        If lwidth > 5 Then lwidth = 5

        pngf = Application.StartupPath & "\system\imgs\" & lwidth & "s.png"
        Dim b As Bitmap
        b = PictureBox6.Image
        ' Backslashes are swapped for the platform separator. The old image is disposed only after
        ' the new one is set, so the PictureBox never points at a disposed bitmap.
        PictureBox6.Image = Bitmap.FromFile(Replace(pngf, "\", IO.Path.DirectorySeparatorChar))
        If b IsNot Nothing Then b.Dispose()


        Dim od = Split(dat, "this_")
        lwidth = UBound(od) / 18

        ' Average "this_" entries per slot, scaled by 100 / 20 and clamped to 1 to 5. For example,
        ' 6 entries over 10 slots give 0.6 × 5 = 3, so 3s.png.
        lwidth = Math.Round(UBound(od) / UBound(gapa) * 100 / 20)
        If lwidth < 1 Then lwidth = 1
        If lwidth > 5 Then lwidth = 5

        pngf = Application.StartupPath & "\system\imgs\" & lwidth & "s.png"
        b = PictureBox5.Image
        PictureBox5.Image = Bitmap.FromFile(Replace(pngf, "\", IO.Path.DirectorySeparatorChar))
        If b IsNot Nothing Then b.Dispose()
        ' A bubble sort in descending order. indcs is swapped together with scre, so scre(i) stays
        ' paired with its original slot number, while np stays indexed by slot number.
        Do
            done = True
            For i = 1 To UBound(gapa) - 1
                If scre(i) < scre(i + 1) Then
                    s = scre(i)
                    scre(i) = scre(i + 1)
                    scre(i + 1) = s
                    j = indcs(i)
                    indcs(i) = indcs(i + 1)
                    indcs(i + 1) = j
                    done = False
                End If
            Next
            If done Then Exit Do
        Loop

        For i = 1 To UBound(gapa)

            ' Uppercases the header and lowercases "ATE", "ARKING" and "ONE" again, so "gate a12"
            ' shows as "Gate A12". The appended suffixes and the optional "(score)" are removed
            ' again by find_gate.
            np(indcs(i)) = UCase(np(indcs(i)))
            np(indcs(i)) = Replace(np(indcs(i)), "ATE", "ate")
            np(indcs(i)) = Replace(np(indcs(i)), "]", "")
            np(indcs(i)) = Replace(np(indcs(i)), "ARKING", "arking")
            np(indcs(i)) = Replace(np(indcs(i)), "]", "")
            np(indcs(i)) = Replace(np(indcs(i)), "ONE", "one")
            np(indcs(i)) = Replace(np(indcs(i)), "]", "")
            If InStr(gapa(indcs(i)), "hasjetway = 1") > 0 Then
                np(indcs(i)) = np(indcs(i)) & " Jetway"
            End If
            If InStr(gapa(indcs(i)), "vehicleapproach") > 0 Then
                np(indcs(i)) = np(indcs(i)) & " vehicle"
            End If

            If CheckBox6.Checked = False Then
                ListBox15.Items.Add(np(indcs(i)))
            Else
                ListBox15.Items.Add(np(indcs(i)) & " (" & scre(i) & ")")
            End If
        Next

        hof()

    End Sub
    Private Sub ListBox15_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox15.SelectedIndexChanged
        Dim k As Integer
        k = ListBox15.SelectedIndex
        If k < 0 Then Exit Sub
        Dim s As String
        s = ListBox15.Items(k).ToString

        find_gate(s)


    End Sub
    ''' <summary>
    ''' Turns a ListBox15 entry back into a lowercase slot name and selects the matching item in the
    ''' gate, parking or "none" list. That selection fires the list's own handler. Returns True only
    ''' when an item matched.
    ''' </summary>
    Function find_gate(ByVal s1 As String) As Boolean
        Dim i As Integer

        find_gate = False

        i = InStr(s1, "(")
        ' InStr is 1-based, so i - 2 also drops the space before "(". In "Gate A12 Jetway (37)",
        ' "(" is at 17, and Substring(0, 15) leaves "Gate A12 Jetway".
        If i > 0 Then s1 = s1.Substring(0, i - 2)


        s1 = Replace(s1, " Jetway", "")
        s1 = Replace(s1, " vehicle", "")
        s1 = LCase(s1)
        Dim p As ListBox
        p = Nothing

        ListBox1.SelectedIndex = -1
        ListBox2.SelectedIndex = -1
        ListBox7.SelectedIndex = -1

        ' Later tests override earlier ones, so a name containing "none" goes to ListBox7 even if
        ' it also contains "gate" or "parking".
        If InStr(s1, "gate") > 0 Then p = ListBox1
        If InStr(s1, "parking") > 0 Then p = ListBox2
        If InStr(s1, "none") > 0 Then p = ListBox7

        s1 = Trim(s1)

        If IsNothing(p) Then Exit Function
        For i = 0 To p.Items.Count - 1

            Dim s2 = LCase(p.Items(i))
            If Trim(s2) = LCase(s1) Then
                p.SelectedIndex = i

                find_gate = True
                Exit For
            End If
        Next

    End Function

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        ListBox5.SelectedIndex = -1
        ListBox2.SelectedIndex = -1
        ListBox7.SelectedIndex = -1

        list_select(1)
    End Sub

    Private Sub ListBox7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox7.SelectedIndexChanged
        Dim k As Integer
        k = ListBox7.SelectedIndex
        If k < 0 Then Exit Sub
        list_select(7)
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Starts editing one position of the current slot. aa selects the source: list boxes 5, 6, 10,
    ''' 11 and 12 give an item key, 13 and 16 give fixed boarding keys, and 18 to 31 give waypoint
    ''' or vehicle keys. A key missing from the slot, and every waypoint or vehicle key, puts the
    ''' map in crosshair mode so a click can place it. An existing key instead centres the map on
    ''' its stored point.
    ''' </summary>
    Public Sub list_edit(ByVal aa As Integer)

        Dim p As Object = Nothing
        Dim pos As String = ""
        Dim pp, i As Integer
        Dim ms As String = ""

        Dim s1() As String
        Dim isdown As Boolean = False

        On Error GoTo r1

        ' When ed is True, the pending change is applied or cancelled first, depending on the
        ' user's answer.
        If ed = True Then
            pp = MsgBox("Apply changes?", vbYesNo)
            If pp = vbYes Then
                apply_()
                arrow = False
            Else
                cancel_arrow()
            End If
        End If
        remove_circle()
        GMapControl1.Refresh()

        panels_off()
        Select Case aa
            Case 11
                p = ListBox11
            Case 12
                p = ListBox12
            Case 13
            Case 9
            Case 10
                p = ListBox10
            Case 5
                p = ListBox5
            Case 6
                p = ListBox6
            Case 16

        End Select

        If aa < 18 Then
            If aa = 13 Or aa = 16 Then
            Else
                ' Nothing is selected in the chosen list, so there is nothing to edit.
                If p.selectedindex = -1 Then Exit Sub
            End If

            TextBox8.Enabled = True
            Button7.Enabled = True
            Button6.Enabled = True

            draw_route = False

        Else
            TextBox8.Enabled = False
            Button7.Enabled = False
            Button6.Enabled = False


            btn4(False)
            Select Case aa
                Case 18
                    pos = "passengerwaypoints"
                    removeOvl(Paxoverlay)
                Case 19
                    pos = "passengerwaypoints_deboarding"
                    removeOvl(Paxdeboard)
                Case 20
                    pos = "walkerwaypoints"
                    removeOvl(Wlkoverlay)
                Case 21
                    pos = "vehicBusB"
                Case 22
                    pos = "vehicBusD"
                Case 23
                    pos = "vehicFuel"
                Case 24
                    pos = "vehicCatf"
                Case 25
                    pos = "vehicCatb"
                Case 26
                    pos = "vehicLavat"
                Case 27
                    pos = "vehicWater"
                Case 28
                    pos = "vehicBagf"
                Case 29
                    pos = "vehicBagr"
                Case 30
                    pos = "vehicLoadf"
                Case 31
                    pos = "vehicLoadr"
            End Select

            If aa > 20 Then marker_.Visible = False

            ' Baggage keys need a choice from Dialog1. Its first letter, lowercased, is appended
            ' to the key, and an empty choice cancels the edit.
            If aa = 28 Or aa = 29 Then
                sbag = ""
                Dialog1.ShowDialog()
                If sbag = "" Then ComboBox1.Enabled = True : Exit Sub
                pos = pos & LCase(sbag.Substring(0, 1))
            End If
            removeOvl(tmpoverlay)
            Button18.Visible = True
            Button15.Visible = True
            PictureBox2.Visible = True
        End If

        If isdown = True Then GMapControl1.Refresh()
        TextBox4.Text = ""


        If aa < 18 Then
            If aa = 13 Or aa = 16 Then
                Select Case aa
                    Case 13
                        pos = "passengerentergatepos = "
                    Case 16
                        pos = "passengerentergatepos_deboarding = "
                End Select
            Else
                pos = p.Items(p.selectedindex)
                ' Maps the displayed list text to the key stored in the slot text.
                pos = get_equiv(0, pos)
            End If
        End If


        removeOvl(overlayc)

        If is_in(pos) = False Or InStr(pos, "waypoints") > 0 Or InStr(pos, "vehic") > 0 Then


            Me.Cursor = Cursors.Cross
            GMapControl1.Cursor = Cursors.Cross
            cros = True
            disable_tooltx(False)
            ' Caps the zoom at 19 while placing a point.
            If mapzoom > 19 Then mapzoom = 19 : GMapControl1.Zoom = mapzoom
        Else
            nwsel = True

            Me.Cursor = Cursors.Arrow
            GMapControl1.Cursor = Cursors.Arrow
            cros = False
            enable_arrows(False)


            ' i is a character position in the slot text, which is what get_line takes here.
            i = InStr(gapa(curgap), pos)
            If i > 0 Then

                ms = Trim(get_line(i))
                If ms <> "" Then
                    ms = Replace(ms, "(", "")
                    ms = Replace(ms, ")", "")

                    ' A value written as "(lat, lon)" loses its parentheses and spaces, and its
                    ' comma becomes a space. Split then yields lat, lon, heading and a fourth
                    ' value as s1(0) to s1(3).
                    If InStr(ms, ",") > 0 Then
                        ms = Replace(ms, " ", "")

                        ms = Trim(ms)
                        ms = Replace(ms, ",", " ")
                    End If
                    s1 = Split(ms)
                    If UBound(s1) > 0 Then
                        marker_.Text = pos
                        circle_selected("", s1(0), s1(1))
                        ' The boxes get the stored position and heading, as a click on the item's marker fills them.
                        TextBox4.Text = s1(0) & " " & s1(1) : TextBox8.Text = s1(2) : TextBox1.Text = s1(2) : arwang = dec_(s1(2)) : TextBox6.Text = s1(3)
                        If mapzoom < 20 Then mapzoom = 20 : GMapControl1.Zoom = mapzoom
                        GMapControl1.Position = New GMap.NET.PointLatLng(dec_(s1(0)), dec_(s1(1)))
                    End If
                End If
            End If

        End If
        ' Any key containing "Unoffi" is shown and tracked as unof_plane_pos.
        If InStr(pos, "Unoffi") Then
            pos = "unof_plane_pos"
        End If
        marker_.Text = pos
        seltxt = pos

        If aa > 17 Then
            ListBox17.Enabled = True
            ListBox17.Items.Clear()
            TextBox4.Enabled = False
        Else
            ListBox17.Enabled = False
            TextBox4.Enabled = True
            ' Clears the selection of every list except the one being edited.
            If aa <> 11 Then
                ListBox11.SelectedIndex = -1
            End If
            If aa <> 12 Then
                ListBox12.SelectedIndex = -1
            End If
            If aa <> 10 Then
                ListBox10.SelectedIndex = -1
            End If
            If aa <> 5 Then
                ListBox5.SelectedIndex = -1
            End If
            If aa <> 6 Then
                ListBox6.SelectedIndex = -1
            End If

        End If
        enable_lists(False)
        routebtn(False)
        Exit Sub
r1:
        Resume Next

    End Sub
    Sub clear_marker()
        marker_.Text = ""
        TextBox4.Text = ""
        TextBox8.Text = "0"
        btn4(False)


    End Sub


    Sub clear_listsel()

        ListBox11.SelectedIndex = -1
        ListBox12.SelectedIndex = -1
        ListBox10.SelectedIndex = -1
        ListBox5.SelectedIndex = -1
        ListBox6.SelectedIndex = -1
        ListBox17.Items.Clear()

        clear_marker()
        TextBox4.Enabled = False
        removeOvl(tmpoverlay)
        GMapControl1.Cursor = Cursors.Arrow
        Me.Cursor = Cursors.Arrow
        cros = False

    End Sub


    ''' <summary>
    ''' Does nothing while clr is True.
    ''' </summary>
    Sub clear_lists()

        If clr = True Then Exit Sub
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox7.Items.Clear()
        ListBox8.Items.Clear()
        ListBox15.Items.Clear()

    End Sub

    Private Sub btnSlide_MouseDown(sender As Object, e As MouseEventArgs)


        _dragging = True
        _dragOffset = e.X
    End Sub

    Private Sub ListBox10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox10.SelectedIndexChanged
        list_edit(10)
        enable_lists(False)
    End Sub

    Private Sub ListBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox5.SelectedIndexChanged
        list_edit(5)
        enable_lists(False)
    End Sub

    Private Sub ListBox11_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox11.SelectedIndexChanged
        list_edit(11)
        enable_lists(False)
    End Sub

    Private Sub ListBox12_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox12.SelectedIndexChanged
        list_edit(12)
        enable_lists(False)
    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs)
        remove_line("", -1)
    End Sub


    ''' <summary>
    ''' Removes from the current slot every line that contains s3, or the marker text when s3 is
    ''' empty. p only records that at least one line matched. aa picks which button caption is
    ''' reset: 0 for walkers, 1 for boarding, 2 for deboarding. Any other value, such as the -1 from
    ''' Button10, resets none.
    ''' </summary>
    Sub remove_line(ByVal s3 As String, ByVal aa As String)
        Dim i As Integer
        Dim pls() As String
        Dim p As Integer = -1
        Dim s2 As String = ""

        If s3 = "" And Trim(marker_.Text) = "" Then Exit Sub
        If s3 = "" Then s3 = marker_.Text

        pls = Split(gapa(curgap), vbCrLf)

        For i = 0 To UBound(pls)
            If InStr(pls(i), s3) = 0 Then
                s2 = s2 & pls(i) & vbCrLf
            Else
                p = i
            End If
        Next
        If p < 0 Then MsgBox("Not found in this parking slot") : Exit Sub
        ' A selection text containing "|" skips the confirmation.
        If InStr(seltxt, "|") = 0 Then
            i = MsgBox("Remove " & s3 & "?", vbYesNo)
            If i <> vbYes Then Exit Sub
        End If


        panels_off()
        clear_marker()

        ' The slot is replaced only after confirmation, and it is then marked as needing a save
        ' before the lists and map are refreshed.
        gapa(curgap) = s2
        set_sav(True)
        enable_lists(True)
        chk_chart()
        Select Case aa
            Case 0
                Button14.Text = "Walkers"
            Case 1
                Button8.Text = "Boarding"
            Case 2
                Button13.Text = "Deboarding"
        End Select
        update_map(False)


    End Sub
    ' Returns a PointLatLng offset from start by distanceMeters along bearingDeg (clockwise from North)
    Private Function OffsetLatLng(start As GMap.NET.PointLatLng, distanceMeters As Double, bearingDeg As Double) As GMap.NET.PointLatLng
        ' Spherical model using the equatorial radius. For example, 100 m north gives δ = 100 /
        ' 6378137 ≈ 1.57e-5 rad, about 0.0009° of latitude. A negative distance moves the opposite
        ' way, and the longitude is not wrapped back into -180 to 180.
        Dim R As Double = 6378137.0          ' Earth radius (m)
        Dim θ As Double = bearingDeg * Math.PI / 180.0
        Dim lat1 As Double = start.Lat * Math.PI / 180.0
        Dim lon1 As Double = start.Lng * Math.PI / 180.0
        Dim δ As Double = distanceMeters / R

        ' spherical destination formula
        Dim lat2 As Double = Math.Asin(
        Math.Sin(lat1) * Math.Cos(δ) +
        Math.Cos(lat1) * Math.Sin(δ) * Math.Cos(θ))
        Dim lon2 As Double = lon1 + Math.Atan2(
        Math.Sin(θ) * Math.Sin(δ) * Math.Cos(lat1),
        Math.Cos(δ) - Math.Sin(lat1) * Math.Sin(lat2))

        ' convert back to degrees
        Return New GMap.NET.PointLatLng(lat2 * 180.0 / Math.PI,
                                        lon2 * 180.0 / Math.PI)
    End Function
    ''' <summary>
    ''' Splits the current slot on CRLF or LF, drops lines that are empty or only whitespace, and
    ''' rejoins the rest with CRLF. A non-empty result always ends in CRLF.
    ''' </summary>
    Public Sub clean_gapa()
        ' An error in any statement is skipped, leaving the slot as far as it was built.
        On Error Resume Next
        Dim lines = gapa(curgap).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
        Dim nonEmptyLines = lines.Where(Function(line) Not String.IsNullOrWhiteSpace(line))
        Dim s As String = ""
        For i As Integer = 0 To nonEmptyLines.Count - 1
            s = s & nonEmptyLines(i) & vbCrLf
        Next
        gapa(curgap) = s


    End Sub

End Class
