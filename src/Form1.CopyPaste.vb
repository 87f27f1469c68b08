' Copies a gate's route or pushback lines to the clipboard and pastes them into the selected gate,
' and holds the rest of the form's event handlers: trash-can highlighting, saving, update checks,
' route height editing, node removal and marker angle rotation. Each gate's settings are one text
' block in gapa(curgap), and curgap must be set (not -1) before any copy, paste or edit works on
' it. Edits go through replace_line or direct appends, then set_sav marks the profile dirty and
' update_map redraws the map.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms.Markers
Partial Public Class Form1
    Inherits Form

    ' Set clipboard to waypoints, passengerwaypoints, passengerwaypoints_deboarding or pushbacks as determined by the selected menu item
    Public Sub copy(ByVal aa As Byte)
        Dim si As Int32
        Dim tmp As String = ""
        Dim var As String = ""
        If curgap = -1 Then
            MsgBox("Select gate/parking")
            Exit Sub
        End If
        ' Route keys differ slightly from those used by the paste handler; the search matches the
        ' first occurrence of each key in the gate text.
        Select Case aa
            Case 0 : var = "walkerwaypoints" ' walker waypoint
            Case 1 : var = "passengerwaypoints " ' passenger route boarding
            Case 2 : var = "passengerwaypoints_" ' passenger route deboarding
            Case 3 ' Left pushback
                Dim aas() As String
                Dim ii As Int32
                ' Splitting on the key leaves the gate text before the first key in element 0, so
                ' the loop starts at 1. For "pushbackleft1 = a" + CRLF + "pushbackleft2 = b" +
                ' CRLF, it collects "1 = a" and "2 = b".
                aas = Split(gapa(curgap), "pushbackleft")
                For ii = 1 To UBound(aas)
                    tmp = tmp & get_line1(aas(ii)) & vbCrLf
                Next
            Case 4 ' Right pushback
                Dim aas() As String
                Dim ii As Int32
                aas = Split(gapa(curgap), "pushbackright")
                For ii = 1 To UBound(aas)
                    tmp = tmp & get_line1(aas(ii)) & vbCrLf
                Next
        End Select
        If aa < 3 Then
            si = InStr(gapa(curgap), var)
            If si = 0 Then
                MsgBox(var & " Not found")
            ElseIf si > 0 Then
                ' For example, choice 1 gives "1£" followed by the text returned by get_line at
                ' that position.
                tmp = aa & "£" & get_line(si)
                Clipboard.SetText(tmp)
            End If
        Else
            tmp = aa & "£" & tmp
            Clipboard.SetText(tmp)
        End If

    End Sub

    ' Return s1 up to the first CRLF
    Public Function get_line1(ByVal s1 As String) As String
        Dim si As Int32 = InStr(s1, vbCrLf)
        If si > 0 Then
            Return s1.Substring(0, si - 1)
        End If
        Return ""
    End Function

    ' Paste route from clipboard
    Private Sub PasteWalkersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteWalkersToolStripMenuItem.Click
        Dim si As Int32
        Dim tmp As String = ""
        Dim cv As Byte
        Dim var As String = ""
        tmp = Clipboard.GetText
        If tmp = "" Then Exit Sub
        ' Text is accepted only when its second character is the separator written by copy; the
        ' first character is then read as the choice 0 to 4.
        If Mid(tmp, 2, 1) <> "£" Then
            MsgBox("No route found")
            Exit Sub
        End If
        cv = Val(tmp.Substring(0, 1))
        If curgap = -1 Then
            MsgBox("Select gate/parking")
            Exit Sub
        End If
        Select Case cv
            Case 0 : var = "walkerwaypoints " ' walker waypoint
            Case 1 : var = "passengerwaypoints " ' passenger route boarding
            Case 2 : var = "passengerwaypoints_deboarding " ' passenger route deboarding
            ' Pushback text is stripped of its two-character prefix here, while routes are
            ' stripped further down.
            Case 3 : tmp = Mid(tmp, 3) : var = "pushbackleft"
            Case 4 : tmp = Mid(tmp, 3) : var = "pushbackright"
        End Select
        If cv < 3 Then
            si = InStr(gapa(curgap), var)
            ' The new line is the key plus the copied text, and it replaces the existing route
            ' line or is appended when the gate has none.
            tmp = var & "= " & Mid(tmp, 3)
            If si > 0 Then
                replace_line(var, tmp, True)
            Else
                gapa(curgap) = gapa(curgap) & tmp & vbCrLf
            End If
        Else ' verify that the pushback isn't already defined
            Dim bb() As String
            Dim ii As Int32
            Dim aa() As String
            Dim vv As Boolean
            ' Copied pushback text ends with CRLF, so the last split element is empty and the
            ' loops stop one short of UBound. "3£1 = a" + CRLF gives bb = {"1 = a", ""}.
            bb = Split(tmp, vbCrLf)
            For ii = 0 To UBound(bb) - 1
                aa = Split(bb(ii), "=")
                ' aa(0) holds the pushback's suffix before "=", such as "1 ", so the search looks
                ' for "pushbackleft1 " and one clash aborts the whole paste.
                si = InStr(gapa(curgap), var & aa(0))
                If si > 0 Then
                    vv = True
                    Exit For
                End If
            Next
            If vv = True Then
                MsgBox("Site already contains :" & var)
                Exit Sub
            End If
            For ii = 0 To UBound(bb) - 1
                ' Each line gets its key prefix back before being appended to the gate text.
                gapa(curgap) = gapa(curgap) & var & bb(ii) & vbCrLf
            Next
        End If
        set_sav(True)
        update_map(False)
    End Sub

    ' Copy walkers route
    Private Sub WalkersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WalkersToolStripMenuItem.Click
        copy(0)
    End Sub

    ' Copy passenger route departing
    Private Sub ToolStripMenuItem12_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem12.Click
        copy(1)
    End Sub

    ' Copy passenger route arriving
    Private Sub ToolStripMenuItem13_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem13.Click
        copy(2)
    End Sub

    ' Copy left pushbacks
    Private Sub LeftPushbackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LeftPushbackToolStripMenuItem.Click
        copy(3)
    End Sub

    ' Copy right pushbacks
    Private Sub RightPushbackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RightPushbackToolStripMenuItem.Click
        copy(4)
    End Sub

    ' Save the INI file
    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        ' check_ini runs only with a gate selected; without one, nothing is saved. A True result
        ' from chk_code(0) blocks the save, and the dirty flag is cleared only when save_ini
        ' succeeds.
        If curgap <> -1 Then check_ini() Else Exit Sub
        If chk_code(0) = True Then
            MsgBox("Profile not saved")
            Exit Sub
        End If
        If save_ini(curf) = False Then Exit Sub
        set_sav(False)
    End Sub

    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        remove_line("", -1)
    End Sub
    ' handle the pushback waypoint trash can
    ' Handle mouse movements over the trash can to highlight it
    Private Sub Panel1_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel1.MouseMove
        ' Hovering over this panel updates the highlight for the pushback trash can, PictureBox8.
        UpdateTrashHover(PictureBox8)
    End Sub
    Private Sub PictureBox9_Click(sender As Object, e As EventArgs) Handles PictureBox9.Click
        ' del_waypoints takes the route kind: 0 walker, 1 boarding, 2 deboarding, matching the
        ' numbering used by copy and remove_node.
        del_waypoints(0)
    End Sub

    Private Sub PictureBox10_Click(sender As Object, e As EventArgs) Handles PictureBox10.Click
        del_waypoints(1)
    End Sub

    Private Sub PictureBox11_Click(sender As Object, e As EventArgs) Handles PictureBox11.Click
        del_waypoints(2)
    End Sub
    ' handle the trash can
    ' Handle mouse movements over the trash can to highlight it
    Private Sub PictureBox8_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox8.MouseMove
        UpdateTrashHover(PictureBox8)
    End Sub

    Private Sub PictureBox9_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox9.MouseMove
        UpdateTrashHover(PictureBox9)
    End Sub
    Private Sub PictureBox10_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox10.MouseMove
        UpdateTrashHover(PictureBox10)
    End Sub
    Private Sub Panel4_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel4.MouseMove
        ' Reset the highlight for trash cans when the mouse leaves
        HighlightTrash(PictureBox11, False)
        HighlightTrash(PictureBox10, False)
        HighlightTrash(PictureBox9, False)
        isTrashHover = False
    End Sub
    ' text changed procedures
    Private Sub TextBox7_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox7.KeyPress
        ' Marks pushback labels as edited, so Button11 runs chk_pushlab before opening the editor.
        pshlab = True
    End Sub

    Private Sub TextBox12_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox12.KeyPress
        pshlab = True
    End Sub
    ''' <summary>
    ''' Fetches the latest version string with a synchronous GET and compares it numerically with
    ''' curvers through dec_. The parameter aa only controls whether an up-to-date result is
    ''' reported. The return value is always the empty loc.
    ''' </summary>
    Public Function chkupd(ByVal aa As Boolean) As String
        Dim loc, var, ths As String
        Dim res As Integer
        ths = "https://www.flightsim-tools.example/gsxvrs" ' latest version number from this
        loc = ""
        Dim whttp As Object = CreateObject("Microsoft.XMLHTTP")
        ' hon is paired with hof on both exit paths.
        hon()
        Dim oStream As Object = CreateObject("ADODB.Stream")
        Application.DoEvents()
        ' A request that fails or answers with an error status ends the check with nothing shown.
        On Error Resume Next
        With whttp
            .Open("GET", ths, False)
            Application.DoEvents()
            .send()
            Application.DoEvents()
            var = .responseText
        End With
        If Err.Number <> 0 Or whttp.Status <> 200 Then hof() : Return loc
        On Error GoTo 0
        ' Comparison is numeric, so a response that dec_ cannot read as a number decides the
        ' result by whatever dec_ returns.
        If dec_(curvers) < dec_(var) Then
            res = MsgBox("Update is available:" & var & vbCrLf & vbCrLf & "Download update?", MsgBoxStyle.YesNo)
            If res = vbYes Then
                ths = "https://www.flightsim-tools.example/flightsim/gsx.html"
                System.Diagnostics.Process.Start(ths)
            End If
        Else
            If aa = True Then MsgBox("You have the latest version.")
        End If

        If Err.Number = 0 And whttp.Status = 200 Then

        End If
        hof()
        Return loc
    End Function

    Private Sub CheckForUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        chkupd(True)
    End Sub
    Private Sub PictureBox3_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseMove
        UpdateTrashHover(PictureBox3)
    End Sub
    ''' <summary>
    ''' Leaving the trash can onto the tab page clears its highlight and the shared hover flag.
    ''' </summary>
    Private Sub TabPage1_MouseMove(sender As Object, e As MouseEventArgs)
        ' Reset the highlight for trash cans when the mouse leaves
        HighlightTrash(PictureBox3, False)
        isTrashHover = False
    End Sub
    ''' <summary>
    ''' Sets the height (third value) of every point in the route chosen by the radio buttons to
    ''' TextBox10's value. "(1,2,0),(3,4,0)" with height 5 becomes "[(1,2,5),(3,4,5)]"; x and y are
    ''' re-emitted through dec_ and nocom. Any error jumps to xxx and resumes at the next line.
    ''' </summary>
    Private Sub Button10_Click_1(sender As Object, e As EventArgs) Handles Button10.Click
        Dim aa() As String
        Dim ii, si As Int32
        Dim bb() As String
        Dim tmp As String = ""
        Dim stt As Int32
        Dim ntxt As String
        Dim key As String = ""
        On Error GoTo xxx
        If RadioButton1.Checked = True Then key = "walkerwaypoints ="
        If RadioButton2.Checked = True Then key = "passengerwaypoints ="
        If RadioButton3.Checked = True Then key = "passengerwaypoints_deboarding ="
        ' With no route type chosen, the height box is cleared and nothing changes.
        If key = "" Then
            TextBox10.Text = ""
            Exit Sub
        End If
        stt = InStr(gapa(curgap), key)
        If Trim(TextBox10.Text) = "" Then MsgBox("No height data") : Exit Sub
        tmp = get_line(stt)
        aa = Split(tmp, "(")
        ntxt = key & " ["
        ' Splitting on "(" leaves each point as "x,y,z)," in aa(ii), so bb(0) and bb(1) are x and
        ' y, and the old height is dropped.
        For ii = 1 To UBound(aa)
            bb = Split(aa(ii), ",")
            tmp = nocom(dec_(bb(0))) & "," & nocom(dec_(bb(1))) & "," & nocoms(TextBox10.Text) & ")"
            ' The last point closes the list with "]", and the others are followed by a comma.
            If ii = UBound(aa) Then
                tmp = tmp & "]"
            Else
                tmp = tmp & ","
            End If
            ntxt = ntxt & "(" & tmp
        Next
        replace_line(key, ntxt, True)
        si = chk_code(0)
        chk_chart()
        Exit Sub
xxx:
        Resume Next
    End Sub
    Private Sub PictureBox11_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox11.MouseMove
        UpdateTrashHover(PictureBox11)
    End Sub

    Private Sub GSXLatestUpdateInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GSXLatestUpdateInfoToolStripMenuItem.Click
        Dim url As String = "https://www.fsdreamteam.com/couatl_liveupdate_notes.html"
        Try
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        srch_slot()
    End Sub

    Private Sub ToolStripMenuItem14_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem14.Click
        If Dir(curf) <> "" Then
            Dim pid As Long = Shell("NOTEPAD.EXE """ & curf & """", AppWinStyle.NormalFocus)
        End If
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        list_edit(13)
        enable_lists(False)
        get_path_width(1)
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        ' A selection containing "|" is a route node; otherwise this cancels route drawing or
        ' deletes the selected line.
        If InStr(seltxt, "|") > 0 Then
            remove_node()
        Else
            If draw_route = True Then
                ListBox17.Items.Clear()
                ' The temporary overlay drawn during route drawing is removed before the map is
                ' redrawn.
                If GMapControl1.Overlays.Contains(tmpoverlay) Then
                    GMapControl1.Overlays.Remove(tmpoverlay)
                    GMapControl1.Refresh()
                End If
                set_orange(False)
                clear_listsel()
                update_map(False)
                enable_lists(True)
                panels_off()
            Else
                remove_line("", -1)
            End If
        End If
        Button15.Visible = False
        PictureBox2.Visible = False
    End Sub
    ''' <summary>
    ''' Deletes one point from a route, using seltxt as "kind|index" with a zero-based index. The
    ''' line is rebuilt without that point and its commas are tidied up. When the route has only one
    ''' point, the whole route is deleted instead.
    ''' </summary>
    Public Sub remove_node()
        Dim stt As Int32
        Dim aa() As String
        Dim var As String = ""
        Dim ii As Int32
        Dim bb() As String
        Dim tmp As String = ""
        Dim txt As String = ""
        aa = Split(seltxt, "|")
        panels_off()
        On Error GoTo xxx
        Select Case aa(0)
            Case 0
                var = "walkerwaypoints"
                stt = InStr(gapa(curgap), "walkerwaypoints")
            Case 1
                var = "passengerwaypoints"
                ' These partial keys tell the boarding line "passengerwaypoints =" apart from
                ' "passengerwaypoints_deboarding".
                stt = InStr(gapa(curgap), "gerwaypoints =")
            Case 2
                var = "passengerwaypoints_deboarding"
                stt = InStr(gapa(curgap), "waypoints_deb")
        End Select
        If stt = 0 Then
            Exit Sub
        Else
            txt = var & " = ["
            tmp = get_line(stt)
            ' bb(0) is the text before the first "(", and each later element is one point. So the
            ' point count is UBound(bb), and one point means UBound(bb) is 1.
            bb = Split(tmp, "(")

            If UBound(bb) < 2 Then
                del_waypoints(Val(aa(0)))
            Else
                For ii = 1 To UBound(bb)
                    ' Index 0 maps to bb(1), so the skipped element is index + 1.
                    If ii = Val(aa(1)) + 1 Then
                    Else
                        txt = txt & "(" & bb(ii)
                        If ii <> UBound(bb) Then
                            txt = txt & ","
                        End If
                    End If
                Next
                ' Removing the middle of "(a),(b),(c)]" first gives "(a),,(c)]", and this
                ' collapses it to "(a),(c)]". Removing the last point leaves "(a),(b)," instead,
                ' and the next two steps turn that into "(a),(b)]".
                txt = Replace(txt, ",,", ",")
                If right_(txt, 1) <> "]" Then txt = txt & "]"
                txt = Replace(txt, ",]", "]")
                replace_line(var, txt, True)
            End If
        End If
        seltxt = ""
        update_map(False)
        chk_chart()
        Exit Sub
xxx:
        log_("remove node" & ErrorToString)
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns the last a characters of s1, or all of s1 when it is shorter.
    ''' </summary>
    Public Function right_(ByVal s1 As String, ByVal a As Byte) As String
        On Error Resume Next
        Return s1.Substring(Math.Max(0, s1.Length - a))
    End Function
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Form5.ShowDialog()
    End Sub

    Private Sub ErrorLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErrorLogToolStripMenuItem.Click
        Dim var As String = pthlg
        If Dir(var) = "" Then MsgBox("No log found") : Exit Sub
        Dim pid As Long = Shell("NOTEPAD.EXE """ & var & """", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' Editing the angle box enables btn4 and sets the edit flag that Button22 clears.
    ''' </summary>
    Private Sub TextBox8_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox8.KeyPress
        btn4(True)
        ed = True
    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        list_edit(16)
        enable_lists(False)
        get_path_width(2)
    End Sub

    Private Sub ListBox3_MouseDown(sender As Object, e As MouseEventArgs) Handles ListBox3.MouseDown
        If Control.MouseButtons = MouseButtons.Left Then
            list3_down()
        End If
    End Sub

    ''' <summary>
    ''' Offers to save a dirty profile; either way the dirty flag is cleared. It then loads the
    ''' newly picked list entry through get_list3 and resets the gate and list selections.
    ''' </summary>
    Public Sub list3_down()
        Dim ans As Int32
        If sav = True Then
            ans = MsgBox("Save changes before continuing ?", MsgBoxStyle.YesNo)
            If ans = vbYes Then
                save_ini(curf)
            End If
            set_sav(False)
        End If
        ' sel3 must be set before get_list3 reads it, and it is reset to -1 afterwards.
        sel3 = ListBox3.SelectedIndex
        nwaprt = True
        hon()
        get_list3(True)
        curgap = -1
        sel3 = -1
        CheckBox13.Enabled = False
        hof()
    End Sub
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        txted = False
        If curgap < 0 Then
            MsgBox("Click on Gate/Parking")
            Exit Sub
        End If
        If pshlab = True Then chk_pushlab()
        chk_code(0)
        With Form4
            ' The editor receives the gate text behind a leading "[", and Mid(..., 2) strips it
            ' again when the edit is kept.
            If curgap > -1 Then .Texttmp.Text = "[" & gapa(curgap)
            .Text = Label23.Text
            .TextBox1.Text = srchtxt
            Form4.ShowDialog()
            If txted = True Then
                ' An edit is dropped when chk_code(3) reports a problem; the gate is re-parsed
                ' only after a good edit.
                If chk_code(3) = True Then MsgBox("Code has not been applied") : Exit Sub
                gapa(curgap) = Mid(.Texttmp.Text, 2)
                parse_gate()
                set_sav(True)
            End If
            srchtxt = .TextBox1.Text
        End With

    End Sub
    ' Search for slot

    Private Sub Button5_Click_1(sender As Object, e As EventArgs) Handles Button5.Click
        srch_slot()
    End Sub
    Private Sub ListBox3_MouseUp(sender As Object, e As MouseEventArgs) Handles ListBox3.MouseUp
        chk_py()
    End Sub

    Private Sub HomePageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HomePageToolStripMenuItem.Click
        Dim url As String = "https://www.flightsim-tools.example/flightsim/gsx.html"
        Try
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If GMapControl1.Overlays.Contains(overlayc) = False And arrow = False Then MsgBox("Select an item") : Exit Sub
        If CheckBox4.Checked = True Then
            ' The marker angle steps by 10 degrees when CheckBox4 is checked, otherwise by 0.5,
            ' and wraps below 360.
            arwang = (arwang + 10) Mod 360
        Else
            arwang = (arwang + 0.5) Mod 360
        End If
        TextBox1.Text = arwang
        TextBox8.Text = arwang
        plot_yellow_line()
        set_orange(True)
        btn4(True)
        arrow = True
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If GMapControl1.Overlays.Contains(overlayc) = False And arrow = False Then MsgBox("Select an item") : Exit Sub
        If CheckBox4.Checked = True Then
            arwang = (arwang - 10) Mod 360
        Else
            arwang = (arwang - 0.5) Mod 360
        End If
        ' VB's Mod keeps the sign, so 5 - 10 gives -5, and this turns it into 355.
        If arwang < 0 Then arwang = 360 + arwang
        TextBox1.Text = arwang
        TextBox8.Text = arwang
        plot_yellow_line()
        set_orange(True)
        btn4(True)
        arrow = True
    End Sub
    ''' <summary>
    ''' Rewrites the object position line as the position text, the signed angle and TextBox6's
    ''' value. Angles over 180 become negative, so 270 is written as -90. Single-pass Replace
    ''' collapses double spaces, but longer runs only shrink.
    ''' </summary>
    Public Sub plot_yellow_line()
        Dim var As String = Trim(TextBox4.Text)
        Dim key As String
        Dim ang As Double
        ang = dec_(TextBox1.Text)
        plot_new_item(False) ' defines the yellow line
        key = "parkingsystem_objectposition"
        If ang > 180 Then
            ang = -(360 - ang)
        End If
        var = key & " = " & var & " " & nocoms(Math.Round(ang, 4)) & " " & nocoms(Trim(TextBox6.Text))
        var = Replace(var, "  ", " ")
        replace_line(key, var, True)
        update_map(False)
    End Sub
    ''' <summary>
    ''' Writes the same object position line as plot_yellow_line, then closes the angle panel and
    ''' clears the edit and arrow flags.
    ''' </summary>
    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        Dim key, var As String
        Dim ang As Double
        On Error Resume Next
        TextBox4.Text = Replace(TextBox4.Text, "  ", " ")
        var = Trim(TextBox4.Text)
        ang = dec_(TextBox1.Text)
        key = "parkingsystem_objectposition"
        If ang > 180 Then
            ang = -(360 - ang)
        End If
        var = key & " = " & var & " " & nocoms(Math.Round(ang, 4)) & " " & nocoms(Trim(TextBox6.Text))
        var = Replace(var, "  ", " ")
        replace_line(key, var, True)
        Panel7.Visible = False
        ed = False
        arrow = False
        Label23.BackColor = Color.LightGreen
        update_map(False)
    End Sub

    Private Sub ListBox18_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The chosen entry is written into the "parkingsystem =" line, and only when an object
    ''' position already exists. A missing line is first added with add_gap and then written again
    ''' through replace_line.
    ''' </summary>
    Private Sub ListBox13_MouseDown(sender As Object, e As MouseEventArgs) Handles ListBox13.MouseDown
        Dim ii As Int32 = ListBox13.SelectedIndex
        Dim key As String = ""

        If ii < 0 Then Exit Sub
        On Error Resume Next
        Dim dat As String = ListBox13.Items(ii)
        key = "parkingsystem_objectposition"
        ii = InStr(gapa(curgap), key)
        If ii = 0 Then
            MsgBox("First, add a VDGS position")
            Exit Sub
        End If
        key = "parkingsystem ="
        ii = InStr(gapa(curgap), key)
        If ii > 0 Then
        Else
            add_gap(key & dat)
        End If
        replace_line(key, key & dat, True)
        MsgBox("Inserted: " & dat)
        update_map(False)
    End Sub
    Private Sub ListBox6_MouseUp(sender As Object, e As MouseEventArgs) Handles ListBox6.MouseUp
        list_edit(6)
        enable_lists(False)
    End Sub
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        Dim var As String = Trim(TextBox13.Text)
        ' Only a four-character code is accepted; it is used to open a web search in the default
        ' browser.
        If Len(var) <> 4 Then MsgBox("Enter ICA0 of airport") : Exit Sub
        var = var.Substring(0, 4)
        If var = "" Then
            MsgBox("Enter ICA0 of airport")
            Exit Sub
        End If

        Dim url As String = "https://flightsim.to/search/?q=" & var & "+GSX"
        Try
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Button26_Click(sender As Object, e As EventArgs)
        ' Switches the map to crosshair mode and sets seltxt to the new-position tag, for the map
        ' click handling that reads cros.
        Me.Cursor = Cursors.Cross
        GMapControl1.Cursor = Cursors.Cross
        cros = True
        seltxt = ";new_pos"
        marker_.Text = seltxt & " = "
    End Sub


    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged

    End Sub

    Private Sub CheckBox6_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox6.MouseUp
        calc_score()
    End Sub

    Private Sub CheckBox11_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox11.MouseUp
        ' set_barrier receives the checkbox's own number, 11 or 12.
        set_barrier(11)
    End Sub

    Private Sub CheckBox12_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox12.MouseUp
        set_barrier(12)
    End Sub
End Class
