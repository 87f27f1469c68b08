Imports System.Reflection
Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>J16 save, J21 map options, J26 exit and the recent-files list, on the sample profile ZZZA.ini.</summary>
Public Class SaveMapExitTests
    ''' <summary>A fresh folder with ZZZA.ini opened and stand (a ListBox1 index, -1 none) chosen; notices off.</summary>
    Shared Function Open(Optional stand As Integer = 0) As String
        Dim d = Ui.UseFolder()
        Ui.SetField("sav", False) : gsx.Module2.ed = False
        For i = 0 To 20 : gsx.Module2.msg(i) = 1 : Next
        Ui.Run(Sub()
                   F.ListBox3.SelectedIndex = F.ListBox3.Items.IndexOf("ZZZA.ini")
                   F.list3_down()
                   If stand >= 0 Then F.ListBox1.SelectedIndex = stand
               End Sub)
        Return Path.Combine(d, "ZZZA.ini")
    End Function

    ''' <summary>Runs a step that shows message boxes and presses one button in each; returns their texts.</summary>
    Shared Function Answers(a As Action, ParamArray buttons() As String) As String
        Dim r = Ui.Post(a)
        Dim t = String.Join("|", buttons.Select(Function(b) Ui.Answer(b)).ToArray())
        Ui.Finish(r)
        Return t
    End Function

    ''' <summary>An unsaved edit: the Jetway box of the chosen stand is flipped.</summary>
    Shared Sub Edit()
        Ui.Run(Sub() F.CheckBox7.Checked = Not F.CheckBox7.Checked)
        Ui.Call("CheckBox7_MouseUp", Nothing, Nothing)
    End Sub

    Shared Function Title() As String
        Dim t = ""
        Ui.Run(Sub() t = F.Text)
        Return t
    End Function

    Shared Function Menu() As String()
        Dim m As String() = Nothing
        Ui.Run(Sub() m = {F.ToolStripMenuItem3, F.ToolStripMenuItem4, F.ToolStripMenuItem5, F.ToolStripMenuItem6,
                          F.ToolStripMenuItem7, F.ToolStripMenuItem8, F.ToolStripMenuItem9, F.ToolStripMenuItem10}.Select(Function(x) x.Text).ToArray())
        Return m
    End Function

    <Fact>
    Public Sub J16_SaveButtonWritesProfileAndClearsStar()
        Dim p = Open()
        Edit()
        Assert.EndsWith("ZZZA.ini*", Title())
        Assert.Contains("Profile saved", Answers(Sub() Ui.Click("Button24_Click"), "OK"))
        Assert.Contains("hasjetway = 0", File.ReadAllText(p))
        Assert.EndsWith("ZZZA.ini", Title())
    End Sub

    <Fact>
    Public Sub J16_FailedWriteIsNotReportedSavedAndStaysUnsaved()
        Dim p = Open()
        Edit()
        ' The save button names a file in a folder that is gone, so the write fails.
        Ui.SetField("curf", Path.Combine(Path.GetDirectoryName(p), "gone", "ZZZA.ini"))
        Dim r = Ui.Post(Sub() Ui.Click("Button24_Click"))
        Dim t = ""
        While Ui.Modal(1500) IsNot Nothing
            t &= Ui.Answer("") & "|"
        End While
        Ui.Finish(r)
        Assert.DoesNotContain("Profile saved", t)
        Assert.True(CBool(Ui.Field("sav")))
        Assert.EndsWith("ZZZA.ini*", Title())
        Ui.SetField("curf", p)
        Ui.SetField("sav", False)
    End Sub

    <Fact>
    Public Sub J16_SaveRefusedOnCodeProblem_SaveAsAndSwitchPrompt()
        Dim p = Open()
        Dim before = File.ReadAllText(p)
        ' A deboarding route without its gate: chk_code reports it and the save button refuses.
        SetGap(Gap().Replace("passengerentergatepos_deboarding = (46.49990,8.49975,4.0)" & vbCrLf, ""))
        Dim t = Answers(Sub() Ui.Click("Button24_Click"), "OK", "OK")
        Assert.Contains("Deboarding has no Gate", t)
        Assert.Contains("Profile not saved", t)
        Assert.Equal(before, File.ReadAllText(p))
        ' Save As writes the chosen file and leaves the open one as it was.
        p = Open()
        Edit()
        Dim r = Ui.Post(Sub() Ui.Click("SaveToolStripMenuItem_Click"))
        Dim sv = Ui.Modal()
        sv.Invoke(Sub() Ui.All(sv).OfType(Of ComboBox).First(Function(x) x.Text.EndsWith(".ini")).Text = "ZZZA.as.ini")
        Ui.Answer("Save")
        Assert.Contains("Profile saved", Ui.Answer("OK"))
        Ui.Finish(r)
        Assert.Contains("hasjetway = 0", File.ReadAllText(Path.ChangeExtension(p, ".as.ini")))
        Assert.Equal(before, File.ReadAllText(p))
        Assert.EndsWith("ZZZA.ini", Title())
        ' Switching profile with unsaved changes asks: No drops them, Yes saves them first.
        Edit()
        Assert.Contains("Save changes before continuing", Answers(Sub() F.list3_down(), "No"))
        Assert.Equal(before, File.ReadAllText(p))
        Assert.Contains("hasjetway = 1", CStr(gsx.Module2.dat))
        Assert.EndsWith("ZZZA.ini", Title())
        Ui.Run(Sub() F.ListBox1.SelectedIndex = 0)
        Edit()
        Assert.Contains("Profile saved", Answers(Sub() F.list3_down(), "Yes", "OK"))
        Assert.Contains("hasjetway = 0", File.ReadAllText(p))
    End Sub

    <Fact>
    Public Sub RecentFiles_EachEntryOnceMostRecentFirstAndRestoredFromDat()
        Dim d = Path.GetDirectoryName(Open(-1))
        Dim a = d & "\ZZZA.ini", c = d & "\ZZZC.ini"
        File.Copy(Path.Combine(d, "ZZZA.ini"), Path.Combine(d, "ZZZC.ini"))
        Ui.SetField("mf", New String() {a, c, d & "\gone.ini", "d.ini", "e.ini", "f.ini", "g.ini", "h.ini"})
        ' A recent file that has gone is reported and blanked; reopening the top entry closes the gap.
        Assert.Contains("Cannot find ini", Answers(Sub() Ui.Click("ToolStripMenuItem5_Click"), "OK"))
        Ui.Run(Sub() F.list3_down())
        Assert.Equal({a, c, "d.ini", "e.ini", "f.ini", "g.ini", "h.ini", ""}, Menu())
        ' A chosen entry moves to the top.
        Ui.Click("ToolStripMenuItem4_Click")
        Assert.Equal({c, a, "d.ini", "e.ini", "f.ini", "g.ini", "h.ini", ""}, Menu())
        ' Kept in gsx.dat and shown again once it is read.
        Ui.Call("savedat")
        Ui.Run(Sub() F.ToolStripMenuItem3.Text = "")
        Ui.Call("loaddat")
        Assert.Equal(c, Menu()(0))
    End Sub

    <Fact>
    Public Sub J21_ProviderMenuZoomLayersAndReadout()
        Open()
        ' Exactly one provider is checked, and it is the one drawn.
        Dim items = {F.BingSatelliteToolStripMenuItem, F.GoogleSatelliteToolStripMenuItem, F.ToolStripMenuItem2}
        Dim names = {"BingSatelliteMap", "GoogleSatelliteMap", "BingMap"}
        For i = 0 To 2
            Dim it = items(i), ck As ToolStripMenuItem() = Nothing, nm = ""
            Ui.Run(Sub()
                       it.PerformClick()
                       ck = F.MapsToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(x) x.Checked).ToArray()
                       nm = F.GMapControl1.MapProvider.Name
                   End Sub)
            Assert.Equal({it}, ck)
            Assert.Equal(names(i), nm)
        Next
        ' Detail layers follow the zoom: stairs from 15, marshaller from 17.
        Dim vis = Function(z As Integer)
                      Dim v As Boolean() = Nothing
                      Ui.Run(Sub()
                                 F.GMapControl1.Zoom = z
                                 v = {"overlayS", "overlayM"}.Select(Function(n) CType(Ui.Field(n), GMapOverlay).IsVisibile).ToArray()
                             End Sub)
                      Return v
                  End Function
        Assert.Equal({False, False}, vis(14))
        Assert.Equal({True, False}, vis(16))
        Assert.Equal({True, True}, vis(18))
        ' The pointer's position is shown under the map.
        Dim mm = GetType(GMapControl).GetMethod("OnMouseMove", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim ll As PointLatLng, txt = ""
        Ui.Run(Sub()
                   mm.Invoke(F.GMapControl1, {New MouseEventArgs(MouseButtons.None, 0, 120, 90, 0)})
                   ll = F.GMapControl1.FromLocalToLatLng(120, 90)
                   txt = F.Label4.Text
               End Sub)
        Assert.Equal(Math.Round(ll.Lat, 13) & " " & Math.Round(ll.Lng, 13), txt)
    End Sub

    <Fact>
    Public Sub J21_KeepViewTooltipsInnerCircleAndHiddenAddedPushback()
        Open()
        ' Inner circle: a second circle in the stand's shapes.
        Dim polys = Function() CType(Ui.Field("overlayK"), GMapOverlay).Polygons.Count
        Ui.Run(Sub() F.CheckBox1.Checked = True)
        Ui.Call("CheckBox1_MouseUp_1", Nothing, Nothing)
        Assert.Equal(2, polys())
        Ui.Run(Sub() F.CheckBox1.Checked = False)
        Ui.Call("CheckBox1_MouseUp_1", Nothing, Nothing)
        Assert.Equal(1, polys())
        ' Tooltips: shown on hover only while the box is ticked.
        Dim modes = Function()
                        Dim m As MarkerTooltipMode() = Nothing
                        Ui.Run(Sub() m = F.GMapControl1.Overlays.SelectMany(Function(o) o.Markers).Where(Function(x) InStr(CStr(x.Tag), "@") = 0).Select(Function(x) x.ToolTipMode).Distinct().ToArray())
                        Return m
                    End Function
        Ui.Run(Sub() F.CheckBox13.Checked = True)
        Ui.Call("CheckBox13_MouseUp", Nothing, Nothing)
        Assert.Equal({MarkerTooltipMode.OnMouseOver}, modes())
        Ui.Run(Sub() F.CheckBox13.Checked = False)
        Ui.Call("CheckBox13_MouseUp", Nothing, Nothing)
        Assert.Equal({MarkerTooltipMode.Never}, modes())
        ' Hide added pushback: the added (blue) route is drawn only while the box is clear.
        SetGap(Gap() & "pushbackaddpos = [{'approach': [(46.50040,8.50010,180),(46.50070,8.50010,180)], 'pos': (46.50070,8.50010,180), 'label': 'Extra'}]" & vbCrLf)
        Dim blue = Function() CType(Ui.Field("plroverlay"), GMapOverlay).Routes(2).Points.Count
        Ui.Call("CheckBox18_MouseUp", Nothing, Nothing)
        Assert.Equal(2, blue())
        Ui.Run(Sub() F.CheckBox18.Checked = True)
        Ui.Call("CheckBox18_MouseUp", Nothing, Nothing)
        Assert.Equal(0, blue())
        Ui.Run(Sub() F.CheckBox18.Checked = False)
        ' Keep view: choosing another stand leaves the map where it is.
        Dim lat = Function()
                      Dim v As Double
                      Ui.Run(Sub() v = F.GMapControl1.Position.Lat)
                      Return v
                  End Function
        Ui.Run(Sub()
                   F.CheckBox14.Checked = True
                   F.GMapControl1.Position = New PointLatLng(10, 10)
                   F.ListBox1.SelectedIndex = 1
               End Sub)
        Assert.Equal(10, lat())
        Ui.Run(Sub()
                   F.CheckBox14.Checked = False
                   F.ListBox1.SelectedIndex = 0
               End Sub)
        Assert.InRange(lat(), 46.49, 46.51)
    End Sub

    <Fact>
    Public Sub J21_ClearCacheEmptiesTheMapTileCache()
        Ui.Start()
        Dim c = F.GMapControl1.CacheLocation & "\TileDBv5\en"
        Directory.CreateDirectory(c)
        File.WriteAllText(c & "\Data.gmdb", "x")
        Ui.Click("ClearCacheToolStripMenuItem_Click")
        Assert.Empty(Directory.GetFiles(c))
    End Sub

    <Fact>
    Public Sub J26_ExitAsksToSaveAndWritesSettings()
        Dim p = Open()
        Dim d = Path.GetDirectoryName(p)
        Edit()
        Ui.Run(Sub() F.ToolStripMenuItem2.PerformClick())
        Dim closing = Sub() Ui.Call("Form1_FormClosing", F, New FormClosingEventArgs(CloseReason.UserClosing, False))
        Assert.Contains("Save changes before exit", Answers(closing, "Yes", "OK"))
        Assert.Contains("hasjetway = 0", File.ReadAllText(p))
        Dim dat = File.ReadAllLines(Path.Combine(Application.StartupPath, "gsx.dat"))
        Assert.Equal({d, d & "\ZZZA.ini"}, {dat(1), dat(2)})
        Assert.Equal("3", dat(18))
        ' No leaves the profile as it was; the settings are written all the same.
        Edit()
        Ui.Run(Sub() F.GoogleSatelliteToolStripMenuItem.PerformClick())
        Answers(closing, "No")
        Assert.Contains("hasjetway = 0", File.ReadAllText(p))
        Assert.Equal("2", File.ReadAllLines(Path.Combine(Application.StartupPath, "gsx.dat"))(18))
        ' Yes with a write that fails keeps the window open.
        Edit()
        Ui.SetField("curf", Path.Combine(d, "gone", "ZZZA.ini"))
        Dim args = New FormClosingEventArgs(CloseReason.UserClosing, False)
        Answers(Sub() Ui.Call("Form1_FormClosing", F, args), "Yes", "OK")
        Assert.True(args.Cancel)
        Ui.SetField("curf", p)
        Ui.SetField("sav", False)
    End Sub
End Class
