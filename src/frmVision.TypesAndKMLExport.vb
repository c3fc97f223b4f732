' Declares the main form's shared data types: enums for modes, map sources and colour handling,
' and structures for points, measurements and probes. It also holds a group of menu and event
' handlers. These handlers import a saved location estimate from a .loc file, take TDOA arcs, load
' a map image with a debounced redraw, switch the power detection mode and colour scale, and
' export the measurement log to KML. Most handlers change form state such as Estimate, ColorScale,
' ColorMap, the scale limits or PowerDetectionMode, then call SetDrawWindow so the map reflects
' it. The colour handlers call GenerateColorTable before UpdateColorScale and SetDrawWindow.
#Region " Imports "

Imports System.Threading
Imports System.Net.Sockets
Imports System.IO
Imports System.IO.Ports
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports ArcViewShapeFileDLL
Imports NationalInstruments.VisaNS
Imports EGIS.Controls
Imports EGIS.ShapeFileLib
Imports Ionic.Zip.ZipFile
Imports Ionic.Zip.ZipEntry
Imports NAudio.Wave
Imports System.Security.Permissions

#End Region

Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

#Region " Data Definitions "

    Friend Enum CircleColors
        RedGreen = 0
        BlueYellow = 1
        WhiteBlack = 2
    End Enum


    ''' <summary>
    ''' Pairs a power reading with a geographic position held as Double and a screen position held
    ''' as Integer pixels.
    ''' </summary>
    Friend Structure MyPoints
        Dim Power As Double
        Dim Latitude As Double
        Dim Longitude As Double
        Dim PositionX As Integer
        Dim PositionY As Integer

    End Structure

    ''' <summary>
    ''' The colour-graph context menu shows and sets only DefaultColors, GreenToRed and RedToGreen;
    ''' BW_White_Hot is not reachable from these handlers.
    ''' </summary>
    Friend Enum ColorMapping
        DefaultColors
        GreenToRed
        RedToGreen
        BW_White_Hot
    End Enum

    ''' <summary>
    ''' CustomScaling is chosen whenever the user enters an upper or lower limit; the other two
    ''' values come from their own menu items.
    ''' </summary>
    Friend Enum ColorScaling
        DefaultScaling
        AutoScaling
        CustomScaling
    End Enum

    ''' <summary>
    ''' Export2KML reads RawPwr for the colour and the printed power, LatDeg and LngDeg for the
    ''' placemark, and Image, which is embedded when it is not Nothing.
    ''' </summary>
    Friend Structure MeasurementPoint
        Dim Power As Single
        Dim RawPwr As Single
        Dim Distance As Single
        Dim GPSMobile As String
        Dim GPSMobileCal As String
        Dim LatRad As Double
        Dim LngRad As Double
        Dim LatDeg As Double
        Dim LngDeg As Double
        Dim Marker As Boolean
        Dim PerpLine As Boolean
        Dim Tag As String
        Dim Image As Image
        Dim TraceData As String
    End Structure

    Friend Enum Direction
        None
        Forward
        LeftRight
        Back
    End Enum

    Friend Enum RelativeDirections
        Ahead
        AheadRight
        Right
        BackRight
        Back
        BackLeft
        Left
        AheadLeft
    End Enum

    ''' <summary>
    ''' ImageFile is set when the user opens a local map image, which hides the other map controls.
    ''' </summary>
    Friend Enum MapSources
        Google
        OpenSource
        Baidu
        ImageFile
    End Enum

    Friend Enum ReplayModes
        Off
        Running
        Paused
    End Enum

    ''' <summary>
    ''' The values are explicit, so anything that stores or casts a mode as an integer sees these
    ''' numbers; 5 is not assigned and None is -1.
    ''' </summary>
    Friend Enum Modes
        None = -1
        SingleEmitter = 0
        MultipleEmitter = 1
        SpectrumClearing = 2
        FixedProbes = 3
        SurveyDriving = 4
        TDOA = 6
    End Enum

    Friend Enum MouseModes
        None
        Selection
        Selector
        Power
    End Enum

    Private Delegate Sub UpdateGPSSatelliteCountLabel(ByVal Count As Integer)

    ''' <summary>
    ''' A public structure, unlike the Friend types around it. Frequency is a Long, so it can hold
    ''' values beyond the Integer range.
    ''' </summary>
    Public Structure ProbeInfo
        Dim Name As String
        Dim Channel As Integer
        Dim URL As String
        Dim Latitude As Double
        Dim Longitude As Double
        Dim Trace As String
        Dim Sector As Integer
        Dim Frequency As Long
        Dim TraceMode As Integer
        Dim Live As Boolean
    End Structure

    Friend Enum MinMax
        Normal = 0
        Min = 1
        Max = 2
    End Enum

#End Region


    ''' <summary>
    ''' Reads the whole chosen file as text and branches on its Mode tag: Direction and Area fill a
    ''' centre point and size, and TDOA fills up to three arcs. It then recentres the map and
    ''' redraws. Values are pulled out with GetXMLValue, so the file is matched as plain text rather
    ''' than parsed as XML.
    ''' </summary>
    Private Sub ImportLocationEstimateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImportLocationEstimateToolStripMenuItem.Click
        Dim LoadFileDialog As New OpenFileDialog
        ' X holds longitude and Y latitude throughout. For Direction and Area the centre is the
        ' estimate itself; for TDOA it becomes the mean of every path point that parsed.
        Dim Center As New PointD(0, 0)
        LoadFileDialog.Filter = "Location files (*.loc)|*.loc"
        LoadFileDialog.FilterIndex = 1
        LoadFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If LoadFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim XML As String = File.ReadAllText(LoadFileDialog.FileName)
            ' Only a substring test guards the format. A file without the marker changes no
            ' estimate, but the redraw below still runs.
            If XML.Contains("LocationFile") Then
                If GetXMLValue(XML, "Mode") = "Direction" Then
                    Estimate.EstimationMode = Estimation.Modes.Direction
                    ' TryParse writes 0 when it fails, so a missing or malformed tag sets the
                    ' field to 0 instead of keeping its earlier value.
                    Single.TryParse(GetXMLValue(XML, "Latitude"), Estimate.Latitude)
                    Single.TryParse(GetXMLValue(XML, "Longitude"), Estimate.Longitude)
                    Integer.TryParse(GetXMLValue(XML, "Angle"), Estimate.Angle)
                    Integer.TryParse(GetXMLValue(XML, "Width"), Estimate.Width)
                    Center.X = Estimate.Longitude
                    Center.Y = Estimate.Latitude
                ElseIf GetXMLValue(XML, "Mode") = "Area" Then
                    Estimate.EstimationMode = Estimation.Modes.Area
                    Single.TryParse(GetXMLValue(XML, "Latitude"), Estimate.Latitude)
                    Single.TryParse(GetXMLValue(XML, "Longitude"), Estimate.Longitude)
                    Integer.TryParse(GetXMLValue(XML, "Radius"), Estimate.Radius)
                    Center.X = Estimate.Longitude
                    Center.Y = Estimate.Latitude
                ElseIf GetXMLValue(XML, "Mode") = "TDOA" Then
                    Dim Lat As Single
                    Dim Lng As Single
                    Dim LatLngList() As String
                    Dim Points() As PointF
                    Dim Pairs As Integer = 0
                    Estimate.EstimationMode = Estimation.Modes.TDOA
                    ' Arc n is loaded only when both Latitude_n and Longitude_n parse. Its Path_n
                    ' is a flat comma list in longitude,latitude order.
                    If Single.TryParse(GetXMLValue(XML, "Latitude_1"), Lat) AndAlso Single.TryParse(GetXMLValue(XML, "Longitude_1"), Lng) Then
                        Estimate.TDOA_Point(1) = New PointF(Lng, Lat)
                        LatLngList = GetXMLValue(XML, "Path_1").Split(CChar(","))
                        ' The array holds Length \ 2 points, so an odd trailing value is dropped.
                        ' For example, "10.5,50.1,10.6,50.2" gives 4 items and 2 points. A path
                        ' with no commas or no text gives a one-item list and an empty array, and
                        ' the loop does not run. A pair that fails to parse leaves its slot at
                        ' (0,0) and is not counted toward the centre.
                        ReDim Points(((LatLngList.Length \ 2) - 1))
                        For Index As Integer = 0 To LatLngList.Length - 2 Step 2
                            If Single.TryParse(LatLngList(Index), Lng) AndAlso Single.TryParse(LatLngList(Index + 1), Lat) Then
                                Points(Index \ 2) = New PointF(Lng, Lat)
                                Center.X += Lng
                                Center.Y += Lat
                                Pairs += 1
                            End If
                        Next
                        Estimate.TDOA_Arc(1) = Points
                    End If
                    ' Same steps as arc 1. Pairs keeps counting across all three arcs, so the
                    ' centre is the mean over every parsed point, not a mean of per-arc means.
                    If Single.TryParse(GetXMLValue(XML, "Latitude_2"), Lat) AndAlso Single.TryParse(GetXMLValue(XML, "Longitude_2"), Lng) Then
                        Estimate.TDOA_Point(2) = New PointF(Lng, Lat)
                        LatLngList = GetXMLValue(XML, "Path_2").Split(CChar(","))
                        ReDim Points(((LatLngList.Length \ 2) - 1))
                        For Index As Integer = 0 To LatLngList.Length - 2 Step 2
                            If Single.TryParse(LatLngList(Index), Lng) AndAlso Single.TryParse(LatLngList(Index + 1), Lat) Then
                                Points(Index \ 2) = New PointF(Lng, Lat)
                                Center.X += Lng
                                Center.Y += Lat
                                Pairs += 1
                            End If
                        Next
                        Estimate.TDOA_Arc(2) = Points
                    End If
                    If Single.TryParse(GetXMLValue(XML, "Latitude_3"), Lat) AndAlso Single.TryParse(GetXMLValue(XML, "Longitude_3"), Lng) Then
                        Estimate.TDOA_Point(3) = New PointF(Lng, Lat)
                        LatLngList = GetXMLValue(XML, "Path_3").Split(CChar(","))
                        ReDim Points(((LatLngList.Length \ 2) - 1))
                        For Index As Integer = 0 To LatLngList.Length - 2 Step 2
                            If Single.TryParse(LatLngList(Index), Lng) AndAlso Single.TryParse(LatLngList(Index + 1), Lat) Then
                                Points(Index \ 2) = New PointF(Lng, Lat)
                                Center.X += Lng
                                Center.Y += Lat
                                Pairs += 1
                            End If
                        Next
                        Estimate.TDOA_Arc(3) = Points
                    End If
                    ' Divides only when at least one pair parsed, avoiding division by zero. For
                    ' example, two points at longitude 10 and 12 give a centre longitude of 11.
                    If Pairs > 0 Then
                        Center.X /= Pairs
                        Center.Y /= Pairs
                    End If
                End If
                ' The map is recentred before SetDrawWindow, so the estimate is drawn against the
                ' new view.
                CenterMap2Coords(Center, AutoCenterAtPercent)
            End If
            SetDrawWindow()
        End If
    End Sub

    ''' <summary>
    ''' Finds the first "&lt;Key&gt;" in the text and returns everything up to the next "&lt;".
    ''' Example: for "&lt;Mode&gt;Area&lt;/Mode&gt;" and Key "Mode" it returns "Area". The key is
    ''' normalised first, so " &lt;Angle&gt; " and "Angle" both search for "&lt;Angle&gt;". It
    ''' returns an empty string when the tag is absent, when the element is empty, or when no "&lt;"
    ''' follows. A tag carrying attributes does not match, and for nested content only the text
    ''' before the first child tag is returned.
    ''' </summary>
    Private Function GetXMLValue(ByVal XML As String, ByVal Key As String) As String
        Dim Value As String = ""
        Key = "<" & Key.Replace("<", "").Replace(">", "").Trim & ">"
        If XML.Contains(Key) Then
            Dim Start As Integer = XML.IndexOf(Key)
            If Start > -1 Then
                Start += Key.Length
                ' The text is returned as it stands; entities such as &amp; are not decoded.
                Dim [End] As Integer = XML.IndexOf("<", Start)
                If [End] > Start Then
                    Value = XML.Substring(Start, [End] - Start)
                End If
            End If
        End If
        Return Value
    End Function

    Private Sub TDOAToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TDOAToolStripMenuItem.Click
        SetOperationMode(Modes.TDOA)
    End Sub


    ''' <summary>
    ''' Replaces all three arcs at once and switches the estimate to TDOA. TDOA_Point is left as it
    ''' was.
    ''' </summary>
    Private Sub TDOA_DrawTDOA(ByVal pt1() As PointF, ByVal pt2() As PointF, ByVal pt3() As PointF) Handles TDOA.DrawTDOA
        Estimate.TDOA_Arc(1) = pt1
        Estimate.TDOA_Arc(2) = pt2
        Estimate.TDOA_Arc(3) = pt3
        Estimate.EstimationMode = Estimation.Modes.TDOA
        SetDrawWindow()
    End Sub

    ''' <summary>
    ''' Removes the arcs but leaves EstimationMode unchanged; the redraw then has no TDOA arcs to
    ''' draw.
    ''' </summary>
    Private Sub TDOA_ClearTDOA() Handles TDOA.ClearTDOA
        Estimate.TDOA_Arc(1) = Nothing
        Estimate.TDOA_Arc(2) = Nothing
        Estimate.TDOA_Arc(3) = Nothing
        SetDrawWindow()
    End Sub

    ''' <summary>
    ''' The update dialog is modal and opens only after the connection check succeeds.
    ''' </summary>
    Private Sub UpdatesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles UpdatesToolStripMenuItem.Click
        If CheckForInternetConnection() Then
            Dim UpgradeForm As New frmUpgrade
            UpgradeForm.ShowDialog()
        Else
            MsgBox("Cannot check for updates. There is no internet connection.", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' SetStyle acts on this form, not on OverlayForm. It re-enables double-buffered user painting
    ''' each time the overlay resizes.
    ''' </summary>
    Private Sub OverlayForm_Resize(sender As Object, e As System.EventArgs) Handles OverlayForm.Resize
        SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    End Sub

    Private Sub SignalIdentificationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SignalIdentificationToolStripMenuItem.Click
        Dim SignalID As New frmSignalID
        SignalID.ShowDialog()
    End Sub

    ''' <summary>
    ''' The dialog's radio buttons are preset from the current receiver. The choice is read back
    ''' after the dialog closes, whatever button closed it.
    ''' </summary>
    Private Sub GPSConfigurationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GPSConfigurationToolStripMenuItem.Click
        Dim GPSConfig As New frmGPSConfig
        If GPSReceiver = GPSSource.Internal Then
            GPSConfig.radioInternalGPS.Checked = True
        Else
            GPSConfig.radioExternalGPS.Checked = True
        End If

        GPSConfig.ShowDialog()
        If GPSConfig.radioExternalGPS.Checked Then
            GPSReceiver = Sam.GPSSource.External
        Else
            GPSReceiver = Sam.GPSSource.Internal
        End If
    End Sub

    ''' <summary>
    ''' Stopping first makes the timer one-shot, so the update check runs once for each Start.
    ''' </summary>
    Private Sub UpdateTimer_Tick(sender As System.Object, e As System.EventArgs) Handles UpdateTimer.Tick
        UpdateTimer.Stop()
        CheckForProgramUpdate()
    End Sub

    ''' <summary>
    ''' The two setup items are enabled only on the two SupportedPlatforms values named here and are
    ''' disabled on every other platform.
    ''' </summary>
    Private Sub FileToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles FileToolStripMenuItem.DropDownOpening
        SaveInstrumentSetupToolStripMenuItem.Enabled = (CurrentPlatform = SupportedPlatforms.Pepsi) OrElse (CurrentPlatform = SupportedPlatforms.Raptor)
        RecallSetupOnSpectrumAnalyzerToolStripMenuItem.Enabled = (CurrentPlatform = SupportedPlatforms.Pepsi) OrElse (CurrentPlatform = SupportedPlatforms.Raptor)
    End Sub

    Private Sub MapColorsToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles MapColorsToolStripMenuItem.DropDownOpening
        FullColorToolStripMenuItem.Checked = MapFullColor
        ReducedColorToolStripMenuItem.Checked = Not MapFullColor
    End Sub

    Private Sub ClearLocationEstimateToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ClearLocationEstimateToolStripMenuItem.Click
        If Estimate.EstimationMode <> Estimation.Modes.None Then
            Estimate.EstimationMode = Estimation.Modes.None
            SetDrawWindow()
        End If
    End Sub

    Private Sub ViewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' The TDOA item is checked only while the mode is TDOA and the TDOA object has not been
    ''' disposed.
    ''' </summary>
    Private Sub ModeToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles ModeToolStripMenuItem.DropDownOpening
        ScanDrivingToolStripMenuItem.Checked = (OperationMode = Modes.SurveyDriving)

        SingleEmitterToolStripMenuItem.Checked = (OperationMode = Modes.SingleEmitter)

        MultipleEmitterToolStripMenuItem.Checked = (OperationMode = Modes.MultipleEmitter)

        SpectrumClearingToolStripMenuItem.Checked = (OperationMode = Modes.SpectrumClearing)

        FixedProbeLocatorToolStripMenuItem.Checked = (OperationMode = Modes.FixedProbes)

        TDOAToolStripMenuItem.Checked = (OperationMode = Modes.TDOA) And (TDOA.IsDisposed = False)
    End Sub

    ''' <summary>
    ''' Stops every timer listed so that no tick handler runs while the form is closing.
    ''' </summary>
    Private Sub frmVision_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        TimerCheck4Unit.Stop()
        TimerGetData.Stop()
        TimerRecalcLocation.Stop()
        TimerSpeech.Stop()
        UpdateTimer.Stop()
        VolumeTimer.Stop()
    End Sub

    ''' <summary>
    ''' On OK it switches the map source to ImageFile, hides the browser and GIS maps and fills the
    ''' form with the image viewer. It then re-applies the current mode so mode-dependent layout
    ''' follows the new source. CalcLocation(True) runs whether or not a file was chosen.
    ''' </summary>
    Private Sub OpenMapImageFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenMapImageFileToolStripMenuItem.Click
        Dim MapFileDialog As New OpenFileDialog
        MapFileDialog.Title = "Map File Selection"
        MapFileDialog.Filter = "Supported Image files|*.png;*.jpg;*.jpeg"
        MapFileDialog.FilterIndex = 1
        MapFileDialog.InitialDirectory = MapFolder

        If MapFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            MapSource = MapSources.ImageFile
            wbMap.Visible = False
            easyGISMap.Visible = False
            ImageMapFile = MapFileDialog.FileName
            MapFileViewer.Filename = MapFileDialog.FileName
            MapFileViewer.Dock = DockStyle.Fill
            MapFileViewer.Visible = True
            SetOperationMode(OperationMode)
        End If
        CalcLocation(True)
    End Sub

    ''' <summary>
    ''' Debounces redraws: each MapChanged restarts this 50 ms timer, and only its Tick calls
    ''' SetDrawWindow. For example, five map changes within 40 ms give a single redraw 50 ms after
    ''' the last one.
    ''' </summary>
    Private WithEvents DrawTimer As System.Windows.Forms.Timer
    Private Sub MapFileViewer_MapChanged(MapBounds As VisionAPI.RectangleD) Handles MapFileViewer.MapChanged
        DrawTimer.Stop()
        ' Reads the viewer's own MapBounds rather than the event argument. Left and Top become the
        ' upper corner fields, Right and Bottom the lower corner fields.
        MapUX = MapFileViewer.MapBounds.Left
        MapUY = MapFileViewer.MapBounds.Top
        MapLX = MapFileViewer.MapBounds.Right
        MapLY = MapFileViewer.MapBounds.Bottom
        ' The centre is the midpoint of the bounds. For example, Top 50.2 and Bottom 50.0 give
        ' latitude 50.1.
        MapLatitiude = (MapLY + MapUY) / 2.0
        MapLongitude = (MapLX + MapUX) / 2.0
        If boolGPSinDecimal Then
            lblMapCenter.Text = MapLatitiude.ToString("F6") & "; " & MapLongitude.ToString("F6")
        Else
            lblMapCenter.Text = DegreesMinutesSecondsFromDecimal(MapLatitiude, 2, False) & "; " & DegreesMinutesSecondsFromDecimal(MapLongitude, 1, False)
        End If

        ' Runs after the bound fields are refreshed, so it sees the new view.
        GetMetersPerPixel()

        DrawTimer.Interval = 50
        DrawTimer.Start()
    End Sub

    Private Sub DrawTimer_Tick(sender As Object, e As System.EventArgs) Handles DrawTimer.Tick
        DrawTimer.Stop()
        SetDrawWindow()
    End Sub

    Private Sub PowerDetectionModeToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles PowerDetectionModeToolStripMenuItem.DropDownOpening
        ChannelPowerdBmToolStripMenuItem.Checked = (PowerDetectionMode = PowerModes.ChannelPower)
        FluxDensitydBmToolStripMenuItem.Checked = (PowerDetectionMode = PowerModes.dBm)
        FluxDensitydBWToolStripMenuItem.Checked = (PowerDetectionMode = PowerModes.dBW)
    End Sub

    Private Sub ChannelPowerdBmToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ChannelPowerdBmToolStripMenuItem.Click
        SetPowerDetectionMode(PowerModes.ChannelPower)
    End Sub
    Private Sub FluxDensitydBmToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FluxDensitydBmToolStripMenuItem.Click
        SetPowerDetectionMode(PowerModes.dBm)
    End Sub
    Private Sub FluxDensitydBWToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FluxDensitydBWToolStripMenuItem.Click
        SetPowerDetectionMode(PowerModes.dBW)
    End Sub

    ''' <summary>
    ''' Stores the mode and shows the flux-density panel for every mode except channel power. For
    ''' those modes it also asks the instrument for its antenna name over SCPI, so switching to them
    ''' makes an instrument round trip.
    ''' </summary>
    Private Sub SetPowerDetectionMode(ByVal NewMode As PowerModes)
        PowerDetectionMode = NewMode
        If PowerDetectionMode = PowerModes.ChannelPower Then
            pnlFluxDensity.Visible = False
        Else
            lblAntennaName.Text = "Antenna: " & SendSCPI(":FSTRength:ANTenna?", False, 1000, False)
            pnlFluxDensity.Visible = True
        End If
        ' The unit string is picked by the mode's integer value, clamped to 0..2. The enum's
        ' numeric order must therefore match this array, and any other value falls to the nearer
        ' end.
        Dim index As Integer = Math.Max(Math.Min(2, CInt(NewMode)), 0)
        PwrUnits = {" dBm", "dBm/m²/MHz", "dBW/m²/MHz"}(index)
        SetDrawWindow()
    End Sub

    ''' <summary>
    ''' Both limit items are checked together under custom scaling. Their text comes from each
    ''' item's Tag, used as a format string with the limit as {0} and the units as {1}.
    ''' </summary>
    Private Sub ContextColorGraph_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ContextColorGraph.Opening
        DefaultScaleToolStripMenuItem.Checked = (ColorScale = ColorScaling.DefaultScaling)
        AutoScaleToolStripMenuItem.Checked = (ColorScale = ColorScaling.AutoScaling)
        UpperValueToolStripMenuItem.Checked = (ColorScale = ColorScaling.CustomScaling)
        LowerValueToolStripMenuItem.Checked = (ColorScale = ColorScaling.CustomScaling)

        GreenToRedToolStripMenuItem.Checked = (ColorMap = ColorMapping.GreenToRed)
        RedToGreenToolStripMenuItem.Checked = (ColorMap = ColorMapping.RedToGreen)
        StandardColorsToolStripMenuItem.Checked = (ColorMap = ColorMapping.DefaultColors)

        ShowColorInPowerIndicatorToolStripMenuItem.Checked = ShowColorInPowerGraph

        UpperValueToolStripMenuItem.Text = String.Format(CType(UpperValueToolStripMenuItem.Tag, String), ScaleUpperLimit, PwrUnits)
        LowerValueToolStripMenuItem.Text = String.Format(CType(LowerValueToolStripMenuItem.Tag, String), ScaleLowerLimit, PwrUnits)
    End Sub

    ''' <summary>
    ''' Each scale handler rebuilds the colour table first, then refreshes the colour scale, the
    ''' power bars and the map, in that order.
    ''' </summary>
    Private Sub DefaultScaleToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DefaultScaleToolStripMenuItem.Click
        ColorScale = ColorScaling.DefaultScaling
        GenerateColorTable()
        UpdateColorScale()
        UpdatePowerBars()
        SetDrawWindow()

    End Sub

    Private Sub AutoScaleToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AutoScaleToolStripMenuItem.Click
        ColorScale = ColorScaling.AutoScaling
        GenerateColorTable()
        UpdateColorScale()
        UpdatePowerBars()
        SetDrawWindow()
    End Sub

    ''' <summary>
    ''' The upper limit is clamped to -100..60; entering 100 stores 60. A cancelled or non-numeric
    ''' entry fails TryParse and leaves every setting unchanged.
    ''' </summary>
    Private Sub UpperValueToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UpperValueToolStripMenuItem.Click
        Dim Value As String = InputBox("Enter maximum power for color scale.", "Maximum Power", ScaleUpperLimit.ToString("F2"))
        Dim TempScale As Single

        If Single.TryParse(Value, TempScale) Then
            ScaleUpperLimit = Min(Max(TempScale, -100), 60)
            ColorScale = ColorScaling.CustomScaling
            GenerateColorTable()
            UpdateColorScale()
            UpdatePowerBars()
            SetDrawWindow()
        End If

    End Sub

    ''' <summary>
    ''' The lower limit is clamped to -200..-40; entering -300 stores -200.
    ''' </summary>
    Private Sub LowerValueToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LowerValueToolStripMenuItem.Click
        Dim Value As String = InputBox("Enter minimum power for color scale.", "Minimum Power", ScaleLowerLimit.ToString("F2"))
        Dim TempScale As Single

        If Single.TryParse(Value, TempScale) Then
            ScaleLowerLimit = Min(Max(TempScale, -200), -40)
            ColorScale = ColorScaling.CustomScaling
            GenerateColorTable()
            UpdateColorScale()
            UpdatePowerBars()
            SetDrawWindow()
        End If
    End Sub

    Private Sub StandardColorsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StandardColorsToolStripMenuItem.Click
        SetColorScaling(ColorMapping.DefaultColors)
    End Sub

    Private Sub RedToGreenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RedToGreenToolStripMenuItem.Click
        SetColorScaling(ColorMapping.RedToGreen)
    End Sub

    Private Sub GreenToRedToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GreenToRedToolStripMenuItem.Click
        SetColorScaling(ColorMapping.GreenToRed)
    End Sub

    ''' <summary>
    ''' Changes the colour mapping, not the scaling. Unlike the scale handlers, it does not call
    ''' UpdatePowerBars.
    ''' </summary>
    Private Sub SetColorScaling(ByVal NewMapColors As ColorMapping)
        ColorMap = NewMapColors
        GenerateColorTable()
        UpdateColorScale()
        SetDrawWindow()
    End Sub

    ''' <summary>
    ''' Only flips the flag; nothing is redrawn here.
    ''' </summary>
    Private Sub ShowColorInPowerIndicatorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowColorInPowerIndicatorToolStripMenuItem.Click
        ShowColorInPowerGraph = Not ShowColorInPowerGraph
    End Sub

    Private Sub chkShowLocationWithFluxDensity_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkShowLocationWithFluxDensity.CheckedChanged
        SetDrawWindow()
    End Sub

    ''' <summary>
    ''' On OK the chosen path goes to Export2KML. OverwritePrompt asks before an existing file is
    ''' replaced.
    ''' </summary>
    Private Sub ExportDriveLogToKMLToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportDriveLogToKMLToolStripMenuItem.Click
        Dim SaveDialog As New SaveFileDialog
        SaveDialog.AddExtension = True
        SaveDialog.CheckPathExists = True
        SaveDialog.DefaultExt = ".kml"
        SaveDialog.Filter = "KML files|*.kml|All file types|*.*"
        SaveDialog.FilterIndex = 1
        SaveDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveDialog.OverwritePrompt = True
        If SaveDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Export2KML(SaveDialog.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Writes the KML in three stages. WriteAllText replaces any existing file with the header and
    ''' the nine point styles. AppendAllText then adds one placemark per valid measurement, and a
    ''' final append adds the closing tags. The closing tags must come last, or the document is not
    ''' well-formed.
    ''' </summary>
    Private Sub Export2KML(ByVal SaveFilename As String)
        ' Ordered from lowest power, gray, to highest, green; ColorIndex 0..8 picks an entry. Each
        ' name must match a Style id defined below, or the placemark refers to a missing style.
        Dim KMLDot() As String = {"#GrayColor", "#RedColor", "#LightRedColor", "#OrangeColor", "#LightOrangeColor", "#YellowColor", "#LightYellowColor", "#LightGreenColor", "#GreenColor"}
        Dim ColorIndex As Integer
        Dim KML As String = "<?xml version= ""1.0"" encoding=""UTF-8""?>" & vbCrLf
        KML &= "<kml xmlns=""http://www.opengis.net/kml/2.2"">" & vbCrLf
        KML &= "<Document>" & vbCrLf
        KML &= " <Name> Rendalor Exported Map</Name>" & vbCrLf
        KML &= " <Style id=""GreenColor"">" & vbCrLf
        ' KML colours are hex in aabbggrr order, so any edited colour must keep that byte order.
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff00ff00</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Style id=""RedColor"">" & vbCrLf
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff0000ff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Style id=""YellowColor"">" & vbCrLf
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff00ffff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Style id=""OrangeColor"">" & vbCrLf
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff007fff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Style id=""LightGreenColor"">" & vbCrLf
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff2fffab</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Style id=""LightRedColor"">" & vbCrLf
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff6a6aff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Style id=""LightYellowColor"">" & vbCrLf
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff8ff6ff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Style id=""LightOrangeColor"">" & vbCrLf
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff00d2ff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Style id=""GrayColor"">" & vbCrLf
        KML &= "	<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff747474</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KML &= " </Style>" & vbCrLf
        KML &= " <Version>" & vbCrLf
        KML &= "	#Ver 2.0" & vbCrLf
        KML &= "	#Type Coverage" & vbCrLf
        KML &= " </Version>" & vbCrLf
        File.WriteAllText(SaveFilename, KML)

        'Define Power range
        Dim MinPwr As Single = Single.MaxValue
        For Count As Integer = 0 To PointCounter - 1
            If MeasPoints(Count).RawPwr < MinPwr Then
                MinPwr = MeasPoints(Count).RawPwr
            End If
        Next
        ' The colour floor is never above -100. A lowest reading of -85 gives -100, and -120 gives
        ' -120. With no points, MinPwr stays at MaxValue and the floor is -100. MaxPower is used
        ' as it stands in the form's state.
        MinPower = Min(-100, MinPwr)
        For Count As Integer = 0 To PointCounter - 1
            ' Points with latitude beyond ±90 or longitude beyond ±180 are skipped. The numbering
            ' uses Count + 1, so exported point numbers keep their log index even with gaps.
            If Math.Abs(MeasPoints(Count).LatDeg) <= 90 AndAlso Math.Abs(MeasPoints(Count).LngDeg) <= 180 Then
                KML = " <Placemark>" & vbCrLf
                ' Linear map of power onto 0..8, rounded by CInt. For example, MinPower -100,
                ' MaxPower -20 and RawPwr -60 give 8*40/80 = 4, which is LightOrangeColor. A RawPwr
                ' above MaxPower takes the highest colour, one below MinPower the lowest.
                ColorIndex = Max(0, Min(8, CInt(8 * (MeasPoints(Count).RawPwr - MinPower) / (MaxPower - MinPower))))
                KML &= "    <styleUrl>" & KMLDot(ColorIndex) & "</styleUrl>" & vbCrLf
                KML &= "	<description>" & vbCrLf
                ' CDATA lets the HTML line breaks and the image tag pass through without being
                ' parsed as KML elements.
                KML &= "    <![CDATA[" & vbCrLf
                KML &= "      Point #: " & (Count + 1).ToString & "<br>" & vbCrLf
                ' InvariantCulture forces "." as the decimal separator whatever the system locale,
                ' which the coordinate text below needs as well.
                KML &= "      Channel Power: " & MeasPoints(Count).RawPwr.ToString("F2", System.Globalization.CultureInfo.InvariantCulture) & "dBm <br>" & vbCrLf
                If Not IsNothing(MeasPoints(Count).Image) Then
                    ' The image is encoded as a PNG in memory and inlined as a base64 data URI, so
                    ' the KML needs no companion files; each image adds its full encoded size to
                    ' the file.
                    Dim ImageMS As New MemoryStream
                    MeasPoints(Count).Image.Save(ImageMS, System.Drawing.Imaging.ImageFormat.Png)
                    KML &= "      <img src=""data:image/png;base64," & Convert.ToBase64String(ImageMS.ToArray) & """/>" & vbCrLf
                End If
                KML &= "    ]]>" & vbCrLf
                KML &= "    </description>" & vbCrLf
                KML &= "    <Point>" & vbCrLf
                ' KML coordinates are longitude first, then latitude, both with eight decimals.
                KML &= " <coordinates >" & MeasPoints(Count).LngDeg.ToString("F8", System.Globalization.CultureInfo.InvariantCulture) & ","
                KML &= MeasPoints(Count).LatDeg.ToString("F8", System.Globalization.CultureInfo.InvariantCulture) & "</coordinates>" & vbCrLf
                KML &= " </Point>" & vbCrLf
                KML &= " </Placemark>" & vbCrLf
                ' Each placemark is appended as soon as it is built, reopening the file once per
                ' point.
                File.AppendAllText(SaveFilename, KML)
            End If
        Next

        KML = "</Document>" & vbCrLf
        KML &= "</kml>" & vbCrLf
        File.AppendAllText(SaveFilename, KML)
    End Sub


End Class
