' Manages the map's overlay layers and the form's window behaviour: clearing and replotting object
' layers, centring and zooming the GMap control, searching the slot lists, saving and creating
' profiles, and laying out controls on resize. get_objects is the main refresh path. It resets the
' bounding-box fields, optionally clears layers through remove_layers, collects objects with _add,
' plots them, and then uses the bounds and curx/cury to place the map. The sav flag is checked on
' closing and cleared only after a successful save.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.MapProviders

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears overlays in two groups. The first group is always removed; the second (overlay,
    ''' overlayK, plroverlay and the others down to tmpoverlay) is removed only when aa is False, so
    ''' passing True keeps those layers on the map.
    ''' </summary>
    Public Sub remove_layers(ByVal aa As Boolean)

        removeOvl(overlayc)
        removeOvl(overlayP)
        removeOvl(overlayM)
        removeOvl(overlayG)
        removeOvl(overlayS)
        removeOvl(overlayB)
        removeOvl(pushad)
        removeOvl(pushpp)
        removeOvl(vhoverlay)

        If aa = False Then
            removeOvl(overlay)
            removeOvl(overlayK)
            removeOvl(plroverlay)
            removeOvl(overlayrst)
            removeOvl(Wlkoverlay)
            removeOvl(Paxdeboard)
            removeOvl(Paxoverlay)
            removeOvl(tmpoverlay)
        End If

        ' Arrows and the waypoint string wpts are reset on every call, whichever group was kept.
        remove_arw()

        wpts = ""
    End Sub


    ''' <summary>
    ''' Does nothing when dat is empty. With k True, every layer is cleared before replotting; with
    ''' k False, new objects are plotted over the existing layers.
    ''' </summary>
    Public Sub get_objects(ByVal k As Boolean)

        Dim ll As String = ""

        If dat = "" Then Exit Sub

        Try

            ' The bounds start at values that no plotted point can produce: minlat 360, maxlat
            ' -180, minlon 180, maxlon -180. The check further down treats any bound still at its
            ' start value as meaning nothing was found.
            Me.minlat = 360.0
            Me.maxlat = -180.0

            Me.minlon = 180.0
            Me.maxlon = -180.0

            ll = dat

            If k = True Then remove_layers(False)

            gatew = ""
            marsh = ""
            guid = ""
            stair = ""
            bagg = ""
            pushw = ""

            ' With all_gates set, categories 0 to 4 are collected for every gapa entry from index
            ' 1 up, so index 0 is skipped; otherwise only curgap is collected.
            If all_gates = True Then

                For i As Integer = 1 To UBound(gapa)
                    _add(0, i)
                    _add(1, i)
                    _add(2, i)
                    _add(3, i)
                    _add(4, i)
                Next
            Else
                _add(0, curgap)
                _add(1, curgap)
                _add(2, curgap)
                _add(3, curgap)
                _add(4, curgap)
            End If

            ' Plot order sets the drawing sequence: categories 0, 1, 2, 20, 3 and 4, then
            ' pushback, category 6 and finally vehicles.
            plot_object(0)
            plot_object(1)
            plot_object(2)
            plot_object(20)
            plot_object(3)
            plot_object(4)
            plot_pushback()
            plot_object(6)

            plot_vehic()

            ' Leaves the view unchanged when there is no current point (cury or curx is zero) or
            ' when minlat, minlon or maxlon is still at its start value. The map is moved only
            ' when tabs is 0.
            If cury = 0 Or curx = 0 Or minlat = -180.0 Or minlat = 360.0 Or minlon = 180.0 Or maxlon = -180.0 Then Exit Sub
            If tabs = 0 Then

                ' maxlat can still be -180 here, because the exit test above does not check it. In
                ' that case the map just jumps to the current point at zoom 16, unless CheckBox14
                ' is ticked.
                If maxlat = -180.0 Then
                    If Me.CheckBox14.Checked = False Then
                        Me.GMapControl1.Zoom = 16
                        Me.GMapControl1.Position = New PointLatLng(cury, curx)
                    End If

                Else
                    ' Centres on the midpoint of the bounding box. For example, minlat 51.0 and
                    ' maxlat 51.2 give cury 51.1.
                    cury = (minlat + maxlat) / 2.0
                    curx = (minlon + maxlon) / 2.0
                    SafeSetPosition(cury, curx)

                    If Me.CheckBox14.Checked = False Then
                        Me.GMapControl1.Position = New PointLatLng(cury, curx)

                        ' An empty slot name or a pending nwaprt flag zooms the map to fit the
                        ' whole box, and nwaprt is then cleared so later refreshes use zoom 17.
                        If gapa(curgap) = "" Or nwaprt = True Then
                            Me.GMapControl1.Zoom = GetZoomFromBounds(minlat, maxlat, minlon, maxlon, Me.GMapControl1.Width, Me.GMapControl1.Height)
                            nwaprt = False
                        Else
                            Me.GMapControl1.Zoom = 17
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            ' Errors are only written to the console, so the bounds and object strings can be left
            ' partly updated.
            Console.WriteLine("ERROR: " & ex.Message)
            Console.WriteLine("STACK: " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing while CheckBox14 is ticked. Otherwise it sets the position on the UI thread,
    ''' marshalling through Invoke when needed. HoldInvalidation stops a redraw during the change,
    ''' and a single Refresh follows.
    ''' </summary>
    Private Sub SafeSetPosition(lat As Double, lng As Double)
        If Me.CheckBox14.Checked = True Then Exit Sub

        If Me.GMapControl1.InvokeRequired Then
            Me.GMapControl1.Invoke(Sub()
                                       Me.GMapControl1.HoldInvalidation = True
                                       Me.GMapControl1.Position = New PointLatLng(lat, lng)
                                       Me.GMapControl1.HoldInvalidation = False
                                       Me.GMapControl1.Refresh()
                                   End Sub)
        Else
            Me.GMapControl1.HoldInvalidation = True
            Me.GMapControl1.Position = New PointLatLng(lat, lng)
            Me.GMapControl1.HoldInvalidation = False
            Me.GMapControl1.Refresh()
        End If
    End Sub
    Private Sub GMapControl1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GMapControl1.MouseMove
        ' Any error jumps to L0, where Resume Next carries on at the statement after the one that
        ' failed, so a bad conversion never stops the handler.
        On Error GoTo L0
        Dim latit As Double = Me.GMapControl1.FromLocalToLatLng(e.X, e.Y).Lat
        Dim lngit As Double = Me.GMapControl1.FromLocalToLatLng(e.X, e.Y).Lng

        Dim latitude As Double = Math.Round(latit, 13)
        Dim longitude As Double = Math.Round(lngit, 13)


        ' The cross cursor is only set here, never reset, while nwwp is True.
        If nwwp = True Then
            Me.Cursor = Cursors.Cross
            Me.GMapControl1.Cursor = Cursors.Cross
        End If

        Me.Label4.Text = Convert.ToString(latitude) & " " & Convert.ToString(longitude)
        Exit Sub

L0:
        Resume Next
    End Sub
    ''' <summary>
    ''' Searches ListBox1 first. Only if that finds nothing does it try ListBox2, and if ListBox2
    ''' also fails it searches ListBox8 and then ListBox7.
    ''' </summary>
    Sub srch_slot()
        Dim k As Boolean = srch_list(1)

        If k = False Then
            k = srch_list(2)
            If k = False Then srch_list(3)
            If k = False Then srch_list(7)
        End If
    End Sub

    ''' <summary>
    ''' Selects the first item in the chosen list that contains the search text and returns True; it
    ''' returns False for an empty list or no match.
    ''' </summary>
    Function srch_list(ByVal aa As Byte) As Boolean
        Dim tmp = Nothing
        Dim i As Integer
        Dim srch As String
        Dim lbl As String = ""
        Dim by As Boolean

        srch = LCase(TextBox3.Text)
        lbl = ""
        ' A trailing space is added so a search ends at a word end. For example, "a1 " matches
        ' "gate a1" (tested as "gate a1 ") but not "gate a12 ".
        srch = RTrim(srch) & " "

        On Error Resume Next

        Select Case aa
            Case 1
                tmp = ListBox1
            Case 2
                tmp = ListBox2
            Case 3
                tmp = ListBox8
            Case 7
                tmp = ListBox7
        End Select

        If tmp.items.count = 0 Then Return by

        srch = Replace(srch, "  ", " ")

        ' The first pass turns carriage returns in the item text into spaces. The later passes
        ' collapse doubled spaces in the item instead.
        For i = 0 To tmp.items.count - 1
            lbl = LCase(tmp.items(i)) & " "
            lbl = Replace(lbl, vbCr, " ")
            If InStr(lbl, srch) > 0 Then tmp.selectedindex = i : by = True : Exit For
        Next

        If Not by Then
            For i = 0 To tmp.items.count - 1
                lbl = LCase(tmp.items(i)) & " "
                lbl = Replace(lbl, "  ", " ")
                If InStr(lbl, srch) > 0 Then tmp.selectedindex = i : by = True : Exit For
            Next
        End If

        If Not by Then
            srch = Replace(srch, "  ", " ")
            For i = 0 To tmp.items.count - 1
                lbl = LCase(tmp.items(i)) & " "
                lbl = Replace(lbl, "  ", " ")
                If InStr(lbl, srch) > 0 Then tmp.selectedindex = i : by = True : Exit For
            Next
        End If

        Return by

    End Function

    ''' <summary>
    ''' Each menu item passes its own index, 0 to 7, to get_menu_file.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        get_menu_file(0)
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        get_menu_file(1)
    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        get_menu_file(2)
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        get_menu_file(3)
    End Sub
    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click
        get_menu_file(4)
    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click
        get_menu_file(5)
    End Sub

    Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem9.Click
        get_menu_file(6)
    End Sub

    Private Sub ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem10.Click
        get_menu_file(7)
    End Sub

    Private Sub CheckBox1_MouseUp(sender As Object, e As MouseEventArgs)
        wpts = ""
    End Sub

    Private Sub ToolStripMenuItem11_Click(sender As Object, e As EventArgs)
        get_menu_file(8)
    End Sub

    Private Sub Form1_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim ans As Integer

        ' No still closes the form, and savedat runs, unless a save that was asked for fails: then
        ' the form stays open with the changes.
        If sav = True Then
            ans = MsgBox("Profile changes not saved." & vbCrLf & vbCrLf & "Save changes before exit?", vbYesNo)
            If ans = vbYes AndAlso save_ini(curf) = False Then e.Cancel = True : Exit Sub
        End If

        savedat()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Dim imap As String

        ' check_ini runs only when a slot is selected (curgap is not -1), and it runs before the
        ' dialog, so it also runs when the user cancels.
        If curgap <> -1 Then check_ini()

        With SaveFileDialog1
            .Title = "Save File"

            .Filter = "GSX ini| *.ini|GSX py Files|*.py;"

            ' When no file is current, the dialog opens with the pattern *.ini as its file name.
            If curf <> "" Then
                .FileName = curf
            Else
                .FileName = "*.ini"
            End If

            .InitialDirectory = curdir
        End With

        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            imap = SaveFileDialog1.FileName
            If save_ini(imap) = False Then Exit Sub
            ' The unsaved flag is cleared only after the dialog is confirmed and the file written.
            Call set_sav(False)

        End If
    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' The side panels follow the form height, leaving 50 pixels below Panel9. The lists inside
        ' are sized from their panel's height minus their own Top offset.
        Panel9.Height = Me.Height - Panel9.Top - 50
        Panel10.Height = Panel9.Height
        Panel11.Height = Panel9.Height

        Panel3.Height = Panel9.Height - Panel3.Top - 10
        ListBox13.Height = Panel3.Height - ListBox13.Top - 20

        ' The map width is kept at 200 pixels or more, and Panel2 at 400 or more, however narrow
        ' the form is.
        Dim cw As Long = Me.Width - GMapControl1.Left - 40
        If cw < 200 Then cw = 200
        GMapControl1.Width = cw
        ListBox15.Height = Panel9.Height - ListBox15.Top - 8
        ListBox7.Height = Panel9.Height - ListBox7.Top - 8

        cw = Me.Width - Panel2.Left - 40
        If cw < 400 Then cw = 400
        Panel2.Width = cw

        PictureBox7.Width = Panel2.Width - PictureBox7.Left - 40
        PictureBox7.Invalidate()
        ' The chart bitmap must match PictureBox7's new size, so the old one is disposed and
        ' replaced before chk_chart draws again.
        If bmp1 IsNot Nothing Then bmp1.Dispose()
        bmp1 = New Bitmap(PictureBox7.Width, PictureBox7.Height)

        chk_chart()

        Dim by As Long
        cw = Me.Width - PictureBox2.Width - 50 - Button15.Width - 30
        If cw < GMapControl1.Left Then cw = GMapControl1.Left

        ' If the form is too short to show the map's bottom edge plus 26 pixels, the buttons go
        ' two button heights above the form's bottom; otherwise they line up with the map's
        ' bottom.
        If Me.Height < GMapControl1.Top + GMapControl1.Height + 26 Then
            by = Me.Height - Button15.Height * 2
        Else
            by = GMapControl1.Top + GMapControl1.Height - Button15.Height
        End If

        Button15.Top = by
        Button18.Top = by

        ' For example, a map at Left 300 and Width 800 with a 50-pixel button puts Button15 at 300
        ' + 800 - 70 = 1030.
        Button15.Left = GMapControl1.Left + GMapControl1.Width - Button15.Width * 1.4
        Button18.Left = Button15.Left - Button18.Width * 1.5
        PictureBox2.Left = Button15.Left + Button15.Width + 30

        ' Centres Panel6 under the map with a margin of at least 5 pixels. A map width of 800 and
        ' a panel width of 200 give an offset of 300.
        cw = (GMapControl1.Width - Panel6.Width) / 2
        If cw < 5 Then cw = 5
        Panel6.Left = GMapControl1.Left + cw

        cw = (GMapControl1.Width - Panel7.Width) / 2
        If cw < 5 Then cw = 5


        by = GMapControl1.Top + GMapControl1.Height - Panel6.Height - 10
        Panel6.Top = by
        Panel7.Top = by
        Panel7.Left = GMapControl1.Left + cw
        PictureBox2.Top = by


        Label12.Top = GMapControl1.Top + 20
        Label12.Left = GMapControl1.Left + (GMapControl1.Width - Label12.Width) / 2

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        create_new_profile()
    End Sub

    Sub create_new_profile()
        Dim tmp As String, apprt() As String

        Dim par() As String
        Dim ppp As Long
        Dim icao As String
        Dim iap As Long
        Dim iv As Long
        Dim c As String = ""

        Dim f As String
        On Error Resume Next

        ' The three lookup texts are read from the system folder only the first time they are
        ' needed, while they are still empty.
        If aprt = "" Then aprt = loadtext(Application.StartupPath & "\system\ap2")
        If prk = "" Then prk = loadtext(Application.StartupPath & "\system\p2")
        If inip1 = "" Then inip1 = loadtext(Application.StartupPath & "\system\inp1")

        icao = "" : c = ""

        icao = tmpicao

        ' The first four characters of tmpicao select the airport in aprt. A 12-character slice
        ' found there, such as XXXX|1234|56, gives par(1) = 1234.
        tmp = icao.Substring(0, 4)
        iap = InStr(aprt, tmp)

        If iap > 0 Then

            c = Mid(aprt, iap, 12)
            par = Split(c, "|")

            iap = par(1)
            ' Parking rows are looked up by the id with a bar on each side. If none is found, prk
            ' is split at lines starting with the id instead, and fewer than two parts means no
            ' data.
            ppp = InStr(prk, "|" & CStr(iap) & "|")

            If ppp = 0 Then
                apprt = Split(prk, vbLf & CStr(iap) & "|")

                If UBound(apprt) < 1 Then
                    MsgBox("No data available")
                    Exit Sub
                End If
            End If

            If ppp > 0 Then apprt = Split(prk, "|" & CStr(iap) & "|")
            ListBox1.Items.Clear()

            c = "[general]" & vbCrLf
            c = c & "creator = GSX Profile Editor" & vbCrLf & vbCrLf

            ' Every part after the first is cut at its first line break and turned into ini text
            ' by create_ini, and the pieces are joined after the [general] header.
            For iv = 1 To UBound(apprt)

                iap = InStr(apprt(iv), vbCrLf)
                If iap > 0 Then apprt(iv) = apprt(iv).Substring(0, iap - 1)

                par = Split(apprt(iv), "|")

                c = c & create_ini(apprt(iv), 0)

            Next

            apprt = Split(c, vbCrLf)

            ' This check is case-sensitive and runs on the text before the case normalisation
            ' below.
            If c.Contains("parking") = False And c.Contains("gate ") = False Then
                MsgBox("No data found")
                Exit Sub
            End If

            c = Replace(c, "Parking", "parking")
            c = Replace(c, "Gate", "gate")
            c = Replace(c, " ]", "]")

            ' The suggested file name is the four-character code followed by -gsxmap.ini, opened
            ' in pthgsx.
            f = tmp & "-gsxmap.ini"


            With SaveFileDialog1
                .Title = "Save Profilee"
                .Filter = "GSX ini| *.ini"
                .FileName = f
                .InitialDirectory = pthgsx
            End With

            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                f = SaveFileDialog1.FileName

                savetext(f, c)
                ' After saving, get_folder is called with the new file and True.
                get_folder(f, True)

            End If
            ' The navdata warning is shown whether or not the dialog was confirmed.
            MsgBox("Profile uses non navdata And may contain slots Not recognised by GSX!")

        Else
            MsgBox("Could Not create profile")
        End If


    End Sub
End Class
