''' <summary>
''' Checks start-up and the gsx.dat round trip: savedat writes the settings file in the startup
''' folder, and loaddat must restore notice flag msg(0) even when a stored entry is altered.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub J1_StartShowsWindowListsAndBackupNoticeKeptInDat()
        Ui.Start()
        Assert.Contains(Ui.StartTexts, Function(t) t.Contains("Backup"))
        Dim counts As Integer() = Nothing
        Ui.Run(Sub() counts = {F.ListBox10.Items.Count, F.ListBox5.Items.Count, F.ListBox11.Items.Count, F.ListBox12.Items.Count, F.ListBox13.Items.Count})
        Assert.All(counts, Sub(n) Assert.True(n > 0))
        Assert.True(F.MainMenuStrip IsNot Nothing OrElse F.Controls.Contains(F.MenuStrip1))
        Ui.Call("savedat")
        Dim dat = File.ReadAllLines(Path.Combine(Application.StartupPath, "gsx.dat"))
        Assert.Equal("1", dat(28))
        ' Clearing the flag first shows that the 1 after loaddat came from the file.
        gsx.Module2.msg(0) = 0
        Ui.Call("loaddat")
        Assert.Equal(1, CInt(gsx.Module2.msg(0)))
    End Sub

    <Fact>
    Public Sub J1_SavedProfileIndexBeyondTheListStillRestoresTheRest()
        Ui.UseFolder()
        Ui.Call("savedat")
        Dim p = Path.Combine(Application.StartupPath, "gsx.dat")
        Dim dat = File.ReadAllLines(p)
        ' Entry 15 is set to 5; loading must still go on to restore msg(0).
        dat(15) = "5"
        File.WriteAllText(p, String.Join(vbCrLf, dat))
        gsx.Module2.msg(0) = 0
        Ui.Call("loaddat")
        Assert.Equal(1, CInt(gsx.Module2.msg(0)))
    End Sub
End Class
