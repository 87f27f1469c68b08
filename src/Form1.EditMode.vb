' Handles leaving edit mode for a stand and checks that stand's text block, held as the string
' gapa(curgap) with one setting per vbCrLf-separated line. exit_edit is the main path: it asks for
' confirmation, writes pending pushback labels through chk_pushlab, warns through bus_active about
' bus and jetway settings that cause passenger paths to be ignored, and then runs chk_code, which
' reports malformed lines and rewrites some of them in place. The same partial class also holds
' the profile delete menu, the barrier and bus checkbox handlers, and waypoint deletion. A height
' chart's clicked point index, chrtP, links PictureBox7_MouseClick to Button25_Click.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' aa True also returns the view to Panel9 and removes the circle, while False only clears the
    ''' edit state. If the user declines either question, the sub returns with every flag and panel
    ''' unchanged.
    ''' </summary>
    Public Sub exit_edit(ByVal aa As Boolean)

        'turn off edit route
        On Error Resume Next
        Dim a As Integer
        ' "bus_deboarding = 0" also matches inside "nopassengerbus_deboarding = 0", so the warning
        ' fires when a jetway is set and either bus flag is 0.
        If (InStr(gapa(curgap), "hasjetway = 1") > 0 And (InStr(gapa(curgap), "nopassengerbus = 0") > 0 Or InStr(gapa(curgap), "bus_deboarding = 0") > 0)) Then
            a = MsgBox("Check:Jetway and Bus?" & vbCrLf & vbCrLf & "Continue, anyway?", vbYesNo)
            If (Not a = vbYes) Then Exit Sub
        End If
        ' The cancel question is asked only while editing, route drawing or arrow mode is active.
        If (ed = True Or draw_route = True Or arrow = True) Then
            a = MsgBox("Cancel editing?", vbYesNo)
            If (Not a = vbYes) Then Exit Sub
        End If
        tabs = 0 'turn off insertadgap
        panels_off()
        Button29.Visible = True
        ' pshlab marks labels that were typed but not yet written. chk_pushlab clears it after
        ' writing them into the stand.
        If (pshlab = True) Then
            chk_pushlab()
        End If
        enable_height(False)
        bus_active(False) 'inform only
        Dim s As String

        s = get_vehic_line()
        ' The vehicle line is searched for the quoted 'boarding' and 'deboarding' tokens. A path
        ' whose checkbox is unticked is only reported, not removed.
        If (s <> "") Then
            If CheckBox2.Checked = False Then
                If (InStr(s, "'boarding'") > 0) Then
                    MsgBox("Boarding not ticked:path is ignored")
                End If
            End If
            If CheckBox5.Checked = False Then
                If (InStr(s, "'deboarding'") > 0) Then
                    MsgBox("Deboarding not ticked:path is ignored")
                End If
            End If
        End If
        If CheckBox2.Checked = False Then
        End If
        Me.Cursor = Cursors.Arrow
        draw_route = False
        arrow = False
        ed = False
        nwsel = False
        cros = False
        ' False converts to the Byte 0, so chk_code checks gapa(curgap) itself and writes its
        ' automatic fixes back into it.
        chk_code(False)
        GMapControl1.Cursor = Cursors.Arrow

        If aa = True Then
            Panel10.Visible = False
            Panel9.Visible = True
            GMapControl1.MaxZoom = 20
            remove_circle()
        End If

    End Sub


    ''' <summary>
    ''' Child controls receive their own mouse events, so this runs only once the pointer is over
    ''' the panel outside both trash boxes, which clears any leftover highlight.
    ''' </summary>
    Private Sub Panel9_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel9.MouseMove
        HighlightTrash(PictureBox3, False)
        HighlightTrash(PictureBox1, False)
        isTrashHover = False
    End Sub
    ''' <summary>
    ''' Returns True only when aa is True and the user answers anything but Yes. With aa False the
    ''' message is just shown and False is returned. The checks after the message always run and
    ''' only inform.
    ''' </summary>
    Public Function bus_active(ByVal aa As Boolean) As Boolean
        bus_active = False
        Dim s As String = ""
        If (InStr(gapa(curgap), "passengerwaypoints =") > 0) Then
            ' A stand with boarding waypoints but no hasjetway line gets "hasjetway = 0" added, so
            ' later jetway tests find an explicit value.
            If (InStr(gapa(curgap), "hasjetway =") = 0) Then add_gap("hasjetway = 0")

            ' "passengerwaypoints =" cannot match the deboarding key, whose name continues with
            ' "_" instead of " =", so this tests boarding only.
            If (InStr(gapa(curgap), "passengerwaypoints =") > 0 And InStr(gapa(curgap), "nopassengerbus = 0") > 0) Then

                s = "GSX ignores Boarding waypoints when bus has been requested." & vbCrLf & vbCrLf

            End If
        End If
        If (InStr(gapa(curgap), "passengerwaypoints_deb") > 0) Then
            If (InStr(gapa(curgap), "passengerwaypoints_deb") > 0 And InStr(gapa(curgap), "nopassengerbus_deboarding = 0") > 0) Then

                ' s gathers both texts, so when buses are requested for boarding and deboarding, a
                ' single box shows both.
                s &= "Bus has been requested." & vbCrLf & vbCrLf & "GSX ignores Deboarding waypoints."
            End If
        End If
        If s <> "" Then
            If (aa = False) Then
                MsgBox(s, vbExclamation) 'inform only 
            Else
                Dim a As Integer
                a = MsgBox(s & vbCrLf & vbCrLf & "Continue anyway?", vbYesNo)
                If (Not a = vbYes) Then bus_active = True
            End If
        End If
        ' A value of 1 means no bus, so a quoted bus path of that kind is reported as ignored.
        If InStr(gapa(curgap), "nopassengerbus_deboarding = 1") > 0 Then
            If InStr(gapa(curgap), "'deboarding'") > 0 Then
                MsgBox("Deboarding bus path is ignored!" & vbCrLf & vbCrLf & "Check Bus Deboarding option!")
            End If
        End If
        If InStr(gapa(curgap), "nopassengerbus = 1") > 0 Then
            If InStr(gapa(curgap), "'boarding'") > 0 Then
                MsgBox("Boarding bus path is ignored!" & vbCrLf & vbCrLf & "Check Bus Boarding option!")
            End If
        End If
        ' With a jetway set, a bus path of either kind is reported.
        If InStr(gapa(curgap), "hasjetway = 1") > 0 Then
            If InStr(gapa(curgap), "'boarding'") > 0 Or InStr(gapa(curgap), "'deboarding'") > 0 Then
                MsgBox("Bus path is ignored!" & vbCrLf & vbCrLf & "Untick Jetway")
            End If
        End If
    End Function


    Public Sub chk_pushlab()
        Dim s As String = ""
        'add waypointsleft if not present
        On Error Resume Next
        ' TextBox7 holds the left label and TextBox12 the right. Because errors resume next,
        ' pshlab is cleared even if the write fails.
        If TextBox7.Text = "" Then TextBox7.Text = "Nose Right/Tail Left (LEFT)"
        If TextBox12.Text = "" Then TextBox12.Text = "Nose Left/Tail Right (RIGHT)"
        ' Empty labels get the defaults; left and right are joined with "|". A stand without the
        ' line gets it added; once written, the labels are no longer pending.
        s = TextBox7.Text & "|" & TextBox12.Text
        If InStr(gapa(curgap), "pushbacklabels") = 0 Then add_gap("pushbacklabels = " & s) Else replace_line("pushbacklabels", s, True)
        pshlab = False
    End Sub
    ''' <summary>
    ''' aa picks source and mode. Below 3, the current stand text is checked and fixes are written
    ''' into gapa(curgap). At 3 or more, Form4.Texttmp.Text is checked and spacing fixes are
    ''' reported instead. A value of 1 also skips the parenthesis and waypoint-spacing checks.
    ''' Returns True when errors are listed or a gate is missing.
    ''' </summary>
    Public Function chk_code(ByVal aa As Byte) As Boolean


        'chk against available waypoints
        Dim q() As String, a As String = ""

        ' A runtime error jumps to l, whose Resume Next continues at the following statement, so
        ' one bad line does not end the check.
        On Error GoTo l
        If aa < 3 Then
            a = "[" & gapa(curgap)
        Else
            a = Form4.Texttmp.Text
        End If
        q = Split(a, vbCrLf)
        a = ""
        Dim b() As String, c() As String, t As String, j As Boolean, n As Integer
        ' The first and last split lines are never checked.
        For n = 1 To UBound(q) - 1

            If q(n) <> "" Then

                b = Split(q(n), "[")
                c = Split(q(n), "]")
                ' Split returns one element more than there are delimiters, so equal UBounds mean
                ' the line has equal counts of "[" and "]".
                If (UBound(c) <> UBound(b)) Then
                    a &= "[ not matching ]" & vbCrLf & q(n) & vbCrLf
                    chk_bracks(a)
                End If
                ' Lines containing id' skip every further check.
                If (InStr(q(n), "id'") > 0) Then

                Else
                    b = Split(q(n), "(")
                    c = Split(q(n), ")")
                    If (UBound(c) <> UBound(b) And aa <> 1) Then a &= q(n) & vbCrLf
                    If (InStr(q(n), "gatepos") > 0) Then
                        t = q(n)
                        ' For example, "gatepos = (1.5, 2.5)" has one comma and becomes "gatepos =
                        ' (1.5, 2.5,0.0)". Lines with zero or two commas only get the "= (" and
                        ' trailing ")" check.
                        Dim cnt As Integer = q(n).Count(Function(ch As Char) ch = ","c)  'gatepos = (-8.47021, 41.13483, 105.59802  comma -1
                        If Not cnt = 2 And cnt > 0 Then
                            a &= q(n) & " missing height fixed." & vbCrLf
                            Dim z As String
                            If InStr(q(n), ",") > 0 Then
                                z = Replace(q(n), ")", ",0.0)")
                            Else
                                z = Replace(q(n), ")", " 0.0)") 'gatepos = (61.0403, 40.10489, 180.12965 0.0)
                            End If
                            gapa(curgap) = Replace(gapa(curgap), q(n), z)
                        Else
                            If (InStr(q(n), "= (") = 0 Or Not q(n).EndsWith(")")) Then
                                a &= q(n) & " brackets?" & vbCrLf
                            End If
                        End If


                        ' This repair changes only the local copy q(n), so it affects the bracket
                        ' test below but not the stored text.
                        If InStr(q(n), "}]{") > 0 Then
                            q(n) = Replace(q(n), "}]{", "},{")
                        End If

                        If InStr(q(n), "[") > 0 Or InStr(q(n), "]") > 0 Then
                            a &= q(n) & " brackets?" & vbCrLf
                        End If
                        ' z0 is the position of "=", so Mid starts after "= ". For example,
                        ' "gatepos = (1, 2, 3)" loses all its spaces and gets " = " back, giving
                        ' "gatepos = (1,2,3)".
                        Dim z0 As Integer = InStr(q(n), "= ")
                        If (z0 > 0) Then
                            If Len(q(n)) > z0 + 2 Then
                                If InStr(Mid(q(n), z0 + 2), " ") > 0 Then '15.09.2024
                                    q(n) = Replace(q(n), " ", "")
                                    q(n) = Replace(q(n), "=", " = ")
                                    If aa < 3 Then
                                        replace_line(t, q(n), False)
                                    Else
                                        a &= q(n) & " (spaces)" & vbCrLf
                                    End If
                                End If


                            End If
                        End If
                    Else
                        ' "pushback = 0" is 12 characters long, so only lines of 12 or 13
                        ' characters set j.
                        If (InStr(q(n), "pushback = 0") > 0 And Len(q(n)) < 14) Then j = True
                    End If
                    If (InStr(q(n), "waypoint") > 0 And aa <> 1) Then
                        Dim gm As Boolean = False
                        ' gm forces the space-stripping when the line also contains "=[", even if
                        ' the value after "= " has no spaces.
                        If (InStr(q(n), "=[") > 0) Then gm = True

                        Dim s As Integer = InStr(q(n), "= ")


                        If (s > 0) Then
                            If Len(q(n)) > s + 2 Then
                                If InStr(Mid(q(n), s + 2), " ") > 0 Or gm = True Then
                                    t = q(n)
                                    q(n) = Replace(q(n), " ", "")
                                    q(n) = Replace(q(n), "=", " = ")
                                    If aa < 3 Then
                                        replace_line(t, q(n), False)
                                    Else
                                        a &= q(n) & " (spaces)" & vbCrLf
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' _pos values need exactly three space-separated parts, as in "leftpos = 1.0
                    ' 2.0 90.0". The single Replace turns three spaces into two, which still
                    ' yields an empty part and a report.
                    If (InStr(q(n), "_pos") > 0) Then
                        b = Split(q(n), "= ")
                        If UBound(b) > 0 Then
                            b(1) = Replace(b(1), "  ", " ")
                            c = Split(b(1), " ")
                            If UBound(c) <> 2 Then
                                a &= q(n) & " missing value" & vbCrLf
                            End If
                        End If
                    End If
                    ' Every "=" gets a space after it, so "pushback=1" becomes "pushback= 1".
                    If (InStr(q(n), "=") > 0 And InStr(q(n), "= ") = 0) Then
                        t = Replace(q(n), "=", "= ")
                        If aa < 3 Then
                            gapa(curgap) = Replace(gapa(curgap), q(n), t)
                        Else
                            a &= q(n) & " no space after =" & vbCrLf
                        End If
                    End If

                End If

            End If

        Next
        ' A default label line is added only when neither pushbacklabels nor the older
        ' pushbackleft or pushbackright keys exist.
        Dim i As Integer = InStr(gapa(curgap), "pushbacklabels")
        If i = 0 Then
            i = InStr(gapa(curgap), "pushbackleft")
            Dim i2 As Integer = InStr(gapa(curgap), "pushbackright")
            If i = 0 And i2 = 0 Then
                add_gap("pushbacklabels = Nose Right/Tail Left (LEFT)|Nose Left/Tail Right (RIGHT)")
            End If
        End If

        If InStr(gapa(curgap), "gatepos_deboarding") = 0 And InStr(gapa(curgap), "waypoints_deboarding") > 0 Then
            MsgBox("Deboarding has no Gate.")
            chk_code = True
        End If
        ' "gerwaypoints =" matches the end of "passengerwaypoints =" but not the deboarding key.
        If InStr(gapa(curgap), "gatepos =") = 0 And InStr(gapa(curgap), "gerwaypoints =") > 0 Then
            MsgBox("Boarding route has no gate.")
            chk_code = True
        End If
        ' Answering Yes turns every "pushback = 0" in the stand into "pushback = 1". Answering No
        ' leaves it as it is.
        If j = True And (InStr(gapa(curgap), "leftpos") > 0 Or InStr(gapa(curgap), "rightpos") > 0) Then
            n = MsgBox("Warning: pushback = 0. Pushback routes will be ignored" & vbCrLf & vbCrLf & "Allow pushback?", vbYesNo)
            'warn only
            If n = vbYes Then gapa(curgap) = Replace(gapa(curgap), "pushback = 0", "pushback = 1")
        End If
        If (a <> "") Then
            ' The box shows only while msg(6) is 0, but chk_code still returns True when it is
            ' suppressed.
            If msg(6) = 0 Then show_msg(6, " Possible Errors:" & vbCrLf & vbCrLf & a)
            chk_code = True
        Else
        End If
        t = get_vehic_line()
        ' Empty entries in the vehicle line are removed by turning ",," into ",".
        If InStr(t, ",,") > 0 Then
            gapa(curgap) = Replace(gapa(curgap), t, Replace(t, ",,", ","))
        End If
        ' "fixed" appears only in the gatepos height message, so the map is redrawn only after a
        ' height was added.
        If InStr(a, "fixed") > 0 Then update_map(False)

        ' These two repairs insert a missing comma between "]" and 'leave, and between adjacent
        ' ")(" groups. Each one marks the data as changed through set_sav(True).
        t = "]'leave"
        i = InStr(gapa(curgap), t)
        If i > 0 Then
            gapa(curgap) = Replace(gapa(curgap), t, "],'leave")
            set_sav(True)
            MsgBox("missing , fixed")
        End If
        t = ")("
        i = InStr(gapa(curgap), t)
        If i > 0 Then
            gapa(curgap) = Replace(gapa(curgap), t, "),(")
            set_sav(True)
            MsgBox("missing , fixed")
        End If

        Exit Function
l:
        Resume Next
    End Function


    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        Panel11.Visible = False

    End Sub


    Private Sub SearchProfileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SearchProfileToolStripMenuItem.Click
        ' BringToFront keeps the profile search panel above other panels that share its area.
        Panel11.BringToFront()
        Panel11.Visible = True

    End Sub

    ' Handles the Exit click event
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close() ' Closes the form
    End Sub

    ' Handles the Create New Profile click event
    Private Sub CreateNewProfileToolStripMenuItem_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub ToolStripMenuItem11_Click_1(sender As Object, e As EventArgs) Handles ToolStripMenuItem11.Click

    End Sub

    ''' <summary>
    ''' Only the "Delete" item acts. The "^" and "~" markers are stripped from the list entry to
    ''' form the file name under pthgsx. The entry is removed from ListBox3 before Kill, and because
    ''' errors resume next, get_folder still refreshes after a failed Kill.
    ''' </summary>
    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Dim selectedProfile As String = ListBox3.SelectedItem
        On Error GoTo l
        If ListBox3.SelectedIndex < 0 Then
            MsgBox("Please Select ") ' Display error if no profile is selected
            Exit Sub
        End If

        Select Case e.ClickedItem.Text
            Case "Delete"
                Dim a As Integer = MsgBox("Are you sure you want to delete: " + ListBox3.SelectedItem + "?", vbYesNo)
                If Not a = vbYes Then
                    Exit Sub
                End If
                Dim source As String = pthgsx & "\" + Replace(Replace(ListBox3.SelectedItem, "^", ""), "~", "")
                ListBox3.Items.Remove(selectedProfile)
                Kill(source)
                Call get_folder("", True)
        End Select
        Exit Sub
l:
        Resume Next
    End Sub

    ''' <summary>
    ''' MouseUp runs only on a mouse release, not when code or the keyboard changes Checked.
    ''' CheckBox8, 9, 7 and 10 pass barrier codes 0 to 3.
    ''' </summary>
    Private Sub CheckBox8_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox8.MouseUp
        set_barrier(0)

    End Sub
    Private Sub CheckBox9_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox9.MouseUp
        set_barrier(1)

    End Sub

    ''' <summary>
    ''' Per exit_edit's messages, CheckBox2 is boarding and CheckBox5 is deboarding, passed to
    ''' chk_bus as 0 and 1.
    ''' </summary>
    Private Sub CheckBox2_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox2.MouseUp
        chk_bus(0)

    End Sub

    Private Sub CheckBox5_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox5.MouseUp
        chk_bus(1)

    End Sub
    Private Sub CheckBox8_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged

    End Sub

    Private Sub CheckBox7_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox7.MouseUp
        set_barrier(2)

    End Sub

    Private Sub CheckBox10_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox10.MouseUp
        set_barrier(3)

    End Sub
    Private Sub btnslide_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Codes 0 to 4 select the walker, boarding, deboarding, pushback left and pushback right keys.
    ''' "gerwaypoints =" and "waypoints_de" tell boarding lines from deboarding lines. The route
    ''' buttons and panels are reset whether or not a line was removed.
    ''' </summary>
    Public Sub del_waypoints(ByVal aa As Byte)
        Dim t As String = ""
        Select Case aa
            Case 0
                t = "walkerwayp"
            Case 1
                t = "gerwaypoints ="
            Case 2
                t = "waypoints_de"
            Case 3
                t = "pushbackleft"
            Case 4
                t = "pushbackright"
        End Select
        If (InStr(gapa(curgap), t) > 0) Then

            remove_line(t, CStr(aa))
        End If

        routebtn(True)
        panels_off()
    End Sub

    Private Sub PictureBox7_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox7.Paint
        ' Painting only copies bmp1, so rings drawn into bmp1 become visible after Invalidate.
        If (Not bmp1 Is Nothing) Then e.Graphics.DrawImage(bmp1, 0, 0)

    End Sub


    Private Sub PictureBox7_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox7.MouseClick
        ' A click resets the selection first, so a miss leaves chrtP at -1 and Button25 saves no
        ' height.
        TextBox10.Text = ""
        chrtP = -1
        'height series click
        Dim i, j, k As Integer
        On Error Resume Next
        For i = 0 To Heightt.Count - 1
            ' A point is hit when the click lies within 7 pixels of it on both axes, and the first
            ' match wins.
            If Math.Abs(e.X - xc(i)) < 8 And Math.Abs(e.Y - yc(i)) < 8 Then
                chk_chart()

                TextBox10.Text = Heightt(i)
                Dim grph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp1)
                Dim pen As Pen = New Pen(Color.Black, 2)
                j = xc(i) - 7
                k = yc(i) - 10
                ' The ring is drawn into bmp1 after chk_chart and then shown by the Invalidate
                ' below.
                grph.DrawEllipse(pen, j, k, 20, 20)
                grph.Dispose() : pen.Dispose()
                PictureBox7.Invalidate()
                chrtP = i
                Exit For
            End If
        Next



    End Sub

    ''' <summary>
    ''' The radio buttons pick the series that Button25 writes, so the chart is rebuilt for the new
    ''' choice.
    ''' </summary>
    Private Sub RadioButton1_MouseUp_1(sender As Object, e As MouseEventArgs) Handles RadioButton1.MouseUp
        chk_chart()

    End Sub
    Private Sub RadioButton2_MouseUp(sender As Object, e As MouseEventArgs) Handles RadioButton2.MouseUp
        chk_chart()

    End Sub
    Private Sub RadioButton3_MouseUp(sender As Object, e As MouseEventArgs) Handles RadioButton3.MouseUp
        chk_chart()

    End Sub

    ''' <summary>
    ''' exit_edit passes False, so height and width can only be changed while editing.
    ''' </summary>
    Public Sub enable_height(ByVal k As Boolean)
        TextBox10.Enabled = k
        Button25.Enabled = k
        Button10.Enabled = k
        TextBox15.Enabled = k
    End Sub


    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        'save height data
        Dim q() As String
        Dim v As String = "", ve As Integer, l As String = "", w() As String, sb As String = "", v1 As String = ""
        On Error GoTo l1
        v = "paththickness"
        If RadioButton1.Checked = True Then
            v1 = "walkerwaypoints ="
            sb = "walker" & v

        End If
        If RadioButton2.Checked = True Then
            v1 = "passengerwaypoints ="
            ' The trailing space keeps "passengerpaththickness " from matching
            ' "passengerpaththickness_deboarding".
            sb = "passenger" & v & " "

        End If
        If RadioButton3.Checked = True Then
            v1 = "passengerwaypoints_deboarding ="
            sb = "passenger" & v & "_deboarding"

        End If
        If Trim(TextBox15.Text) <> "" Then
            ' Widths from 1 to 5 inclusive are accepted. Any other width aborts before a height is
            ' saved.
            If (dec_(TextBox15.Text) > 5 Or dec_(TextBox15.Text) < 1) Then
                MsgBox("Width Size 1 - 5 m")
                Exit Sub

            End If
            ve = InStr(gapa(curgap), sb)
            If (ve > 0) Then
                l = get_line(ve)
                replace_line(sb, sb & " = " & TextBox15.Text, True)

            Else
                add_gap(sb & " = " & TextBox15.Text)
            End If

        End If
        If v1 = "" Then
            TextBox10.Text = ""
            Exit Sub
        End If
        ve = InStr(gapa(curgap), v1)
        If Trim(TextBox10.Text) = "" Then
            MsgBox("No height data")
            Exit Sub
        End If
        ' A missing waypoint line or an unclicked point (chrtP = -1) clears the box and saves
        ' nothing.
        If ve = 0 Or chrtP = -1 Then
            TextBox10.Text = ""
            Exit Sub
        End If
        l = get_line(ve)
        ' Example: "walkerwaypoints = [(1.0,2.0,0.5),(3.0,4.0,0.7)]" splits into the prefix plus
        ' two points. With chrtP = 1 and a height of 1.2, the second point becomes
        ' "3.0,4.0,1.2)]".
        q = Split(l, "(")
        v = v1 & " ["
        For ve = 1 To UBound(q)
            If ve = chrtP + 1 Then
                w = Split(q(ve), ",")
                ' Only the first two fields of the point are kept. The third field is the height
                ' text after nocoms.
                q(ve) = w(0) & "," & w(1) & "," & nocoms(TextBox10.Text) & ")"
                ' Splitting on "," cut the "]" off the last point and the "," off the others; both go back here.
                If ve = UBound(q) Then q(ve) &= "]" Else q(ve) &= ","
            End If
            v &= "(" & q(ve)
        Next
        ' The prefix is rebuilt as v1 & " [", not copied from the old line.
        replace_line(v1, v, True)

        chk_chart()

        Exit Sub
l1:
        Resume Next

    End Sub
    Private Sub CopyWalkersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyWalkersToolStripMenuItem.Click

    End Sub

End Class
