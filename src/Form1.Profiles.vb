' Loads profile ini files, splits each into bracketed sections, and lists those sections by kind
' so that one can be selected, parsed and charted. The open menu or get_folder fills ListBox3 with
' profile files, and parse reads one into dat. new_profile splits dat into gapa and sorts the
' section headers into ListBox1, 2, 7 and 8. list_select maps the chosen header back to an index
' in gapa through get_current_gate, stores it in curgap, and then parse_gate and chk_chart read
' that section. new_profile must run before any selection, because gapa is rebuilt there, and
' curgap = -1 means no section is current.
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Drawing
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the waypoint context menu, where each item's lambda calls the matching handler below.
    ''' </summary>
    Private Sub SetupMarkerMenu()
        markerMenu = New ContextMenuStrip()

        markerMenu.Items.Add("Add New Waypoint", Nothing, Sub() addwaypoint_click())
        markerMenu.Items.Add("Delete Waypoint", Nothing, Sub() deletewaypoint_click())
        markerMenu.Items.Add("Change Angle", Nothing, Sub() anglewaypoint_click())
    End Sub


    Public Sub addwaypoint_click()
        ' Only raises the nwwp flag; no waypoint is added in this method.
        nwwp = True
    End Sub
    Public Sub deletewaypoint_click()
        add_nw_wp(False)
        update_map(False)
    End Sub

    Sub anglewaypoint_click()
        ' Any error jumps to the end, so fields set before the failing step keep their new values
        ' and the panels stay as they were.
        On Error GoTo err_
        ' The third character of itemtag is a letter counted from "A", and the digits from the
        ' fourth character on give the piece index. For example, "xxB12" gives f = 66 - 65 = 1 and
        ' s = 12.
        Dim f As Integer = Asc(Mid(itemtag, 3, 1)) - 65
        Dim s As Integer = Val(Mid(itemtag, 4))
        Dim e As String = get_wp(f)
        Dim sx() As String = Split(e, "(")
        ' Fields 0 and 1 of the chosen "("-piece go to TextBox4 and field 2 is the angle, so a
        ' piece with fewer than three commas fields jumps to err_.
        Dim sxy() As String = Split(sx(s), ",")
        TextBox4.Text = nocoms(sxy(0)) & " " & nocoms(sxy(1))
        TextBox8.Text = sxy(2)
        arwang = dec_(sxy(2))
        Panel6.Visible = True
        Panel7.Visible = False
err_:
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        Dim v As String
        Dim m As Integer

        ' A visible Panel10 is taken to mean an edit is open. Answering No leaves the edit and the
        ' current file untouched.
        If Panel10.Visible = True Then
            m = MsgBox("Exit Edit?", MsgBoxStyle.YesNo)
            If m <> vbYes Then Exit Sub
            exit_edit(True)
        End If

        With OpenFileDialog1
            .Title = "Open File"
            .Filter = "GSX ini| *.ini"
            .FileName = "*.ini"
            .InitialDirectory = curdir
            .CheckFileExists = True
        End With

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            v = OpenFileDialog1.FileName
            ListBox3.SelectedIndex = -1
            curf = v
            get_list3(False)
            ' The first ListBox3 item whose lowercased text contains this lowercased name is
            ' selected.
            Dim s As String = LCase(ftrim(curf))

            If ListBox3.Items.Count > 0 Then
                For m = 0 To ListBox3.Items.Count - 1
                    If InStr(LCase(ListBox3.Items(m)), s) > 0 Then ListBox3.SelectedIndex = m : Exit For
                Next m
            End If
            If ListBox15.Items.Count = 0 Then
                mf(0) = ""
            End If
            updatemenus()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds ListBox3 from the .ini files in pthgsx and tries to keep the previous selection.
    ''' </summary>
    Public Sub get_folder(ByVal ss As String, ByVal aa As Boolean) 'profile list
        Dim d As String, f As String, s As String
        Dim t As String = "", ii As Integer


        Dim marker As String = ""

        If ListBox3.SelectedIndex <> -1 Then
            ' The text to reselect is taken only when something is selected; otherwise t stays ""
            ' and nothing is reselected.
            If ss = "" Then t = ListBox3.Items(ListBox3.SelectedIndex) Else t = ss
        End If

        ' aa is a Boolean compared with -1. Because True converts to -1, clear_lists runs only
        ' when aa is True.
        If aa = -1 Then clear_lists()
        ListBox3.Items.Clear()

        If Dir(pthgsx & "\", vbDirectory) = "" Then MsgBox("Cannot find " & pthgsx) : Exit Sub

        Dim entries As String() = Directory.GetFiles(pthgsx)

        s = ""


        For Each entry As String In entries

            d = Path.GetFileName(entry)
            ' Only the first four characters are uppercased, so "abcd_gate.ini" is shown as
            ' "ABCD_gate.ini".
            d = UCase(Mid(d, 1, 4)) & Mid(d, 5)
            ' The companion path swaps ".ini" for ".py" without regard to case. A file with a
            ' companion gets "^", and its ftrim name is added to the newline-separated list s.
            f = Replace(entry, ".ini", ".py", , , CompareMethod.Text)
            If Dir(f) <> "" Then
                marker = "^"
                s = s & ftrim(f) & vbLf
            Else
                marker = ""
            End If

            If InStr(LCase(entry), ".ini") > 0 Then
                ListBox3.Items.Add(d & marker)
                ' ii counts only the listed .ini items, so it matches their index in ListBox3. The
                ' stored text has "^" and "~" stripped before it is compared.
                If d = Replace(Replace(t, "^", ""), "~", "") Then ListBox3.SelectedIndex = ii
                ii = ii + 1
            End If
        Next


        ' Second pass: an item without "^" whose first four characters appear anywhere in the
        ' uppercased list s gets a trailing "~".
        s = UCase(s)
        For ii = 0 To ListBox3.Items.Count - 1
            If InStr(ListBox3.Items(ii), "^") = 0 Then
                If InStr(s, ListBox3.Items(ii).substring(0, 4)) > 0 Then ListBox3.Items(ii) = ListBox3.Items(ii) + "~"
            End If
        Next ii

    End Sub

    ''' <summary>
    ''' Reads from the current section gapa(curgap). An ii of -1 or 1 returns the first line without
    ''' CR, brackets or leading spaces. An ii of 0 returns nothing. Any other ii is a 1-based
    ''' character position: the text from there to the end of the line is cut after its first "="
    ''' and trimmed, so a line "hasjetway = 1" gives "1".
    ''' </summary>
    Public Function get_line(ByVal ii As Integer) As String
        Dim t As String = "", ff As Integer, p As String = ""
        On Error GoTo ee
        p = gapa(curgap)

        If ii = -1 Or ii = 1 Then
            t = p
            ff = InStr(t, vbLf)
            If ff > 0 Then t = t.Substring(0, ff - 1)
            t = Replace(t, vbCr, "")
            t = Replace(t, "[", "")
            t = Replace(t, "]", "")
            t = LTrim(t)
            Return t
        ElseIf ii = 0 Then
            Exit Function
        End If

        t = Mid(p, ii)
        ' p3 starts one character earlier and is cut to the same length. It is used only in the
        ' warning and the log.
        Dim p3 As String = Mid(p, ii - 1)
        ff = InStr(t, vbLf)

        If ff > 0 Then t = t.Substring(0, ff - 1) : p3 = p3.Substring(0, ff - 1) 'eliminate next line
        t = Replace(t, vbCr, "")

        ff = InStr(t, "=")
        If ff > 0 Then
            get_line = Trim(Mid$(t, ff + 1))
        Else
            ' When there is no "=", the warning is skipped if the section contains "id'", and the
            ' function returns its default.
            If InStr(p, "id'") = 0 Then
                MsgBox("Error:Missing '=' in item" & vbCrLf & vbCrLf & p3)
                log_("missing =:" & p3)
            End If
        End If

        Exit Function
ee:
        Resume Next
    End Function

    Public Sub sort_menu(ByVal ff As String)
        Dim m As Integer, f As Integer = -1
        ' The recent list holds entries 0 to 7, and the search starts at 0. A hit at f shifts
        ' entries 0 to f-1 down by one; a miss shifts all of them and drops entry 7. For example,
        ' with A,B,C and ff = C, the list becomes C,A,B.
        For m = 0 To 7
            If mf(m) = ff Then f = m : Exit For
        Next m
        If f > -1 Then
            For m = f To 1 Step -1
                mf(m) = mf(m - 1)
            Next m
            mf(0) = ff
        Else
            For m = 7 To 1 Step -1
                mf(m) = mf(m - 1)
            Next m
            mf(0) = ff
        End If

    End Sub

    Public Function parse(ByVal f As String) As Boolean
        Dim d As String = ""
        ' curf is set even when loading fails. Empty text exits at once, which returns False.
        curf = f

        On Error Resume Next
        d = loadtext(f)
        If d = "" Then Exit Function
        cap(f)

        sort_menu(f)
        updatemenus()


        dat = d
        ' Text with no CR at all gets every LF turned into CRLF, so the vbCrLf splits later on
        ' also work. For example, "a" & vbLf & "b" becomes "a" & vbCrLf & "b".
        If InStr(d, vbCr) = 0 Then dat = Replace(dat, vbLf, vbCrLf)

        parse = new_profile()
        curgap = -1 'reset


        CheckBox13.Enabled = False

    End Function


    Public Function new_profile() As Boolean
        Dim p As Integer

        Dim nam As String = ""

        set_orange(False)
        tabs = 0
        draw_route = False

        arrow = False
        GMapControl1.Cursor = Cursors.Arrow
        cros = False
        Me.Cursor = Cursors.Arrow
        new_profile = False
        enable_height(False)
        CheckBox24.Checked = False

        CheckBox13.Enabled = True


        curgap = -1
        TextBox10.Text = ""
        'V2.30 add replace
        dat = Replace(dat, "parkingsystem = 1", "parkingsystem = Marshaller")
        ' The numeric parking-system codes are rewritten as names before the split. The 2 and 3
        ' forms only match when followed by a space or the line end.
        dat = Replace(dat, "parkingsystem = 3 ", "parkingsystem = SafeDockTS24Screen")
        dat = Replace(dat, "parkingsystem = 2 ", "parkingsystem = VgdsDeIceWall_green")
        dat = Replace(dat, "parkingsystem = 3" & vbCr, "parkingsystem = SafeDockTS24Screen" & vbCr)
        dat = Replace(dat, "parkingsystem = 2" & vbCr, "parkingsystem = VgdsDeIceWall_green" & vbCr)

        ' Splitting on CRLF plus "[" removes the "[" from every section but the first. For
        ' example, "[gate a1]…" & vbCrLf & "[parking 2]…" gives "[gate a1]…" and "parking 2]…",
        ' which is why get_current_gate adds a "[" back before it searches.
        gapa = Split(dat, vbCrLf & "[")
        Label21.Text = "Gate"
        oldsel = ""

        vha = New Byte(20) {} : vhl = New Byte(20) {} 'clear var heights
        clear_lists()

        remove_layers(True)
        ' Non-empty text with no section break returns True after no_data. Every other path
        ' returns False.
        If dat <> "" And UBound(gapa) = 0 Then new_profile = True : no_data() : Exit Function

        clear_marker()
        ReDim scr(UBound(gapa))
        ReDim slt(UBound(gapa))
        chk_chart()
        TextBox7.Text = ""
        TextBox12.Text = ""



        ' Each header is the text up to the first LF, lowercased and without CR. A section with no
        ' LF is skipped, and the tests run in order, so "gate " takes priority over "parking " and
        ' "none".
        For p = 0 To UBound(gapa)
            Dim ff As Integer = InStr(gapa(p), vbLf)
            If ff = 0 Then Continue For
            nam = LCase(gapa(p).Substring(0, ff - 1))
            nam = Replace(nam, vbCr, "")

            If InStr(nam, "gate ") > 0 Then
                nam = UCase(nam) 'gate
                ' "gate a1]" becomes "GATE A1]", then "Gate A1]", then "Gate A1".
                nam = Replace(nam, "ATE", "ate")
                nam = Replace(nam, "]", "")
                ListBox1.Items.Add(nam)

            ElseIf InStr(nam, "parking ") > 0 Then
                nam = UCase(nam) 'parking
                nam = Replace(nam, "ARKING", "arking")
                nam = Replace(nam, "]", "")
                ListBox2.Items.Add(nam)

            ElseIf InStr(nam, "none") > 0 Then
                nam = UCase(nam) 'none
                nam = Replace(nam, "ONE", "one")
                nam = Replace(nam, "]", "")
                ListBox7.Items.Add(nam)

            Else
                ' Both branches fill ListBox8 with the lowercase header, its "]" removed as for the
                ' other lists, so get_current_gate finds the section.
                nam = Replace(nam, "]", "")
                If InStr(nam, "deice") > 0 Then
                    ListBox8.Items.Add(nam)
                Else
                    ListBox8.Items.Add(nam)
                End If
            End If
        Next p

    End Function

    Public Sub no_data()
        ' Centres the map at 0,0 on zoom level 1 and clears the list selections.
        GMapControl1.Zoom = 1
        remove_layers(True)
        GMapControl1.Position = New PointLatLng(0, 0)
        MsgBox("Profile has no parking slots.")
        hof()
        clear_listsel()
    End Sub

    Public Sub cap(s1)
        Me.Text = "GSX Profile Editor " & curvers & " " & ftrim(s1)
    End Sub

    ''' <summary>
    ''' Returns the index of the first section whose text, with "[" added in front, contains "["
    ''' plus the name followed by a space or "]". It returns -1 if there is none, so "gate 1" does
    ''' not match "[gate 12]".
    ''' </summary>
    Public Function get_current_gate(ByVal s As String)
        Dim i, v As Integer, t1, f As String
        get_current_gate = -1
        f = Replace(s, vbCr, "")
        f = "[" & LCase(f)
        v = UBound(gapa)

        For i = 0 To v
            t1 = "[" & LCase(gapa(i))
            If InStr(t1, f & " ") > 0 Or InStr(t1, f & "]") > 0 Then
                get_current_gate = i
                Exit For
            End If
        Next i

    End Function

    Sub list_select(ByVal aa As Integer)
        Dim ii As Integer, v As String = "", s() As String, s1 As String
        On Error GoTo ee

        ' While ed is -1, the previous selection is restored from oldsel ("list,index", for
        ' example "2,5") and the new choice is dropped.
        If ed = -1 Then
            MsgBox("Previous Edit not saved.")
            If oldsel <> "" Then
                s = Split(oldsel, ",")
                ii = dec_(s(1))
                s1 = s(0)
                Select Case s1
                    Case 1
                        ListBox1.SelectedIndex = ii
                    Case 2
                        ListBox2.SelectedIndex = ii
                    Case 7
                        ListBox7.SelectedIndex = ii
                    Case 8
                        ListBox8.SelectedIndex = ii
                End Select
            End If
            Exit Sub
        End If

        panels_off()
        strtpos = 1
        lv1.Items.Clear()
        ' aa picks the list (1, 2, 7 or 8). An empty selection leaves without changing oldsel or
        ' curgap.
        Select Case aa
            Case 1
                ii = ListBox1.SelectedIndex : If ii < 0 Then Exit Sub
                v = ListBox1.Items(ii)
            Case 2
                ii = ListBox2.SelectedIndex : If ii < 0 Then Exit Sub
                v = ListBox2.Items(ii)
            Case 7
                ii = ListBox7.SelectedIndex : If ii < 0 Then Exit Sub
                v = ListBox7.Items(ii)
            Case 8
                ii = ListBox8.SelectedIndex : If ii < 0 Then Exit Sub
                v = ListBox8.Items(ii)
        End Select


        clear_marker()
        v = LCase(v)
        oldsel = aa & "," & ii
        curgap = get_current_gate(v)

        ' No matching section leaves the panels cleared and nothing parsed.
        If curgap < 0 Then Exit Sub
        If curgap > UBound(gapa) Then log_("www oops listselect")

        get_set1(1)
        get_set1(0)

        v = get_line(-1)

        If v = "" Then MsgBox("Slot has no name") : Exit Sub
        Dim m() As String = Split(v, " ")

        v = ""

        ' Words containing "gate" or "park" get a capital first letter and the others are
        ' uppercased, so "gate a12" is shown as "Gate A12".
        For ii = 0 To UBound(m)
            If InStr(m(ii), "gate") > 0 Or InStr(m(ii), "park") > 0 Then
                m(ii) = CapitaliseFirst(m(ii))
            Else
                m(ii) = UCase(m(ii))
            End If
            v = v & m(ii) & " "
        Next ii

        v = Replace(v, "]", "")
        v = RTrim(v)
        Label21.Text = v
        Label23.Text = v
        CheckBox13.Enabled = True

        tabs = 2

        vha = New Byte(20) {} : vhl = New Byte(20) {}
        parse_gate()
        ' In preview mode only Button29 is shown, and editing does not start.
        If CheckBox19.Checked = True Then
            Button29.Visible = True
        Else
            launch_edit()
            If msg(9) = 0 Then show_msg(9, "Tick Preview to preview parking slot before editing")
        End If

        Exit Sub
ee:
        Resume Next
    End Sub

    ''' <summary>
    ''' menlist entries are "first,second". With aa = 0, an exact match on the first field returns
    ''' the second. Otherwise a substring match in the second field returns the first. Entries
    ''' without a comma and misses leave s unchanged.
    ''' </summary>
    Public Function get_equiv(ByVal aa As Integer, ByVal s As String) As String
        On Error GoTo ee
        get_equiv = s
        Dim f As Integer, nf() As String
        For f = 0 To UBound(menlist)
            nf = Split(menlist(f), ",")
            If UBound(nf) > 0 Then
                If aa = 0 Then
                    If nf(0) = s Then get_equiv = nf(1) : Exit For
                Else
                    If InStr(nf(1), s) > 0 Then get_equiv = nf(0) : Exit For
                End If
            Else

            End If

        Next f

        Exit Function
ee:
        Resume Next
    End Function

    Public Sub parse_gate()

        On Error Resume Next

        Dim ss() As String
        ss = Split(gapa(curgap), vbCrLf)

        Application.DoEvents()

        remove_arw()

        hon()

        update_map(True) : hof()

        CheckBox5.Checked = False
        ' Each flag is a literal substring test over the whole section, so only the exact "key =
        ' value" spacing ticks a box; "hasjetway=1" leaves CheckBox7 clear.
        CheckBox5.Checked = InStr(gapa(curgap), "nopassengerbus_deboarding = 0") > 0

        CheckBox2.Checked = False
        CheckBox2.Checked = InStr(gapa(curgap), "nopassengerbus = 0") > 0

        CheckBox7.Checked = False
        CheckBox7.Checked = InStr(gapa(curgap), "hasjetway = 1") > 0

        CheckBox10.Checked = False
        CheckBox10.Checked = InStr(gapa(curgap), "aviramp = 1") > 0

        CheckBox11.Checked = False
        CheckBox11.Checked = InStr(gapa(curgap), "wingwalkersleftpushback = 1") > 0

        CheckBox12.Checked = False
        CheckBox12.Checked = InStr(gapa(curgap), "wingwalkersrightpushback = 1") > 0

        Button13.Text = "Deboarding" : Button8.Text = "Boarding" : Button14.Text = "Walkers"

        CheckBox9.Checked = InStr(gapa(curgap), "disablepaxbarriers_deboarding = 0") > 0

        CheckBox8.Checked = InStr(gapa(curgap), "disablepaxbarriers = 0") > 0

        chk_chart()
        get_score(curgap, 1)
        check_ini()

    End Sub

    Public Sub get_set1(ByVal aa As Byte)


    End Sub

    Sub chk_chart()
        Dim j As Byte
        ' The new blank bitmap is assigned before the old one is disposed, so PictureBox7 never
        ' shows a disposed image.
        Dim oldimg As Image = PictureBox7.Image
        PictureBox7.Image = New Bitmap(PictureBox7.Width, PictureBox7.Height)
        If oldimg IsNot Nothing Then oldimg.Dispose()

        On Error GoTo ee
        Dim g As Graphics = Graphics.FromImage(bmp1)

        ' With no radio button checked, j keeps its default of 0.
        If RadioButton1.Checked = True Then j = 0
        If RadioButton2.Checked = True Then j = 1
        If RadioButton3.Checked = True Then j = 2

        get_path_width(j)

        g.Clear(Color.FromArgb(237, 233, 233))
        g.Dispose()
        PictureBox7.Invalidate()

        ' With no current section, the charts are only cleared and no plot_chart call is made.
        If curgap < 0 Then Exit Sub

        plot_chart(0) : plot_chart(1) : plot_chart(2)
        Exit Sub
ee:
        Resume Next
    End Sub


    Public Function CapitaliseFirst(word As String) As String
        If String.IsNullOrEmpty(word) Then Return word
        ' For example, "park" becomes "Park". Null or empty input is returned unchanged.
        Return Char.ToUpper(word(0)) & word.Substring(1)
    End Function

End Class
