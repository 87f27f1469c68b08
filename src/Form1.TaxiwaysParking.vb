' Handlers for map and menu actions on a form that edits airport profile files. They draw taxiway
' segments and parking circles on the GMap control from text files in the system folder, list the
' vehicle paths of the selected parking slot, start drawing a vehicle route, open the matching .py
' script, and create new profiles or gate sections. plot_taxiways and plot_parking both take the
' first four characters of the current file name and look them up in the XOR-decoded index held in
' aprtx. The second field of the matching record is then used to split the cached segment or
' parking text. The loaded and decoded texts stay in form fields and are reused on later calls,
' and each plotter removes its old overlay first, so calling it again redraws instead of stacking.
Imports System.IO
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripMenuItem15_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem15.Click
        ' tools - edit python
        On Error Resume Next

        Dim cod As String
        cod = curf
        ' The script path is the current file path with ".ini" replaced by ".py". The match
        ' ignores case, so "EGLL.INI" also maps to "EGLL.py".
        cod = Replace(cod, ".ini", ".py", , , CompareMethod.Text)
        Dim ret As Long, f As String
        Dim prefix As String = ftrim(curf)
        ' The first four characters of the trimmed name serve as the file prefix, both for the
        ' folder scan and for the dialog's default pattern.
        prefix = prefix.Substring(0, 4)

        Dim filepath As String() = Directory.GetFiles(pthgsx, prefix & "*.py")
        ' This check only warns; the routine carries on to look for the exact script path either
        ' way.
        If filepath.Length = 0 Then
            MessageBox.Show("No matching .py files found in this folder.")
        End If

        ' Dir returns an empty string when no file matches, so an empty f means the derived .py
        ' path does not exist.
        f = Dir(cod)
        If f = "" Then
            ' the file was not found, so let the user pick it
            cod = ftrim(curf)
            cod = cod.Substring(0, 4)

            With OpenFileDialog1
                .Title = "Open File"
                .Filter = "GSX py| *.py"
                .FileName = cod & "*" & ".py"
                .InitialDirectory = pthgsx
                .CheckFileExists = True
            End With
            If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then

            Else
                ' The chosen file is opened in Notepad only when the dialog returns OK; cancelling
                ' does nothing.
                ret = Shell("NOTEPAD.EXE " & OpenFileDialog1.FileName, vbNormalFocus)
            End If
            Exit Sub
        End If
        ret = Shell("NOTEPAD.EXE " & cod, vbNormalFocus)
    End Sub
    Public Function HasDecimalPart(value As Double) As Boolean

        ' Compares the value with its truncation toward zero, so 2.5 gives True and -3.0 gives
        ' False.
        Return value <> Math.Truncate(value)
    End Function
    Private Sub NewFromICAOToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewFromICAOToolStripMenuItem.Click

        'files - new
        tmpicao = ""
        ' tmpicao is preset to the current file's four-character prefix. Whatever value it holds
        ' after Form3 closes decides whether a profile is created, and an empty value means none
        ' is.
        If curf <> "" Then
            tmpicao = ftrim(curf)
            tmpicao = tmpicao.Substring(0, 4)

        End If
        Form3.ShowDialog()
        If tmpicao <> "" Then
            create_new_profile()

        End If
    End Sub

    Private Sub NewGateParkingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewGateParkingToolStripMenuItem.Click
        'file -new -gate/parking

        _newgate = ""
        ' _newgate is cleared before the dialog, so a value left over from an earlier call cannot
        ' start a new section.
        Form6.ShowDialog()
        ' work out whether gate or parking

        Dim rp As String = LCase(_newgate)
        If _newgate = "" Then Exit Sub
        rp = loadtext(Application.StartupPath & "\system\inp1")
        If rp = "" Then
            Exit Sub
        End If
        dat = ""
        ' Rebuilds the profile text from gapa, putting "[" in front of each element. The replace
        ' on the next step collapses "[[" for elements that already begin with a bracket.
        For c = 0 To UBound(gapa)
            dat &= "[" & gapa(c) & vbCrLf

        Next
        dat = Replace(dat, "[[", "[")
        ' The new section header is lowercased and followed by the template text from inp1. The
        ' profile is then rebuilt, rescored and marked as needing a save.
        dat &= vbCrLf & "[" & LCase(_newgate) & "]" & vbCrLf & rp
        new_profile()
        calc_score()
        set_sav(True)


    End Sub

    Public Sub plot_taxiways()
        'plot layout
        ' creates coords in memory 
        Dim l2 As New List(Of Tuple(Of Double, Double, Double, Double))
        'get layout
        Dim ln1, ln2 As Double, lg1, lg2 As Double
        Dim chka As String = ""

        ' Removing and clearing the old overlay first means repeated calls do not stack duplicate
        ' segments. When the checkbox is off, the routine stops here with the map left cleared.
        If GMapControl1.Overlays.Contains(txoverlay) Then GMapControl1.Overlays.Remove(txoverlay) : txoverlay.Clear()
        If CheckBox17.Checked = False Then
            Me.GMapControl1.Invalidate()
            hof()
            Exit Sub
        End If
        ' aptx and aprtx are loaded only while they are empty, so the file reads and the decode
        ' below happen once and the results are reused.
        If aptx = "" Then
            aptx = loadtext(Application.StartupPath & "\system\t127")

        End If

        ' taxiway data needs decoding with xor opn the characters
        If aprtx = "" Then
            aprtx = loadtext(Application.StartupPath & "\system\ta1")


            Dim chars As Char() = aprtx.ToCharArray()

            ' Loop from index 0 to length-1
            For i As Long = 0 To chars.Length - 1
                ' Each character is XORed with the same fixed key. Because XOR reverses itself,
                ' running it once restores the stored index.
                chars(i) = ChrW(AscW(chars(i)) Xor &HD7)
            Next

            ' Rebuild the string
            aprtx = New String(chars)
        End If

        ' From here on, any runtime error jumps to label s, which resumes at the next statement,
        ' so a bad record is skipped rather than ending the routine.
        On Error GoTo s
        hon()

        chka = ftrim(curf)

        hon()


        Dim ty As String = chka.Substring(0, 4)
        ' Looks for the prefix at the start of a line followed by "|". InStr is 1-based and points
        ' at the line feed, so gg+1 below starts at the code itself.
        Dim gg As Long = InStr(aprtx, vbLf & ty & "|")
        Dim gr As String()
        If gg > 0 Then

            ' starting at gg locate \r\n|
            chka = Mid(aprtx, gg + 1, 12)
            gg = InStr(chka, vbCrLf)
            If gg > 0 Then chka = chka.Substring(0, gg - 1)  'remove crlf
            gr = Split(chka, "|")
        Else
            MsgBox("No taxiway data")

            hof()
            Exit Sub

        End If
        Application.DoEvents() ' device distinctly not keeping up

        txoverlay = New GMapOverlay("txoverlay")
        GMapControl1.Overlays.Add(txoverlay)
        ' Every piece after the first starts with one segment's fields; the loop below skips piece
        ' 0 and any piece without a vbCr.
        Dim ar() As String = Split(aptx, vbLf & gr(1) & "|")
        ' loop taxiwas
        Dim ar2() As String

        ' Each piece that holds a carriage return is cut there. Fields 1 and 0 form the start
        ' point, and fields 3 and 2 form the end point, with the higher field index first in each
        ' pair.
        For rt = 1 To UBound(ar)
            gg = InStr(ar(rt), vbCr)
            If gg > 0 Then
                ar(rt) = ar(rt).Substring(0, gg - 1)
                ar2 = Split(ar(rt), "|")
                ln1 = dec_(ar2(1)) : ln2 = dec_(ar2(0))
                lg1 = dec_(ar2(3)) : lg2 = dec_(ar2(2))
                ' add to l2 and plot
                l2.Add(Tuple.Create(Of Double, Double, Double, Double)(ln1, ln2, lg1, lg2))
            End If
        Next
        Application.DoEvents()

        ' Each segment is added as its own two-point route, drawn in white, 1 pixel wide, with
        ' 4-on, 2-off dashes.
        For Each tple As Tuple(Of Double, Double, Double, Double) In l2
            Dim startp As New PointLatLng(tple.Item1, tple.Item2)
            Dim endp As New PointLatLng(tple.Item3, tple.Item4)
            Dim segment As New List(Of PointLatLng) From {startp, endp}
            Dim route As New GMapRoute(segment, "segment")
            route.Stroke = New Pen(Color.White, 1)
            route.Stroke.DashPattern = New Single() {4, 2}
            txoverlay.Routes.Add(route)
        Next

        hof()
        Exit Sub
s:
        Resume Next
    End Sub

    Public Function convrt(s1 As String, aa As Byte) As Double
        ' aa= 0 long and lat  1 extractline

        On Error GoTo errhan

        Dim lg As Integer, mm As Integer, ss As Double

        If aa = 0 Then
            ' With aa = 0 the layout is 2 degree digits, 2 minute digits, then up to 5 characters
            ' of seconds. For example "5130.50N" gives 51 + 30/60 + 0.5/3600 ≈ 51.500139.
            lg = Val(s1.Substring(0, 2))
            mm = Val(Mid(s1, 3, 2))
            ss = Val(Mid(s1, 5, 5))
        Else

            ' With aa = 1 there are 3 degree digits. For example "0012030.0W" gives 1 + 20/60 +
            ' 30/3600 ≈ 1.341667, which the W check then makes negative.
            lg = Val(s1.Substring(0, 3))
            mm = Val(Mid(s1, 4, 2))

            ss = Val(Mid(s1, 6, 5))
        End If
        convrt = lg + mm / 60 + ss / 3600
        ' A "W" or "S" anywhere in the text flips the sign.
        If InStr(s1, "W") > 0 Or InStr(s1, "S") > 0 Then convrt *= -1
        Exit Function
errhan:
        Resume Next

    End Function

    Private Sub GMapControl1_OnMapDoubleClick(pointClick As PointLatLng, e As MouseEventArgs) Handles GMapControl1.OnMapDoubleClick

    End Sub

    Private Sub PictureBox12_Click(sender As Object, e As EventArgs) Handles PictureBox12.Click
        del_waypoints(3)
    End Sub

    Private Sub PictureBox4_Click_1(sender As Object, e As EventArgs) Handles PictureBox4.Click
        del_waypoints(4)
    End Sub

    Private Sub PictureBox4_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox4.MouseMove
        UpdateTrashHover(PictureBox4)
    End Sub

    Private Sub CheckBox13_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox13.MouseUp
        update_map(False)
    End Sub

    Private Sub PictureBox12_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox12.MouseMove
        UpdateTrashHover(PictureBox12)
    End Sub

    Private Sub Panel8_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel8.MouseMove
        ' Moving over the panel resets the hover highlight on both trash icons.
        HighlightTrash(PictureBox12, False) ' Reset all trash cans
        HighlightTrash(PictureBox4, False) ' Reset all trash cans

        isTrashHover = False
    End Sub

    Private Sub CheckBox18_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox18.MouseUp
        update_map(False)
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        'list vehiclepaths - needs formatting 
        'vehicleapproachpaths, id,, vehiclereturnpaths
        ' use lv1 of form 8
        ' vehicle paths: id, applies, conditions, waypoints, leavewaypoints'
        Dim chka As String
        ' A parking slot must be selected before gapa(curgap) can be read.
        If curgap = -1 Then MsgBox("Select parking slot") : Exit Sub
        Dim id As Integer = InStr(gapa(curgap), "vehicleapproachpaths")

        On Error GoTo s
        If id = 0 Then MsgBox("No vehicle paths found.") : Exit Sub
        chka = Mid(gapa(curgap), id)
        id = InStr(chka, vbCrLf)
        ' Keeps only the rest of the line after "vehicleapproachpaths". Changing "{ " to "{" lets
        ' each record start with the exact "{'id'" text used as the split key.
        chka = chka.Substring(0, (id - 1))
        chka = Replace(chka, "{ ", "{")
        Dim z() As String = Split(chka, "{'id'")
        With Form8.lv1
            .Clear()
            .View = View.Details
            .FullRowSelect = True
            .Columns.Add("id").Width = 100
            .Columns.Add("applies").Width = 130
            .Columns.Add("conditions").Width = 200
            .Columns.Add("Spawn").Width = 45
            .Columns.Add("waypoints").Width = 400
            .Columns.Add("leavewaypoints").Width = 400

            Dim g() As String, a As Integer, csp As String = ""
            ' z(0) is the text before the first record, so rows start at z0 = 1, and list item
            ' z0-1 belongs to record z0.
            For z0 = 1 To UBound(z)
                g = Split(z(z0), ",")
                a = InStr(z(z0), "conditions")
                id = InStr(z(z0), "waypoint")
                ' The offsets 12 and 13 step over the key names and the delimiters around them, so
                ' the text between "conditions" and "waypoint" lands in the conditions column.
                If a > 0 Then g(2) = Mid(z(z0), a + 12, id - a - 13)
                If id > 0 Then
                    g(3) = Mid(z(z0), id + 12)
                    id = InStr(LCase(g(3)), "leave")
                    If id > 0 Then g(3) = g(3).Substring(0, id - 1)
                    ' add leavewaypoints
                    id = InStr(LCase(z(z0)), "leave")
                    If id > 0 Then
                        g(4) = Mid(z(z0), id)
                        id = InStr(g(4), "}")
                        If id > 0 Then g(4) = g(4).Substring(0, id - 1)
                    End If
                End If
                .Items.Add(g(0))
                .Items(z0 - 1).SubItems.Add(Mid(g(1), 14))
                .Items(z0 - 1).SubItems.Add(g(2))
                ' Spawn shows Yes when "spawn" appears anywhere in the record.
                If InStr(z(z0), "spawn") > 0 Then csp = "Yes" Else csp = "No"
                .Items(z0 - 1).SubItems.Add(csp)
                .Items(z0 - 1).SubItems.Add(g(3))
                .Items(z0 - 1).SubItems.Add(Mid(g(4), 17))
            Next
        End With
        Form8.ShowDialog()
        Exit Sub
s:
        Resume Next
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs)

    End Sub
    Public Sub vehic(aa As Byte)
        On Error Resume Next
        Dim ins As String = "", i As Integer, cte As Boolean = False

        Select Case aa
            Case 0
                ins = "Approach"
            Case 1
                ins = "Return"
        End Select

        ' For the first two vehicle types, a passenger-bus line is rejected if any record mentions
        ' "bus" without "board".
        If ComboBox1.SelectedIndex < 2 Then
            Dim txt As String = LCase(get_vehic_line())

            If InStr(txt, "passengerbus") > 0 Then

                Dim k1() As String = Split(txt, "{'id")
                For i = 1 To UBound(k1)
                    If InStr(k1(i), "bus") > 0 Then
                        If InStr(k1(i), "board") = 0 Then MsgBox("Contains bus for both boarding and deboarding." & vbCrLf & vbCrLf & "Cannot continue.") : cte = True : Exit For

                    End If
                Next
            End If

        End If
        ' Exits when the bus check above failed.
        If cte = True Then Exit Sub

        i = ComboBox1.SelectedIndex
        If i > -1 Then
            Select Case aa
                Case 0
                    ' vha and vhl mark existing approach and return paths for the selected type. A
                    ' path that already exists has to be deleted before it can be drawn again.
                    If vha(i) = 1 Then MsgBox("Delete Arrive path") : Exit Sub

                Case 1
                    If vhl(i) = 1 Then MsgBox("Delete Return path") : Exit Sub

            End Select

        End If

        If InStr(ComboBox1.Text, "Bag") > 0 Or InStr(ComboBox1.Text, "Load") > 0 Then
            MsgBox("Not implemented as route is hard‑coded.")
            Exit Sub
        End If
        ' CheckBox23 records whether the route being drawn is a return path.
        CheckBox23.Checked = (aa = 1)


        i = MsgBox(ComboBox1.Text & vbCrLf & vbCrLf & "Draw " & ins & " route?", vbYesNoCancel)
        If i <> vbYes Then Exit Sub
        draw_route = True
        If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedIndex = 0
        ' The hint for return paths appears only while msg(13) is 0.
        If aa = 1 AndAlso msg(13) = 0 Then
            show_msg(13, "Begin your plot at the aircraft’s current position, then trace a course back to the point where the published approach path begins." & vbCrLf & vbCrLf & "GSX reverses this path!")

        End If
        ' The type list is locked while drawing so the selection cannot change. The list_edit mode
        ' is 21 plus the type index, so index 0 gives 21.
        ComboBox1.Enabled = False
        list_edit(21 + ComboBox1.SelectedIndex)

    End Sub

    Private Sub Button26_Click_1(sender As Object, e As EventArgs) Handles Button26.Click
        vehic(0)
    End Sub
    Public Function get_leave(s1 As String) As String
        ' The search ignores case. d+15 skips the 14-character key and one delimiter, so "x
        ' leavewaypoints:[1,2]" returns "[1,2]".
        Dim d As Integer = InStr(LCase(s1), "leavewaypoints")
        If d > 0 Then
            Return Mid(s1, d + 15)
        Else
            Return ""
        End If
    End Function

    Private Sub CheckBox21_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox21.MouseUp
        ' Without a selected slot the checkbox is turned back off and the map is not redrawn.
        If curgap = -1 Then CheckBox21.Checked = False : MsgBox("Select parking slot") : Exit Sub

        update_map(False)
    End Sub

    Private Sub CheckBox25_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox25.MouseUp
        If curgap = -1 Then CheckBox25.Checked = False : MsgBox("Select parking slot") : Exit Sub

        update_map(False)
    End Sub

    Private Sub CheckBox21_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox21.CheckedChanged

    End Sub

    Public Sub plot_parking()
        'plot  parking path

        Dim chka As String = ""

        ' The same remove-then-redraw pattern as the taxiway plot. pkng, aptx and aprtx are each
        ' loaded only while empty.
        If GMapControl1.Overlays.Contains(overlayPa) Then GMapControl1.Overlays.Remove(overlayPa) : overlayPa.Clear()
        If CheckBox20.Checked = False Then
            Me.GMapControl1.Invalidate()
            hof()
            Exit Sub
        End If
        If pkng = "" Then
            pkng = loadtext(Application.StartupPath & "\system\pk1")

        End If
        If aptx = "" Then
            aptx = loadtext(Application.StartupPath & "\system\t127")

        End If


        On Error GoTo err1
        hon()

        chka = ftrim(curf)
        hon()

        Dim curf1 As String = chka.Substring(0, 4)
        Dim cx As Long
        Dim hh() As String


        ' taxiway data needs decoding with xor opn the characters
        If aprtx = "" Then
            aprtx = loadtext(Application.StartupPath & "\system\ta1")


            Dim chars As Char() = aprtx.ToCharArray()

            ' Loop from index 0 to length-1
            For i As Long = 0 To chars.Length - 1
                chars(i) = ChrW(AscW(chars(i)) Xor &HD7)
            Next
            aprtx = New String(chars)
        End If


        ' Same index lookup as plot_taxiways. hh(1) becomes the key that splits the parking text
        ' into one piece per stand.
        cx = InStr(aprtx, vbLf & curf1 & "|")
        If cx > 0 Then

            ' starting at cx locate \r\n|
            chka = Mid(aprtx, cx + 1, 12)
            cx = InStr(chka, vbCrLf)
            If cx > 0 Then chka = chka.Substring(0, cx - 1)
            hh = Split(chka, "|")

        Else
            MsgBox("No taxiway data")
            hof()
            Exit Sub
        End If


        Application.DoEvents() ' device distinctly not keeping up
        overlayPa = New GMapOverlay("prkoverlay")
        GMapControl1.Overlays.Add(overlayPa)

        Dim z() As String = Split(pkng, vbLf & hh(1) & "|"), a As Double, b As Double

        For rt = 1 To UBound(z)
            ' Only the final piece has its trailing CRLF cut. Earlier pieces end where the next
            ' delimiter begins.
            If rt = UBound(z) Then
                'stop last control char
                cx = InStr(z(rt), vbCrLf)
                z(rt) = z(rt).Substring(0, (cx - 1))
            End If

            hh = Split(z(rt), "|")
            a = dec_(hh(8)) ' stop lon
            b = dec_(hh(7)) ' stop lat
            Dim red, green, blue As Byte
            ' Colour depends on field 4: above 78 yellow, above 59 blue, above 35 red, otherwise
            ' green. For example 60 gives blue and a radius of 60/2.5 = 24 metres.
            If hh(4) > 78 Then
                red = 255 : green = 255 : blue = 0
            ElseIf hh(4) > 59 Then
                red = 0 : green = 0 : blue = 255
            ElseIf hh(4) > 35 Then
                red = 255 : green = 0 : blue = 0
            Else
                red = 0 : green = 255 : blue = 0
            End If

            ' Fill alpha 32 keeps overlapping circles see-through. The label joins fields 2 and 3
            ' with no separator.
            Dim circleMarker As New GMarkerCircle(New PointLatLng(dec_(a), dec_(b))) With {
                        .RadiusMeters = dec_(hh(4)) / 2.5,       ' circle radius  dist/2.5
                        .Fill = New SolidBrush(Color.FromArgb(32, red, green, blue)),    ' Semi-transparent fill
                        .Outline = Pens.Black,                ' Black border
                        .Label = hh(2) + hh(3),
                        .LabelColor = Brushes.Black
                            }


            overlayPa.Markers.Add(circleMarker)


        Next

        hof()
        Exit Sub
err1:
        Resume Next
    End Sub

    Private Sub PictureBox13_Click(sender As Object, e As EventArgs) Handles PictureBox13.Click
        delete_vehic(0)
    End Sub
End Class
