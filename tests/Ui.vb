Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program once through its own start (My.Application) on a UI thread and drives its main
''' window from the tests. Modal windows (MsgBox, the program's dialogs) are answered with Answer.
''' </summary>
Public Module Ui
    Public F As gsx.Form1
    ''' <summary>Texts of the windows answered while the program started.</summary>
    Public StartTexts As New List(Of String)
    Public ReadOnly Here As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub Start()
        If F IsNot Nothing AndAlso Not F.IsDisposed Then Return
        ' The program reads system\ and writes gsx.dat beside the executable that hosts it.
        My.Computer.FileSystem.CopyDirectory(Path.Combine(Here, "system"), Path.Combine(Application.StartupPath, "system"), True)
        File.Delete(Path.Combine(Application.StartupPath, "gsx.dat"))
        Dim failed As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    gsx.My.MyApplication.Main(New String() {})
                                Catch ex As Exception When Not TypeOf ex Is ThreadAbortException
                                    failed = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        F = WaitFor(Function() Application.OpenForms.OfType(Of gsx.Form1).FirstOrDefault(Function(x) x.Visible))
        If F Is Nothing Then Throw New Exception("the program showed no main window", failed)
        ' Answers what the start shows (the missing default folder, the backup notice) until it is idle.
        Dim d As Form = Modal(3000)
        While d IsNot Nothing
            Dim ck = All(d).OfType(Of CheckBox).FirstOrDefault()
            If ck IsNot Nothing Then d.Invoke(Sub() ck.Checked = True)
            StartTexts.Add(Answer(""))
            d = Modal(3000)
        End While
    End Sub

    Public Function WaitFor(Of T As Class)(f As Func(Of T), Optional ms As Integer = 20000) As T
        Dim until = Date.Now.AddMilliseconds(ms)
        Do
            Dim r As T = f()
            If r IsNot Nothing OrElse Date.Now > until Then Return r
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>The open modal window, or Nothing after ms.</summary>
    Public Function Modal(Optional ms As Integer = 10000) As Form
        Return WaitFor(Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible), ms)
    End Function

    ''' <summary>Presses the button whose text starts with button ("" for the first) in the open modal
    ''' window and returns the window's message.</summary>
    Public Function Answer(button As String, Optional ms As Integer = 10000) As String
        Dim d As Form = Modal(ms)
        If d Is Nothing Then Throw New Exception("no window to answer with " & button)
        Dim text As String = ""
        d.Invoke(Sub()
                     Dim fi = d.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                     If fi IsNot Nothing Then text = CStr(fi.GetValue(d))
                     For Each l In All(d).OfType(Of Label)()
                         text &= l.Text
                     Next
                     Dim b = All(d).OfType(Of Button).Where(Function(x) x.Visible).First(Function(x) x.Text.Replace("&", "").StartsWith(button, StringComparison.OrdinalIgnoreCase))
                     b.PerformClick()
                 End Sub)
        WaitFor(Function() If(d.Visible, Nothing, d))
        Return text
    End Function

    Public Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>Runs a step on the UI thread and waits for it.</summary>
    Public Sub Run(a As Action)
        F.Invoke(a)
    End Sub

    ''' <summary>Starts a step on the UI thread that will show a modal window; End waits for it.</summary>
    Public Function Post(a As Action) As IAsyncResult
        Return F.BeginInvoke(a)
    End Function

    Public Sub Finish(r As IAsyncResult)
        If Not r.AsyncWaitHandle.WaitOne(30000) Then
            ' A window no test answered: close what is open so the next tests can run, then fail.
            Dim d As Form = Modal(500)
            While d IsNot Nothing
                Answer("", 1000)
                d = Modal(500)
            End While
            Throw New TimeoutException("a window was left unanswered")
        End If
        F.EndInvoke(r)
    End Sub

    ''' <summary>Calls a member of Form1 (handlers are private) on the UI thread.</summary>
    Public Function [Call](name As String, ParamArray args() As Object) As Object
        Dim m = GetType(gsx.Form1).GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Dim r As Object = Nothing
        Run(Sub() r = m.Invoke(F, args))
        Return r
    End Function

    ''' <summary>Calls a handler with (sender, EventArgs.Empty).</summary>
    Public Sub Click(handler As String)
        [Call](handler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>Reads a field of Form1.</summary>
    Public Function Field(name As String) As Object
        Return GetType(gsx.Form1).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(F)
    End Function

    Public Sub SetField(name As String, v As Object)
        GetType(gsx.Form1).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(F, v)
    End Sub

    ''' <summary>The text of the chosen stand (gapa(curgap)).</summary>
    Public Function Gap() As String
        Return CType(Field("gapa"), String())(CInt(Field("curgap")))
    End Function

    Public Sub SetGap(s As String)
        CType(Field("gapa"), String())(CInt(Field("curgap"))) = s
    End Sub

    ''' <summary>The chosen stand's line of key, or Nothing.</summary>
    Public Function Line(key As String) As String
        Return Gap().Split({vbCrLf}, StringSplitOptions.None).FirstOrDefault(Function(l) l.StartsWith(key & " ="))
    End Function

    ''' <summary>A fresh profile folder holding the sample profiles of tests/data, listed by the program.</summary>
    Public Function UseFolder() As String
        Start()
        Dim d = Path.Combine(Path.GetTempPath(), "gsxtest" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(d)
        For Each p In Directory.GetFiles(Path.Combine(Here, "data"), "*.ini")
            File.Copy(p, Path.Combine(d, Path.GetFileName(p)))
        Next
        ' Unsaved changes left by an earlier test would ask to be saved on switching.
        SetField("sav", False)
        Run(Sub()
                gsx.Module2.pthgsx = d
                F.get_folder("", True)
            End Sub)
        Return d
    End Function
End Module
