' Shared state and helpers for the whole program: public fields hold paths, flags and the version
' string that forms read, and the functions cover great-circle distance and bearing, small file
' read, write and append wrappers, and number text handling that treats comma and dot as the same
' decimal mark. Most helpers catch or skip errors and return an empty string, zero or False
' instead of raising; dec_ with dcm False is the exception. dec_ reports bad numbers through log_,
' so those messages land only where pthlg points.
Imports System.Globalization
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Module Module2
    Public curvers As String
    ''' <summary>
    ''' Result of DistanceAndBearing: distance along the sphere in meters and initial bearing in
    ''' degrees clockwise from north, in [0, 360).
    ''' </summary>
    Public Structure GeoResult
        Public DistanceMeters As Double
        Public BearingDegrees As Double
    End Structure
    ''' <summary>
    ''' Uses the haversine formula on a sphere of radius 6371 km for the distance and atan2 for the
    ''' initial bearing; for example (0,0) to (0,1) gives about 111195 m at bearing 90.
    ''' </summary>
    Public Function DistanceAndBearing(
    ByVal lat1 As Double, ByVal lon1 As Double,
    ByVal lat2 As Double, ByVal lon2 As Double) As GeoResult

        Const EarthRadiusMeters As Double = 6371000.0
        Const Pi As Double = Math.PI
        ' Degrees to radians, as Math.Sin and Math.Cos expect.
        Dim phi1 As Double = lat1 * Pi / 180.0
        Dim phi2 As Double = lat2 * Pi / 180.0
        Dim deltaPhi As Double = (lat2 - lat1) * Pi / 180.0
        Dim deltaLambda As Double = (lon2 - lon1) * Pi / 180.0
        ' a is the haversine of the central angle between the points and lies between 0 and 1.
        Dim a As Double = Math.Sin(deltaPhi / 2) * Math.Sin(deltaPhi / 2) +
                  Math.Cos(phi1) * Math.Cos(phi2) *
                  Math.Sin(deltaLambda / 2) * Math.Sin(deltaLambda / 2)
        ' c is the central angle in radians; atan2 of the two square roots equals 2·asin(√a).
        Dim c As Double = 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1 - a))
        Dim distance As Double = EarthRadiusMeters * c
        Dim y As Double = Math.Sin(deltaLambda) * Math.Cos(phi2)
        Dim x As Double = Math.Cos(phi1) * Math.Sin(phi2) -
                  Math.Sin(phi1) * Math.Cos(phi2) * Math.Cos(deltaLambda)
        ' theta lies in (-π, π], measured from north toward east.
        Dim theta As Double = Math.Atan2(y, x)
        ' Adding 360 before Mod turns negative angles into compass values, for example -90 becomes
        ' 270 while 90 stays 90.
        Dim bearing As Double = (theta * 180.0 / Pi + 360.0) Mod 360.0
        Dim result As New GeoResult With {
        .DistanceMeters = distance,
        .BearingDegrees = bearing
    }
        Return result
    End Function
    Dim route = ""
    Dim wp = ""
    Dim wpa = ""
    Dim totwp As Integer
    Dim ermsg As String
    Dim totdis As Long
    Dim dstrw As String
    Dim deprw As String
    Dim savpy As String
    Public no_info As String
    Public pthair As String
    Public pthlog As String
    Public dcm As Boolean
    Public deflpth As Boolean
    Public shwtimer As Boolean
    Public pth_lts As String
    Public pthbatc As String
    Public simb As String
    Public chknotepd As Boolean
    Public sbag As String
    Public no_dat As Boolean
    Public pthlg As String
    Public mls As Integer = 9
    Public msg(20) As Byte
    Public vrs As Boolean = True
    Public curdir As String
    Public tx As Integer
    Public no_map As Boolean
    Public tmpicao As String
    Public _newgate As String
    Public pthgsx As String
    Public draw_route As Boolean
    Public mapp As Integer = 0
    Public arrow As Boolean
    ''' <summary>
    ''' Builds an absolute path to a player.log file under the user profile's AppData\LocalLow
    ''' folder.
    ''' </summary>
    Public Function get_pthbatc() As String
        Return "" & Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\AppData\LocalLow\Skirmish Mode Games, Inc\BeyondATC\player.log"
    End Function
    ''' <summary>
    ''' Val reads the leading number of the text, so non-numeric input gives 0 and so 1970-01-01;
    ''' "86400" gives 1970-01-02 00:00 before the daylight check.
    ''' </summary>
    Public Function UnixToTime(ByVal strUnixTime As String) As Date
        Dim t As Date = DateAdd(DateInterval.Second, Val(strUnixTime), #1/1/1970#)
        ' Adds one hour when the local time zone's rules put that date in daylight saving time.
        If t.IsDaylightSavingTime() Then t = DateAdd(DateInterval.Hour, 1, t)
        Return t
    End Function
    ''' <summary>
    ''' CStr follows the current culture, so in a comma-decimal culture 1.5 becomes "1,5" and is
    ''' turned back into "1.5".
    ''' </summary>
    Public Function nocom(ByVal d As Double) As String
        Return Replace(CStr(d), ",", ".")
    End Function
    Public Function nocoms(ByVal s As String) As String
        Return Replace(s, ",", ".")
    End Function
    ''' <summary>
    ''' Returns the whole file as text, or "" when the path is empty, the file is missing or any
    ''' error is caught.
    ''' </summary>
    Public Function loadtext(ByVal f As String) As String
        loadtext = ""
        If f = "" Then Exit Function

        Try

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()

            ' Dir returns "" when nothing matches; a missing file shows a message only when the
            ' path does not contain ".dat", and such files fail silently.
            If Dir(f) = "" And InStr(f, ".dat") = 0 Then
                MsgBox("Can't find " & f)
                loadtext = ""
                Exit Function
            End If

            If Dir(f) = "" Then
                loadtext = ""
                Exit Function
            End If

            ' FileShare.ReadWrite lets the read succeed while another process still holds the file
            ' open for writing.
            Dim fs1 As New FileStream(f, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

            Using sr1 As New StreamReader(fs1)
                loadtext = sr1.ReadToEnd()
            End Using

            fs1.Dispose()

            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Creates or overwrites the file with s3; returns True on success, otherwise shows the full
    ''' exception text and returns the default False.
    ''' </summary>
    Public Function savetext(ByVal f As String, ByVal s3 As String) As Boolean
        Try
            Dim s As New StreamWriter(f)
            s.Write(s3)
            s.Close()
            savetext = True
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Appends s to file f, creating it if needed; an empty path is ignored and errors are
    ''' swallowed. String arguments bind to this overload, other types to the Object one below.
    ''' </summary>
    Public Sub append_(ByVal f As String, ByVal s As String)
        Try

            If f = "" Then Exit Sub


            My.Computer.FileSystem.WriteAllText(f, s, True)

            Application.DoEvents()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Splits a path at its last backslash: aa = 1 gives the file name and any other value gives
    ''' the folder with its trailing backslash, so "C:\a\b.txt" yields "b.txt" or "C:\a\". With no
    ''' backslash the name part is "" and the folder part is the whole string.
    ''' </summary>
    Public Function ftrim(ByVal ss As String, ByVal aa As Integer) As String
        Dim c As Long
        On Error Resume Next
        c = InStrRev(ss, "\")
        Dim s1 As String = ""
        If c > 0 Then s1 = Mid(ss, c + 1)
        If aa = 1 Then
            ftrim = s1
        Else
            Dim s2 As String
            s2 = ss
            ftrim = Left(s2, Len(s2) - Len(s1))
        End If
    End Function
    Public tabs As Integer
    ''' <summary>
    ''' hof and hon switch Form1's cursor between normal and busy.
    ''' </summary>
    Public Sub hof()
        Form1.Cursor = Cursors.Default

    End Sub
    Public Sub hon()
        Form1.Cursor = Cursors.WaitCursor

    End Sub

    Public tabch As Boolean = False

    ''' <summary>
    ''' Pads number text to two-digit whole and fraction parts: "5,5" gives "05.50", while text with
    ''' no decimal mark only gets ".00", so "5" gives "5.00".
    ''' </summary>
    Function formatt(ByVal ss As String)
        On Error Resume Next
        ss = Replace(ss, ",", ".")
        Dim s() As String
        s = Split(ss, ".")
        If Len(s(0)) = 1 Then
            s(0) = "0" & s(0)
        End If
        If UBound(s) > 0 Then
            If Len(s(1)) = 1 Then
                s(1) = s(1) & "0"
            End If
            formatt = s(0) & "." & s(1)
        Else

            formatt = ss & ".00"
        End If
    End Function
    ''' <summary>
    ''' Blank text gives 0. With dcm False the text must be an invariant-culture number, and parse
    ''' errors reach the caller.
    ''' </summary>
    Public Function dec_(ByVal s1 As String) As Double
        If Trim(s1) = "" Then dec_ = "0" : Exit Function

        If dcm = False Then
            dec_ = Double.Parse(s1, System.Globalization.CultureInfo.InvariantCulture)
            Exit Function
        End If
        ' Commas become dots and "]" is dropped, so "12,5]" is read as 12.5.
        s1 = Replace(s1, ",", ".")
        s1 = Replace(s1, "]", "")
        Dim n As Decimal
        On Error GoTo l0
        ' Decimal.TryParse checks the text first; a failure is logged and returns 0 instead of
        ' raising.
        Dim parsed = Decimal.TryParse(s1, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, n)

        If parsed = False Then
            log_("not a number" & vbCrLf & s1)
            dec_ = 0
            Exit Function
        End If
        dec_ = Double.Parse(s1, System.Globalization.CultureInfo.InvariantCulture)

        Exit Function
' An error in the final Double.Parse resumes at Exit Function, so dec_ keeps its default of 0.
l0:
        Resume Next
    End Function
    ''' <summary>
    ''' Appends one line to the pthlg log; any error, such as an empty path, is ignored.
    ''' </summary>
    Public Sub log_(ByVal ss As String)
        On Error Resume Next
        System.IO.File.AppendAllText(pthlg, ss & vbCrLf)
    End Sub
    ''' <summary>
    ''' Late-bound overload for non-string arguments; errors resume at the next statement.
    ''' </summary>
    Public Sub append_(ByVal f As Object, ByVal s As Object)
        On Error GoTo l0
        If f = "" Then Exit Sub

        My.Computer.FileSystem.WriteAllText(f, s, True)
        Exit Sub
l0:
        Resume Next
    End Sub


    ''' <summary>
    ''' Four-quadrant arctangent in Single precision, giving an angle in [-π, π]: opp 1 and adj -1
    ''' give |atan(-1)| = π/4, then π - π/4 = 3π/4.
    ''' </summary>
    Function ATan2(ByVal opp As Single, ByVal adj As Single) As Single
        ' "Guard against x = 0 (Don't divide by 0)."
        If Math.Abs(adj) < 0.0001 Then
            ' "If x = 0 Then the angle is +/-90 (PI/2) depending on the sign of y."
            ATan2 = Math.PI / 2
        Else
            ATan2 = Math.Abs(Math.Atan(opp / adj))
        End If

        ' "Modify the angle, based on the sign of x."
        If adj < 0 Then
            ATan2 = Math.PI - ATan2
        End If
        If opp < 0 Then
            ATan2 = -ATan2
        End If
    End Function
    ''' <summary>
    ''' Z component of (A−B)×(C−B), equal to |BA|·|BC|·sin of the angle at B; its sign shows the
    ''' direction of the turn.
    ''' </summary>
    Function CrossProductLength(ByVal Ax As Single, ByVal Ay As Single, ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, ByVal Cy As Single) As Single
        ' "Get the vectors' coordinates."
        Dim BAx As Single = Ax - Bx
        Dim BAy As Single = Ay - By
        Dim BCx As Single = Cx - Bx
        Dim BCy As Single = Cy - By

        ' "Calculate the Z coordinate of the cross product."
        Return BAx * BCy - BAy * BCx
    End Function
    ''' <summary>
    ''' (A−B)·(C−B), equal to |BA|·|BC|·cos of the angle at B.
    ''' </summary>
    Function DotProduct(ByVal Ax As Single, ByVal Ay As Single, ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, ByVal Cy As Single) As Single
        ' "Get the vectors' coordinates."
        Dim BAx As Single = Ax - Bx
        Dim BAy As Single = Ay - By
        Dim BCx As Single = Cx - Bx
        Dim BCy As Single = Cy - By

        ' "Calculate the dot product."
        Return BAx * BCx + BAy * BCy
    End Function
    ''' <summary>
    ''' Signed angle at B from BA to BC in radians; the common factor |BA|·|BC| cancels inside
    ''' ATan2, so A=(1,0), B=(0,0), C=(0,1) gives dot 0, cross 1 and π/2.
    ''' </summary>
    Function Get_Angle(ByVal Ax As Single, ByVal Ay As Single, ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, ByVal Cy As Single) As Single
        Dim dot_product As Single = DotProduct(Ax, Ay, Bx, By, Cx, Cy)
        Dim cross_product As Single = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)
        Return ATan2(cross_product, dot_product)
    End Function
    Public ed As Boolean
    Public dat As String
    Public _isDragging As Boolean = False 'open
    Public cros As Boolean
    Public txted As Boolean
    Public nwsel As Boolean
    Public archpth As String = ""
End Module
