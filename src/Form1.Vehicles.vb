' Edits the vehicle approach and return paths of the selected parking slot, held as a single
' "vehicleapproachpaths = [...]" line inside the slot text gapa(curgap), and wires up map and list
' controls on the form. get_vehic_line pulls that line out, delete_vehic and the catering-copy
' menu rebuild its entries by splitting on "{'id'", and replace_vehic or a direct line swap writes
' the result back before update_map(False) redraws. curgap must be a selected slot (not negative)
' for these edits, and vha/vhl flags per ComboBox1 index record whether an approach or return path
' exists. The rest handles trash-icon hover, arrow rotation, list refresh and clipboard export.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Windows
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System
Imports System.IO
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports Microsoft.Win32
Imports System.Math, System.Convert

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' aa = 0 clears the selected vehicle's approach waypoints; any other value clears its
    ''' leaveWaypoints (return path). Each entry matching ComboBox1 prompts for confirmation, and an
    ''' entry whose two lists both end up empty is dropped entirely.
    ''' </summary>
    Public Sub delete_vehic(aa As Integer)
        Dim up As Integer
        Dim r As Byte
        Dim a As String = ""
        Dim c() As String
        Dim q As Integer
        Dim p1 As String = ""
        Dim p2 As String = ""
        Dim fl As Byte = 0
        Dim ss As String = ""
        Dim zz As Integer
        If draw_route = True Then MsgBox("Cancel route first") : Exit Sub
        zz = ComboBox1.SelectedIndex

        ' A failing statement ends the Sub before anything is written.
        On Error GoTo ea
        Dim vcp As String
        vcp = get_vehic_line()
        ' The vha/vhl existence checks only run when ComboBox1 has a selection; with index -1 the
        ' search still proceeds on the combo text.
        If aa = 0 Then
            ss = "approach"
            If zz > -1 Then If vha(zz) = 0 Then MsgBox("No Arrival found") : Exit Sub
        Else
            ss = "return"
            If zz > -1 Then If vhl(zz) = 0 Then MsgBox("No Return found") : Exit Sub
            fl = 1
        End If
        ' An entry must contain the first word of the combo text and, case-insensitively, the
        ' second. For "boarding" a leading quote is added so "'boarding" cannot match inside
        ' "'deboarding".
        c = Split(ComboBox1.Text)
        If InStr(ComboBox1.Text, "boarding") > 0 Then
            c(1) = "'" & c(1)
        End If

        Dim d() As String
        ' d(0) holds the key and opening "[" before the first entry; the loop starts at 1 so it is
        ' dropped, and replace_vehic puts the prefix back. Each entry also loses its "{'id'"
        ' marker, which is re-added when appended to a.
        d = Split(vcp, ("{'id'"))
        If InStr(ComboBox1.Text, "Bag") > 0 Then
            MsgBox("Baggage paths Removal not yet implemented.")
            Exit Sub
        End If

        For up = 1 To UBound(d)
            If InStr(d(up), c(0)) > 0 And InStr(LCase(d(up)), LCase(c(1))) > 0 Then
                Dim e() As String
                ' r ends as a status code: 0 no entry matched, 6 (vbYes) removed, 7 declined, 8
                ' entry lacks the expected keys, 9 list already empty.
                r = 6
                r = MsgBox("Remove " & ComboBox1.Text & " '" & ss & "' path?", MsgBoxStyle.YesNo)
                If r = vbYes Then
                    ' The entry is split at 'leaveWaypoints: p1 is everything before it, p2 is it
                    ' and the rest.
                    q = InStr(LCase(d(up)), "'leavewaypoints")
                    If q > 0 Then
                        p1 = d(up).Substring(0, q - 1)
                    Else
                        r = 8 : Exit For
                    End If
                    p2 = Mid(d(up), q)
                    Select Case fl
                        Case 0
                            q = InStr(p1, "'waypoints")
                            If q = 0 Then
                                r = 8 : GoTo c3
                            End If
                            If (InStr(p1, "[]") > 0) Then 'waypoints already empty
                                r = 9 : GoTo c3
                            End If
                            ' InStr is 1-based, so Substring(0, q) keeps text up to and including
                            ' the quote before "waypoints"; everything from there to
                            ' 'leaveWaypoints becomes "waypoints':[],". Example:
                            ' "...,'waypoints':[(1,2)]," plus p2 gives "...,'waypoints':[]," plus
                            ' p2.
                            d(up) = p1.Substring(0, q) & "waypoints':[]," & p2
                            vha(zz) = 0
                        Case 1
c2:
                            q = InStr(LCase(d(up)), "'leavewaypoints")
                            If q > 0 Then
                                p1 = d(up).Substring(0, q - 1)
                            Else
                                r = 8 : Exit For
                            End If
                            p2 = Mid(d(up), q)
                            ' The first "]" after 'leaveWaypoints closes that list; only the text
                            ' after it is kept, so the return list becomes "[]".
                            q = InStr(p2, "]")
                            If (InStr(p2, "[]") > 0) Then 'waypoints already empty
                                r = 9 : Exit For
                            End If
                            If q > 0 Then
                                p2 = Mid(p2, q + 1)
                            Else
                                r = 8 : Exit For
                            End If
                            d(up) = p1 & "'leaveWaypoints':[]" & p2
                            vhl(zz) = 0

                    End Select
c1:
                    ' Exactly two "[]" means both lists are empty:
                    ' "'waypoints':[],'leaveWaypoints':[]}," splits into three pieces (UBound 2),
                    ' so the entry is removed instead of kept.
                    e = Split(d(up), "[]")
                    If UBound(e) = 2 Then d(up) = ""
                    If d(up) <> "" Then a = a & "{'id'" & d(up)

                Else
                    r = 7 : Exit For
                End If
            Else
                ' Entries that do not match are carried over unchanged.
                If d(up) <> "" Then a = a & "{'id'" & d(up)
            End If
        Next
c3:
        If r = 8 Then
            MsgBox("Error in vehicleapproachpaths")
            Exit Sub
        ElseIf r = 9 Then
            MsgBox("No waypoints to remove.") : Exit Sub
        End If
        If r = 0 Then MsgBox("Not found") : Exit Sub
        If r = 7 Then Exit Sub
        ' The trailing comma is dropped so the list closes cleanly; replace_vehic appends the "]"
        ' if it is missing.
        If Len(a) > 0 Then
            If a.EndsWith(",") Then
                a = a.Substring(0, a.Length - 1)
            End If
        End If
        ' If the only entry was removed, a is empty and replace_vehic drops the whole line from
        ' the slot text.
        replace_vehic(a)
        set_sav(True)
        Exit Sub
ea:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes s back as the slot's vehicle line. A non-empty s is prefixed with the key and "[",
    ''' closed with "]", and rejected with a message if its [ ] or { } counts differ.
    ''' </summary>
    Public Sub replace_vehic(s As String)
        Dim f() As String
        Dim stra As String = ""
        Dim a As Integer
        On Error GoTo ea
        Dim r1() As String
        ' Split on a character yields one more piece than its occurrences, so equal UBound values
        ' mean equal counts of opening and closing brackets.
        If s <> "" Then
            s = "vehicleapproachpaths = [" & s
            If s.EndsWith("]") = False Then s = s & "]"
            a = 0
            f = Split(s, "[")
            r1 = Split(s, "]")
            If UBound(f) <> UBound(r1) Then
                MsgBox("[] not matching ; not replaced")
                a = -1
            End If
            f = Split(s, "{")
            r1 = Split(s, "}")
            If UBound(f) <> UBound(r1) Then
                MsgBox("{} not matching ; not replaced")
                a = -1
            End If
            If a = -1 Then Exit Sub
        End If

        ' Every line containing the key is replaced (with ",," collapsed), and empty lines are not
        ' rejoined; with an empty s the key line itself disappears.
        f = Split(gapa(curgap), vbNewLine)
        For a = 0 To UBound(f)
            If InStr(f(a), "vehicleapproach") > 0 Then
                If InStr(s, ",,") > 0 Then
                    s = Replace(s, ",,", ",")
                End If
                f(a) = s
            End If
            If f(a) <> "" Then stra = stra & f(a) & vbNewLine
        Next
        gapa(curgap) = stra
        update_map(False)
        Exit Sub
ea:
        ' Any failing statement is skipped and execution continues with the next one.
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the slot text from the first "vehicleapproachpaths" to the end of that line, or ""
    ''' when the key is absent; text before the key on the same line is not included.
    ''' </summary>
    Public Function get_vehic_line() As String
        Dim xx As Integer
        xx = InStr(gapa(curgap), "vehicleapproachpaths")
        If xx = 0 Then get_vehic_line = "" : Exit Function
        get_vehic_line = Mid(gapa(curgap), xx)
        xx = InStr(get_vehic_line, vbNewLine)
        ' A line last in the section, with no vbNewLine after it, runs to the end of the text.
        ' The returned text excludes the line break.
        If xx = 0 Then xx = Len(get_vehic_line) + 1
        get_vehic_line = get_vehic_line.Substring(0, xx - 1)
    End Function


    Private Sub PictureBox13_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox13.MouseMove
        UpdateTrashHover(PictureBox13)
    End Sub

    Private Sub PictureBox14_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox14.MouseMove
        UpdateTrashHover(PictureBox14)
    End Sub

    ''' <summary>
    ''' Moving over the surrounding panel means the pointer has left the trash icons, so both lose
    ''' their highlight.
    ''' </summary>
    Private Sub Panel12_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel12.MouseMove
        HighlightTrash(PictureBox13, False)
        HighlightTrash(PictureBox14, False)
        isTrashHover = False
    End Sub

    ''' <summary>
    ''' Without a selected slot the box is forced back unchecked before the map is redrawn.
    ''' </summary>
    Private Sub CheckBox24_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox24.MouseUp
        If curgap = -1 Then CheckBox24.Checked = False : MsgBox("Select parking slot") : Exit Sub
        update_map(False)
    End Sub

    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        UpdateTrashHover(PictureBox1)
    End Sub

    Private Sub ListBox17_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox17.SelectedIndexChanged
        Exit Sub
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        If curgap = -1 Then Exit Sub
        update_map(False)
    End Sub

    ''' <summary>
    ''' Resets the view: reloads objects, replots taxiways, restores the saved zoom, clears the slot
    ''' and list selections and hides this button.
    ''' </summary>
    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        hon()
        ' Errors after hon() are skipped so hof() and the resets still run.
        On Error Resume Next
        get_objects(True)
        disable_tooltx(False)
        plot_taxiways()
        GMapControl1.Zoom = oldzoom
        curgap = -1
        hof()
        ListBox1.SelectedIndex = -1
        ListBox2.SelectedIndex = -1
        ListBox7.SelectedIndex = -1
        Button29.Visible = False
    End Sub
    Private Sub CheckBox17_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox17.MouseUp
        plot_taxiways()
        ' The notice appears only while msg(11) is zero; show_msg receives the index.
        If msg(11) = 0 Then show_msg(11, "Data is not current & based MSFS data")
    End Sub
    Private Sub CheckBox20_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox20.MouseUp

        plot_parking()
        If msg(12) = 0 Then show_msg(12, "Parking Data is based MSFS data & may not be current.")
    End Sub


    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        vehic(1)
    End Sub

    ''' <summary>
    ''' Argument 1 selects removal of the return path.
    ''' </summary>
    Private Sub PictureBox14_Click(sender As Object, e As EventArgs) Handles PictureBox14.Click
        delete_vehic(1)
    End Sub

    Private Sub CheckBox24_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox24.CheckedChanged
        Label12.Visible = CheckBox24.Checked
    End Sub

    ''' <summary>
    ''' Clicking the label acts as a dismiss: it unchecks CheckBox24, which hides the label through
    ''' CheckedChanged, then redraws.
    ''' </summary>
    Private Sub Label12_MouseDown(sender As Object, e As MouseEventArgs) Handles Label12.MouseDown
        CheckBox24.Checked = False
        update_map(False)
    End Sub

    ''' <summary>
    ''' Appends a copy of the Catering (Front) entry, renamed to Rear, as the last entry of the
    ''' slot's vehicle line. It refuses if Front is absent or Rear already exists.
    ''' </summary>
    Private Sub CopyCateringFrontRouteToRearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyCateringFrontRouteToRearToolStripMenuItem.Click
        Dim a As String
        Dim s As String = ""
        Dim s1 As String = ""
        Dim i As Integer
        If curgap < 0 Then MsgBox("Select parking slot") : Exit Sub

        a = get_vehic_line()
        If InStr(a, "Catering (Front)") = 0 Then MsgBox("Catering Front not found") : Exit Sub
        If InStr(a, "Catering (Rear)") > 0 Then MsgBox("Already contains Catering Rear") : Exit Sub

        ' idl items are rejoined with "'id'" between them; the last item containing "Catering"
        ' becomes the source of the copy.
        If idl.Count = 0 Then Exit Sub
        s = "{"
        For i = 0 To idl.Count - 1
            s = s & "'id'" & idl(i)
            If InStr(idl(i), "Catering") > 0 Then
                s1 = Replace(idl(i), "Front", "Rear")
            End If
        Next
        If s1 = "" Then Exit Sub
        ' "}]" becomes "}," so the former last entry is followed by the copy, and line breaks are
        ' removed to keep the list on one line.
        s = Replace$(s, "}]", "},")
        s = Replace$(s, vbLf, "")
        s = Replace$(s, vbCr, "")
        ' In the copy, ",{" becomes "]" so it closes the list as the new last entry.
        s1 = Replace$(s1, ",{", "]")

        s = s & "{'id'" & s1

        s = "vehicleapproachpaths = [" & s
        ' chk_bracks only warns; the line is written even when counts differ.
        chk_bracks(s)
        Dim b() As String
        b = Split(gapa(curgap), vbNewLine)
        s1 = ""

        ' Each line, including the last, is rejoined with a trailing vbNewLine.
        For i = 0 To UBound(b)
            If InStr(b(i), "vehicleapp") > 0 Then
                b(i) = s
            End If
            s1 = s1 & b(i) & vbNewLine
        Next
        If InStr(s1, "[,") > 0 Then log_("www [, error ")
        gapa(curgap) = s1
        MsgBox("Catering Rear Added following Catering Front path.")
        update_map(False)
    End Sub

    ''' <summary>
    ''' Compares counts of { }, ( ) and [ ] by splitting on each character and shows a message per
    ''' mismatch; nothing is returned, so callers cannot stop on it. Example: "[{(1,2)}]" splits
    ''' into two pieces for each character, so no message.
    ''' </summary>
    Sub chk_bracks(s1 As String)
        Dim r1() As String
        Dim r2() As String

        r1 = Split(s1, "{")
        r2 = Split(s1, "}")
        If UBound(r1) <> UBound(r2) Then
            MsgBox("{ } not matching" & Str(UBound(r1)) & Str(UBound(r2)))
        End If
        r1 = Split(s1, "(")
        r2 = Split(s1, ")")
        If UBound(r1) <> UBound(r2) Then
            MsgBox("( ) not matching waypoints" & Str(UBound(r1)) & Str(UBound(r2)))
        End If
        r1 = Split(s1, "[")
        r2 = Split(s1, "]")
        If UBound(r1) <> UBound(r2) Then
            MsgBox("[ ] not matching" & Str(UBound(r1)) & Str(UBound(r2)))
        End If
    End Sub

    ''' <summary>
    ''' Shows in TextBox15 the path thickness for walkers (0), passenger boarding (1) or deboarding
    ''' (2), read from the slot text.
    ''' </summary>
    Sub get_path_width(aa As Byte)
        Dim k As Integer
        Dim s As String = ""
        Dim s1 As String = ""
        ' Only -1, no slot selected, exits here.
        If curgap < 0 Then Exit Sub
        On Error Resume Next
        s1 = "paththickness"
        Select Case aa
            Case 0
                s = "walker" & s1
            Case 1
                ' The trailing space keeps the boarding key from matching
                ' "passengerpaththickness_deboarding".
                s = "passenger" & s1 & " "
            Case 2
                s = "passenger" & s1 & "_deboarding"
        End Select
        k = InStr(gapa(curgap), s)
        If k > 0 Then
            s1 = get_line(k)
        Else
            ' When the key is missing from the slot text, 2.5 is shown.
            s1 = "2.5"
        End If
        TextBox15.Text = s1
    End Sub

    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button31.Click
        chk_vh_code()
    End Sub

    ''' <summary>
    ''' Copies each row of lv1 as "first column,second column" lines to the clipboard; rows need a
    ''' second subitem. An empty list copies nothing.
    ''' </summary>
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        Dim i As Integer
        Dim j As Integer
        Dim s As String = ""
        i = lv1.Items.Count
        If i = 0 Then Exit Sub
        For j = 0 To i - 1
            s = s & lv1.Items(j).Text & "," & lv1.Items(j).SubItems(1).Text & vbNewLine
        Next
        Clipboard.SetText(s)
        MsgBox("results copied")
    End Sub

    ''' <summary>
    ''' Clicking a row passes its first-column text to find_gate; Panel11 is hidden only when that
    ''' returns True.
    ''' </summary>
    Private Sub lv1_MouseDown(sender As Object, e As MouseEventArgs) Handles lv1.MouseDown
        Dim ln As String
        Dim x As Integer
        Dim selectedItem As ListViewItem
        Dim hti As ListViewHitTestInfo
        hti = lv1.HitTest(e.Location)
        On Error Resume Next

        If hti.Item Is Nothing = False Then
            selectedItem = hti.Item
            x = selectedItem.Index
            ln = lv1.Items(x).SubItems(0).Text
            If find_gate(ln) = True Then Panel11.Visible = False
        End If
        Exit Sub
    End Sub


    Private Sub CouatlConfigToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CouatlConfigToolStripMenuItem.Click
        On Error Resume Next
        ' Opens an ini file under the user's roaming application-data folder in Notepad; the path
        ' is quoted so spaces survive, and failures are ignored.
        Dim b As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Virtuali\couatladdons.ini"
        Dim z As Long
        z = Shell("NOTEPAD.EXE """ & b & """", vbNormalFocus)
    End Sub

    ''' <summary>
    ''' Makes the map menu behave like radio buttons: all items under the Maps menu are unchecked,
    ''' then the clicked one is checked.
    ''' </summary>
    Private Sub MapMenu_Click(sender As Object, e As EventArgs) Handles BingSatelliteToolStripMenuItem.Click, GoogleSatelliteToolStripMenuItem.Click, ToolStripMenuItem2.Click
        Dim i As System.Windows.Forms.ToolStripMenuItem
        i = sender
        For Each aT As ToolStripMenuItem In MapsToolStripMenuItem.DropDownItems
            aT.Checked = False
        Next
        i.Checked = True
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Rotates the selected item clockwise by 0.5 degree, or 9.5 with CheckBox3 checked, since True
    ''' converts to -1 and the minus turns it into +9. Example: 355 + 0.5 + 9 = 364.5, Mod 360 gives
    ''' 4.5.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If GMapControl1.Overlays.Contains(overlayc) = False And arrow = False Then MsgBox("Select an item") : Exit Sub
        arwang = (arwang + 0.5 - (CheckBox3.Checked = True) * 9) Mod 360
        TextBox8.Text = arwang
        plot_new_item(False)
        set_orange(True)
        btn4(True) : arrow = True
    End Sub

    ''' <summary>
    ''' True marks an edit in progress (orange) and disables route buttons; False shows green,
    ''' clears arrow and enables them. ed always takes the value of k.
    ''' </summary>
    Sub set_orange(k As Boolean)
        If k = True Then
            Label23.BackColor = Color.Orange
        Else
            Label23.BackColor = Color.LightGreen
            arrow = False
        End If
        ed = k
        routebtn(k = False)
    End Sub

    Private Sub Label21_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub TabPage3_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If GMapControl1.Overlays.Contains(overlayc) = False And arrow = False Then MsgBox("Select an item") : Exit Sub
        ' Mod binds tighter than + and -, so it applies only to the -9 or 0 step; the next line
        ' wraps negatives. Example: 5 - 0.5 - 9 = -4.5, becoming 355.5.
        arwang = arwang - 0.5 + (CheckBox3.Checked = True) * 9 Mod 360
        If arwang < 0 Then arwang = 360 + arwang
        TextBox8.Text = arwang
        plot_new_item(False) : set_orange(True) : btn4(True) : arrow = True

    End Sub

    ''' <summary>
    ''' Refreshes ListBox3 and reselects the previously selected item by its text, since its index
    ''' may change after the reload.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        Dim sel As String = ""
        Dim sel1 As Integer = -1
        Dim k As Integer = ListBox3.SelectedIndex
        If k > -1 Then sel = ListBox3.Items(k)

        get_folder("", False)
        list3_down()

        If k > -1 Then
            For i As Integer = 0 To ListBox3.Items.Count - 1
                If ListBox3.Items(i) = sel Then
                    sel1 = i
                    Exit For
                End If
            Next
            ' If the old item is gone, nothing is selected and sel3 keeps its previous value.
            If sel1 = -1 Then Exit Sub
            sel3 = sel1
            ListBox3.SelectedIndex = sel3
        End If
    End Sub

    Public Sub add16(s1 As Object)
    End Sub
End Class
