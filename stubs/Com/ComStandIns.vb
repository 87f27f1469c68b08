' Stand-ins for the COM classes that chkupd makes with CreateObject("Microsoft.XMLHTTP") and
' CreateObject("ADODB.Stream"). There is no COM under Mono: its CreateObject makes the class whose ProgId
' fits, from the program and the assemblies beside it. On Windows the real COM classes are made instead.
Imports System.Net
Imports System.Runtime.InteropServices

<ProgId("Microsoft.XMLHTTP")>
Public Class XmlHttp
    Private req As WebRequest
    ' Set from the environment variable XMLHTTP_SITE (a folder or a file: URL of it): that folder answers
    ' in place of the network, with the file named by the request's path.
    Private site As String
    Private page As String
    Public Property responseText As String = ""
    Public Property Status As Integer

    ' Only synchronous use (async False), as chkupd calls it.
    Public Sub Open(method As String, url As String, Optional async As Boolean = False)
        site = Environment.GetEnvironmentVariable("XMLHTTP_SITE")
        If String.IsNullOrEmpty(site) Then
            req = WebRequest.Create(url)
            req.Method = method
        Else
            If site.StartsWith("file:") Then site = New Uri(site).LocalPath
            page = Uri.UnescapeDataString(New Uri(url).AbsolutePath.TrimStart("/"c))
        End If
    End Sub

    Public Sub send()
        If Not String.IsNullOrEmpty(site) Then
            responseText = System.IO.File.ReadAllText(System.IO.Path.Combine(site, page))
            Status = 200
            Return
        End If
        Using resp As WebResponse = req.GetResponse(), rd As New System.IO.StreamReader(resp.GetResponseStream())
            Status = CInt(CType(resp, HttpWebResponse).StatusCode)
            responseText = rd.ReadToEnd()
        End Using
    End Sub
End Class

' chkupd creates it but calls none of its members.
<ProgId("ADODB.Stream")>
Public Class AdodbStream
End Class
