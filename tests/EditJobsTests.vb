''' <summary>Edit jobs J7, J11, J12, J13, J20 on the sample profile ZZZA.ini, through Form1's own handlers.</summary>
Public Class EditJobsTests
    ''' <summary>Opens ZZZA.ini, selects a stand and turns edit mode on; notices off, nothing pending.</summary>
    Shared Sub Open(stand As String, Optional edit As Boolean = True)
        Ui.UseFolder()
        Ui.SetField("sav", False) : Ui.SetField("pshlab", False)
        gsx.Module2.ed = False : gsx.Module2.draw_route = False : gsx.Module2.arrow = False
        For i = 0 To 20 : gsx.Module2.msg(i) = 1 : Next
        Ui.Run(Sub()
                   F.ListBox3.SelectedIndex = F.ListBox3.Items.IndexOf("ZZZA.ini")
                   F.list3_down()
               End Sub)
        Pick(stand)
        If edit Then Ui.Click("PictureBox3_Click")
    End Sub

    ''' <summary>Selects a stand in the gate or parking list (both cleared first: clearing ListBox2
    ''' also clears ListBox1, which would drop a gate just chosen).</summary>
    Shared Sub Pick(stand As String)
        Ui.Run(Sub()
                   F.ListBox1.SelectedIndex = -1 : F.ListBox2.SelectedIndex = -1
                   For Each lb In {F.ListBox1, F.ListBox2}
                       Dim k = lb.Items.Cast(Of String).ToList().FindIndex(Function(s) s.Trim() = stand)
                       If k >= 0 Then lb.SelectedIndex = k
                   Next
               End Sub)
    End Sub

    ''' <summary>Runs a step, answers the windows it shows with the buttons in turn (any further one with
    ''' its first button) and returns their texts joined with "|".</summary>
    Shared Function Answers(a As Action, ParamArray buttons() As String) As String
        Dim r = Ui.Post(a)
        Dim t As New List(Of String)
        For Each b In buttons
            t.Add(Ui.Answer(b))
        Next
        While Ui.Modal(1500) IsNot Nothing
            t.Add(Ui.Answer(""))
        End While
        Ui.Finish(r)
        Return String.Join("|", t)
    End Function

    Shared Sub Tick(box As CheckBox, k As Boolean)
        Ui.Run(Sub() box.Checked = k)
        Ui.Call(box.Name & "_MouseUp", Nothing, Nothing)
    End Sub

    ''' <summary>Clicks the marker of a key on the map.</summary>
    Shared Sub ClickMarker(key As String)
        Dim p As Drawing.Point
        Ui.Run(Sub() p = F.GMapControl1.FromLatLngToLocal(F.GMapControl1.Overlays.SelectMany(Function(o) o.Markers).First(Function(m) CStr(m.Tag).StartsWith(key)).Position))
        MapJobsTests.ClickAt(p)
    End Sub

    <Fact>
    Public Sub J7_EditModeOnAndOffWritesPushbackLabels()
        Open("Gate 1", False)
        Ui.Click("ListBox1_DoubleClick")
        Assert.True(F.Panel10.Visible)
        Assert.Equal(2, gsx.Module2.tabs)
        Assert.Equal("Nose Right/Tail Left (LEFT)", F.TextBox7.Text)
        Ui.Run(Sub() F.TextBox7.Text = "Tail Left")
        Ui.Call("TextBox7_KeyPress", Nothing, New KeyPressEventArgs("t"c))
        Ui.Click("Button19_Click")
        Assert.True(F.Panel9.Visible)
        Assert.Equal(0, gsx.Module2.tabs)
        Assert.Equal("pushbacklabels = Tail Left|Nose Left/Tail Right (RIGHT)", Line("pushbacklabels"))
        ' PictureBox3 opens the same edit mode, once a stand is selected.
        Ui.Click("PictureBox3_Click")
        Assert.True(F.Panel10.Visible)
        Ui.Click("Button19_Click")
        Ui.SetField("curgap", -1)
        Assert.Equal("Select a parking slot/gate.", Answers(Sub() Ui.Click("PictureBox3_Click")))
        ' A stand without a labels line keeps the label typed there, not the defaults.
        Open("Gate 2")
        Ui.Run(Sub() F.TextBox7.Text = "Tail Left")
        Ui.Call("TextBox7_KeyPress", Nothing, New KeyPressEventArgs("t"c))
        Ui.Click("Button19_Click")
        Assert.Equal("pushbacklabels = Tail Left|Nose Left/Tail Right (RIGHT)", Line("pushbacklabels"))
    End Sub

    <Fact>
    Public Sub J7_LeavingEditModeChecksTheStand()
        Open("Gate 1")
        ' Bus boarding at a jetway stand: No keeps edit mode on.
        Tick(F.CheckBox2, True)
        Assert.StartsWith("Check:Jetway and Bus?", Answers(Sub() Ui.Click("Button19_Click"), "No"))
        Assert.True(F.Panel10.Visible)
        ' Yes goes on to the bus notice, then chk_code: the deboarding route lost its gate, a missing
        ' space after "=" is put in, and pushback = 0 beside pushback routes can be switched on.
        SetGap(Gap().Replace(Line("passengerentergatepos_deboarding") & vbCrLf, "").Replace("maxwingspan = 36", "maxwingspan =36") & "pushback = 0" & vbCrLf)
        Dim t = Answers(Sub() Ui.Click("Button19_Click"), "Yes", "", "", "Yes").Split("|"c)
        Assert.Equal(4, t.Length)
        Assert.StartsWith("GSX ignores Boarding waypoints when bus has been requested.", t(1))
        Assert.Equal("Deboarding has no Gate.", t(2))
        Assert.StartsWith("Warning: pushback = 0.", t(3))
        Assert.True(F.Panel9.Visible)
        Assert.Equal("maxwingspan = 36", Line("maxwingspan"))
        Assert.Equal("pushback = 1", Line("pushback"))
        ' A stand without pushback routes gets the default labels once, in the form they are read.
        Open("Parking 2")
        Ui.Click("Button19_Click")
        Ui.Click("PictureBox3_Click")
        Ui.Click("Button19_Click")
        Assert.Equal(1, Gap().Split({"pushbacklabels"}, StringSplitOptions.None).Length - 1)
        Assert.Equal("pushbacklabels = Nose Right/Tail Left (LEFT)|Nose Left/Tail Right (RIGHT)", Line("pushbacklabels"))
        ' An empty entry between two vehicle paths is dropped; the paths stay apart.
        Open("Gate 1")
        Dim v = Line("vehicleapproachpaths"), one = v.Substring(v.IndexOf("{"c))
        SetGap(Gap().Replace(v, v.TrimEnd("]"c) & ",," & one))
        Ui.Click("Button19_Click")
        Assert.Equal(v.TrimEnd("]"c) & "," & one, Line("vehicleapproachpaths"))
    End Sub

    ''' <summary>Gate 1 in edit mode with its boarding route picked for the height chart.</summary>
    Shared Sub BoardingChart()
        Open("Gate 1")
        Ui.Run(Sub() F.RadioButton2.Checked = True)
        Ui.Call("RadioButton2_MouseUp", Nothing, Nothing)
    End Sub

    Shared Function Chart() As List(Of Drawing.Point)
        Dim xc = CType(Ui.Field("xc"), List(Of Double)), yc = CType(Ui.Field("yc"), List(Of Double))
        Return xc.Select(Function(x, i) New Drawing.Point(CInt(x), CInt(yc(i)))).ToList()
    End Function

    <Fact>
    Public Sub J11_HeightChartSetsAPointAndAllPoints()
        BoardingChart()
        Assert.Equal("3", F.TextBox15.Text)
        Dim pts = Chart()
        Assert.Equal(3, pts.Count)
        ' A node's marker on the map shows that node's height, not the route's highest.
        ClickMarker("1|0|")
        Assert.Equal("0", F.TextBox10.Text)
        Ui.Call("PictureBox7_MouseClick", Nothing, New MouseEventArgs(MouseButtons.Left, 1, pts(1).X, pts(1).Y, 0))
        Assert.Equal("2", F.TextBox10.Text)
        Ui.Run(Sub() F.TextBox10.Text = "3")
        Ui.Click("Button25_Click")
        Assert.Equal("passengerwaypoints = [(46.49996,8.49990,0.0),(46.49993,8.49983,3),(46.49990,8.49975,4.0)]", Line("passengerwaypoints"))
        Ui.Run(Sub() F.TextBox10.Text = "1.5")
        Ui.Click("Button10_Click_1")
        Assert.Equal(3, Line("passengerwaypoints").Split({",1.5)"}, StringSplitOptions.None).Length - 1)
        Assert.Equal(3, Chart().Count)
    End Sub

    <Fact>
    Public Sub J11_PathWidthIsOneToFiveMetresAndSavedBeforeTheHeight()
        BoardingChart()
        For Each w In {"6", "0.5"}
            Ui.Run(Sub() F.TextBox15.Text = w)
            Assert.Equal("Width Size 1 - 5 m", Answers(Sub() Ui.Click("Button25_Click")))
        Next
        Assert.Equal("passengerpaththickness = 3", Line("passengerpaththickness"))
        Ui.Run(Sub()
                   F.TextBox15.Text = "5"
                   F.TextBox10.Text = ""
               End Sub)
        Assert.Equal("No height data", Answers(Sub() Ui.Click("Button25_Click")))
        Assert.Equal("passengerpaththickness = 5", Line("passengerpaththickness"))
        ' The walker route has no width yet: it gets one of its own.
        Ui.Run(Sub() F.RadioButton1.Checked = True)
        Ui.Call("RadioButton1_MouseUp_1", Nothing, Nothing)
        Assert.Equal("2.5", F.TextBox15.Text)
        Ui.Run(Sub()
                   F.TextBox15.Text = "4"
                   F.TextBox10.Text = ""
               End Sub)
        Answers(Sub() Ui.Click("Button25_Click"))
        Assert.Equal("walkerpaththickness = 4", Line("walkerpaththickness"))
    End Sub

    <Fact>
    Public Sub J12_StandOptionsWriteTheirKeysAndReadBack()
        Open("Gate 1")
        Dim boxes = {F.CheckBox7, F.CheckBox10, F.CheckBox2, F.CheckBox5, F.CheckBox8, F.CheckBox9, F.CheckBox11, F.CheckBox12}
        Dim want = {False, True, True, False, True, False, False, True}
        For i = 0 To 7
            Tick(boxes(i), want(i))
        Next
        Assert.Equal({"hasjetway = 0", "aviramp = 1", "nopassengerbus = 0", "nopassengerbus_deboarding = 1", "disablepaxbarriers = 0",
                      "disablepaxbarriers_deboarding = 1", "wingwalkersleftpushback = 2", "wingwalkersrightpushback = 1"},
                     {"hasjetway", "aviramp", "nopassengerbus", "nopassengerbus_deboarding", "disablepaxbarriers",
                      "disablepaxbarriers_deboarding", "wingwalkersleftpushback", "wingwalkersrightpushback"}.Select(Function(k) Line(k)).ToArray())
        Tick(F.CheckBox2, False)
        Assert.Equal("nopassengerbus = 1", Line("nopassengerbus"))
        want(2) = False
        Ui.Run(Sub() Array.ForEach(boxes, Sub(b) b.Checked = Not b.Checked))
        Ui.Call("parse_gate")
        Assert.Equal(want, boxes.Select(Function(b) b.Checked).ToArray())
    End Sub

    <Fact>
    Public Sub J13_PlaceVdgsRotateApplyAndChooseSystem()
        Open("Parking 1")
        Ui.Run(Sub() F.ListBox6.SelectedIndex = F.ListBox6.Items.IndexOf("VDGS position"))
        Ui.Call("ListBox6_MouseUp", Nothing, Nothing)
        MapJobsTests.ClickAt(MapJobsTests.At(60, 40))
        Dim placed = Line("parkingsystem_objectposition").Split(" "c)
        Assert.Equal({"0.0", "0"}, placed.Skip(4).ToArray())
        Assert.Equal("parkingsystem = Marshaller", Line("parkingsystem"))
        ClickMarker("parkingsystem_objectposition")
        Assert.True(F.Panel7.Visible)
        Ui.Run(Sub() F.CheckBox4.Checked = True)
        Ui.Click("Button1_Click")
        Ui.Click("Button1_Click")
        Ui.Run(Sub() F.CheckBox4.Checked = False)
        Ui.Click("Button9_Click")
        Assert.Equal("19.5", F.TextBox1.Text)
        Ui.Click("Button22_Click")
        Assert.False(F.Panel7.Visible)
        Assert.Equal(String.Join(" ", placed.Take(4)) & " 19.5 0", Line("parkingsystem_objectposition"))
        Ui.Run(Sub() F.ListBox13.SelectedIndex = F.ListBox13.Items.IndexOf("AGNIS"))
        Assert.Equal("Inserted: AGNIS", Answers(Sub() Ui.Call("ListBox13_MouseDown", Nothing, Nothing)))
        Assert.Equal("parkingsystem = AGNIS", Line("parkingsystem"))
    End Sub

    <Fact>
    Public Sub J13_SystemNeedsVdgsRotateKeepsListedVdgsHeadingOver180StoredNegative()
        Open("Parking 1")
        Ui.Run(Sub() F.ListBox13.SelectedIndex = F.ListBox13.Items.IndexOf("AGNIS"))
        Assert.Equal("First, add a VDGS position", Answers(Sub() Ui.Call("ListBox13_MouseDown", Nothing, Nothing)))
        Assert.Null(Line("parkingsystem"))
        Assert.Equal("Select an item", Answers(Sub() Ui.Click("Button1_Click")))
        ' A VDGS position chosen from the list keeps its place when turned.
        Open("Gate 1")
        Ui.Run(Sub() F.ListBox6.SelectedIndex = F.ListBox6.Items.IndexOf("VDGS position"))
        Ui.Call("ListBox6_MouseUp", Nothing, Nothing)
        Assert.True(F.Panel7.Visible)
        Ui.Run(Sub() F.CheckBox4.Checked = True)
        Ui.Click("Button9_Click")
        Assert.Equal("350", F.TextBox1.Text)
        Ui.Click("Button22_Click")
        Assert.Equal("parkingsystem_objectposition = 46.49975 8.50000 -10 0", Line("parkingsystem_objectposition"))
    End Sub

    <Fact>
    Public Sub J20_CopyRoutesOfOneStandPasteIntoAnother()
        Open("Gate 1", False)
        Dim walkers = Line("walkerwaypoints")
        Dim boarding = Line("passengerwaypoints")
        Ui.Click("WalkersToolStripMenuItem_Click")
        Pick("Parking 1")
        Ui.Click("PasteWalkersToolStripMenuItem_Click")
        Assert.Equal(walkers, Line("walkerwaypoints"))
        Assert.EndsWith("*", F.Text)
        Pick("Gate 1")
        Ui.Click("ToolStripMenuItem12_Click")
        Pick("Gate 2")
        Ui.Click("PasteWalkersToolStripMenuItem_Click")
        Assert.Equal(boarding, Line("passengerwaypoints"))
    End Sub

    <Fact>
    Public Sub J20_PushbackPasteRefusedWhenTheStandHasIt()
        Open("Gate 1", False)
        Ui.Click("LeftPushbackToolStripMenuItem_Click")
        Pick("Gate 2")
        Ui.Click("PasteWalkersToolStripMenuItem_Click")
        Assert.Equal("pushbackleftapproachpos = 46.50040 8.50000 180", Line("pushbackleftapproachpos"))
        Assert.Equal("pushbackleftpos = 46.50060 8.50020 270", Line("pushbackleftpos"))
        Dim had = Gap()
        Assert.Equal("Site already contains :pushbackleft", Answers(Sub() Ui.Click("PasteWalkersToolStripMenuItem_Click")))
        Assert.Equal(had, Gap())
        ' Copying a route the stand lacks, and pasting text that is no copied route.
        Assert.Equal("passengerwaypoints  Not found", Answers(Sub() Ui.Click("ToolStripMenuItem12_Click")))
        Ui.Run(Sub() Clipboard.SetText("pushbackleftpos = 1 2 3"))
        Assert.Equal("No route found", Answers(Sub() Ui.Click("PasteWalkersToolStripMenuItem_Click")))
    End Sub
End Class
