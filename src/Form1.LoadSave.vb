' Draws the selected section's stand position on the map, saves all profile sections back to a
' file, and sets up the form at start. Sections are text blocks in gapa, indexed by curgap.
' update_map finds a position either from a named key line or through check_pos_loc, which falls
' back to the vehicle line. It stores the result in curpy/curpx (marker centre) and cury/curx
' (view centre), then adds circles and a heading line to overlayK. save_ini joins the gapa blocks
' back into one text, and Form1_Load fills the lists, configures the map control and loads data
' before any section is chosen.
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports System.IO
Imports System.Drawing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True straight away when slt(curgap) is set. Otherwise it fills cury/curx from the
    ''' first usable coordinate source. If none is found, it clears the pushback text boxes, resets
    ''' zoom to 14 unless CheckBox14 is ticked, and returns False.
    ''' </summary>
    Public Function check_pos_loc() As Boolean
        ' Any runtime error, such as reading itms(1) from a one-item value, continues at the next
        ' statement instead of aborting the scan.
        On Error GoTo v
        Dim lins() As String, ff() As String, cc As Integer, itms() As String
        Dim vz As Integer = 0
        If slt(curgap) <> "" Then
            Return True
        End If
        lins = Split(gapa(curgap), vbCrLf)
        ' Starts at 1, so the section's first line is never treated as a key.
        For cc = 1 To UBound(lins)
            ff = Split(lins(cc), "=")
            If UBound(ff) > 0 Then
                ' Values of 12 characters or fewer are ignored as too short to hold a coordinate
                ' pair.
                If (ff(0).Contains("pos") Or ff(0).Contains("points")) And Len(ff(1)) > 12 Then
                    ff(1) = Replace(ff(1), vbCr, "")
                    ' This plain-value branch has no Exit For, so a later matching line overwrites
                    ' cury/curx. The parenthesised branch keeps only the first pair.
                    If InStr(ff(1), "(") = 0 Then
                        ff(1) = Trim(ff(1))
                        If InStr(ff(1), ",") = 0 Then
                            itms = Split(ff(1), " ")
                        Else
                            itms = Split(ff(1), ",")
                        End If
                        ' A zero in either coordinate marks the value unusable, and the line is
                        ' skipped.
                        If dec_(itms(1)) = 0 Or dec_(itms(0)) = 0 Then GoTo v8
                        cury = dec_(itms(0))
                        curx = dec_(itms(1))
                        vz = -1
                    Else
                        ff(1) = Replace(ff(1), "(", "")
                        ff(1) = Replace(ff(1), "[", "")
                        ff(1) = Replace(ff(1), ")", "")
                        itms = Split(ff(1), ",")
                        If UBound(itms) = 0 Then GoTo v8
                        If dec_(itms(1)) = 0 Or dec_(itms(0)) = 0 Then GoTo v8
                        cury = dec_(itms(0))
                        curx = dec_(itms(1))
                        vz = -1
                        Exit For ' take only 1st pos
                    End If
                End If
            End If
v8:
        Next
        If vz = 0 Then
            Dim pos As String = get_vehic_line()
            If pos <> "" Then
                ' The vehicle line is read as text containing "(lat,lon"; the part after the first
                ' "(" is split on commas.
                lins = Split(pos, "(")
                ff = Split(lins(1), ",")
                cury = dec_(ff(0))
                curx = dec_(ff(1))
                vz = -1
            End If
        End If
        If vz = 0 Then
            TextBox7.Text = "" : TextBox12.Text = ""
            If CheckBox14.Checked = False Then GMapControl1.Zoom = 14
            MsgBox("No map data.Tick Show Parking")
        End If
        ' vz is -1 or 0, which convert to True or False.
        Return vz
v:
        Resume Next
    End Function
    ''' <summary>
    ''' Rebuilds the map for the current section. Key lines are tried in a fixed priority:
    ''' this_parking_pos, unof_plane_pos, stoppos, system_obj, pushback_pos, then any "_pos".
    ''' check_pos_loc is used only if none of them is present. aa allows recentring the view.
    ''' </summary>
    Public Sub update_map(ByVal aa As Boolean)
        If curgap < 0 Then Exit Sub
        Dim e As String = "[" & gapa(curgap), nocir, walk As Boolean, tz As Integer, s3 As String = ""
        remove_layers(0)
        On Error GoTo v
        Dim mxw As Integer = get_maxwing(e)
        ' A missing maxwing becomes 35. The range check further down turns anything outside 10..50
        ' into 25, so maxwing 60 draws at 25.
        If mxw = 0 Then mxw = 35
        tz = InStr(gapa(curgap), "pushbacklabel")
        If tz > 0 Then
            s3 = Trim(get_line(tz))
            Dim itms2() As String = Split(s3, "|")
            s3 = Replace(s3, "|", vbCrLf)
            ' A label "A|B" fills both boxes. A single label goes to TextBox12 if the word "right"
            ' appears anywhere in the section, otherwise to TextBox7.
            If UBound(itms2) > 0 Then
                TextBox7.Text = itms2(0)
                TextBox12.Text = itms2(1)
            Else
                If InStr(gapa(curgap), "right") > 0 Then TextBox12.Text = itms2(0) Else TextBox7.Text = itms2(0)
            End If

        End If
        tz = InStr(gapa(curgap), "airlinec")
        If tz > 0 Then

        End If
        tz = InStr(gapa(curgap), vbLf & "type")
        If tz > 0 Then

        End If
        tz = InStr(e, "this_parking_pos")
        ' nocir (this_parking_pos, stoppos) later turns the heading line around by 180 degrees.
        If tz > 0 Then nocir = True
        If tz = 0 Then tz = InStr(e, "unof_plane_pos")
        If tz = 0 Then
            tz = InStr(e, "stoppos")
            If tz > 0 Then nocir = True
        End If
        If tz = 0 Then tz = InStr(e, "system_obj")
        If tz = 0 Then tz = InStr(e, "pushback_pos")
        If tz = 0 Then
            tz = InStr(e, "_pos")
            ' Only the generic "_pos" match sets walk. This also moves cury/curx to the marker and
            ' zooms to 18.
            If tz > 0 Then walk = True
        End If
        If tz = 0 Then
            ' The Boolean result becomes -1 or 0. On 0 the method leaves at the tz = 0 check
            ' without drawing.
            tz = check_pos_loc()
            curpy = cury : curpx = curx
        Else
            s3 = get_line(tz)
            s3 = Trim(s3)
            Dim itms() As String = Split(s3, " ")
            ' At least latitude and longitude are needed. A third item is taken as the heading.
            If UBound(itms) < 1 Then
                Exit Sub
            End If
            curpy = dec_(itms(0))
            curpx = dec_(itms(1))
            If walk = -1 Then cury = curpy : curx = curpx
            If UBound(itms) > 1 Then
                ' True * 180 is -180 in VB, so with nocir the heading gains 180. For example, 270
                ' becomes 450 Mod 360 = 90. Without nocir it is unchanged.
                e = (dec_(itms(2)) - (nocir = -1) * 180) Mod 360
                ' Finds the point 0.1 km along that bearing; the dashed yellow segment runs from
                ' there to the position.
                e = GetNewCoordinates(dec_(curpy), dec_(curpx), dec_(e), 0.1)
                itms = Split(e, ",")
                Dim ap1 As PointLatLng = New PointLatLng(dec_(itms(0)), dec_(itms(1)))
                Dim ap2 As PointLatLng = New PointLatLng(dec_(curpy), dec_(curpx))
                Dim route As GMapRoute = New GMapRoute(New List(Of PointLatLng) From {ap1, ap2}, "segment1")
                route.Stroke = New Pen(Color.Yellow, 2)
                route.Stroke.DashPattern = {4, 2}
                overlayK.Routes.Add(route)

                ' Skips the tz = 0 exit. The no-angle branch also falls through, because tz is
                ' non-zero there.
                GoTo v5
            Else
                log_("upd_mp:no angle:" & s3)
            End If
        End If

        If tz = 0 Then Exit Sub

v5:     get_pax()

        If mxw > 50 Or mxw < 10 Then mxw = 25

        ' Outer circle uses mxw as radius. CheckBox1 adds an inner circle of half that radius in a
        ' different colour.
        Dim p1 As GMapPolygon = CreateCirclePolygon(New PointLatLng(dec_(curpy), dec_(curpx)), mxw, Color.FromArgb(100, 100, 255), 60)

        If Not overlayK Is Nothing Then
            overlayK.Polygons.Add(p1)
            If CheckBox1.Checked = True Then
                p1 = CreateCirclePolygon(New PointLatLng(dec_(curpy), dec_(curpx)), mxw * 0.5, Color.FromArgb(255, 100, 100), 60)
                overlayK.Polygons.Add(p1)
            End If
            GMapControl1.Overlays.Add(overlayK)
        End If
        ' all_gates is 0 only while get_objects(False) runs and is restored to -1 afterwards.
        all_gates = 0
        get_objects(False)
        all_gates = -1
        disable_tooltx(True)

        If aa = True Then
            If CheckBox14.Checked = False Then
                ' Centres on cury/curx, not curpy/curpx. These match unless the position came from
                ' a non-walk key line.
                GMapControl1.Position = New PointLatLng(cury, curx)
                If walk = -1 Then GMapControl1.Zoom = 18
            End If
        End If

        GMapControl1.Refresh()
        Exit Sub
v:      MsgBox(ErrorToString())
        Resume Next
    End Sub
    ''' <summary>
    ''' Spherical destination-point formula with a 6371 km radius, so distance is in kilometres and
    ''' bearing in degrees. Example: from 0,0 at bearing 90 for 0.1 km, the angular distance is
    ''' 0.1/6371 ≈ 1.5696e-5 rad, giving latitude 0 and longitude ≈ 0.000899.
    ''' </summary>
    Public Function GetNewCoordinates(ByVal lat As Double, ByVal lon As Double, ByVal bearing As Double, ByVal distance As Double) As String
        Dim R As Double = 6371D ' Earth radius in kilometers
        Dim lat1 As Double = lat * Math.PI / 180.0
        Dim lon1 As Double = lon * Math.PI / 180.0
        Dim bearingRad As Double = bearing * Math.PI / 180.0

        Dim angularDistance As Double = distance / R

        Dim lat2 As Double = Math.Asin(Math.Sin(lat1) * Math.Cos(angularDistance) +
                                   Math.Cos(lat1) * Math.Sin(angularDistance) * Math.Cos(bearingRad))

        Dim lon2 As Double = lon1 + Math.Atan2(Math.Sin(bearingRad) * Math.Sin(angularDistance) * Math.Cos(lat1),
                                           Math.Cos(angularDistance) - Math.Sin(lat1) * Math.Sin(lat2))

        Dim latTarget As Double = lat2 * 180.0 / Math.PI
        Dim lonTarget As Double = lon2 * 180.0 / Math.PI

        Return nocoms(latTarget) & "," & nocoms(lonTarget)
    End Function
    ''' <summary>
    ''' Reads the value after "=" on the first line containing "maxwing", with CR removed, through
    ''' dec_. Returns 0 when the key is absent or when no LF follows it.
    ''' </summary>
    Public Function get_maxwing(ByVal s1 As String) As Integer
        On Error Resume Next
        Dim p1 As Integer = InStr(s1, "maxwing")
        Dim tp As String, p2 As Integer
        If p1 = 0 Then
            get_maxwing = 0
        Else
            tp = Mid(s1, p1)
            p2 = InStr(tp, vbLf)
            If p2 > 0 Then
                tp = tp.Substring(0, p2 - 1)
                p2 = InStr(tp, "=")
                tp = Replace(tp, vbCr, "")
                If p2 > 0 Then get_maxwing = dec_(Mid(tp, p2 + 1))
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only after savetext succeeds. It refuses when nosav is -1 or when
    ''' bus_active(True) returns -1 for a selected section.
    ''' </summary>
    Public Function save_ini(ByVal f As Object) As Boolean
        Dim k As Integer, s2 As String = ""
        On Error GoTo v
        If nosav = -1 Then MsgBox("Profile cannot be saved") : Exit Function
        ' Pending route or rotation edits are applied before the sections are joined, so they are
        ' included in the save.
        If draw_route = -1 Then

            k = MsgBox("Save route?", MsgBoxStyle.YesNo)
            If k = vbYes Then apply_()
            draw_route = False
        Else
            If Label23.BackColor = Color.Orange Then
                k = MsgBox("Save rotation?", MsgBoxStyle.YesNo)
                If k = vbYes Then apply_()
                arrow = 0
            End If
        End If
        If curgap <> -1 AndAlso bus_active(True) = -1 Then MsgBox("profile not saved") : Exit Function
        ' Every non-empty section is written in gapa order. A missing "[" is restored, and CRLF is
        ' added when the block has no blank line.
        For k = 0 To UBound(gapa)
            If gapa(k) <> "" Then
                If gapa(k).Substring(0, 1) <> "[" Then s2 = s2 & "["
                s2 = s2 & gapa(k)
                If InStr(gapa(k), vbCrLf & vbCrLf) = 0 Then s2 = s2 & vbCrLf
            End If
        Next
        ' Drops a stray CR between a line break and a section header. For example, "x" & vbCrLf &
        ' vbCr & "[" becomes "x" & vbCrLf & "[".
        If InStr(s2, vbLf & vbCr & "[") > 0 Then s2 = Replace(s2, vbLf & vbCr & "[", vbLf & "[")
        If s2 = "" Then MsgBox("Not saved") : Exit Function
        ' dat is updated before writing, so it matches the file once written.
        dat = s2
        If savetext(f, s2) = False Then Exit Function
        set_sav(False)
        save_ini = True
        MsgBox("Profile saved" & vbCrLf & vbCrLf & "(Restart Couatl)")
        Exit Function
v:      MsgBox(ErrorToString())
        Resume Next
    End Function
    ''' <summary>
    ''' Returns the last path component after turning "/" into "\". For example, "a/b\c.ini" gives
    ''' "c.ini".
    ''' </summary>
    Public Function ftrim(ByVal s1 As String) As String
        s1 = Replace(s1, "/", "\")
        Dim itm() As String = Split(s1, "\")
        ftrim = itm(UBound(itm))

    End Function

    ''' <summary>
    ''' list_select(8) runs only when ListBox8 has a selected index at mouse-down.
    ''' </summary>
    Private Sub ListBox8_MouseDown(sender As Object, e As MouseEventArgs) Handles ListBox8.MouseDown
        Dim si As Integer = ListBox8.SelectedIndex
        If si < 0 Then Exit Sub
        list_select(8)
    End Sub

    ''' <summary>
    ''' Ctrl+Z drops the last ListBox17 entry and redraws. "_deb" is tested after "walk", so a
    ''' marker text containing both gives type 1. Delete removes a node when seltxt holds "|";
    ''' otherwise it removes the current line if a marker is shown.
    ''' </summary>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.Z Then
            With ListBox17
                If .Items.Count > 0 Then .Items.RemoveAt(.Items.Count - 1)
            End With
            Dim tya As Byte = 0
            If InStr(marker_.Text, "walk") > 0 Then tya = 2
            If InStr(marker_.Text, "_deb") > 0 Then tya = 1
            plot_tmp(tya)
            e.SuppressKeyPress = True ' Prevent undo in textbox/ combo box
        End If
        If e.KeyCode = Keys.Delete Then
            If InStr(seltxt, "|") > 0 Then
                remove_node()
            Else
                If marker_.Text <> "" Then seltxt = "|" : remove_line("", -1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks whether the current Windows identity is in the built-in Administrators role.
    ''' </summary>
    Private Function IsRunningAsAdmin() As Boolean
        Dim identity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim principal As New System.Security.Principal.WindowsPrincipal(identity)
        Return principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
    End Function
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failing setup step is skipped and loading continues with the next statement.
        On Error Resume Next
        SetupMarkerMenu()
        curgap = -1
        ComboBox1.Items.Add("Bus Boarding")
        ComboBox1.Items.Add("Bus Deboarding")
        ComboBox1.Items.Add("Fuel Truck")
        ComboBox1.Items.Add("Catering Front")
        ComboBox1.Items.Add("Catering Rear")
        ComboBox1.Items.Add("Lavatory Truck")
        ComboBox1.Items.Add("Water Truck")
        ComboBox1.Items.Add("Baggage Front")
        ComboBox1.Items.Add("Baggage Rear")
        ComboBox1.Items.Add("Loader Front")
        ComboBox1.Items.Add("Loader Rear")
        ComboBox1.Text = "Bus Boarding"

        Dim vr As Integer
        ' ComboBox2 copies ComboBox1's entries before "Catering Both" is added, so that entry
        ' exists only in ComboBox1.
        For vr = 0 To ComboBox1.Items.Count - 1
            ComboBox2.Items.Add(ComboBox1.Items(vr))
        Next

        ComboBox2.Items.Add("Baggage Arrive")
        ComboBox2.Items.Add("Baggage Deboard")
        ComboBox2.Items.Add("Baggage Home")
        ComboBox2.Text = "Baggage Arrive"
        ComboBox1.Items.Add("Catering Both")
        Panel7.Top = Panel6.Top
        Panel10.Left = 6 : Panel9.Left = Panel10.Left : Panel10.Top = Panel9.Top
        Panel11.Left = 6 : Panel11.Top = Panel10.Top
        Panel10.Visible = False : Panel11.Visible = False
        Panel7.Top = Panel6.Top
        GMapControl1.Left = Panel9.Left + Panel9.Width + 6
        GMapControl1.Top = Panel9.Top
        Dim rr As Single = 0.5
        ' 0.5 is converted to text in the current culture. "0,5" means the culture uses a decimal
        ' comma, so dcm becomes True.
        dcm = (InStr(rr, ",") > 0)
        ' Lets Form1_KeyDown see Ctrl+Z and Delete before the focused control does.
        Me.KeyPreview = True
        bmp1 = New Bitmap(PictureBox7.Width, PictureBox7.Height)

        get_lvcolumns(1)

        GMapControl1.MapProvider = BingSatelliteMapProvider.Instance
        GMapControl1.Manager.Mode = AccessMode.ServerAndCache
        GMapControl1.ShowCenter = False

        dragger = New MarkerDragController(GMapControl1)
        all_gates = -1
        get_menus()
        For vr = 0 To 7 : mf(vr) = "" : Next
        updatemenus()
        pthlg = Application.StartupPath & "\system\gsxmapper.log"
        If Dir(pthlg) <> "" Then
            ' The log is deleted at start once it exceeds 9000 bytes.
            If FileLen(pthlg) > 9000 Then Kill(pthlg)
        End If
        ' maps start

        AddHandler dragger.MarkerDragStart, AddressOf OnMarkerDragStart
        AddHandler dragger.MarkerDrag, AddressOf OnMarkerDrag
        AddHandler dragger.MarkerDragEnd, AddressOf OnMarkerDragEnd
        GMapControl1.MouseWheelZoomType = MouseWheelZoomType.MousePositionAndCenter
        GMapControl1.AllowDrop = True
        GMapControl1.CacheLocation = Application.StartupPath & "\cache"
        GMapControl1.Dock = DockStyle.None
        GMapControl1.Position = New PointLatLng(0, 0)
        GMapControl1.DragButton = Windows.Forms.MouseButtons.Left

        GMapControl1.MinZoom = 1
        GMapControl1.MaxZoom = 20
        GMapControl1.Zoom = 2
        overlayK = New GMapOverlay("shapes")
        pthgsx = "c:\Users\" & Environment.UserName & "\AppData\Roaming\Virtuali\gsx\MSFS"
        ListBox3.ContextMenuStrip = ContextMenuStrip1

        curdir = pthgsx
        ListBox3.Items.Clear()

        ' mapid is preset to 2 before loaddat. If loaddat leaves it at 0, it becomes 1.
        curgap = -1 : mapid = 2
        loaddat()
        curvers = "3.56"
        If mapid = 0 Then mapid = 1
        ' If pthgsx no longer names an existing folder after loaddat, it is reset to the default
        ' roaming path.
        If Directory.Exists(pthgsx) = 0 Then pthgsx = "c:\Users\" & Environment.UserName & "\AppData\Roaming\Virtuali\gsx\MSFS"
        get_folder("", True)
        ldatstart = True
        cap(curf)
        Dim sts As String = ""
        sts = loadtext(Application.StartupPath + "\system\vdgs")
        Dim txitm() As String = Split(sts, vbCrLf)


        ListBox13.Items.Add("Marshaller")
        ' Blank lines of the vdgs file are skipped; entries follow the fixed "Marshaller" item.
        For vr = 0 To UBound(txitm)
            If txitm(vr) <> "" Then ListBox13.Items.Add(txitm(vr))
        Next
        hof()
        Me.StartPosition = FormStartPosition.CenterParent
        list3_down()

        curgap = -1
    End Sub
    Public Sub enable_arrows(k As Boolean)
        Button4.Enabled = k : Button6.Enabled = k : Button7.Enabled = k
    End Sub
    Public Sub enable_lists(k As Boolean)
        Button16.Enabled = k : Button17.Enabled = k
    End Sub
    ''' <summary>
    ''' Each line of the mnu file is read as "first,second", with one pass collapsing double spaces.
    ''' The second field goes to ListBox4 for lines longer than 3 characters. The first field is
    ''' routed by substring into the left or right pushback, stairs and baggage lists.
    ''' </summary>
    Public Sub get_menus()
        Dim s3 As String = ""
        s3 = loadtext(Application.StartupPath + "\system\mnu")
        s3 = Replace(s3, "  ", " ")
        Dim itm() As String = Split(s3, vbCrLf)
        ' menlist keeps every line, including short ones skipped below.
        menlist = Split(s3, vbCrLf)
        Dim itm2() As String, vr As Integer
        ListBox5.Items.Clear() : ListBox10.Items.Clear() : ListBox11.Items.Clear() : ListBox12.Items.Clear() : ListBox6.Items.Clear()
        For vr = 0 To UBound(itm)
            itm2 = Split(itm(vr), ",")
            If Len(itm(vr)) > 3 Then ListBox4.Items.Add(itm2(1))
            If InStr(itm(vr), "push") > 0 And InStr(itm(vr), "left") > 0 Then ListBox10.Items.Add(itm2(0))
            If InStr(itm(vr), "push") > 0 And InStr(itm(vr), "right") > 0 Then ListBox5.Items.Add(itm2(0))
            If InStr(itm(vr), "stairs") > 0 Then ListBox11.Items.Add(itm2(0))
            If InStr(itm(vr), "bagg") > 0 Then ListBox12.Items.Add(itm2(0))
        Next
        ListBox4.Items.Add("passengerwaypoints =")
        ListBox4.Items.Add("passengerwaypoints_deboarding =")
        ListBox4.Items.Add("walkerwaypoints =")
        ListBox6.Items.Add("pushback tug")
        ListBox6.Items.Add("VDGS position")
        ListBox6.Items.Add("Unofficial Plane position")
    End Sub
    ''' <summary>
    ''' Plain substring test on the current section, so curgap must be a valid index.
    ''' </summary>
    Public Function is_in(s2 As String) As Boolean
        is_in = InStr(gapa(curgap), s2) > 0
    End Function

    Private Sub SettingsToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem2.Click
        Form2.ShowDialog()


        get_folder("", True)
    End Sub
    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' True switches the controls to rotation mode and shows the extra buttons and CheckBox3. False
    ''' switches to height mode and shows Label9.
    ''' </summary>
    Public Sub set_hght(k As Boolean)

        If k = -1 Then
            Button4.Text = "Apply Rotation" : btn4(False) : Label9.Visible = False


        Else
            Button4.Text = "Apply Height" : Label9.Visible = True

        End If
        Button7.Visible = k : Button6.Visible = k
        CheckBox3.Visible = k

    End Sub
End Class
