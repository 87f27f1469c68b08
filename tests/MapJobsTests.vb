Imports System.Reflection
Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>Map jobs J8, J9, J10, J14, J22 on the sample profile ZZZA.ini, driven by the mouse on the map.</summary>
Public Class MapJobsTests
    Implements IDisposable
    Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Shared msgs As Byte()

    ''' <summary>Puts the notices back as they were and leaves nothing unsaved or being edited.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If msgs IsNot Nothing Then Array.Copy(msgs, gsx.Module2.msg, msgs.Length) : msgs = Nothing
        Ui.SetField("sav", False) : gsx.Module2.ed = False
    End Sub

    ''' <summary>Opens ZZZA.ini from the profile list and selects a stand (edit mode); notices off.</summary>
    Shared Sub Open(stand As String)
        Ui.UseFolder()
        If msgs Is Nothing Then msgs = CType(gsx.Module2.msg.Clone(), Byte())
        Ui.SetField("sav", False) : gsx.Module2.ed = False
        For i = 0 To 20 : gsx.Module2.msg(i) = 1 : Next
        Ui.Run(Sub()
                   F.ListBox3.SelectedIndex = F.ListBox3.Items.IndexOf("ZZZA.ini")
                   F.list3_down()
               End Sub)
        EditJobsTests.Pick(stand)
    End Sub

    Shared Function Ov(name As String) As GMapOverlay
        Return CType(Ui.Field(name), GMapOverlay)
    End Function

    Shared Sub Mouse(ev As String, p As Drawing.Point)
        Dim m = GetType(GMapControl).GetMethod(ev, BindingFlags.Instance Or BindingFlags.NonPublic)
        Ui.Run(Sub() m.Invoke(F.GMapControl1, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)}))
    End Sub

    ''' <summary>A point of the map, dx, dy pixels from its centre.</summary>
    Shared Function At(dx As Integer, dy As Integer) As Drawing.Point
        Return New Drawing.Point(F.GMapControl1.Width \ 2 + dx, F.GMapControl1.Height \ 2 + dy)
    End Function

    Shared Function Local(m As GMapMarker) As Drawing.Point
        Dim p As Drawing.Point
        Ui.Run(Sub() p = F.GMapControl1.FromLatLngToLocal(m.Position))
        Return p
    End Function

    ''' <summary>Moves the mouse to p and clicks there with the left button.</summary>
    Shared Sub ClickAt(p As Drawing.Point)
        Mouse("OnMouseMove", p)
        Mouse("OnMouseDown", p)
        Mouse("OnMouseUp", p)
    End Sub

    ''' <summary>Presses the left button on a marker, drags it by dx, dy pixels and releases it.</summary>
    Shared Sub Drag(m As GMapMarker, dx As Integer, dy As Integer)
        Dim p = Local(m)
        Mouse("OnMouseMove", p)
        Mouse("OnMouseDown", p)
        Mouse("OnMouseMove", New Drawing.Point(p.X + dx \ 2, p.Y + dy \ 2))
        Mouse("OnMouseMove", New Drawing.Point(p.X + dx, p.Y + dy))
        Mouse("OnMouseUp", New Drawing.Point(p.X + dx, p.Y + dy))
    End Sub

    ''' <summary>Runs a step that shows a message box, answers it and returns its text.</summary>
    Shared Function Ask(a As Action, Optional button As String = "") As String
        Dim r = Ui.Post(a)
        Dim t = Ui.Answer(button)
        Ui.Finish(r)
        Return t
    End Function

    <Fact>
    Public Sub J8_PlacePositionByMapClickThenDragIt()
        Open("Gate 1")
        Assert.Null(Line("stairs_front_pos"))
        Ui.Run(Sub() F.ListBox11.SelectedIndex = F.ListBox11.Items.IndexOf("Stairs front"))
        ClickAt(At(120, -150))
        Dim placed = Line("stairs_front_pos")
        Assert.NotNull(placed)
        Dim mk = Ov("overlayS").Markers.First(Function(m) CStr(m.Tag).StartsWith("stairs_front_pos"))
        Drag(mk, 40, 30)
        Dim moved = Line("stairs_front_pos")
        Assert.NotEqual(placed, moved)
        Dim v = moved.Split(" "c)
        Dim p = F.GMapControl1.FromLatLngToLocal(New PointLatLng(Double.Parse(v(2), Inv), Double.Parse(v(3), Inv)))
        Assert.InRange(p.X, At(160, 0).X - 2, At(160, 0).X + 2)
        Assert.InRange(p.Y, At(0, -120).Y - 2, At(0, -120).Y + 2)
        ' A press without a move is a click: it selects the item and writes nothing.
        mk = Ov("overlayS").Markers.First(Function(m) CStr(m.Tag).StartsWith("stairs_front_pos"))
        Ui.SetField("sav", False)
        ClickAt(Local(mk))
        Assert.Equal(moved, Line("stairs_front_pos"))
        Assert.False(CBool(Ui.Field("sav")))
        Assert.Equal("stairs_front_pos", F.marker_.Text.Trim())
        Assert.True(F.Panel6.Visible)
    End Sub

    <Fact>
    Public Sub J8_ApplyGateAndHeightModeKeepTheLineFormat()
        Open("Gate 1")
        Ui.Click("PictureBox3_Click")
        ' The boarding gate applied from its box keeps the "(lat,lng,height)" form.
        Ui.Click("Button21_Click")
        Ui.Run(Sub() F.TextBox8.Text = "3.5")
        Ui.Click("Button4_Click_1")
        Assert.Equal("passengerentergatepos = (46.49990,8.49975,3.5)", Line("passengerentergatepos"))
        ' After the gate's marker (height mode), another item applied keeps its key.
        EditJobsTests.ClickMarker("passengerentergatepos")
        Ui.Run(Sub() F.ListBox6.SelectedIndex = F.ListBox6.Items.IndexOf("pushback tug"))
        Ui.Call("ListBox6_MouseUp", Nothing, Nothing)
        Ui.Click("Button4_Click_1")
        Assert.Equal("pushback_pos = (46.50020,8.50000,180)", Line("pushback_pos"))
    End Sub

    <Fact>
    Public Sub J8_SingleCoordinateIsNeitherPlottedNorApplied()
        Open("Gate 2")
        Ui.Click("PictureBox3_Click")
        Dim had = Line("stairs_front_pos")
        Ui.Run(Sub() F.ListBox11.SelectedIndex = F.ListBox11.Items.IndexOf("Stairs front"))
        Ui.Run(Sub() F.TextBox4.Text = "46.5")
        Ui.Click("Button6_Click")
        Assert.Empty(Ov("overlayarw").Markers)
        Assert.Equal("Object Cancelled", Ask(Sub() Ui.Click("Button4_Click_1")))
        Assert.Equal(had, Line("stairs_front_pos"))
    End Sub

    <Fact>
    Public Sub J9_DrawAndApplyLeftPushbackRoute()
        Open("Gate 2")
        Assert.DoesNotContain("pushbackleft", Gap())
        Ui.Click("Button16_Click")
        ClickAt(At(-20, 100)) : ClickAt(At(-60, 160)) : ClickAt(At(-140, 190)) : ClickAt(At(-200, 200))
        ' Ctrl+Z takes the last point back.
        Ui.Call("Form1_KeyDown", F, New KeyEventArgs(Keys.Control Or Keys.Z))
        Assert.Equal(3, F.ListBox17.Items.Count)
        Ui.Click("Button15_Click_1")
        Assert.NotNull(Line("pushbackleftapproachpos"))
        Assert.NotNull(Line("pushbackleftapproachpos2"))
        Dim last = Line("pushbackleftpos").Split(" "c)
        Dim p = F.GMapControl1.FromLatLngToLocal(New PointLatLng(Double.Parse(last(2), Inv), Double.Parse(last(3), Inv)))
        Assert.InRange(p.X, At(-140, 0).X - 2, At(-140, 0).X + 2)
        Assert.Equal(0, F.ListBox17.Items.Count)
        Assert.EndsWith("*", F.Text)
    End Sub

    <Fact>
    Public Sub J9_DraggedApproachPointTurnsThePointBeforeIt()
        Open("Gate 1")
        SetGap(Gap().Replace("pushbackleftpos =", "pushbackleftapproachpos2 = 46.50050 8.50010 200" & vbCrLf & "pushbackleftpos ="))
        Ui.Call("update_map", False)
        Dim mk = Ov("pushpp").Markers.First(Function(m) CStr(m.Tag) = "pushbackleftapproachpos2")
        ' With the angle option ticked.
        Ui.Run(Sub() F.CheckBox15.Checked = True)
        Drag(mk, 40, 0)
        Ui.Run(Sub() F.CheckBox15.Checked = False)
        Dim prev = Line("pushbackleftapproachpos").Split(" "c)
        Assert.Equal({"46.5004", "8.5"}, {prev(2), prev(3)})
        Assert.NotEqual("180", prev(4))
    End Sub

    <Fact>
    Public Sub J10_DrawBoardingRouteThenDeleteOneNode()
        Open("Gate 2")
        Assert.Equal("Add Boarding Gate", Ask(Sub() Ui.Click("Button8_Click")))
        Open("Gate 1")
        Ui.Click("Button8_Click")
        ClickAt(At(-200, 120)) : ClickAt(At(-150, 160)) : ClickAt(At(-100, 200))
        Ui.Click("Button15_Click_1")
        Dim route = Line("passengerwaypoints")
        Assert.Equal(3, route.Split("("c).Length - 1)
        Dim nodes = Ov("Paxoverlay").Markers
        Assert.Equal({"1|0|", "1|1|", "1|2|"}, nodes.Select(Function(m) CStr(m.Tag).Substring(0, 4)).ToArray())
        ' Dragging a node rewrites its tuple; a click on the middle node selects it and Delete removes it.
        Drag(nodes(0), 25, 0)
        Assert.NotEqual(route, Line("passengerwaypoints"))
        route = Line("passengerwaypoints")
        nodes = Ov("Paxoverlay").Markers
        ClickAt(Local(nodes(1)))
        Ui.Call("Form1_KeyDown", F, New KeyEventArgs(Keys.Delete))
        Dim kept = Line("passengerwaypoints")
        Assert.Equal(2, kept.Split("("c).Length - 1)
        Assert.Contains(route.Split("("c)(1), kept)
        Assert.DoesNotContain(route.Split("("c)(2).TrimEnd(","c, "]"c), kept)
    End Sub

    <Fact>
    Public Sub J14_DrawApproachPathDragWaypointDeletePath()
        Open("Gate 1")
        Assert.True(F.CheckBox21.Checked) ' "Show vehicle paths" is ticked at start
        Assert.Equal({"£vA1", "£vA2", "£vA3"}, Ov("vhoverlay").Markers.Select(Function(m) CStr(m.Tag)).ToArray())
        ' The fuel truck has an approach path already; catering has none to delete.
        Ui.Run(Sub() F.ComboBox1.SelectedIndex = 2)
        Assert.Equal("Delete Arrive path", Ask(Sub() Ui.Click("Button26_Click_1")))
        Ui.Run(Sub() F.ComboBox1.SelectedIndex = 3)
        Assert.Equal("No Arrival found", Ask(Sub() Ui.Click("PictureBox13_Click")))
        Assert.Contains("Draw Approach route?", Ask(Sub() Ui.Click("Button26_Click_1"), "Yes"))
        ClickAt(At(-200, 120)) : ClickAt(At(-150, 160)) : ClickAt(At(-100, 200))
        Ui.Click("Button15_Click_1")
        Assert.Contains("'appliesTo': ['CateringVehicleFront']", Line("vehicleapproachpaths"))
        Dim tags = Ov("vhoverlay").Markers.Select(Function(m) CStr(m.Tag)).ToArray()
        Assert.Equal({"£vA1", "£vA2", "£vA3", "£vB1", "£vB2", "£vB3"}, tags)
        ' CheckBox25 limits the map to the vehicle of ComboBox2; CheckBox21 shows the paths.
        Ui.Run(Sub() F.CheckBox25.Checked = True)
        Ui.Run(Sub() F.ComboBox2.SelectedIndex = 3)
        Assert.Equal("£vB1", CStr(Ov("vhoverlay").Markers.First().Tag))
        Ui.Run(Sub() F.ComboBox2.SelectedIndex = 2)
        Assert.Equal(3, Ov("vhoverlay").Markers.Where(Function(m) CStr(m.Tag).StartsWith("£vA")).Count)
        Ui.Run(Sub() F.CheckBox21.Checked = False)
        Ui.Call("CheckBox25_MouseUp", Nothing, Nothing)
        Assert.Equal(0, Ov("vhoverlay").Markers.Count)
        Ui.Run(Sub() F.CheckBox21.Checked = True)
        Ui.Run(Sub() F.CheckBox25.Checked = False)
        Ui.Call("CheckBox21_MouseUp", Nothing, Nothing)
        Dim before = Line("vehicleapproachpaths")
        Drag(Ov("vhoverlay").Markers(4), 30, -20)
        Dim after = Line("vehicleapproachpaths")
        Assert.NotEqual(before, after)
        Assert.Equal(6, Ov("vhoverlay").Markers.Count)
        Assert.Contains("Remove Catering Front 'approach' path?", Ask(Sub() Ui.Click("PictureBox13_Click"), "Yes"))
        Assert.DoesNotContain("Catering", Line("vehicleapproachpaths"))
        Assert.Equal(3, Ov("vhoverlay").Markers.Count)
        ' The list of paths stays inside its window when the window is resized.
        Dim r = Ui.Post(Sub() Ui.Click("Button12_Click"))
        Dim d = Ui.Modal(), fits As Boolean
        d.Invoke(Sub()
                     d.Width = 700
                     Dim lv = Ui.All(d).OfType(Of ListView).First()
                     fits = lv.Right <= d.ClientSize.Width
                     d.Close()
                 End Sub)
        Ui.Finish(r)
        Assert.True(fits)
    End Sub

    ''' <summary>Puts line l in place of the chosen stand's vehicle line and plots it.</summary>
    Shared Sub SetVehicles(l As String)
        SetGap(Gap().Replace(Line("vehicleapproachpaths"), l))
        Ui.Run(Sub()
                   F.CheckBox21.Checked = True
                   F.CheckBox25.Checked = False
                   F.update_map(False)
               End Sub)
    End Sub

    <Fact>
    Public Sub J14_DragAndDeleteKeepPathsOfVehicleWithoutLeaveSectionOrWithBadPoint()
        Open("Gate 1")
        ' Last in the stand, with no line break after it, the line is still read.
        Dim v = Line("vehicleapproachpaths")
        SetGap(Gap().Replace(v & vbCrLf, "").TrimEnd() & vbCrLf & v)
        SetVehicles(v)
        Assert.Equal(3, Ov("vhoverlay").Markers.Count)
        Dim fuel = "vehicleapproachpaths = [{'id': 'Fuel Truck', 'appliesTo': ['FuelTruck'], 'conditions':{}, 'waypoints':[(46.50010,8.50060,-90.0,False),(46.50010,8.50030,-90.0,False),(46.50005,8.50012,-110.0,False)]"
        ' No leave section: the moved point is written, the others kept, and an empty leave list added.
        SetVehicles(fuel & "}]")
        ' Deleting the third point keeps the rest of the entry.
        Ui.SetField("itemtag", "£vA3")
        Dim r = Ui.Post(Sub() Ui.Call("deletewaypoint_click"))
        If Ui.Modal(1500) IsNot Nothing Then Ui.Answer("OK")
        Ui.Finish(r)
        Assert.Equal(fuel.Replace(",(46.50005,8.50012,-110.0,False)", "") & "}]", Line("vehicleapproachpaths"))
        ' Changing the first point's angle keeps the others.
        Ui.Run(Sub() F.marker_.Text = "£vA1")
        Ui.SetField("arwang", 45.0)
        Ui.Call("update_vehi_angle")
        Assert.Contains("'waypoints':[(46.50010,8.50060,45,False),(46.50010,8.50030,-90.0,False)]", Line("vehicleapproachpaths"))
        SetVehicles(fuel & "}]")
        Drag(Ov("vhoverlay").Markers(1), 30, -20)
        Dim l = Line("vehicleapproachpaths")
        Assert.Equal(3, l.Split("("c).Length - 1)
        Assert.DoesNotContain("(46.50010,8.50030,", l)
        Assert.Contains("'leaveWaypoints':[]", l)
        ' With no vehicle chosen, delete removes nothing.
        Ui.Run(Sub() F.ComboBox1.SelectedIndex = -1)
        r = Ui.Post(Sub() Ui.Click("PictureBox13_Click"))
        If Ui.Modal(2000) IsNot Nothing Then Ui.Answer("Yes")
        Ui.Finish(r)
        Assert.Equal(l, Line("vehicleapproachpaths"))
        ' A point with one field: the drag leaves the entry as it was.
        l = fuel.Replace("(46.50010,8.50030,-90.0,False)", "(46.50010)") & ", 'leaveWaypoints': []}]"
        SetVehicles(l)
        Drag(Ov("vhoverlay").Markers(0), 30, -20)
        Assert.Equal(l, Line("vehicleapproachpaths"))
    End Sub

    ''' <summary>Draws a three-point approach (or return) path for vehicle k of ComboBox1 and applies it.</summary>
    Shared Sub DrawVehicle(k As Integer, back As Boolean)
        Ui.Run(Sub() F.ComboBox1.SelectedIndex = k)
        Ask(Sub() Ui.Click(If(back, "Button30_Click", "Button26_Click_1")), "Yes")
        ClickAt(At(-200, 120)) : ClickAt(At(-150, 160)) : ClickAt(At(-100, 200))
        ' A return path switches the map to return paths and says so.
        If back Then Ask(Sub() Ui.Click("Button15_Click_1")) Else Ui.Click("Button15_Click_1")
    End Sub

    <Fact>
    Public Sub J14_PathsOfOneEntryLeaveTheOthersWhole()
        Open("Gate 1")
        Dim fuel = "{'id': 'Fuel Truck', 'appliesTo': ['FuelTruck'], 'conditions':{}, 'waypoints':[(46.50010,8.50060,-90.0,False),(46.50005,8.50012,-110.0,False)], 'leaveWaypoints': []}"
        Dim bus2 = "{'id': 'Passenger Bus 2', 'appliesTo': ['PassengerBus'], 'conditions':{'side':'LEFT','context':'deboarding'}, 'waypoints':[(46.50010,8.50060,-90.0,False),(46.50005,8.50012,-110.0,False)], 'leaveWaypoints': []}"
        ' A return path for a vehicle the line lacks is appended as one well-formed entry.
        DrawVehicle(3, True)
        Assert.Contains("'waypoints':[], 'leaveWaypoints': [(", Line("vehicleapproachpaths"))
        Ui.Run(Sub() F.CheckBox24.Checked = False)
        ' Only the boarding bus gets the new approach path; the deboarding bus after it stays as it was.
        SetVehicles("vehicleapproachpaths = [{'id': 'Passenger Bus', 'appliesTo': ['PassengerBus'], 'conditions':{'side':'LEFT','context':'boarding'}, 'waypoints':[], 'leaveWaypoints': []}, " & bus2 & "]")
        DrawVehicle(0, False)
        Assert.EndsWith("}," & bus2 & "]", Line("vehicleapproachpaths"))
        ' A return path with the spawn flag on the first of two entries keeps the list open after it.
        SetVehicles("vehicleapproachpaths = [" & fuel & ", " & bus2 & "]")
        Ui.Run(Sub() F.CheckBox22.Checked = True)
        DrawVehicle(2, True)
        Ui.Run(Sub() F.CheckBox22.Checked = False)
        Ui.Run(Sub() F.CheckBox24.Checked = False)
        Assert.EndsWith("'spawnAtEntry': True}, " & bus2 & "]", Line("vehicleapproachpaths"))
    End Sub

    Shared Sub Tick(k As Boolean)
        Ui.Run(Sub()
                   F.CheckBox17.Checked = k
                   F.CheckBox20.Checked = k
               End Sub)
    End Sub

    <Fact>
    Public Sub J22_TaxiwayAndParkingOverlays()
        Open("")
        Dim d = Path.GetDirectoryName(CStr(Ui.Field("curf")))
        Ui.Run(Sub() F.CheckBox17.Checked = True)
        Ui.Call("CheckBox17_MouseUp", Nothing, Nothing)
        Assert.Equal(6, Ov("txoverlay").Routes.Count)
        Assert.Equal(New PointLatLng(46.4995, 8.4995), Ov("txoverlay").Routes(0).Points(0))
        ' Degrees, minutes and seconds: south and west are negative.
        Assert.Equal(-33.5125, CDbl(Ui.Call("convrt", "333045.00S", CByte(0))), 6)
        Ui.Run(Sub() F.CheckBox20.Checked = True)
        Ui.Call("CheckBox20_MouseUp", Nothing, Nothing)
        Dim circles = Ov("overlayPa").Markers.Cast(Of gsx.GMarkerCircle).ToList()
        Assert.Equal({"Gate 1", "Gate 2", "Gate 3", "Parking 1", "Parking 2"}, circles.Select(Function(c) c.Label).ToArray())
        Assert.Equal(26.0, circles(1).RadiusMeters, 3)
        Assert.Equal(New PointLatLng(46.5, 8.5008), circles(1).Position)
        ' Unticked, the overlays go; another airport has no data.
        Tick(False)
        Ui.Call("CheckBox17_MouseUp", Nothing, Nothing)
        Ui.Call("CheckBox20_MouseUp", Nothing, Nothing)
        Assert.False(F.GMapControl1.Overlays.Contains(Ov("txoverlay")) Or F.GMapControl1.Overlays.Contains(Ov("overlayPa")))
        Ui.SetField("curf", Path.Combine(d, "ZZZB.ini"))
        Tick(True)
        Assert.Equal("No taxiway data", Ask(Sub() Ui.Call("CheckBox17_MouseUp", Nothing, Nothing)))
        Assert.Equal("No taxiway data", Ask(Sub() Ui.Call("CheckBox20_MouseUp", Nothing, Nothing)))
        Tick(False)
    End Sub
End Class
