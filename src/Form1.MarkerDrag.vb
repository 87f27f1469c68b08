' Keeps the text of the current gapa entry, a block of CRLF-separated "key = value" lines, in step
' with edits made on the map and form. Dragging a marker runs three handlers in order: the start
' handler records the start position and caption, the drag handler sets isRealDrag once the marker
' has moved more than a metre, and the end handler picks an editor by tag. Tags containing "|" go
' to replace_marker, which rewrites one point of a waypoint list. Other tags go to drag_end, which
' rewrites a coordinate line and can recompute approach angles through get_new_angle and
' get_previous. set_barrier and check_ini work on the same text, chosen by curgap.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Diagnostics.Eventing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Resources
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public Sub New()
        InitializeComponent()
        ' Set after InitializeComponent, so it takes precedence over any start position assigned
        ' there.
        StartPosition = FormStartPosition.CenterScreen
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure base disposal runs even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "my code"
    Dim xc As New List(Of Double)
    Dim yc As New List(Of Double)
    Dim Heightt As New List(Of Double)
    Dim selectedIndex As Integer = -1
    Dim block(1) As String
    Dim mf(7) As String
    Dim isTrashHover As Boolean = False
    Dim vha(20) As Byte
    Dim vhl(20) As Byte
    Dim lastIndex As Integer = -1
    Private _dragging As Boolean = False ' flag for active drag
    ''' <summary>
    ''' Writes one flag key for a checkbox selected by aa: 0, 1, 2, 3, 11 or 12. For aa 0 and 1 the
    ''' value is inverted, so checked gives "0". For 2 and 3 checked gives "1" and unchecked "0".
    ''' For 11 and 12 unchecked gives "2", so clearing CheckBox11 writes "wingwalkersleftpushback =
    ''' 2".
    ''' </summary>
    Public Sub set_barrier(ByVal aa As Byte)
        Dim box As Object = Nothing
        Dim name As String = ""
        On Error GoTo noopenn
        Select Case aa
            Case 0
                name = "disablepaxbarriers"
                box = CheckBox8
            Case 1
                name = "disablepaxbarriers_deboarding"
                box = CheckBox9
            Case 2
                box = CheckBox7
                name = "hasjetway"
            Case 3
                box = CheckBox10
                name = "aviramp"
            Case 11
                box = CheckBox11
                name = "wingwalkersleftpushback"
            Case 12
                box = CheckBox12
                name = "wingwalkersrightpushback"
        End Select
        Dim st As Integer
        Dim v As String
        If aa < 2 Then
            ' checked is compared late-bound, and VB converts True to -1, so this test means "is
            ' checked".
            If box.checked = -1 Then
                v = "0"
            Else
                v = "1"
            End If
        Else
            If box.checked = -1 Then
                v = "1"
            Else
                If aa < 11 Then
                    v = "0"
                Else
                    v = "2"
                End If
            End If
        End If
        ' An existing key is rewritten in place, and a missing key is appended as a new line.
        st = InStr(gapa(curgap), name & " =")
        If st > 0 Then
            replace_line(name, "#" & v, True)
        Else
            name &= " = " & v
            chk_crlf(1)
            gapa(curgap) &= name & vbCrLf
        End If
        Exit Sub
noopenn:
        Resume Next
    End Sub
    ''' <summary>
    ''' On Error Resume Next lets a short Label4 text or a missing tag line fall through without
    ''' stopping the drag.
    ''' </summary>
    Private Sub OnMarkerDragStart(m As GMapMarker)
        ' Record drag start and reset flag
        On Error Resume Next
        dragStartPos = m.Position
        isRealDrag = False
        panels_off()
        Dim temp() As String = Split(Label4.Text, " ")
        ' drlat and drlng take the two space-separated numbers shown in Label4 when the drag
        ' begins.
        drlat = dec_(temp(0))
        drlng = dec_(temp(1))
        arrow = False
        If InStr(m.Tag, "£") > 0 Then
            marker_.Visible = False
        End If
        If UBound(temp) = -1 Then Exit Sub
        temp = Split(m.Tag, vbCrLf)
        ' The caption is the tag's first line, and it changes only outside route drawing, cros
        ' mode and "|" waypoint tags.
        If draw_route = False And InStr(m.Tag, "|") = 0 And cros = False Then marker_.Text = temp(0)
    End Sub
    Private Sub OnMarkerDrag(m As GMapMarker)
        ' Only mark as “real drag” if it moved more than 1 m
        Dim current As PointLatLng = m.Position
        ' DistanceKm returns kilometres, so 0.001 is one metre.
        If DistanceKm(dragStartPos, current) > 0.001 Then isRealDrag = True
    End Sub
    Public Sub check_ini()
        ' check the ini for duplicates

        On Error Resume Next

        ' A negative curgap means no entry is selected, so there is nothing to check.
        If curgap < 0 Then Exit Sub

        ' Split into lines
        Dim keys = gapa(curgap).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)

        ' check for duplicates 
        Dim d As List(Of String) = FindDuplicateKeys(keys)
        ' msg(2) becomes 1 once the user ticks "don't show again", which suppresses this dialog
        ' for later checks.
        If d.Any And msg(2) = 0 Then
            With Form7
                .PictureBox1.Image = SystemIcons.Information.ToBitmap()
                .Label1.Text = $"Duplicate keys found In {get_line(1)} :{vbCrLf}{String.Join(vbCrLf, d)}"
                .ShowDialog()
                If .CheckBox1.Checked = True Then msg(2) = 1 ' don't show again
            End With
        End If

        ' check for missing leftapproachpos{no:0-4}
        ' pushbackleftapproachpos
        Dim ggg As String = gapa(curgap)
        Dim po As Integer = 0
        Dim missi As String = ""
        Dim neww As String = ""
        ' The loop searches downward from 5, so po ends up as the highest numbered left approach
        ' key present, or 0.
        If InStr(ggg, "leftapproachpos") > 0 Then
            For i = 5 To 1 Step -1
                Dim approachKey As String = $"leftapproachpos{i}"
                If ggg.Contains(approachKey) Then
                    po = i
                    Exit For ' Stop immediately at the first (highest) existing approach point
                End If
            Next
        End If

        ' Every approach point below the highest one needs a pushback partner, and index 1 has no
        ' suffix. For example, leftapproachpos3 requires pushbackleftapproachpos and
        ' pushbackleftapproachpos2, each key followed by a space so that pushbackleftapproachpos3
        ' does not count as pushbackleftapproachpos.
        If po > 1 Then
            For i = 1 To po - 1
                neww = "pushbackleftapproachpos"
                If i > 1 Then neww &= i
                If ggg.Contains(neww & " ") = False Then missi &= neww & vbCrLf
            Next
        End If
        ' po is reset so the right-hand search does not inherit the left result.
        po = 0
        For i = 5 To 1 Step -1
            Dim approachKey As String = $"rightapproachpos{i}"
            If ggg.Contains(approachKey) Then
                po = i
                Exit For ' Stop immediately at the first (highest) existing approach point
            End If
        Next
        If po > 1 Then
            For i = 1 To po - 1
                neww = "pushbackrightapproachpos"
                If i > 1 Then neww &= i
                If ggg.Contains(neww & " ") = False Then
                    missi &= neww & vbCrLf
                    MsgBox(i)
                End If
            Next
        End If
        ' All missing pushback keys from both sides are reported together in one message.
        If missi <> "" Then MsgBox("Serious Error Missing:" & vbCrLf & vbCrLf & missi)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Collects keys that appear more than once, compared without regard to case. A key seen three
    ''' times is listed twice. For example, "Foo = 1" and "foo=2" yield ["foo"].
    ''' </summary>
    Function FindDuplicateKeys(ByVal lines As IEnumerable(Of String)) As List(Of String)
        Dim uniqueKeys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim duplicateKeys As New List(Of String)

        For Each line As String In lines
            Dim trimmedLine As String = line.Trim()

            ' Skip empty lines and comments
            If trimmedLine = "" OrElse trimmedLine.StartsWith(";") Then Continue For

            ' Lines with no "=", or with "=" as the first character, are ignored.
            Dim equalIndex As Integer = trimmedLine.IndexOf("="c)
            If equalIndex > 0 Then
                Dim key As String = trimmedLine.Substring(0, equalIndex).Trim()

                ' If key cannot be added (already exists), it's a duplicate
                If Not uniqueKeys.Add(key) Then
                    duplicateKeys.Add(key)
                End If
            End If
        Next

        Return duplicateKeys
    End Function

    ''' <summary>
    ''' ss holds the larger side of the marker, and it is passed on to drag_end as w.
    ''' </summary>
    Private Sub OnMarkerDragEnd(m As GMapMarker)
        Dim lat As Double = m.Position.Lat
        Dim lng As Double = m.Position.Lng
        Dim ss As Integer = m.Size.Width
        If ss < m.Size.Height Then ss = m.Size.Height
        Dim s1 As String = m.Tag
        ' Dropping " =" from the tag lets the "|" test and drag_end work with the bare key.
        s1 = Replace(s1, " =", "")
        s1 = Trim(s1)
        If InStr(s1, "|") > 0 Then
            replace_marker(s1, lat, lng)
        Else

            drag_end(s1, m.Position.Lat, m.Position.Lng, ss)
            marker_.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' s1 has the form "type|index", where type 0, 1 or 2 selects the waypoint key and index is the
    ''' zero-based point number. Only that point's first two fields are replaced, and its third
    ''' field is kept.
    ''' </summary>
    Public Sub replace_marker(ByVal s1 As String, ByVal lat As Double, ByVal lng As Double)
        On Error Resume Next
        Dim gg() As String = Split(s1, "|")
        Dim tl As String = ""
        Dim st As Integer
        Dim tst As String = ""
        ' gg(0) is a string, so it is compared numerically against the Integer cases.
        Select Case gg(0)
            Case 0
                tl = "walkerwaypoints ="
            Case 1
                tl = "passengerwaypoints ="
            Case 2
                tl = "passengerwaypoints_deboarding ="
        End Select
        If tl = "" Then Exit Sub
        st = InStr(gapa(curgap), tl)
        Dim set1 As String = get_line(st)
        ' After the split on "(", row(i) holds point i-1. For "(1,2,3),(4,5,6)]" and index 0,
        ' row(1) is "1,2,3),", tg(2) is "3)", and the result is "(lat,lng,3),(4,5,6)]".
        Dim row() As String = Split(set1, "(")
        tst = ""
        For i = 1 To UBound(row)
            If i = dec_(gg(1)) + 1 Then
                Dim tg() As String = Split(row(i), ",")
                tst &= "(" & nocom(lat) & "," & nocom(lng) & "," & tg(2)
                If i < UBound(row) Then tst &= ","
            Else
                tst &= "(" & row(i)
            End If
        Next
        If InStr(tst, "((") > 0 Or InStr(tst, "))") > 0 Or InStr(tst, "]]") > 0 Then log_("WWW MAJOR ERROR: double brackets")
        ' Spaces are stripped before the key and " [" are put back in front.
        tst = Replace(tst, " ", "")
        tst = tl & " [" & tst
        replace_line(tl, tst, True)
        chk_chart()
        update_map(False)
    End Sub

    Public Function DistanceKm(a As PointLatLng, b As PointLatLng) As Double
        ' The empty provider's projection serves only as a distance calculator that needs no map
        ' source.
        Return GMap.NET.MapProviders.GMapProviders.EmptyProvider.Projection.GetDistance(a, b)
    End Function
    ''' <summary>
    ''' The highlight circle is removed only on tab 2, with Panels 6 and 7 hidden and tabch false.
    ''' </summary>
    Public Sub mouse_up()
        If Panel6.Visible = True Or Panel7.Visible = True Then Exit Sub
        If tabs <> 2 Then Exit Sub
        If tabch Then Exit Sub
        remove_circle()
    End Sub

    ''' <summary>
    ''' Steps a single trailing digit down to the previous key. "…pos3" becomes "…pos2", and "…pos2"
    ''' becomes the unsuffixed "…pos", since index 1 carries no digit. A name with no trailing digit
    ''' returns "".
    ''' </summary>
    Public Function get_previous(ByVal s1 As String) As String

        Dim l As Integer = Val(right_(s1, 1))
        If l = 0 Then Return ""
        l -= 1
        If l = 1 Then
            s1 = s1.Substring(0, Len(s1) - 1)
        Else
            s1 = s1.Substring(0, Len(s1) - 1) & l
        End If
        Return s1
    End Function
    Public Function drag_end(ByVal s1 As String, ByVal lat As Double, ByVal lng As Double, ByVal w As Integer) As Boolean
        ' SO this moves a T POINT in our visual cross section
        Dim old_angle As Double
        On Error GoTo cont102
        ' On any tab other than 2, or while drawing a route, the drag is ignored and True is
        ' returned.
        If s1 = "" Then Exit Function
        If tabs <> 2 Or draw_route Then
            drag_end = True
            Exit Function
        End If
        Dim st As Integer
        Dim s3 As String = ""
        Dim ss As String()
        Dim i As Integer
        Dim g As String()
        Dim gg As String()
        Dim tst As String = ""
        ' "£" tags are vehicle items, and they are placed by plonk_vhc_item unless Panel6 is
        ' showing.
        If s1.Substring(0, 1) = "£" And Panel6.Visible = False Then
            plonk_vhc_item(s1, lat, lng)
            Exit Function
        End If

        If InStr(s1, "|") > 0 Then Return False
        TextBox4.Text = nocom(lat) & " " & nocom(lng)

        gg = Split(s1, vbCrLf)
        s1 = LCase(gg(0))
        If InStr(s1, "@") > 0 Then Return True

        ' The key is normalised to "key = " so that it matches the line format used in gapa.
        If InStr(s1, "=") = 0 Then
            s1 &= " ="
        End If
        If InStr(s1, "= ") = 0 Then
            s1 = Replace(s1, "=", "= ")
        End If
        st = InStr(gapa(curgap), s1)

        If st = 0 Then

            log_("drag_end Not found in " & curgap & " " & s1)
            Return True

        End If

        If Trim(marker_.Text) = "" Then
            update_map(False)
            Return True
        End If

        ss = Split(gapa(curgap), vbCrLf)
        Dim rst As String = ""
        ' For pushback keys, rst names the previous pushback point, whose angle is refreshed after
        ' the move.
        If InStr(s1, "push") > 0 Then rst = get_previous(Replace(s1, " = ", ""))
        ' For numbered approach keys with CheckBox15 ticked, old_angle takes the reversed bearing
        ' from the new position to the next point.
        If InStr(s1, "approach") > 0 And InStr(s1, "approachpos ") = 0 And CheckBox15.Checked = True Then
            old_angle = dec_(get_new_angle(0, s1, TextBox4.Text))
        End If
        For i = 0 To UBound(ss)
            If InStr(ss(i), s1) > 0 Then
                g = Split(ss(i), " ")
                ' Most keys are rewritten as "key = lat lng angle". system keys keep field 4 as
                ' well. entergatepos uses the "(lat,lng,last)" form.
                If InStr(s1, "entergatepos") = 0 Then

                    If InStr(s1, "system") = 0 Then
                        If old_angle <> 0 Then g(UBound(g)) = nocoms(old_angle)
                        tst = s1 & nocom(lat) & " " & nocom(lng) & " " & g(UBound(g))
                    Else

                        tst = s1 & nocom(lat) & " " & nocom(lng) & " " & g(4) & " " & g(UBound(g))
                    End If
                    ' Commas become dots, so the stored numbers always use a dot as the decimal
                    ' point.
                    tst = Replace(tst, ",", ".")
                Else
                    g = Split(ss(i), ",")
                    If Not s1.EndsWith(" ") Then s1 &= " "
                    tst = s1 & "(" & nocom(lat) & "," & nocom(lng) & "," & g(UBound(g))
                    If InStr(g(UBound(g)), ")") = 0 Then tst &= ")"
                End If
                tst = Replace(tst, "  ", " ")
                ' Replace swaps every occurrence of that exact line text.
                gapa(curgap) = Replace(gapa(curgap), ss(i), tst)
                enable_lists(True)
                set_sav(True)
                TextBox4.Enabled = True
                TextBox4.Text = nocom(lat) & " " & nocom(lng)
                ' TextBox8 shows the line's last field, rounded to four places, with any ")"
                ' removed.
                s1 = g(UBound(g))
                s1 = Replace(s1, ")", "")
                TextBox8.Text = nocoms(Math.Round(dec_(s1), 4))
                removeOvl(plroverlay)
                removeOvl(overlayrst)
                update_map(False)
                circle_selected(seltxt, lat, lng)
                Exit For
            End If
        Next
        ' The previous pushback point is turned to face away from the point that was moved,
        ' keeping its own coordinates.
        If InStr(rst, "push") > 0 And InStr(rst, "approach") > 0 And CheckBox15.Checked = True And rst <> "" Then
            st = InStr(gapa(curgap), rst & " =")
            s3 = get_line(st)
            g = Split(s3, " ")
            Dim s As Double = dec_(get_new_angle(0, rst, s3))
            s1 = rst & " = " & s3
            s3 = rst & " = " & nocom(dec_(g(0))) & " " & nocom(dec_(g(1))) & " " & nocoms(s)
            gapa(curgap) = Replace(gapa(curgap), s1, s3)
            update_map(False)
        End If
        ' drag_end is True only if one of the early exits set it, so a completed edit returns
        ' False.
        Return drag_end


cont102:
        Resume Next
    End Function

    ''' <summary>
    ''' Finds the key numbered one above s1, so "…pos" gives "…pos2" and "…pos2" gives "…pos3". If
    ''' that key is absent, it falls back to s1's prefix before "approach" plus "pos". It returns
    ''' the bearing from s2's coordinates to that line's coordinates, or "0" if neither key is
    ''' found.
    ''' </summary>
    Public Function get_new_angle(ByVal k As Boolean, ByVal s1 As String, ByVal s2 As String) As String
        Dim ii As Integer
        Dim ss As String
        Dim ell As Integer
        Dim l1 As String = ""
        l1 = s1
        ' Comparing k with -1 is true only when k is True, and that shows diagnostic messages.
        If k = -1 Then MsgBox("This is " & l1)

        'SO this reads the existing pushback angle on external file
        Dim cords2() As String
        cords2 = Split(s2, " ")
        Dim jx, jy As Double
        jx = dec_(cords2(0))
        jy = dec_(cords2(1))
        s1 = Replace(s1, " = ", "")
        ell = Val(right_(s1, 1)) + 1
        If ell = 1 Then
            s1 &= 2
        Else
            s1 = s1.Substring(0, Len(s1) - 1) & ell
        End If
        ii = InStr(gapa(curgap), s1)
        If ii = 0 Then
            ell = InStr(l1, "approach")
            If ell > 0 Then
                s1 = l1.Substring(0, ell - 1) & "pos"
            End If
        End If
        ii = InStr(gapa(curgap), s1)
        If ii = 0 Then
            ss = ""
            get_new_angle = "0"
        Else
            If k = -1 Then MsgBox("found" & Str(ii) & " " & s1)
            s2 = get_line(ii)
            cords2 = Split(s2, " ")
            Dim hx, hy As Double
            hx = dec_(cords2(0))
            hy = dec_(cords2(1))

            Dim r2 = DistanceAndBearing(jx, jy, hx, hy)
            ' With k False the bearing is turned 180 degrees, so 30° becomes 210° and 270° becomes
            ' 90°.
            If k = 0 Then r2.BearingDegrees = (r2.BearingDegrees + 180) Mod 360
            ss = nocoms(r2.BearingDegrees)
            get_new_angle = ss
        End If
    End Function
#End Region

End Class
