''' <summary>J2, J15, J17, J18: the jobs served by the dialogs Form2, Form4, Form3 and Form6.</summary>
Public Class DialogJobsTests
    ''' <summary>Runs a step that opens one of the program's dialogs, fills it, presses button.</summary>
    Private Shared Sub InDialog(stepName As String, fill As Action(Of Form), button As String)
        Dim r = Ui.Post(Sub() Ui.Click(stepName))
        Dim d = Ui.Modal()
        d.Invoke(Sub() fill(d))
        Ui.Answer(button)
        Ui.Finish(r)
    End Sub

    ''' <summary>A fresh folder with the sample profile opened; the optional notices are off.</summary>
    Private Shared Function OpenSample() As String
        Dim d = Ui.UseFolder()
        For i = 0 To 20 : gsx.Module2.msg(i) = 1 : Next
        Ui.Run(Sub()
                   F.ListBox3.SelectedIndex = F.ListBox3.Items.IndexOf("ZZZA.ini")
                   F.list3_down()
               End Sub)
        Return d
    End Function

    <Fact>
    Public Sub J2_SettingsFolderReloadsListAndIsKeptInDat()
        Dim d = Ui.UseFolder()
        Dim d2 = Path.Combine(d, "other")
        Directory.CreateDirectory(d2)
        File.Copy(Path.Combine(d, "ZZZA.ini"), Path.Combine(d2, "ZZZB.ini"))
        File.WriteAllText(Path.Combine(d2, "ab"), "")
        InDialog("SettingsToolStripMenuItem2_Click", Sub(x) CType(x, gsx.Form2).TextBox1.Text = d2, "OK")
        Assert.Equal(d2, gsx.Module2.pthgsx)
        Assert.Equal({"ZZZB.ini"}, F.ListBox3.Items.Cast(Of String).ToArray())
        ' Cancel keeps the folder.
        InDialog("SettingsToolStripMenuItem2_Click", Sub(x) CType(x, gsx.Form2).TextBox1.Text = d, "Cancel")
        Assert.Equal(d2, gsx.Module2.pthgsx)
        Ui.Call("savedat")
        gsx.Module2.pthgsx = ""
        Ui.Call("loaddat")
        Assert.Equal(d2, gsx.Module2.pthgsx)
        ' A folder that does not exist is reported and lists nothing.
        Dim r = Ui.Post(Sub() Ui.Click("SettingsToolStripMenuItem2_Click"))
        Dim dl = Ui.Modal()
        dl.Invoke(Sub() CType(dl, gsx.Form2).TextBox1.Text = Path.Combine(d, "gone"))
        Ui.Answer("OK")
        Assert.Contains("Cannot find", Ui.Answer(""))
        Ui.Finish(r)
        Assert.Empty(F.ListBox3.Items)
    End Sub

    <Fact>
    Public Sub J15_EditorAppliesOnlyCodeThatPassesChecks()
        OpenSample()
        Ui.Run(Sub() F.ListBox1.SelectedIndex = 0)
        ' A line without a space after "=" is refused and the stand stays as it was (typed lines end in LF
        ' under Mono).
        Dim before = Gap()
        Dim r = Ui.Post(Sub() Ui.Click("Button11_Click"))
        Dim ed = CType(Ui.Modal(), gsx.Form4)
        ed.Invoke(Sub() ed.Texttmp.Text &= "wingwalkersrightpushback=1" & vbLf)
        Ui.Answer("Apply")
        Assert.Contains("Code has not been applied", Ui.Answer("OK"))
        Ui.Finish(r)
        Assert.Equal(before, Gap())
        ' Find selects the next match; Cancel changes nothing but keeps the find term.
        InDialog("Button11_Click", Sub(x)
                                       Dim e4 = CType(x, gsx.Form4)
                                       Assert.StartsWith("[gate 1]", e4.Texttmp.Text)
                                       e4.TextBox1.Text = "MAXWING"
                                       e4.Button1.PerformClick()
                                       Assert.Equal("maxwing", e4.Texttmp.SelectedText)
                                       e4.Texttmp.Text &= "aviramp = 1" & vbCrLf
                                   End Sub, "Cancel")
        Assert.Equal(before, Gap())
        Assert.Equal("MAXWING", Ui.Field("srchtxt"))
        ' A correct edit replaces the stand and its option boxes follow.
        InDialog("Button11_Click", Sub(x) CType(x, gsx.Form4).Texttmp.Text &= "wingwalkersrightpushback = 1" & vbCrLf, "Apply")
        Assert.Contains("wingwalkersrightpushback = 1", Gap())
        Assert.True(F.CheckBox12.Checked)
        Assert.EndsWith("*", F.Text)
    End Sub

    <Fact>
    Public Sub J17_NewFromIcaoBuildsAndSavesProfile()
        Dim d = OpenSample()
        Dim r = Ui.Post(Sub() Ui.Click("NewFromICAOToolStripMenuItem_Click"))
        Dim f3 = CType(Ui.Modal(), gsx.Form3)
        Assert.Equal("ZZZA", f3.TextBox1.Text)
        Ui.Answer("OK")
        Dim sv = Ui.Modal()
        sv.Invoke(Sub() Assert.Equal(d, CType(F.SaveFileDialog1.InitialDirectory, String)))
        Ui.Answer("Save")
        Assert.Contains("non navdata", Ui.Answer("OK"))
        Ui.Finish(r)
        Dim txt = File.ReadAllText(Path.Combine(d, "ZZZA-gsxmap.ini"))
        Assert.Contains("[gate 2]" & vbCrLf & "maxwingspan = 65" & vbCrLf & "hasjetway = 1", txt)
        Assert.Contains("[parking 1]", txt)
        Ui.Run(Sub()
                   F.ListBox3.SelectedIndex = F.ListBox3.Items.IndexOf("ZZZA-gsxmap.ini")
                   F.list3_down()
               End Sub)
        Assert.Equal({"Gate 1", "Gate 2", "Gate 3"}, F.ListBox1.Items.Cast(Of String).ToArray())
        Assert.Equal(2, F.ListBox2.Items.Count)
        ' An airport the data does not hold, and Cancel, make nothing.
        Dim n = Directory.GetFiles(d).Length
        r = Ui.Post(Sub() Ui.Click("NewFromICAOToolStripMenuItem_Click"))
        Dim dl = Ui.Modal()
        dl.Invoke(Sub() CType(dl, gsx.Form3).TextBox1.Text = "QQQQ")
        Ui.Answer("OK")
        Assert.Contains("Could Not create profile", Ui.Answer("OK"))
        Ui.Finish(r)
        InDialog("NewFromICAOToolStripMenuItem_Click", Sub(x) Return, "Cancel")
        Assert.Equal("", gsx.Module2.tmpicao)
        Assert.Equal(n, Directory.GetFiles(d).Length)
        ' Parking data whose airport id starts the line.
        File.Delete(Path.Combine(d, "ZZZA-gsxmap.ini"))
        Ui.SetField("prk", "x" & vbCrLf & "9001|M|G|7||36|180|1|8.50000|46.50000" & vbCrLf)
        r = Ui.Post(Sub() Ui.Click("NewFromICAOToolStripMenuItem_Click"))
        Try
            dl = Ui.Modal()
            dl.Invoke(Sub() CType(dl, gsx.Form3).TextBox1.Text = "ZZZA")
            Ui.Answer("OK")
            Ui.Answer("Save")
            Assert.Contains("non navdata", Ui.Answer("OK"))
        Finally
            Ui.SetField("prk", "")
            Ui.Finish(r)
        End Try
        Assert.Contains("[gate 7]" & vbCrLf & "maxwingspan = 36", File.ReadAllText(Path.Combine(d, "ZZZA-gsxmap.ini")))
    End Sub

    <Fact>
    Public Sub J18_NewGateFromTemplateAppearsInItsList()
        Dim d = OpenSample()
        InDialog("NewGateParkingToolStripMenuItem_Click", Sub(x) CType(x, gsx.Form6).TextBox1.Text = "Gate 15", "OK")
        Assert.Contains("Gate 15", F.ListBox1.Items.Cast(Of String))
        Assert.Contains("[gate 15]" & vbCrLf & "maxwingspan = 36", CStr(gsx.Module2.dat))
        Assert.EndsWith("*", F.Text)
        Assert.Contains("Gate 15", F.ListBox15.Items.Cast(Of String))
        ' With no stand in edit, Yes to the exit prompt writes the new gate.
        Dim closing = Sub() Ui.Call("Form1_FormClosing", F, New FormClosingEventArgs(CloseReason.UserClosing, False))
        Assert.Contains("|Profile saved", SaveMapExitTests.Answers(closing, "Yes", "OK"))
        Assert.Contains("[gate 15]", File.ReadAllText(Path.Combine(d, "ZZZA.ini")))
        InDialog("NewGateParkingToolStripMenuItem_Click", Sub(x) CType(x, gsx.Form6).TextBox1.Text = "parking 3", "Cancel")
        Assert.Equal(2, F.ListBox2.Items.Count)
    End Sub
End Class
