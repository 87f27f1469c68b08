' Stand-ins for the COM classes that chkupd makes with CreateObject("Microsoft.XMLHTTP") and
' CreateObject("ADODB.Stream"). There is no COM under Mono: its CreateObject makes the class whose ProgId
' fits, from the program and the assemblies beside it. On Windows the real COM classes are made instead.
Imports System.Net
Imports System.Runtime.InteropServices

<ProgId("Microsoft.XMLHTTP")>
Public Class XmlHttp
    Private req As WebRequest
    Public Property responseText As String = ""
    Public Property Status As Integer

    ' WebRequest.Create, so that a prefix registered with WebRequest.RegisterPrefix answers in place of the
    ' network. Only synchronous use (async False), as chkupd calls it.
    Public Sub Open(method As String, url As String, Optional async As Boolean = False)
        req = WebRequest.Create(url)
        req.Method = method
    End Sub

    Public Sub send()
        Using resp As WebResponse = req.GetResponse(), rd As New System.IO.StreamReader(resp.GetResponseStream())
            ' A response without an HTTP status (from a registered prefix) counts as 200.
            Status = If(TypeOf resp Is HttpWebResponse, CInt(CType(resp, HttpWebResponse).StatusCode), 200)
            responseText = rd.ReadToEnd()
        End Using
    End Sub
End Class

' chkupd creates it but calls none of its members.
<ProgId("ADODB.Stream")>
Public Class AdodbStream
End Class
