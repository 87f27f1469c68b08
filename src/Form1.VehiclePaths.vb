' Moves one vehicle waypoint to a clicked map position and writes the change back into the stored
' layout text. plonk_vhc_item decodes the item code and cuts the vehicle's entry from idl into a
' waypoint part and a leave-waypoint part. It passes one part to edit_vh_path, splices the rebuilt
' entry into the vehicle line and the current gapa text, and redraws the map. chk_vh_code shows
' each comma-separated part of the vehicle line after the first in a message box.
Imports System.Drawing.Drawing2D
Imports System.Net.Sockets
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders
Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub chk_vh_code()

        Dim s5 As String = get_vehic_line()
        Dim s6() As String = Split(s5, ",")
        For i = 1 To UBound(s6)
            MsgBox(s6(i))
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds a list of "(a,b,c,...)" tuples, moving tuple number v (1-based) to lat/lng. Each
    ''' output tuple keeps only its first three fields and gets False as a fourth. With v = -1 no
    ''' tuple matches, so the list is only reformatted.
    ''' </summary>
    Public Function edit_vh_path(s5 As String, lat As Double, lng As Double, v As Integer) As String

        Dim s4 As String = ""
        Dim s8() As String

        Dim s6() As String = Split(s5, "(")
        Dim s7() As String
        Dim hv As Double
        Dim bv As Double
        Dim i As Integer
        Dim k As Integer
        Dim s1 As String
        s1 = ""
        ' The first split piece holds the text before the first "(", so it is dropped. A ")" left
        ' in the third field is cut off.
        For i = 1 To UBound(s6)
            s7 = Split(s6(i), ",")
            k = InStr(s7(2), ")")
            If k > 0 Then
                s7(2) = s7(2).Substring(0, k - 1)
            End If
            s1 += "£" & s7(0) & "#" & s7(1) & "#" & s7(2)
        Next

        s6 = Split(s1, "£")
        For i = 1 To UBound(s6)
            s7 = Split(s6(i), "#")
            ' With three points and v = 2, point 2 takes the new position. When CheckBox15 is
            ' ticked, its heading is the bearing from point 1 to the new position, and point 3's
            ' heading becomes the bearing from the new position to point 3.
            If i = v Then
                If i > 1 Then
                    s8 = Split(s6(i - 1), "#")
                    hv = dec_(s8(0))
                    bv = dec_(s8(1))
                    If CheckBox15.Checked = True Then
                        Dim gr As Module2.GeoResult
                        gr = DistanceAndBearing(hv, bv, lat, lng)
                        s4 += "(" & nocom(lat) & "," & nocom(lng) & "," & nocoms(gr.BearingDegrees) & ",False)"
                    Else
                        s4 += "(" & nocom(lat) & "," & nocom(lng) & "," & s7(2) & ",False)"
                    End If
                Else
                    s4 += "(" & nocom(lat) & "," & nocom(lng) & "," & s7(2) & ",False)"
                End If

            Else
                If i = v + 1 Then
                    hv = dec_(s7(0))
                    bv = dec_(s7(1))
                    If CheckBox15.Checked = True Then
                        Dim gr As Module2.GeoResult
                        gr = DistanceAndBearing(lat, lng, hv, bv)
                        s4 += "(" & s7(0) & "," & s7(1) & "," & nocoms(gr.BearingDegrees) & ",False)"
                    Else
                        s4 += "(" & s7(0) & "," & s7(1) & "," & s7(2) & ",False)"
                    End If
                Else
                    s4 += "(" & s7(0) & "," & s7(1) & "," & s7(2) & ",False)"
                End If
            End If
            If i < UBound(s6) Then
                s4 += ","
            End If
        Next
        Return s4
    End Function
    ''' <summary>
    ''' Any early Exit Sub before the error label leaves the map un-redrawn.
    ''' </summary>
    Public Sub plonk_vhc_item(s As String, lat As Double, lng As Double)

        Dim he As String = ""

        Dim s4 As String = ""
        Dim s5 As String = ""
        Dim s6 As String = ""
        Dim loc As Integer
        Dim ex As Integer
        Dim vmod As String = ""
        Dim s10() As String
        Dim s8() As String
        Dim co As Integer
        Dim s11 As String = ""

        If tabs <> 2 Then Exit Sub

        marker_.Text = ""
        If s = "" Then Exit Sub
        ' Any runtime error from here on leaves the profile text as it was and redraws the map, so a
        ' bad record is never half rewritten.
        On Error GoTo 99999

        ' The third character picks the idl entry ("A" gives 0, "C" gives 2), and the text from
        ' the fourth character on gives the waypoint number.
        Dim i As Integer = Val(Mid(s, 4))
        co = Asc(Mid(s, 3, 1)) - 65

        ex = InStr(idl(co), "'waypoints")
        If ex = 0 Then Exit Sub
        ' vmod, the entry text before its waypoints, is later used to find the matching record in
        ' the vehicle line.
        vmod = idl(co).Substring(0, ex - 1)
        he = idl(co).Substring(0, ex) & "waypoints':["

        loc = InStr(idl(co), "'leaveWaypoints'")
        ' Without a leave section the rest of the entry holds the waypoints and blv becomes empty.
        If loc = 0 Then loc = Len(idl(co)) + 1
        s5 = Mid(idl(co), ex, loc - ex)

        ' blv is a form field, not a local. It runs from 'leaveWaypoints' up to and including the
        ' first "}".
        blv = Mid(idl(co), loc)
        blv = Replace(blv, vbLf, "")
        blv = Replace(blv, vbCr, "")
        loc = InStr(blv, "}")
        If loc > 0 Then blv = blv.Substring(0, loc)

        s4 = ""
        ex = i
        ' A ticked CheckBox24 means the index refers to the leave waypoints, so the main list is
        ' only reformatted.
        If CheckBox24.Checked = True Then
            ex = -1
        End If
        s4 = edit_vh_path(s5, lat, lng, ex)

        If blv = "" Then
            s4 += "],'leaveWaypoints':[]"
            If chk_spawn(s) = True Then
                s4 += ",'spawnAtEntry': True"
            End If
            s4 += "}"
        Else

            If CheckBox24.Checked = True Then
                loc = InStr(blv, "]")

                If loc = 0 Then Exit Sub
                s5 = blv.Substring(0, loc)

                ' Inside this branch ex stays i, so only the leave list is moved.
                ex = i
                If CheckBox24.Checked = False Then
                    ex = -1
                End If
                s11 = edit_vh_path(s5, lat, lng, ex)
                blv = "'leaveWaypoints':[" & s11 & "]" & Mid(blv, loc + 1)
            End If
            s4 += "]," & blv

        End If

        If s4.EndsWith("]") Then
            s4 = s4.Substring(0, s4.Length - 1)
        End If


        s6 = get_vehic_line()
        s6 = Replace(s6, "{ ", "{")
        ' Every record that contains vmod is replaced, and each one except the last gets a
        ' trailing comma.
        s10 = Split(s6, "{'id'")

        s5 = s10(0)

        For i = 1 To UBound(s10)


            If InStr(s10(i), vmod) > 0 Then

                s10(i) = he & s4

                If i <> UBound(s10) Then
                    s10(i) += ","
                End If

            End If
            s5 += "{'id'" & s10(i)

        Next

        s5 = RTrim(s5)
        s5 = Replace(s5, vbLf, "")
        s5 = Replace(s5, vbCr, "")
        If Not s5.EndsWith("]") Then
            s5 += "]"
        End If

        chk_bracks(s5)
        ' Blank lines of the current gapa text are dropped. Only lines containing
        ' "vehicleapproach" take the rebuilt vehicle line.
        s8 = Split(gapa(curgap), vbCrLf)
        s6 = ""

        For i = 0 To UBound(s8)
            If s8(i) = "" Then Continue For
            If InStr(s8(i), "vehicleapproach") > 0 Then
                If InStr(s5, ",,") > 0 Then
                    s5 = Replace(s5, ",,", ",")
                End If
                s8(i) = s5
            End If
            s6 += s8(i) & vbCrLf
        Next
        ' The new text is stored only after the whole rebuild has succeeded.
        set_sav(True)
        gapa(curgap) = s6
        update_map(False)

        Exit Sub
99999:
        update_map(False)
    End Sub

End Class
