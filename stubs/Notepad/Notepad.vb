' Stand-in for Windows Notepad (NOTEPAD.EXE), which Linux lacks. The program hands files to it with
' Shell("NOTEPAD.EXE ..."); the launcher NOTEPAD.EXE beside this file, found on PATH, runs it under Mono.
' It shows what would be edited: the path in the title, the text read-only.
Imports System.Windows.Forms

Public Class Notepad
    Public Shared Sub Main(args As String())
        ' Like Notepad, the whole command line is one file name (some callers leave spaces unquoted).
        Application.Run(New Notepad(String.Join(" ", args)))
    End Sub

    Public Sub New(arg As String)
        InitializeComponent()
        Text = arg
        Try
            TextBox1.Text = System.IO.File.ReadAllText(arg)
        Catch ex As Exception
            TextBox1.Text = ex.Message
        End Try
        TextBox1.Select(0, 0)
    End Sub
End Class
