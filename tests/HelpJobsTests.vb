''' <summary>J24 (Help menu) and J25 (files opened in the text editor).</summary>
Public Class HelpJobsTests
    ''' <summary>Makes the current folder one where each of names (a program or a URL, which this Mono
    ''' looks up as a path from the current folder) is a script that notes its call; returns the notes file.</summary>
    Private Shared Function Recorder(ParamArray names() As String) As String
        Dim d = Path.Combine(Path.GetTempPath(), "gsxhelp" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Dim log = Path.Combine(d, "calls")
        For Each n In names
            Dim p = d & "/" & n
            Directory.CreateDirectory(Path.GetDirectoryName(p))
            File.WriteAllText(p, "#!/bin/sh" & vbLf & "printf '%s\n' ""$0 $*"" >> '" & log & "'" & vbLf)
            Process.Start("chmod", "+x """ & p & """").WaitForExit()
        Next
        Environment.CurrentDirectory = d
        Return log
    End Function

    Private Shared Sub Called(log As String, s As String)
        Ui.WaitFor(Function() If(File.Exists(log) AndAlso File.ReadAllText(log).Contains(s), log, Nothing), 10000)
        Assert.Contains(s, If(File.Exists(log), File.ReadAllText(log), ""))
    End Sub

    <Fact>
    Public Sub J24_AboutUpdateCheckAndOnlineSearch()
        Ui.Start()
        Dim r = Ui.Post(Sub() Ui.Click("AboutToolStripMenuItem_Click"))
        Assert.Contains("Version:3.56", Ui.Answer("Close"))
        Ui.Finish(r)
        Dim home = "https://www.flightsim-tools.example/flightsim/gsx.html"
        Dim search = "https://flightsim.to/search/?q=EGLL+GSX"
        Dim notes = "https://www.fsdreamteam.com/couatl_liveupdate_notes.html"
        Dim old = Environment.CurrentDirectory
        ' The update site: a folder of its own holding the version file, through the stand-in's setting.
        Dim site = Path.Combine(Path.GetTempPath(), "gsxsite" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(site)
        Environment.SetEnvironmentVariable("XMLHTTP_SITE", site)
        Try
            Dim log = Recorder(home, search, notes)
            ' A newer version offers the download page; Yes opens it.
            File.WriteAllText(Path.Combine(site, "gsxvrs"), "3.60")
            r = Ui.Post(Sub() Ui.Click("CheckForUpdateToolStripMenuItem_Click"))
            Assert.Contains("Update is available:3.60", Ui.Answer("Yes"))
            Ui.Finish(r)
            Called(log, home)
            File.WriteAllText(Path.Combine(site, "gsxvrs"), "3.56")
            r = Ui.Post(Sub() Ui.Click("CheckForUpdateToolStripMenuItem_Click"))
            Assert.Contains("You have the latest version.", Ui.Answer("OK"))
            Ui.Finish(r)
            ' A site that does not answer: nothing is offered and the program carries on.
            File.Delete(Path.Combine(site, "gsxvrs"))
            Ui.Click("CheckForUpdateToolStripMenuItem_Click")
            Assert.Null(Ui.Modal(1000))
            Assert.Equal(Cursors.Default, F.Cursor)
            ' The online search needs a four-letter ICAO.
            Ui.Run(Sub() F.TextBox13.Text = "EGL")
            r = Ui.Post(Sub() Ui.Click("Button23_Click"))
            Assert.Contains("Enter ICA0 of airport", Ui.Answer("OK"))
            Ui.Finish(r)
            Ui.Run(Sub() F.TextBox13.Text = " EGLL ")
            Ui.Click("Button23_Click")
            Called(log, search)
            Ui.Click("GSXLatestUpdateInfoToolStripMenuItem_Click")
            Called(log, notes)
        Finally
            Environment.CurrentDirectory = old
            Environment.SetEnvironmentVariable("XMLHTTP_SITE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub J25_FilesOpenInEditorAndMissingErrorLog()
        Dim d = Ui.UseFolder()
        File.WriteAllText(Path.Combine(d, "ZZZA.py"), "")
        For i = 0 To 20 : gsx.Module2.msg(i) = 1 : Next
        Ui.Run(Sub()
                   F.ListBox3.SelectedIndex = F.ListBox3.Items.IndexOf("ZZZA.ini")
                   F.list3_down()
               End Sub)
        Dim lg = Path.Combine(Application.StartupPath, "system", "gsxmapper.log")
        Dim old = Environment.CurrentDirectory
        Try
            Dim log = Recorder("NOTEPAD.EXE")
            File.Delete(lg)
            Dim r = Ui.Post(Sub() Ui.Click("ErrorLogToolStripMenuItem_Click"))
            Assert.Contains("No log found", Ui.Answer("OK"))
            Ui.Finish(r)
            Assert.False(File.Exists(log))
            File.WriteAllText(lg, "entry" & vbCrLf)
            Ui.Click("ErrorLogToolStripMenuItem_Click")
            Called(log, "gsxmapper.log")
            File.Delete(log)
            Ui.Click("LogsToolStripMenuItem_Click")
            Called(log, "gsxmapper.log")
            Ui.Click("ToolStripMenuItem14_Click")
            Called(log, "ZZZA.ini")
            Ui.Click("ToolStripMenuItem15_Click")
            Called(log, "ZZZA.py")
            Ui.Click("CouatlConfigToolStripMenuItem_Click")
            Called(log, "couatladdons.ini")
        Finally
            Environment.CurrentDirectory = old
        End Try
    End Sub
End Class
