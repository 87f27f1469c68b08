Imports GMap.NET.WindowsForms

''' <summary>J3-J6, J19, J23: opening a profile and browsing its stands, on the sample profile ZZZA.ini.</summary>
Public Class BrowseJobsTests
    ''' <summary>A fresh folder listed in browse view (no edit, no preview, notices off), with ZZZB.ini
    ''' holding one stand of kind none and one of another kind; with py, ZZZA.ini has a .py file beside it.</summary>
    Shared Function Folder(Optional py As Boolean = False) As String
        Dim d = Ui.UseFolder()
        ' The empty ZZZA.py makes the profile list show ZZZA as ZZZA.ini^, the name J3 and J19
        ' open. ZZZB's two stands lie at the same latitude, 0.0005 degrees of longitude apart.
        If py Then File.WriteAllText(Path.Combine(d, "ZZZA.py"), "")
        File.WriteAllText(Path.Combine(d, "ZZZB.ini"), String.Join(vbCrLf, {"[general]", "creator = t", "",
            "[none 1]", "maxwingspan = 20", "this_parking_pos = 46.49800 8.49900 90", "",
            "[ramp 1]", "maxwingspan = 20", "this_parking_pos = 46.49800 8.49950 90", ""}))
        Ui.SetField("sav", False) : gsx.Module2.ed = False
        ' Entries 0 to 20, twenty-one in all, are set to 1. A test that needs one message clears
        ' its entry again, as J3 does with msg(5) and the key check with msg(2).
        For i = 0 To 20 : gsx.Module2.msg(i) = 1 : Next
        Ui.Run(Sub()
                   F.Panel10.Visible = False : F.Panel11.Visible = False : F.Panel9.Visible = True
                   F.CheckBox19.Checked = False : F.CheckBox6.Checked = False : F.CheckBox16.Checked = False
                   F.get_folder("", True)
               End Sub)
        Return d
    End Function

    ''' <summary>Picks a profile in the list as a left press on it does.</summary>
    Shared Sub Open(name As String)
        Ui.Run(Sub()
                   ' The entry is found by its exact text, so a profile with a .py file beside it
                   ' must be named with its trailing ^.
                   F.ListBox3.SelectedIndex = F.ListBox3.Items.IndexOf(name)
                   F.list3_down()
               End Sub)
    End Sub

    Shared Function Items(c As Object) As String()
        Dim r As String() = Nothing
        ' Taking c as Object lets one helper read both list boxes and list views through late
        ' binding. A ListViewItem gives its Text, which is its first column; any other item is
        ' turned into a string with CStr.
        Ui.Run(Sub() r = CType(c.Items, IEnumerable).Cast(Of Object).Select(Function(x) CStr(If(TypeOf x Is ListViewItem, x.Text, x))).ToArray())
        Return r
    End Function

    Shared Function Gapa() As String()
        ' J4's key check and J23 append to elements of this array, and the program's later checks
        ' and scores see those changes. The tests rely on getting the program's array itself
        ' rather than a copy.
        Return CType(Ui.Field("gapa"), String())
    End Function

    Shared Function Stand() As String
        Dim s = ""
        ' The label holds the selected stand's name as the program shows it: "Gate 1" when picked
        ' in browse view, "RAMP 1" after an edit-mode pick of ramp 1.
        Ui.Run(Sub() s = F.Label23.Text)
        Return s
    End Function

    <Fact>
    Public Sub J3_OpenFromListMenuAndRecentListsPlotsAndRates()
        Dim d = Folder(True)
        ' Cleared first, so the NotNull check further down proves that opening the profile drew a
        ' new image.
        Ui.Run(Sub() F.PictureBox5.Image = Nothing)
        Open("ZZZA.ini^")
        ' Gate 1's pushback labels are read for its parking position.
        Assert.Contains(", Nose Right/Tail Left (LEFT)|Nose Left/Tail Right (RIGHT)", CStr(Ui.Field("gatew")))
        ' Only this entry is cleared, so the .py notice asserted next is raised while the other
        ' messages stay off.
        gsx.Module2.msg(5) = 0
        Dim r = Ui.Post(Sub() Ui.Call("ListBox3_MouseUp", Nothing, Nothing))
        Assert.Contains("Profile includes a .py file", Ui.Answer(""))
        Ui.Finish(r)
        Assert.Equal({"Gate 1", "Gate 2"}, Items(F.ListBox1))
        Assert.Equal({"Parking 1", "Parking 2"}, Items(F.ListBox2))
        ' ZZZA holds two gates and two parkings, which gives one marker each, four markers in all,
        ' and four rows in the rating list.
        Assert.Equal(4, CType(Ui.Field("overlay"), GMapOverlay).Markers.Count)
        Assert.Equal(4, Items(F.ListBox15).Length)
        Assert.NotNull(F.PictureBox5.Image)
        ' File > Open: the kinds none and other; the file opened heads the recent files.
        Dim b = Path.Combine(d, "ZZZB.ini")
        r = Ui.Post(Sub() Ui.Click("OpenToolStripMenuItem_Click"))
        Dim dl = Ui.Modal()
        ' The dialog's combo box that still shows the filter *.ini is given ZZZB's full path in
        ' place of the filter before Open is answered.
        dl.Invoke(Sub() Ui.All(dl).OfType(Of ComboBox).First(Function(c) c.Text = "*.ini").Text = b)
        Ui.Answer("Open")
        Ui.Finish(r)
        ' The kind none gets its own list with a capitalised name, while the other kind keeps its
        ' section name as written, so ramp 1 stays lower case.
        Assert.Equal({"None 1"}, Items(F.ListBox7))
        Assert.Contains("ramp 1", Items(F.ListBox8))
        ' After ZZZB is opened, the overlay holds only ZZZB's two stands.
        Assert.Equal(2, CType(Ui.Field("overlay"), GMapOverlay).Markers.Count)
        Assert.Equal(b, F.ToolStripMenuItem3.Text)
        ' The second recent entry opens ZZZA again and moves to the top.
        Assert.EndsWith("ZZZA.ini", F.ToolStripMenuItem4.Text)
        ' Opening the second recent entry swaps the two entries, so ZZZA rises to the top and ZZZB
        ' drops to second.
        Ui.Click("ToolStripMenuItem4_Click")
        Assert.Equal({"Gate 1", "Gate 2"}, Items(F.ListBox1))
        Assert.EndsWith("ZZZA.ini", F.ToolStripMenuItem3.Text)
        Assert.Equal(b, F.ToolStripMenuItem4.Text)
    End Sub

    <Fact>
    Public Sub J4_SelectFromListsRatingAndMarkerInPreviewThenAllStands()
        Folder()
        Open("ZZZA.ini")
        Try
            Ui.Run(Sub()
                       ' With CheckBox19 ticked, the picked stand opens in preview: the preview
                       ' overlay holds only its marker and Panel10 stays hidden.
                       F.CheckBox19.Checked = True : F.RadioButton2.Checked = True
                       F.ListBox1.SelectedIndex = 0
                   End Sub)
            Assert.Equal("Gate 1", Stand())
            ' For a gate, CheckBox7 and CheckBox11 are ticked and CheckBox10 is not. Picking a
            ' parking further down ticks CheckBox10.
            Assert.True(F.CheckBox7.Checked AndAlso F.CheckBox11.Checked AndAlso Not F.CheckBox10.Checked)
            Assert.True(F.Button29.Visible)
            Assert.False(F.Panel10.Visible)
            Assert.Equal(1, CType(Ui.Field("overlayP"), GMapOverlay).Markers.Count)
            Assert.Equal("4", F.TextBox10.Text) ' the boarding route's top height on the chart
            ' Back to all stands, then a stand's marker selects it.
            Ui.Click("Button29_Click")
            ' Going back to all stands leaves curgap at -1 and hides the button that did it.
            Assert.Equal(-1, CInt(Ui.Field("curgap")))
            Assert.False(F.Button29.Visible)
            ' Markers carry their stand's section name in Tag after an @, in lower case as in the
            ' file, so the parking is found by that prefix rather than by its place in the
            ' overlay.
            Dim m = CType(Ui.Field("overlay"), GMapOverlay).Markers.First(Function(x) CStr(x.Tag).StartsWith("@parking 1"))
            Ui.Call("GMapControl1_OnMarkerClick", m, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal("Parking 1", Stand())
            Assert.True(F.CheckBox10.Checked)
            ' A gate picked while a parking is selected.
            Ui.Run(Sub() F.ListBox1.SelectedIndex = 0)
            Assert.Equal("Gate 1", Stand())
            ' The rating list, with or without numbers.
            Ui.Run(Sub() F.ListBox15.SelectedIndex = 1)
            ' Index 1 of the rating list is Gate 2, the same order J23 shows with the numbers off.
            Assert.Equal("Gate 2", Stand())
            ' Edit mode without preview; another kind from its list.
            Ui.Run(Sub() F.CheckBox19.Checked = False)
            Open("ZZZB.ini")
            Ui.Run(Sub() F.ListBox8.SelectedIndex = F.ListBox8.Items.IndexOf("ramp 1"))
            Ui.Call("ListBox8_MouseDown", Nothing, Nothing)
            ' With preview off, the picked ramp opens in Panel10 and its name is shown
            ' upper-cased.
            Assert.Equal("RAMP 1", Stand())
            Assert.True(F.Panel10.Visible)
        Finally
            ' Runs even when an assertion fails, leaving preview off and the browse panel showing.
            Ui.Run(Sub()
                       F.CheckBox19.Checked = False
                       F.Panel10.Visible = False
                       F.Panel9.Visible = True
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub J4_StandWithOnlyRouteCoordinatesIsPlacedByThemOnCommaDecimalSystem()
        Folder()
        Open("ZZZB.ini")
        Ui.Run(Sub()
                   F.CheckBox19.Checked = True : F.CheckBox14.Checked = False
                   F.ListBox8.SelectedIndex = F.ListBox8.Items.IndexOf("ramp 1")
               End Sub)
        ' The program's steps run with the culture of the thread that calls them.
        Dim c = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Ui.Call("ListBox8_MouseDown", Nothing, Nothing)
            ' The stand's text is replaced by one with no this_parking_pos, so the single
            ' passenger waypoint (46.49700, 8.49850) gives the only coordinates the position can
            ' come from.
            Ui.SetGap("ramp 1]" & vbCrLf & "maxwingspan = 20" & vbCrLf & "passengerwaypoints = [(46.49700,8.49850,0.0)]" & vbCrLf)
            ' A de-DE parse reads the point in 46.49700 as a group separator and yields 4649700.
            ' The asserts still expect 46.497 and 8.4985, so the coordinates must be read
            ' independently of this culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            gsx.Module2.dcm = True
            Assert.True(CBool(Ui.Call("check_pos_loc")))
            ' cury receives the latitude and curx the longitude, each compared to five decimal
            ' places.
            Assert.Equal(46.497, CDbl(Ui.Field("cury")), 5)
            Assert.Equal(8.4985, CDbl(Ui.Field("curx")), 5)
        Finally
            ' Culture and dcm are put back even on failure, so later code on this thread runs as
            ' it did before.
            gsx.Module2.dcm = False
            Threading.Thread.CurrentThread.CurrentCulture = c
            Ui.Run(Sub() F.CheckBox19.Checked = False)
        End Try
    End Sub

    <Fact>
    Public Sub J4_CheckIniFindsDuplicateAndMissingKeys()
        Folder()
        Open("ZZZA.ini")
        Ui.Run(Sub()
                   F.CheckBox19.Checked = True
                   ' Index 1 is gate 2, the stand the duplicate message names.
                   F.ListBox1.SelectedIndex = 1
               End Sub)
        Ui.Run(Sub() F.CheckBox19.Checked = False)
        Dim g = CInt(Ui.Field("curgap"))
        ' Keys repeat case-blind; comment lines do not count.
        Gapa()(g) &= "HasJetway = 1" & vbCrLf & ";maxwingspan = 30" & vbCrLf & "pushbackleftapproachpos3 = 46.5 8.5 0" & vbCrLf
        ' Cleared so that the duplicates message is shown. Ticking its check box sets the entry
        ' back to 1, as asserted after the answers.
        gsx.Module2.msg(2) = 0
        Dim r = Ui.Post(Sub() Ui.Call("check_ini"))
        Dim dl = Ui.Modal()
        ' The first check box found in the dialog is ticked before the dialog is answered.
        dl.Invoke(Sub() Ui.All(dl).OfType(Of CheckBox).First().Checked = True)
        Dim t = Ui.Answer("")
        Assert.Contains("Duplicate keys found In gate 2", t)
        Assert.Contains("HasJetway", t)
        Assert.DoesNotContain("maxwingspan", t)
        ' Approach point 3 needs points 1 and 2 before it.
        t = Ui.Answer("")
        Ui.Finish(r)
        Assert.Contains("Serious Error Missing:", t)
        ' Both keys that must come before point 3 are listed, one per line, with
        ' pushbackleftapproachpos first.
        Assert.Contains("pushbackleftapproachpos" & vbCrLf & "pushbackleftapproachpos2", t)
        ' "Don't show again" silences the duplicates; with points 1 and 2 present nothing is shown.
        Assert.Equal(1, CInt(gsx.Module2.msg(2)))
        ' The Replace turns the pos3 line into pushbackleftapproachpos = 1 2 0 and
        ' pushbackleftapproachpos2 = 1 2 0, followed by the line x = 46.5 8.5 0. No key is then
        ' missing, and the duplicates are already silenced.
        Gapa()(g) = Gapa()(g).Replace("pushbackleftapproachpos3", "pushbackleftapproachpos = 1 2 0" & vbCrLf & "pushbackleftapproachpos2 = 1 2 0" & vbCrLf & "x")
        r = Ui.Post(Sub() Ui.Call("check_ini"))
        Assert.Null(Ui.Modal(1500))
        Ui.Finish(r)
    End Sub

    <Fact>
    Public Sub J5_FindStandByWholeName()
        Folder()
        Open("ZZZA.ini")
        Ui.Run(Sub()
                   F.CheckBox19.Checked = True
                   ' Lower case still finds Parking 2, which is index 1 in the parking list.
                   F.TextBox3.Text = "parking 2"
               End Sub)
        Try
            Ui.Click("Button5_Click_1")
            Assert.Equal(1, F.ListBox2.SelectedIndex)
            Assert.Equal("Parking 2", Stand())
            ' A name must end where the stand's name ends; a miss changes nothing.
            For Each miss In {"park", "gate 9", "parking 22"}
                Ui.Run(Sub() F.TextBox3.Text = miss)
                Ui.Click("Button5_Click_1")
                Assert.Equal("Parking 2", Stand())
                ' The gate list stays unselected because the stand found earlier is in the parking
                ' list.
                Assert.Equal(-1, F.ListBox1.SelectedIndex)
            Next
            ' Upper case and a trailing space still find Gate 2.
            Ui.Run(Sub() F.TextBox3.Text = "GATE 2 ")
            Ui.Click("Button5_Click_1")
            Assert.Equal("Gate 2", Stand())
            ' Stands of another kind are found too.
            Open("ZZZB.ini")
            Ui.Run(Sub() F.TextBox3.Text = "ramp 1")
            Ui.Click("Button5_Click_1")
            Assert.Equal("ramp 1", Items(F.ListBox8)(F.ListBox8.SelectedIndex))
        Finally
            Ui.Run(Sub() F.CheckBox19.Checked = False)
        End Try
    End Sub

    <Fact>
    Public Sub J6_SearchProfileTextJumpsToStandAndCopies()
        Folder()
        Open("ZZZA.ini")
        Ui.Run(Sub() F.CheckBox19.Checked = True)
        Try
            Ui.Click("SearchProfileToolStripMenuItem_Click")
            Assert.True(F.Panel11.Visible)
            ' Keys are listed with a trailing " =", and picking one fills the search box with the
            ' bare key.
            Ui.Run(Sub() F.ListBox4.SelectedIndex = F.ListBox4.Items.IndexOf("walkerwaypoints ="))
            Ui.Call("ListBox4_MouseDown", Nothing, Nothing)
            Assert.Equal("walkerwaypoints", F.TextBox2.Text)
            ' Only gate 1 and parking 1 in ZZZA hold walkerwaypoints, which gives two rows and
            ' Total:2.
            Assert.Equal({"gate 1", "parking 1"}, Items(F.lv1))
            Assert.Equal("Total:2", F.Label10.Text)
            Dim r = Ui.Post(Sub() Ui.Click("Button27_Click"))
            Assert.Contains("results copied", Ui.Answer(""))
            Ui.Finish(r)
            Dim clip = ""
            Ui.Run(Sub() clip = Clipboard.GetText())
            ' Each copied row is the section name, then a comma, then the matching line from the
            ' profile.
            Assert.StartsWith("gate 1,walkerwaypoints = [(46.50010,8.49995,0.0)", clip)
            Dim p As Drawing.Point
            ' The row's top-left corner moved 4 pixels in each direction gives a point inside
            ' parking 1's row for the mouse press.
            Ui.Run(Sub() p = F.lv1.Items(1).Bounds.Location)
            Ui.Call("lv1_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, p.X + 4, p.Y + 4, 0))
            Assert.Equal("Parking 1", Stand())
            Assert.False(F.Panel11.Visible)
            ' "Not containing" lists the stands without the term, one row each.
            Ui.Click("SearchProfileToolStripMenuItem_Click")
            Ui.Run(Sub()
                       F.CheckBox16.Checked = True
                       ' The capital W checks that the term is matched regardless of case. The
                       ' result rows show it in lower case.
                       F.TextBox2.Text = "Walkerwaypoints"
                   End Sub)
            Ui.Click("Button3_Click")
            Assert.Equal({"gate 2", "parking 2"}, Items(F.lv1))
            ' In "not containing" mode the second column holds "not" followed by the term.
            Assert.Equal("not walkerwaypoints", F.lv1.Items(0).SubItems(1).Text)
            Ui.Click("Button20_Click")
            Assert.False(F.Panel11.Visible)
        Finally
            Ui.Run(Sub()
                       F.CheckBox19.Checked = False
                       F.CheckBox16.Checked = False
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub J19_DeleteProfileFromListMenu()
        Dim d = Folder(True)
        ' With nothing picked, the first delete only asks for a selection and deletes nothing.
        Ui.Run(Sub() F.ListBox3.SelectedIndex = -1)
        Dim del = Sub(answer As String)
                      Dim r = Ui.Post(Sub() Ui.Call("ContextMenuStrip1_ItemClicked", Nothing, New ToolStripItemClickedEventArgs(F.DeleteToolStripMenuItem)))
                      ' An empty answer expects the "Please Select" notice. Any other answer
                      ' expects the confirmation, which names the list entry with its ^.
                      Assert.Contains(If(answer = "", "Please Select", "delete: ZZZA.ini^?"), Ui.Answer(answer))
                      Ui.Finish(r)
                  End Sub
        del("")
        Open("ZZZA.ini^")
        del("No")
        ' Answering No keeps the file.
        Assert.True(File.Exists(Path.Combine(d, "ZZZA.ini")))
        del("Yes")
        Assert.False(File.Exists(Path.Combine(d, "ZZZA.ini")))
        ' Answering Yes deletes ZZZA.ini and removes it from the list, leaving ZZZB.ini.
        Assert.Equal({"ZZZB.ini"}, Items(F.ListBox3))
    End Sub

    <Fact>
    Public Sub J23_RatingOrderWithAndWithoutNumbers()
        Folder()
        Open("ZZZA.ini")
        Assert.Equal({"Gate 1 Jetway vehicle", "Gate 2", "Parking 1", "Parking 2"}, Items(F.ListBox15))
        Ui.Run(Sub() F.CheckBox6.Checked = True)
        Ui.Call("CheckBox6_MouseUp", Nothing, Nothing)
        ' The numbers are the stands' scores, highest first: 26, 9, 6 and 2.
        Assert.Equal({"Gate 1 Jetway vehicle (26)", "Gate 2 (9)", "Parking 1 (6)", "Parking 2 (2)"}, Items(F.ListBox15))
        ' Equal scores keep the profile's order; a higher one moves up.
        Dim g = Gapa()
        ' Index 4 is Parking 2, the stand whose score changes. These three keys raise it from 2 to
        ' 9, level with Gate 2, and Gate 2 stays ahead of it as the earlier stand in the profile.
        g(4) &= "stairs_front_pos = 1 2 0" & vbCrLf & "walkerwaypoints = [(46.1,8.1,0.0)]" & vbCrLf & "passengerwaypoints = [(46.1,8.1,0.0)]" & vbCrLf
        Ui.Call("calc_score")
        Assert.Equal({"Gate 1 Jetway vehicle (26)", "Gate 2 (9)", "Parking 2 (9)", "Parking 1 (6)"}, Items(F.ListBox15))
        ' One more key brings Parking 2 to 10, above Gate 2's 9, so it moves to second place
        ' behind the 26.
        g(4) &= "baggage_loader_front_pos = 1 2 0" & vbCrLf
        Ui.Call("calc_score")
        Assert.Equal("Parking 2 (10)", Items(F.ListBox15)(1))
        ' A profile without stands has nothing to rate.
        Ui.SetField("gapa", New String() {"[general]" & vbCrLf})
        Dim r = Ui.Post(Sub() Ui.Call("calc_score"))
        Assert.Contains("No data", Ui.Answer(""))
        Ui.Finish(r)
        ' Turns the numbers off again for the tests that follow.
        Ui.Run(Sub() F.CheckBox6.Checked = False)
    End Sub
End Class
