' Builds or rewrites the vehicle approach path line inside the current profile text held in
' gapa(curgap), using the "lat lon ..." route points listed in ListBox17. apply_vehicle turns
' those points into (lat,lon,heading,False) tuples and picks a vehicle entry from keywords in s2.
' It then adds a new line, appends an entry or replaces a matching entry's list, and writes the
' text back line by line. apply_pushback emits the same points as position lines through add_gap
' and then resets the route-drawing controls. The remaining routines set the spawn flag, look up
' type names, load a selected profile and show one-time notices.
Imports GMap.NET.MapProviders, System.ComponentModel, System.Text
Imports System.Runtime.CompilerServices

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The incoming s3 is discarded and rebuilt as the tuple list, while s2 carries the vehicle
	''' keyword. CheckBox23 unchecked fills 'waypoints' in list order; checked fills
	''' 'leaveWaypoints' in reverse order.
	''' </summary>
	Public Sub apply_vehicle(s2 As String, s3 As String)
		' Any runtime error shows its text and resumes at the following statement, so later steps
		' still run with whatever values were already set.
		On Error GoTo L0
		Dim i As Integer
		Dim fnd As Boolean = False
		Dim flt As String
		Dim tmps() As String
		Dim j As Integer
		Dim ss As String = ""
		Dim sa4() As String
		Dim sa3() As String
		Dim lat1 As Double
		Dim lon1 As Double
		Dim lat2 As Double
		Dim lon2 As Double
		Dim r As Single
		Dim s As String = ""
		Dim vehdir As String = ""
		Dim aftr As String = ""
		Dim upd As String = ""
		Dim onlv As String = ""
		Dim nvar As String = ""
		Dim loop1 As Integer
		s3 = "["
		If CheckBox23.Checked = False Then
			vha(ComboBox1.SelectedIndex) = 1
			For loop1 = 0 To ListBox17.Items.Count - 1
				j = loop1
				sa3 = Split(ListBox17.Items.Item(j), " ")
				lat1 = dec_(sa3(0)) : lon1 = dec_(sa3(1))
				' Each heading is the bearing from the previous point to this one. The first point
				' has no predecessor, so it takes the bearing from point 0 toward point 1. At
				' least two points are needed. For A,B,C the headings are A→B, A→B, B→C.
				If j > 0 Then ' previous before
					sa4 = Split(ListBox17.Items.Item(j - 1), " ")
					lat2 = dec_(sa4(0)) : lon2 = dec_(sa4(1))
				Else 'first
					sa4 = Split(ListBox17.Items.Item(j + 1), " ")
					lat2 = lat1 : lon2 = lon1
					lat1 = dec_(sa4(0)) : lon1 = dec_(sa4(1))
				End If
				Dim results = DistanceAndBearing(lat2, lon2, lat1, lon1)
				r = results.BearingDegrees
				' Folds bearings into the range -180 to 180; for example 270 becomes -90.
				If r > 180 Then r = -(360 - r)
				If j = ListBox17.Items.Count - 1 Then
					s = "None"
					s = nocoms(r)
				Else
					s = nocoms(r)
				End If
				' Latitude and longitude are copied as the text in the list item; only the heading
				' passes through nocoms.
				s3 = s3 & "(" & sa3(0) & "," & sa3(1) & "," & s & ",False)"
				If j < ListBox17.Items.Count - 1 Then s3 = s3 & ","
			Next
		Else 'std-rev
			CheckBox23.Checked = True
			vhl(ComboBox1.SelectedIndex) = 1
			' In reverse, each point's heading is the bearing from the point after it in the list.
			' The last point uses the bearing from itself toward the one before it. For A,B,C the
			' output is C(C→B), B(C→B), A(B→A).
			For loop1 = ListBox17.Items.Count - 1 To 0 Step -1
				j = loop1
				sa3 = Split(ListBox17.Items.Item(j), " ")
				lat1 = dec_(sa3(0)) : lon1 = dec_(sa3(1))
				If j < ListBox17.Items.Count - 1 Then ' previous before
					sa4 = Split(ListBox17.Items.Item(j + 1), " ")
					lat2 = dec_(sa4(0)) : lon2 = dec_(sa4(1))
				Else 'first
					lat2 = lat1 : lon2 = lon1
					sa4 = Split(ListBox17.Items.Item(j - 1), " ")
					lat1 = dec_(sa4(0)) : lon1 = dec_(sa4(1))
				End If
				Dim results = DistanceAndBearing(lat2, lon2, lat1, lon1)
				r = results.BearingDegrees
				If r > 180 Then r = -(360 - r)
				If j = ListBox17.Items.Count - 1 Then
					s = "None"
					s = nocoms(r)
				Else
					s = nocoms(r)
				End If
				s3 = s3 & "(" & sa3(0) & "," & sa3(1) & "," & s & ",False)"
				' Point 0 is emitted last here, so it is the only one without a trailing comma.
				If j > 0 Then s3 = s3 & ","
			Next
		End If
		s3 = s3 & "]"
		vehdir = ""
		' Several keyword tests can match one s2 value. nvar accumulates every matching fragment,
		' while onlv, aftr and vehdir keep the last match. vehdir holds a context value that later
		' separates entries of the same vehicle type.
		If InStr(s2, "Bus") > 0 Then
			vehdir = "boarding"
			If InStr(s2, "D") > 0 Then vehdir = "deboarding"
			aftr = "PassengerBus"
			onlv = "Passenger Bus"
			' nvar starts with ": 'name'" because it is later placed directly after "{'id'".
			nvar = nvar & ": '" & onlv & "'"
			nvar = nvar & ",'appliesTo': ['PassengerBus'], 'conditions':{'side':'LEFT','context':'" & vehdir & "'}"
		End If
		If InStr(s2, "Fuel") > 0 Then
			nvar = nvar & ": 'Fuel Truck', 'appliesTo': ['FuelTruck'], 'conditions':{}"
			aftr = "FuelTruck" : onlv = "Fuel Truck"
		End If
		If InStr(s2, "Catf") > 0 Then
			onlv = "Catering (Front)"
			aftr = "CateringVehicleFront"
			nvar = nvar & ": 'Catering (Front)', 'appliesTo': ['CateringVehicleFront'], 'conditions':{'side': 'RIGHT'}"
		End If
		If InStr(s2, "Catb") > 0 Then
			onlv = "Catering (Rear)"
			aftr = "CateringVehicleRear"
			nvar = nvar & ": 'Catering (Rear)', 'appliesTo': ['CateringVehicleRear'], 'conditions':{'side': 'RIGHT'}"
		End If
		If InStr(s2, "Lavat") > 0 Then
			onlv = "Lavatory" : aftr = "LavatoryTruck"
			nvar = nvar & ": 'Lavatory', 'appliesTo': ['LavatoryTruck'], 'conditions':{}"
		End If
		If InStr(s2, "Water") > 0 Then
			onlv = "Water" : aftr = "WaterTruck"
			nvar = nvar & ": 'Water', 'appliesTo': ['WaterTruck'], 'conditions':{}"
		End If
		If InStr(s2, "Bagf") > 0 Then
			' The context defaults to boardarrive. "fh" or "fd" in s2 overrides it, and the same
			' markers choose the literal written into 'context'.
			vehdir = "boardarrive"
			If InStr(s2, "fh") > 0 Then vehdir = "boardhome"
			If InStr(s2, "fd") > 0 Then vehdir = "deboard"
			onlv = "Baggage Train (Front)"
			nvar = nvar & ": '" & onlv & "'"
			nvar = nvar & ", 'appliesTo': ['BaggageTrainFront'], 'conditions': {'context':"
			If InStr(s2, "fh") > 0 Then nvar = nvar & "'boardhome'"
			If InStr(s2, "fd") > 0 Then nvar = nvar & "'deboard'"
			If InStr(s2, "fa") > 0 Then nvar = nvar & "'boardarrive'"
			nvar = nvar & ", 'side': 'RIGHT'}"
			aftr = "BaggageTrainFront"
		End If
		If InStr(s2, "Bagr") > 0 Then
			vehdir = "boardarrive"
			If InStr(s2, "rh") > 0 Then vehdir = "boardhome"
			If InStr(s2, "rd") > 0 Then vehdir = "deboard"
			onlv = "Baggage Train (Rear)"
			nvar = nvar & ": '" & onlv & "'"
			nvar = nvar & ", 'appliesTo': ['BaggageTrainRear'], 'conditions': {'context':"
			If InStr(s2, "rh") > 0 Then nvar = nvar & "'boardhome'"
			If InStr(s2, "rd") > 0 Then nvar = nvar & "'deboard'"
			If InStr(s2, "ra") > 0 Then nvar = nvar & "'boardarrive'"
			nvar = nvar & ", 'side': 'RIGHT'}"
			aftr = "BaggageTrainRear"
		End If
		If InStr(s2, "Loadf") > 0 Then
			onlv = "Baggage Loader (Front)"
			aftr = "BaggageLoaderFront"
			nvar = nvar & ": 'Baggage Loader (Front)', 'appliesTo': ['BaggageLoaderFront'], 'conditions':{'side': 'RIGHT'}"
		End If
		If InStr(s2, "Loadr") > 0 Then
			onlv = "Baggage Loader (Rear)"
			aftr = "BaggageLoaderRear"
			nvar = nvar & ": 'Baggage Loader (Rear)', 'appliesTo': ['BaggageLoaderRear'], 'conditions':{'side': 'RIGHT'}"
		End If
		' Whatever follows this is either the tuple list or "[]", depending on CheckBox23.
		nvar = nvar & ", 'waypoints':"
		i = InStr(gapa(curgap), "vehicleapproachpaths")
		' When the profile has no approach-path line, a single-entry line is added through add_gap
		' and the merge below is skipped.
		If i = 0 Then
			nvar = "vehicleapproachpaths = [{'id'" & nvar
			flt = ""
			' Baggage and loader keywords never get spawnAtEntry, which matches the exclusion
			' inside chk_spawn.
			If chk_spawn(s2) = True Then flt = ", 'spawnAtEntry': True"
			If InStr(s2, "Bag") > 0 Or InStr(s2, "Lo") > 0 Then flt = ""
			If CheckBox23.Checked = False Then
				nvar = nvar & s3
				nvar = nvar & ", 'leaveWaypoints': []" & flt & "}]"
			Else
				nvar = nvar & "[], 'leaveWaypoints':" & s3 & flt & "}]"
			End If
			add_gap(nvar)
			Exit Sub
		End If
		' The existing entries are read from the single line that starts at the key and runs to
		' the next CRLF.
		flt = Mid(gapa(curgap), i)
		i = InStr(flt, vbCrLf)
		If i = 0 Then
			MsgBox("Cant't find vehicles")
			Exit Sub
		End If
		flt = flt.Substring(0, i - 1)
		' Normalising "{ " lets the split on "{'id'" find entries written with a space. tmps(0)
		' keeps the text before the first entry.
		flt = Replace(flt, "{ ", "{")
		tmps = Split(flt, "{'id'")
		' With a context, an existing entry matches only if it names aftr and contains the quoted
		' context. If nothing matches, the new entry is renamed to avoid a clash. For example, two
		' earlier "Passenger Bus" occurrences split into 3 parts, giving "Passenger Bus 3".
		If vehdir <> "" Then
			fnd = False
			For i = 1 To UBound(tmps)
				If InStr(tmps(i), aftr) > 0 Then
					If InStr(tmps(i), "'" & vehdir & "'") > 0 Then fnd = True
				End If
			Next
			If fnd = False Then
				sa3 = Split(flt, onlv)
				If UBound(sa3) > 0 Then
					Dim nw = onlv & " " & UBound(sa3) + 1
					nvar = Replace(nvar, onlv, nw)
				End If
			End If
		Else 'vehdir
			' Without a context, any entry mentioning aftr counts as a match.
			fnd = False
			For i = 1 To UBound(tmps)
				If InStr(tmps(i), aftr) > 0 Then fnd = True
			Next
		End If 'vehdir=""
		If fnd = False Then
			' Drops the line's final character, the closing bracket, then appends the new entry
			' and closes the list again.
			flt = flt.Substring(0, flt.Length - 1)
			If CheckBox23.Checked = False Then
				flt = flt & ",{'id'" & nvar & s3
				flt = flt & ", 'leaveWaypoints': []"
				If chk_spawn(s2) Then flt = flt & ",'spawnAtEntry': True"
				flt = flt & "}]"
			Else
				flt = flt & ",{'id'" & nvar & "[]"
				flt = flt & ", 'leaveWaypoints': " & s3
				If chk_spawn(s2) Then flt = flt & ",'spawnAtEntry': True"
				flt = flt & "}]"
			End If
			ss = flt : GoTo L1
		End If
		' The line is rebuilt from its prefix with "{'id'" restored before each piece. Only pieces
		' containing the display name onlv, plus the context when one is set, are rewritten.
		ss = tmps(0) : fnd = False
		For i = 1 To UBound(tmps)
			fnd = False
			If InStr(tmps(i), onlv) > 0 Then
				If vehdir <> "" Then
					If InStr(tmps(i), "'" & vehdir & "'") > 0 Then
						If InStr(tmps(i), onlv) > 0 Then fnd = True
					End If
				End If
				If vehdir = "" Then
					If InStr(tmps(i), onlv) > 0 Then fnd = True
				End If
				If fnd = True Then
					If CheckBox23.Checked = False Then
						j = InStr(LCase(tmps(i)), "'waypoints")
						' InStr is 1-based, so Substring(0, j) keeps text up to and including the
						' quote before "waypoints". The new list is then spliced in, and the old
						' leaveWaypoints list is kept up to its first "]".
						upd = tmps(i).Substring(0, j)
						j = InStr(LCase(tmps(i)), "'leave")
						s2 = Mid(tmps(i), j)
						j = InStr(s2, "]")
						If j = 0 Then log_("apply_vehic error") : Exit Sub
						s = Mid(s2, j + 1)
						s2 = Trim(s2.Substring(0, j))
						tmps(i) = upd & "waypoints':" & s3 & "," & s2
						' If text after that list ends with a comma, more entries follow and the
						' piece closes with "},". Otherwise it is the last entry and closes the
						' list with "}]".
						If Trim(s).EndsWith(",") = True Then
							s = ","
						Else
							s = "]"
						End If
						s3 = "}"
						If chk_spawn(onlv) = True Then If InStr(s2, "spawn") = 0 Then s3 = ",'spawnAtEntry': True}"
						s3 = s3 & s
						tmps(i) = tmps(i) & s3
					Else 'std-rev
						' Reverse mode keeps everything before "'leaveWaypoints", replaces that
						' list and keeps the tail after its first "]". It adds spawnAtEntry when
						' chk_spawn accepts the kept text, or cuts an existing flag back to the
						' next "}" when it does not.
						j = InStr(LCase(tmps(i)), "'leave")
						upd = tmps(i).Substring(0, j)
						s2 = Mid(tmps(i), j)
						j = InStr(s2, "]")
						If j = 0 Then log_("apply_vehic error") : Exit Sub
						s2 = Mid(s2, j + 1)
						If chk_spawn(upd) = True Then
							If InStr(s2, "spawn") = 0 Then s2 = ",'spawnAtEntry': True" & s2
						Else
							If InStr(s2, "spawn") > 0 Then s2 = Mid(s2, InStr(s2, "}"))
						End If
						tmps(i) = upd & "leaveWaypoints':" & s3 & s2
					End If
					fnd = True
				End If
			End If
			ss = ss & "{'id'" & tmps(i)
		Next
L1:
		' Every line containing "vehicleapp" is replaced by the rebuilt line, and lines are
		' rejoined with CRLF, including one after the last. A "[," in the result is logged.
		tmps = Split(gapa(curgap), vbCrLf)
		nvar = ""
		For i = 0 To UBound(tmps)
			If InStr(tmps(i), "vehicleapp") > 0 Then tmps(i) = ss
			nvar = nvar & tmps(i) & vbCrLf
		Next
		If InStr(nvar, "[,") > 0 Then log_("www [, error ")
		gapa(curgap) = nvar
		Exit Sub
L0:
		MsgBox(ErrorToString())
		Resume Next
	End Sub
	''' <summary>
	''' Returns True only when CheckBox22 is checked and s contains neither "Bag" nor "Lo"
	''' (case-sensitive); for example "Fuel" gives True but "Loadf" gives False.
	''' </summary>
	Function chk_spawn(s As String) As Boolean
		If CheckBox22.Checked = True Then
			chk_spawn = True
			If InStr(s, "Bag") > 0 Or InStr(s, "Lo") > 0 Then chk_spawn = False
		Else
			chk_spawn = False
		End If
	End Function
	''' <summary>
	''' Returns the text before the first comma, or the whole string when there is none.
	''' </summary>
	Function get_id(s As String) As String
		Dim arr() As String
		arr = Split(s, ",")
		get_id = arr(0)
	End Function
	Sub apply_pushback()
		Dim loop1 As Integer
		Dim ss As String = ""
		Dim sa2() As String
		Dim sa3() As String
		Dim lat1 As Double : Dim lon1 As Double
		Dim lat2 As Double : Dim lon2 As Double
		Dim s As String = ""
		Dim gate_bear As String = ""
		Dim i As Integer
		On Error GoTo L0
		' The gate heading is the third space-separated field of the line found at "this", or at
		' "stop" if "this" is absent.
		i = InStr(gapa(curgap), "this")
		If i > 0 Then ss = get_line(i)
		If i = 0 Then
			i = InStr(gapa(curgap), "stop")
			If i > 0 Then ss = get_line(i)
		End If
		If ss <> "" Then
			sa2 = Split(ss, " ")
			gate_bear = nocoms(sa2(2))
		End If
		ss = ""
		' For three points this writes "approachpos", "approachpos2" and then "pos". Every point
		' except the last takes the bearing from the next point back to itself. The first point
		' keeps the gate heading when one was found.
		For loop1 = 0 To ListBox17.Items.Count - 1
			sa2 = Split(ListBox17.Items.Item(loop1), " ")
			lat2 = dec_(sa2(0)) : lon2 = dec_(sa2(1))
			If loop1 = ListBox17.Items.Count - 1 Then
				If loop1 > 0 Then
					sa3 = Split(ListBox17.Items.Item(loop1 - 1), " ")
					lat1 = dec_(sa3(0)) : lon1 = dec_(sa3(1))
					Dim results = DistanceAndBearing(lat2, lon2, lat1, lon1)
					ListBox17.Items.Item(loop1) = sa2(0) & " " & sa2(1) & " " & nocoms(results.BearingDegrees)
				End If
				add_gap(marker_.Text + "pos = " + ListBox17.Items(loop1))
			Else
				If loop1 = 0 Then
					If ListBox17.Items.Count > 0 Then
						sa2 = Split(ListBox17.Items.Item(1), " ")
						lat1 = dec_(sa2(0)) : lon1 = dec_(sa2(1))
					End If
					ss = ""
				Else
					ss = loop1 + 1
				End If
				sa2 = Split(ListBox17.Items.Item(loop1), " ")
				sa3 = Split(ListBox17.Items.Item(loop1 + 1), " ")
				lat1 = dec_(sa3(0)) : lon1 = dec_(sa3(1))
				Dim results = DistanceAndBearing(lat1, lon1, lat2, lon2)
				If loop1 = 0 And gate_bear <> "" Then
				Else
					gate_bear = nocoms(results.BearingDegrees)
				End If
				ListBox17.Items.Item(loop1) = sa2(0) & " " & sa2(1) & " " & nocoms(gate_bear)
				add_gap(marker_.Text + "approachpos" + ss + " = " + ListBox17.Items(loop1))
			End If 'not last
		Next 'loop1
		' After writing, the route-drawing state, cursor, text box and point list are reset, and
		' the map and score are refreshed.
		s = ListBox17.Items(0)
		set_sav(True)
		draw_route = False
		btn4(False)
		GMapControl1.Cursor = Cursors.Arrow
		set_orange(False)
		Me.Cursor = Cursors.Arrow
		cros = False
		TextBox4.Text = ""
		ListBox17.Items.Clear()
		update_map(False)
		calc_score()
		panels_off()
		btn4(False)
		Exit Sub
L0:
		Resume Next
	End Sub
	''' <summary>
	''' True shows Button4 enabled in orange; False shows it disabled in grey.
	''' </summary>
	Sub btn4(k As Boolean)
		Button4.FlatStyle = FlatStyle.Flat
		Button4.Enabled = k
		If k Then
			Button4.BackColor = Color.Orange
			Button4.ForeColor = SystemColors.ControlText
		Else
			Button4.BackColor = Color.FromArgb(230, 230, 230)
			Button4.ForeColor = Color.DarkGray
		End If
	End Sub

	''' <summary>
	''' Maps a 1-based numeric code to one of 15 names built below; for example "3" gives "Ramp
	''' Medium". Codes below 1, including non-numeric text where Val returns 0, give an empty
	''' string.
	''' </summary>
	Function get_type(s As String) As String
		Dim arr() As String
		Dim s2 = ""
		Dim tmp As String = ""
		On Error GoTo L0
		tmp = "Ramp"
		s2 = tmp & "," & tmp & " Small" & "," & tmp & " Medium" & "," & tmp & " Large" & "," & "Ramp Cargo"
		s2 = s2 & "," & tmp & " Mil Cargo" & "," & tmp & " Mil Combat"
		tmp = "Gate"
		s2 = s2 & "," & tmp & " Small" & "," & tmp & " Medium" & "," & tmp & " Heavy" & "," & "Dock GA"
		s2 = s2 & "," & "Fuel" & "," & "Vehicle"
		s2 = s2 & "," & "Ramp GA Extra" & "," & "Gate Extra"
		arr = Split(s2, ",")
		If Val(s) < 1 Then get_type = "" : Exit Function
		get_type = arr(Val(s) - 1)
		Exit Function
L0:
		Resume Next
	End Function
	''' <summary>
	''' With aa True, the selected ListBox3 item becomes curf with "^" and "~" stripped. With aa
	''' False, the current curf is reloaded. A parse result of True, or empty dat, reports no data
	''' and stops before plotting.
	''' </summary>
	Sub get_list3(aa As Boolean)
		On Error Resume Next
		Dim ta As Boolean
		If aa Then
			strtpos = 1
			lv1.Items.Clear()
			If ListBox3.SelectedIndex < 0 Then Exit Sub
			clear_lists()
			Dim i = ListBox3.SelectedIndex
			curf = pthgsx + "\" + ListBox3.Items(i)
			curf = Replace(curf, "^", "")
			curf = Replace(curf, "~", "")
			TextBox13.Text = ListBox3.Items(i).substring(0, 4)
		End If
		If InStr(LCase(curf), "ini") > 0 Then
			CheckBox14.Checked = False : dat = ""
			ta = parse(curf)
			If ta = True Or dat = "" Then no_data() : Exit Sub
			Cursor.Current = Cursors.WaitCursor
			get_objects(True)
			oldzoom = GMapControl1.Zoom
			disable_tooltx(False)
			plot_taxiways()
			plot_parking()
			CheckBox13.Enabled = True
		End If
		nosav = False
		calc_score()
	End Sub
	Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		' The backup notice is shown while msg(0) is 0.
		If msg(0) = 0 Then show_msg(0, "Backup GSX's Profile Folder." & vbCrLf & vbCrLf & "GSX Profile Editor cannot restore Or recover previous versions once changes are saved.")
	End Sub
	<MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
	Sub chk_py()
		' The .ini suffix is replaced case-insensitively. The notice appears only if the matching
		' .py file exists and msg(5) is 0.
		Dim flt As String = Replace(curf, ".ini", ".py", , , CompareMethod.Text)
		If curf = "" Then Exit Sub
		If Dir(flt, FileAttribute.Normal) = "" Then Exit Sub
		nosav = False
		If msg(5) = 0 Then show_msg(5, "Profile includes a .py file." & vbCrLf & vbCrLf & "Routing Edits may have no effect.")
	End Sub

	Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
		search()
	End Sub

End Class
