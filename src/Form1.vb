' Declares the form-level state of Form1, a Windows Forms window: many GMap.NET map overlays,
' latitude and longitude bounds, marker-drag state, and assorted string, numeric and flag fields
' shared by the class's methods.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Dim chrtP As Integer
    Dim srchtxt As String
    Dim menlist() As String
    Dim aprtx As String
    Dim clr As Boolean
    Dim pkng As String
    ''' <summary>
    ''' Each overlay field is a separate GMap.NET overlay reference, so it stays Nothing until one
    ''' is created and assigned, and it must be set before any use.
    ''' </summary>
    Dim overlay As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayP As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayM As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayG As GMap.NET.WindowsForms.GMapOverlay
    Dim Paxoverlay As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayS As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayB As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayK As GMap.NET.WindowsForms.GMapOverlay
    Dim Wlkoverlay As GMap.NET.WindowsForms.GMapOverlay
    Dim txoverlay As GMap.NET.WindowsForms.GMapOverlay
    Dim Paxdeboard As GMap.NET.WindowsForms.GMapOverlay
    Dim pushad As GMap.NET.WindowsForms.GMapOverlay
    Dim pushpp As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayc As GMap.NET.WindowsForms.GMapOverlay
    Dim bmp1 As Bitmap
    Dim overlayPa As GMap.NET.WindowsForms.GMapOverlay
    Dim vhoverlay As GMap.NET.WindowsForms.GMapOverlay
    Dim plroverlay As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayrst As GMap.NET.WindowsForms.GMapOverlay
    Dim overlayarw As GMap.NET.WindowsForms.GMapOverlay
    Dim tmpoverlay As GMap.NET.WindowsForms.GMapOverlay
    Dim airp, park As String
    ''' <summary>
    ''' Double fields default to 0, so curx, cury and arwang read as 0 until they are set.
    ''' </summary>
    Dim curx, cury, arwang As Double
    Dim plang As Integer
    Dim all_gates As Boolean
    Dim curf, gatew, pushw As String 'curf is for current(H,Q,A,B,K,INF,plr,vho)
    Dim inip1 As String
    Dim sav As Boolean
    Dim seltxt As String
    Dim mapzoom As Integer
    Dim marsh As String
    Dim guid As String
    Dim mapid As Integer
    Dim idl As List(Of String)
    Dim gapa() As String 'list of gates with parking area defined
    ''' <summary>
    ''' These four bounds are Doubles that default to 0, so until they are assigned they describe a
    ''' zero-size range at latitude 0, longitude 0.
    ''' </summary>
    Dim minlat As Double
    Dim maxlat As Double
    Dim minlon As Double
    Dim maxlon As Double
    Dim no_tooltip As Boolean
    Dim stair As String
    Dim bagg As String
    Dim curgap As Integer
    Dim wpts As String
    Dim sel3 As Integer
    Dim pushl As String
    Dim pushr As String
    Dim curpx, curpy As Double
    Dim rst As String
    Dim scr() As String
    Dim slt() As String
    Dim strtpos As Integer
    Dim ar1, ar0 As Double
    Dim aprt, prk As String
    Private _suppressDirty As Boolean
    Dim ldatstart As Boolean
    Dim warn As Boolean
    Dim drlat, drlng As Double
    Dim aptx As String
    Dim strtposx As Integer
    Dim oldsel As String
    Dim nwaprt As Boolean
    Dim pushblue As String
    Dim list18 As List(Of String)
    Private dragger As MarkerDragController
    Dim nwwp As Boolean
    Dim itemtag As String
    ''' <summary>
    ''' dragStartPos is a PointLatLng structure, so it always holds a value rather than Nothing,
    ''' while isRealDrag starts as False.
    ''' </summary>
    Private dragStartPos As GMap.NET.PointLatLng
    Private isRealDrag As Boolean
    Dim pshlab As Boolean
    Dim nosav As Boolean
    ''' <summary>
    ''' As a Byte, oldzoom holds only 0 through 255, while mapzoom is an Integer, so copying a
    ''' negative value or one above 255 into it raises an OverflowException.
    ''' </summary>
    Dim oldzoom As Byte
    Dim blv As String
    Dim markerMenu As ContextMenuStrip
    Private _dragOffset As Integer

    ''' <summary>
    ''' components holds the form's IContainer and is Nothing until it is assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
