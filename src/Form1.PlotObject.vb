' Holds the main form's search, map-plotting, recent-files and settings code, sharing form-level
' state with the rest of the class. search scans the text blocks in gapa and lists matching lines,
' or blocks that lack the term, in lv1. plot_object turns "£"-separated records into rotated icon
' markers on per-category GMap overlays, replacing that category's previous overlay. get_menu_file
' and updatemenus keep the eight recent-file paths in mf ordered, de-duplicated and shown in the
' menu. savedat writes settings one per line to gsx.dat, and loaddat reads them back by the same
' fixed line positions, so the two must change together.
Imports System.Math

Partial Public Class Form1
    Inherits Form


    Sub search()

        ' The search term is the lowercased TextBox2 text, and each comparison lowercases the
        ' block or line too, so matching ignores case.
        Dim i As Integer, s As Integer, cnt As Integer, xx As Integer, t() As String, y As String = "", z As String = "", r As Integer, w As String = LCase(TextBox2.Text)
        ' Any runtime error jumps to label 1, whose Resume Next continues at the statement after
        ' the failing one, so a bad block is skipped rather than aborting the search.
        On Error GoTo 1
        If dat = "" Then
            MsgBox("No Data")
            Exit Sub
        End If
        lv1.Items.Clear()

        ' Blocks are read from index 1, so element 0 of gapa is never searched.
        For i = 1 To UBound(gapa)
            z = LCase(gapa(i))
            s = InStr(z, w)
            ' In normal mode, blocks without the term are skipped at once. In inverse mode
            ' (CheckBox16 checked) every block goes on to the check below.
            If s = 0 And CheckBox16.Checked = False Then Continue For
            y = ""
            ' The gate label is the block's first line with CR and "]" removed, so "[A1]" plus CR
            ' LF gives "[A1". A block with no LF gives an empty label.
            xx = InStr(gapa(i), vbLf)
            If xx > 0 Then y = gapa(i).Substring(0, xx - 1)
            y = Replace(y, Chr(13), "")
            y = Replace(y, "]", "")

            ' Normal mode adds one row for each line after the first that contains the term, with
            ' the gate label in column one and the whole line in column two.
            If CheckBox16.Checked = False Then
                t = Split(gapa(i), vbLf)
                For r = 1 To UBound(t)
                    s = InStr(LCase(t(r)), w)
                    If s = 0 Then Continue For
                    lv1.Items.Add(y)
                    ' cnt is the index of the row just added, which holds only because lv1 was
                    ' cleared before the loop.
                    lv1.Items(cnt).SubItems.Add(t(r))
                    cnt = cnt + 1
                Next
            Else
                ' In inverse mode a block gets a single row reading "not " plus the term only when
                ' it does not contain the term.
                s = InStr(LCase(gapa(i)), w)
                If s = 0 Then
                    lv1.Items.Add(y)
                    lv1.Items(cnt).SubItems.Add("not " & w)
                    cnt = cnt + 1
                End If
            End If

        Next
        Label10.Text = "Total:" & lv1.Items.Count
        Exit Sub

1:
        Resume Next
    End Sub


    ''' <summary>
    ''' Computes the initial great-circle bearing from point 1 to point 2 in degrees, using atan2 of
    ''' the east and north components after converting the inputs to radians.
    ''' </summary>
    Public Function Bearing(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Dim Rlat1 As Double = lat1 * Math.PI / 180
        Dim Rlat2 As Double = lat2 * Math.PI / 180
        Dim difflon As Double = (lon2 - lon1) * Math.PI / 180
        Dim y As Double = Math.Sin(difflon) * Math.Cos(Rlat2)
        Dim x As Double = Math.Cos(Rlat1) * Math.Sin(Rlat2) - _
                          Math.Sin(Rlat1) * Math.Cos(Rlat2) * Math.Cos(difflon)
        Dim Bearingradians As Double = Math.Atan2(y, x)

        ' Atan2 gives -180..180, so adding 360 and taking Mod 360 maps the result into 0..360.
        ' Going from (0,0) to (0,1) gives atan2(0.01745, 0) = 90, and a raw -90 becomes 270.
        Bearing = ((Bearingradians * 180 / Math.PI) + 360) Mod 360

        Return Bearing
    End Function


    ''' <summary>
    ''' Only aa = 1 does anything. Clear removes both items and columns before the Gate and Item
    ''' columns are added, and any other value leaves lv1 untouched.
    ''' </summary>
    Sub get_lvcolumns(ByVal aa As Integer)
        Select Case aa
            Case 1
                With lv1
                    .Clear()
                    .View = View.Details
                    .FullRowSelect = True
                    .Columns.Add("Gate").Width = 100
                    .Columns.Add("Item").Width = 250
                End With
        End Select
    End Sub


    ''' <summary>
    ''' a picks the object category: the comment table lists the codes, and the source string,
    ''' overlay and icon all follow from it.
    ''' </summary>
    Sub plot_object(ByVal a As Integer)
        Dim st() As String, m() As String, i As Integer
        Dim zz As String = "", color As Integer = 0
        '   0 NewObjects 
        '   1 pushback
        '   2 marshaller  
        '   20 GuideArrow
        '   3 stair
        '   4 bagger has a second entry for plane or train
        '   5 planes
        '   6 push path
        Dim ang As Integer, u As Integer, splt2 As String = ""

        On Error GoTo kk
        ' Nothing is plotted until both curx and cury are non-zero.
        If curx = 0 Or cury = 0 Then Exit Sub

        On Error GoTo kk

        ' The category's old overlay is removed first, so each call replaces its markers instead
        ' of adding to them. Gates also remove vhoverlay.
        Select Case a
            Case 0
                removeOvl(vhoverlay)
                removeOvl(overlay)
            Case 1
                removeOvl(overlayP)
            Case 2
                removeOvl(overlayM)
            Case 20
                removeOvl(overlayG)
            Case 3
                removeOvl(overlayS)
            Case 4
                removeOvl(overlayB)
            Case 5
                removeOvl(Paxoverlay)
                removeOvl(Wlkoverlay)
            Case 6
                removeOvl(pushpp)
        End Select

        ' A fresh overlay is created and added to the map, and splt2 takes that category's record
        ' string. Push paths join three strings. Case 5 sets no string, so it stops at the bound
        ' check below.
        Select Case a
            Case 0
                overlay = New GMap.NET.WindowsForms.GMapOverlay("markers0")
                GMapControl1.Overlays.Add(overlay)
                splt2 = gatew
            Case 1
                overlayP = New GMap.NET.WindowsForms.GMapOverlay("markers1") 'Paxoverlay
                GMapControl1.Overlays.Add(overlayP)
                splt2 = pushw
                ' Below zoom 16 these detail overlays start hidden. Gates and push paths are
                ' always visible.
                If mapzoom < 16 Then overlayP.IsVisibile = False
            Case 2
                overlayM = New GMap.NET.WindowsForms.GMapOverlay("markers2")
                GMapControl1.Overlays.Add(overlayM)
                If mapzoom < 16 Then overlayM.IsVisibile = False
                splt2 = marsh
            Case 20
                overlayG = New GMap.NET.WindowsForms.GMapOverlay("markersG")
                GMapControl1.Overlays.Add(overlayG)
                If mapzoom < 16 Then overlayG.IsVisibile = False
                splt2 = guid
            Case 3
                overlayS = New GMap.NET.WindowsForms.GMapOverlay("markers3")
                GMapControl1.Overlays.Add(overlayS)
                If mapzoom < 16 Then overlayS.IsVisibile = False
                splt2 = stair
            Case 4
                overlayB = New GMap.NET.WindowsForms.GMapOverlay("markers4")
                GMapControl1.Overlays.Add(overlayB)
                If mapzoom < 16 Then overlayB.IsVisibile = False
                splt2 = bagg
            Case 6
                pushpp = New GMap.NET.WindowsForms.GMapOverlay("markers6")
                GMapControl1.Overlays.Add(pushpp)
                splt2 = pushr & pushl & pushblue
            Case 5
        End Select

        ' Records are separated by "£". Text before the first separator is ignored, so a string
        ' with no "£" plots nothing.
        Dim sSplitC() As String = Split(splt2, "£")
        If UBound(sSplitC) < 1 Then Exit Sub

        Dim lat As Double = 0, lng As Double = 0

        ' Each record is comma fields: latitude, longitude, rotation angle, label, extra value and
        ' an optional "|"-separated list.
        For i = 1 To UBound(sSplitC)
            st = Split(sSplitC(i), ",")
            lat = dec_(st(0))
            lng = dec_(st(1))

            Dim x As New GMap.NET.PointLatLng(lat, lng)

            Select Case a

                Case 0 'gates
                    ' ang is an Integer, so the fifth field is rounded before the bands are
                    ' tested. Below 24 gives icon 5, 24–35 gives 1, 36–60 gives 10, 61–78 gives 2
                    ' and 79 or more gives 3. For example, 45 selects 10.png.
                    ang = dec_(st(4))
                    If ang < 35.1 Then
                        If ang < 24 Then   '5 degs
                            color = 5
                        Else
                            color = 1  '25 degs
                        End If
                    Else
                        If ang < 60.1 Then
                            color = 10 ' no restriction
                        Else
                            If ang < 79 Then
                                color = 2 '59 degs
                            Else
                                color = 3 '80 degs
                            End If
                        End If
                    End If
                    ' De-ice gates, or an angle of -1, use dce.png. Every other gate gets "@" put
                    ' in front of its label, which then shows in the tooltip and tag.
                    If InStr(sSplitC(i), "deice") > 0 Or InStr(sSplitC(i), "de-ice") > 0 Or ang = -1 Then
                        zz = Application.StartupPath & "\system\imgs\dce.png"
                    Else
                        st(3) = "@" & st(3)
                        zz = Application.StartupPath & "\system\imgs\" & color & ".png"
                    End If

                Case 1 'pushback floor or image
                    zz = Application.StartupPath & "\system\imgs\psh.png"

                Case 2 'marhshaller
                    zz = Application.StartupPath & "\system\imgs\mrs.png"

                Case 20 'guide
                    zz = Application.StartupPath & "\system\imgs\guid.png"

                Case 3

                    If InStr(sSplitC(i), "front") > 0 Then
                        zz = Application.StartupPath & "\system\imgs\strsf.png"
                    Else
                        If InStr(sSplitC(i), "rear") > 0 Then
                            zz = Application.StartupPath & "\system\imgs\strsr.png"
                        Else
                            zz = Application.StartupPath & "\system\imgs\strs.png"
                        End If
                    End If
                Case 4 'bagger
                    ' Baggage records need a label field, because the label decides between the
                    ' train icon and the loader icon.
                    If UBound(st) < 3 Then Continue For
                    If InStr(st(3), "train") > 0 Then
                        zz = Application.StartupPath & "\system\imgs\bgt.png"
                    Else
                        zz = Application.StartupPath & "\system\imgs\ldr.png"
                    End If
                Case 6
                    If UBound(st) < 3 Then
                        MsgBox("Missing angle data for :" & sSplitC(i))
                        Continue For
                    End If
                    ' A push-path label containing "this" draws a block icon. Otherwise "right",
                    ' "left" and "blue" are tested in that order, with cnt.png as the fallback.
                    If InStr(st(3), "this") = 0 Then  'turn
                        If InStr(st(3), "right") <> 0 Then
                            zz = Application.StartupPath & "\system\imgs\prtc.png"
                        Else
                            If InStr(st(3), "left") <> 0 Then
                                zz = Application.StartupPath & "\system\imgs\pltc.png"
                            Else
                                If InStr(st(3), "blue") <> 0 Then
                                    zz = Application.StartupPath & "\system\imgs\buc.png"
                                Else
                                    zz = Application.StartupPath & "\system\imgs\cnt.png"
                                End If
                            End If
                        End If
                    Else  'block
                        zz = Application.StartupPath & "\system\imgs\blk.png"
                    End If

                Case 5 'pax walk
                Case Else

            End Select

            ' Every marker needs field 2 for its rotation, so shorter records are logged and
            ' skipped.
            If UBound(st) < 2 Then
                log_("WWW splt<2 plotplanes")
                Continue For
            End If

            ' Backslashes are swapped for the platform separator so the icon path also resolves
            ' where that separator differs.
            Dim image1 As Image = Drawing.Image.FromFile(Replace(zz, "\", IO.Path.DirectorySeparatorChar))
            ' The canvas is 1.5 times the icon size, for example 20x20 becomes 30x30, so corners
            ' rotated about the icon's centre are less likely to be cut off.
            Dim bmp As New Bitmap(CInt(image1.Width * 1.5), CInt(image1.Height * 1.5))
            Dim gr As Graphics = System.Drawing.Graphics.FromImage(bmp)
            Dim matrix As New Drawing2D.Matrix
            plang = dec_(st(2))
            matrix.RotateAt(plang, New PointF(image1.Width / 2, image1.Height / 2))
            gr.Transform = matrix
            gr.DrawImage(image1, 0, 0)
            gr.Dispose() : matrix.Dispose() : image1.Dispose()
            Dim marker As New GMap.NET.WindowsForms.Markers.GMarkerGoogle(x, bmp)

            ' The offset of a third of the canvas, -10 pixels for a 30-pixel canvas, moves the
            ' bitmap up and left of the coordinate.
            marker.Offset = New Point(-bmp.Width \ 3, -bmp.Height \ 3)

            ' With at least five fields, the tooltip is the label and the tag is the label plus
            ' the extra value. Stairs, marshallers and guides also show the extra value in the
            ' tooltip.
            If UBound(st) > 3 Then
                marker.ToolTipText = st(3) & vbCrLf
                If a = 3 Or a = 2 Or a = 20 Then marker.ToolTipText = marker.ToolTipText & st(4)
                marker.Tag = st(3) & vbCrLf & st(4)
            End If
            ' Push paths overwrite both tag and tooltip with the label alone, because only their
            ' label field is guaranteed by the earlier check.
            If a = 6 Then
                marker.Tag = st(3)
                marker.ToolTipText = st(3)
            End If

            ' A sixth field such as "a|b" is rewritten in st as bulleted lines, one item per line,
            ' using Chr(149).
            If UBound(st) > 4 Then
                m = Split(st(5), "|")
                If UBound(m) > -1 Then
                    st(5) = ""
                    For u = 0 To UBound(m)
                        st(5) = st(5) & Chr(149) & " " & Trim(m(u)) & vbCrLf
                    Next
                End If
            End If


            ' The marker goes to the overlay created above for the same category. Category 5 adds
            ' nothing.
            Select Case a
                Case 0
                    overlay.Markers.Add(marker)
                Case 1
                    overlayP.Markers.Add(marker)
                Case 2
                    overlayM.Markers.Add(marker)
                Case 20
                    overlayG.Markers.Add(marker)
                Case 3
                    overlayS.Markers.Add(marker)
                Case 4
                    overlayB.Markers.Add(marker)
                Case 6
                    pushpp.Markers.Add(marker)
                Case 5

                Case Else

            End Select

        Next

        Exit Sub
' An error anywhere in the routine resumes at the next statement, so one bad record or missing
' icon file does not stop the rest.
kk:
        Resume Next
    End Sub

    ''' <summary>
    ''' Opens the recent file in slot aa of mf. Only paths containing ".ini" are loaded, and other
    ''' entries just refresh the menu.
    ''' </summary>
    Sub get_menu_file(ByVal aa As Integer)
        ' nb. aa 0 based

        Dim a As String = mf(aa), aaa As String = "", i As Integer
        If Trim(mf(aa)) = "" Then Exit Sub
        hon()

        Try
            If InStr(a, ".ini") > 0 Then
                If Dir(a) = "" Then
                    hof()
                    MsgBox("Cannot find ini")
                    mf(aa) = ""
                    Exit Sub
                End If

                ' Moves the chosen entry to slot 0 and pushes the slots above it down one. With mf
                ' = A,B,C and aa = 2, the result is C,A,B.
                If aa <> 0 Then  '.. need to shift the not selected down so the most recenty selected to the top
                    aaa = mf(aa)
                    For i = aa To 1 Step -1
                        mf(i) = mf(i - 1)
                    Next
                    mf(0) = aaa
                End If


                ListBox3.SelectedIndex = -1
                ' When parse reports -1, the routine stops before objects are read and before curf
                ' is set.
                If parse(a) = -1 Then Exit Sub
                get_objects(True)

                ' A file that yields no list items is dropped from the top slot, and updatemenus
                ' below then compacts the list.
                If lv1.Items.Count = 0 Then
                    mf(0) = ""
                End If
                get_list3(False)
                ' Selects the first ListBox3 entry whose text contains the file's trimmed name,
                ' ignoring case.
                aaa = LCase(ftrim(a))
                If ListBox3.Items.Count > 0 Then
                    For i = 0 To ListBox3.Items.Count - 1
                        If InStr(LCase(ListBox3.Items(i)), aaa) > 0 Then
                            ListBox3.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
                updatemenus()
            Else
                updatemenus()
            End If
            curf = a

            hof()
        Catch ex As Exception
            hof()
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Works on exactly eight slots, mf(0) to mf(7), mirrored by the eight menu items. Any
    ''' exception is swallowed, leaving the menu as it was.
    ''' </summary>
    Sub updatemenus()
        'nb arrays are left based, 0 - n
        Try

            Dim i As Integer, j As Integer
            'delete any dups
            For i = 0 To 7
                ' A later duplicate is blanked and the first copy is kept, so the most recent
                ' position wins.
                For j = i + 1 To 7
                    If mf(j) = mf(i) Then mf(j) = ""
                Next
            Next

            'shuffle up any blanks
            For i = 7 To 0 Step -1

                ' Scanning from the bottom, each blank slot pulls the slots below it up one and
                ' blanks slot 7. For A,"",B,C the result is A,B,C,"". Runs of blanks also close up
                ' because the scan moves upward.
                If mf(i) = "" And i < 7 Then
                    For j = i To 6
                        mf(j) = mf(j + 1)
                    Next
                    mf(7) = ""
                End If
            Next

            ToolStripMenuItem3.Text = mf(0)
            ToolStripMenuItem4.Text = mf(1)
            ToolStripMenuItem5.Text = mf(2)
            ToolStripMenuItem6.Text = mf(3)
            ToolStripMenuItem7.Text = mf(4)
            ToolStripMenuItem8.Text = mf(5)
            ToolStripMenuItem9.Text = mf(6)
            ToolStripMenuItem10.Text = mf(7)
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Writes one value per line in a fixed order that loaddat reads by index: 0 version, 1 path,
    ''' 2–9 recent files, 11 height, 13–14 search boxes, 15 list index, 18 map id, 19–20 top and
    ''' left, 22–24 radio buttons, 25 search text, 26–27 size, 28–48 msg, 49–51 check boxes, 52
    ''' combo index.
    ''' </summary>
    Sub savedat()

        ' This local dat hides the form-level dat that search tests, so building the file text
        ' does not change that field.
        Dim fpth As String, dat As String = "", i As Integer
        Try
            fpth = Application.StartupPath & "\gsx.dat"
            fpth = Replace(fpth, "\\", "\")
            dat = curvers & vbCrLf
            dat = dat & pthgsx & vbCrLf
            For i = 0 To 7
                dat = dat & mf(i) & vbCrLf
            Next

            dat = dat & i & vbCrLf  'menu
            dat = dat & Height & vbCrLf ' current height
            dat = dat & tabs & vbCrLf
            dat = dat & TextBox3.Text & vbCrLf  'search combo
            dat = dat & TextBox2.Text & vbCrLf   'moving map search

            dat = dat & ListBox3.SelectedIndex & vbCrLf
            ' Boolean settings are written as -1 for checked and 0 for unchecked. loaddat treats
            ' any non-zero value as checked.
            If CheckBox6.Checked = True Then
                i = -1
            Else
                i = 0
            End If
            dat = dat & i & vbCrLf

            dat = dat & curgap & vbCrLf
            dat = dat & mapid & vbCrLf
            dat = dat & Top & vbCrLf
            dat = dat & Left & vbCrLf
            'msg0225
            dat = dat & "blnk" & vbCrLf

            If RadioButton1.Checked = True Then
                i = -1
            Else
                i = 0
            End If
            dat = dat & i & vbCrLf

            If RadioButton2.Checked = True Then
                i = -1
            Else
                i = 0
            End If
            dat = dat & i & vbCrLf

            If RadioButton3.Checked = True Then
                i = -1
            Else
                i = 0
            End If
            dat = dat & i & vbCrLf

            'search text in find now 20220103
            dat = dat & srchtxt & vbCrLf

            dat = dat & Width & vbCrLf
            dat = dat & Height & vbCrLf

            For i = 0 To 20
                dat = dat & msg(i) & vbCrLf
            Next

            If CheckBox18.Checked = True Then
                i = -1
            Else
                i = 0
            End If
            dat = dat & i & vbCrLf

            If CheckBox19.Checked = True Then
                i = -1
            Else
                i = 0
            End If
            dat = dat & i & vbCrLf

            If CheckBox22.Checked = True Then
                i = -1
            Else
                i = 0
            End If
            dat = dat & i & vbCrLf
            dat = dat & ComboBox1.SelectedIndex & vbCrLf

            'format     additions msg array

            savetext(fpth, dat)
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Reads gsx.dat by the fixed line positions savedat writes. A missing file leaves every
    ''' setting at its current value.
    ''' </summary>
    Public Sub loaddat()

        Dim fpth As String = Application.StartupPath & "\gsx.dat", sp() As String, loaded As String = "", i As Integer

        fpth = Replace(fpth, "\\", "\")
        If Dir(fpth) = "" Then Exit Sub

        loaded = loadtext(fpth)
        sp = Split(loaded, vbCrLf)

        ' A short file raises an index error at the first missing line. The empty Catch then
        ' leaves the remaining settings, and the plot_map call at the end, skipped.
        Try
            pthgsx = sp(1)
            For i = 0 To 7
                mf(i) = sp(i + 2)
            Next
            updatemenus()


            i = Val(sp(10))
            Dim lngt As Long = Val(sp(11))
            If lngt > 500 Then Height = lngt
            i = Val(sp(12))

            TextBox3.Text = sp(13) 'search combo 
            TextBox2.Text = sp(14) 'moving map  search

            i = Val(sp(15))
            ' A saved list index is applied only if it is still within the current item count, so
            ' -1 or a stale index is ignored.
            If i > -1 And i < ListBox3.Items.Count Then ListBox3.SelectedIndex = i

            i = Val(sp(16))
            If i = 0 Then
                CheckBox6.Checked = False
            Else
                CheckBox6.Checked = True
            End If


            mapid = Val(sp(18))
            Select Case mapid
                Case 1
                    BingSatelliteToolStripMenuItem.Checked = True
                Case 2
                    GoogleSatelliteToolStripMenuItem.Checked = True
                Case 3
                    ToolStripMenuItem2.Checked = True
            End Select

            lngt = Val(sp(19))
            ' Negative positions are clamped to 0 so the form starts at or right of and below the
            ' screen origin.
            If lngt < 0 Then lngt = 0
            Top = lngt

            lngt = Val(sp(20))
            If lngt < 0 Then lngt = 0
            Left = lngt
            i = Val(sp(22))
            If i = 0 Then
                RadioButton1.Checked = False
            Else
                RadioButton1.Checked = True
            End If
            i = Val(sp(23))
            If i = 0 Then
                RadioButton2.Checked = False
            Else
                RadioButton2.Checked = True
            End If
            i = Val(sp(24))
            If i = 0 Then
                RadioButton3.Checked = False
            Else
                RadioButton3.Checked = True
            End If

            If i = 0 Then
                RadioButton3.Checked = False
            Else
                RadioButton3.Checked = True
            End If
            srchtxt = sp(25)
            i = CInt(Val(sp(26)))
            ' Val of an empty or small value falls below 600, so width defaults to 1286 and height
            ' to 928.
            If i < 600 Then i = 1286
            Width = i
            i = CInt(Val(sp(27)))
            If i < 600 Then i = 928
            Height = i

            For i = 0 To 20
                msg(i) = Val(sp(28 + i))
            Next


            i = Val(sp(49))
            If i = 0 Then
                CheckBox18.Checked = False
            Else
                CheckBox18.Checked = True
            End If

            i = Val(sp(50))
            If i = 0 Then
                CheckBox19.Checked = False
            Else
                CheckBox19.Checked = True
            End If

            i = Val(sp(51))
            If i = 0 Then
                CheckBox22.Checked = False
            Else
                CheckBox22.Checked = True
            End If
            i = Val(sp(52))
            ' An out-of-range saved combo index falls back to 0. This assumes ComboBox1 has at
            ' least one item.
            If i < 0 Or i > ComboBox1.Items.Count - 1 Then i = 0
            ComboBox1.SelectedIndex = i

            ' The map is redrawn only after every line has been read without error.
            plot_map()
        Catch ex As Exception
        End Try

    End Sub


End Class
