' Takes one GPS and power reading per call and turns it into a stored measurement point, and also
' handles map centring, panel and button layout, operation-mode switching and spoken or tone
' feedback. StoreDataPoint reads a position from the instrument or an external receiver and shows
' it. It appends a point to MeasPoints when the vehicle is moving (or logging while stopped) and
' the power passes the squelch, then writes a log file and trims the array once it grows past 5000
' points. MeasPoints and PointCounter are shared by nearly every routine here.
' MobileLatitude/MobileLongitude are kept in radians and EstimatedLatitude/EstimatedLongitude hold
' the emitter estimate. TimerSpeech calls SpeakDirection2Source, which turns the last move and
' that estimate into a spoken steering word.
Option Explicit On

Imports EGIS.ShapeFileLib
Imports EGIS.Controls
Imports VisionAPI
Imports System.IO
Imports System.IO.Ports
Imports System.Management
Imports System.Speech
Imports System.Speech.Synthesis
Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Security.Permissions
Imports NationalInstruments.VisaNS
Imports EGIS.Builder.Controls
Imports System.Runtime.InteropServices
Imports NAudio.Wave

Partial Public Class frmVision
    Inherits Form

#Region "Routine captures live data"

    ''' <summary>
    ''' Both GPS paths produce a reply whose last two comma-separated fields are latitude and
    ''' longitude, so one parser serves both. An empty reply skips everything, including the archive
    ''' check at the end.
    ''' </summary>
    Private Sub StoreDataPoint()
        Dim GpsReply As String = ""
        ' The internal receiver is queried over SCPI with a 1000 ms timeout. The external one is
        ' rebuilt into the same "GOOD FIX,time,lat,lng" shape.
        If Sam.GPSReceiver = Sam.GPSSource.Internal Then
            GpsReply = Sam.SendSCPI("fetch:gps?", True, 1000, False)
        Else
            If Not IsNothing(Sam.GPS) AndAlso Not IsNothing(Sam.GPS.CurrentTime) Then GpsReply = "GOOD FIX," & Sam.GPS.CurrentTime.ToString & "," & Sam.GPS.Latitude_Degrees & "," & Sam.GPS.Longitude_Degrees
        End If
        ' The external path leaves the reply empty when there is no GPS object or current time, so
        ' nothing is updated on that pass.
        If GpsReply.Length > 0 Then
            If GpsReply.Contains("NO FIX") Then
                lblGPSLocation.Text = "No GPS fix"
                lblGPSLocation.BackColor = Color.LightPink
            Else
                Dim GpsString As String = ""
                ' Only the last two fields are read, whatever the field count, so extra leading
                ' fields such as a time do not matter. At least two fields are needed.
                Dim GpsFields() As String = GpsReply.Split(",")
                If GpsFields.Length > 1 Then
                    ' "." is swapped for the system decimal separator so TryParse works under
                    ' locales that use a comma. If parsing fails, TryParse leaves the value at 0,
                    ' and the nonzero checks below then stop logging and redrawing.
                    If Double.TryParse(GpsFields(GpsFields.Length - 2).Replace(".", Sam.SystemDot), MobileLatitude) Then
                        ' For an external receiver and these two platforms, the fields are read as
                        ' degrees and converted here. Other internal receivers are taken as
                        ' already in radians. Everything downstream, including the display below,
                        ' assumes radians.
                        If Sam.GPSReceiver = Sam.GPSSource.External OrElse Sam.CurrentPlatform = Sam.SupportedPlatforms.SleepyHollow OrElse Sam.CurrentPlatform = Sam.SupportedPlatforms.Raptor Then MobileLatitude *= Math.PI / 180
                        GpsString = Sam.DegreesMinutesSecondsFromDecimal(MobileLatitude, 2, True)
                        If Double.TryParse(GpsFields(GpsFields.Length - 1).Replace(".", Sam.SystemDot), MobileLongitude) Then
                            If Sam.GPSReceiver = Sam.GPSSource.External OrElse Sam.CurrentPlatform = Sam.SupportedPlatforms.SleepyHollow OrElse Sam.CurrentPlatform = Sam.SupportedPlatforms.Raptor Then MobileLongitude *= Math.PI / 180
                            GpsString &= "; " & Sam.DegreesMinutesSecondsFromDecimal(MobileLongitude, 1, True)
                        End If
                    End If
                End If
                ' The Tag keeps the degrees-minutes-seconds text even when decimal is displayed.
                ' Stopped and GPSString2Decimal read the position from this Tag, not from the
                ' radian fields.
                lblGPSLocation.Tag = GpsString
                If boolGPSinDecimal Then
                    ' Decimal display converts the stored radians back to degrees with six
                    ' decimals. For example, 0.6981317 rad shows as 40.000000.
                    lblGPSLocation.Text = (180 * MobileLatitude / Math.PI).ToString("F6") & "; " & (180 * MobileLongitude / Math.PI).ToString("F6")
                Else
                    lblGPSLocation.Text = GpsString
                End If
                ' Restores the normal colour after a previous "No GPS fix" turned the label pink.
                lblGPSLocation.BackColor = lblGPSLocation.GetCurrentParent.BackColor
                ' Stopped compares the new Tag with the last stored point, so it must run after
                ' the Tag is set. A zero coordinate on either axis blocks logging.
                If (boolLogWhileStopped OrElse Not Stopped()) AndAlso (MobileLatitude <> 0 And MobileLongitude <> 0) Then
                    ' The power is taken from the label text, so it is whatever value was last
                    ' displayed.
                    Dim Pwr As Single = Sam.rVal(lblPower.Text)
                    If (Not boolSquelchData) OrElse Pwr >= SquelchLimit Then
                        ' This runs before the point is stored, so the estimate saved into
                        ' GPSMobileCal is whatever EstimatedLatitude/EstimatedLongitude hold after
                        ' this call.
                        CalcLocation(False)
                        ' The array grows by exactly one element per stored point, and
                        ' PointCounter is the index of the new point until it is incremented
                        ' below.
                        ReDim Preserve MeasPoints(PointCounter)
                        MeasPoints(PointCounter).RawPwr = Pwr
                        MeasPoints(PointCounter).GPSMobile = lblGPSLocation.Tag
                        ' The stored radians are parsed back from the Tag text rather than copied
                        ' from MobileLatitude/MobileLongitude. The degree fields are then derived
                        ' from them.
                        GPSString2Decimal(lblGPSLocation.Tag, MeasPoints(PointCounter).LatRad, MeasPoints(PointCounter).LngRad)
                        MeasPoints(PointCounter).LatDeg = 180 * MeasPoints(PointCounter).LatRad / Math.PI
                        MeasPoints(PointCounter).LngDeg = 180 * MeasPoints(PointCounter).LngRad / Math.PI
                        MeasPoints(PointCounter).GPSMobileCal = Sam.FormattedGPS(EstimatedLatitude, EstimatedLongitude)
                        ' PowerMode 1 is the state in which SetPowerMode shows the trace panel, so
                        ' only then are the trace image and trace text kept with the point.
                        If PowerMode = 1 Then
                            MeasPoints(PointCounter).Image = pnlTrace.BackgroundImage
                            If IsNothing(pnlTrace.Tag) Then
                                MeasPoints(PointCounter).TraceData = ""
                            Else
                                MeasPoints(PointCounter).TraceData = pnlTrace.Tag.ToString.Trim
                                If MeasPoints(PointCounter).TraceData.EndsWith(",") Then MeasPoints(PointCounter).TraceData = MeasPoints(PointCounter).TraceData.Substring(0, MeasPoints(PointCounter).TraceData.Length - 1)
                                ' Strips an IEEE 488.2 definite-length block header: "#3512..."
                                ' gives count 3, and Substring(5) drops "#", "3" and the three
                                ' length digits. A non-digit after "#" leaves the text unchanged.
                                If MeasPoints(PointCounter).TraceData.StartsWith("#") Then
                                    Dim count As Integer = 0
                                    If Integer.TryParse(MeasPoints(PointCounter).TraceData.Substring(1, 1), count) Then
                                        MeasPoints(PointCounter).TraceData = MeasPoints(PointCounter).TraceData.Substring(count + 2)
                                    End If
                                End If
                                If Not FrmSpectrogram.IsDisposed AndAlso FrmSpectrogram.Visible Then UpdateSpectrogram()
                            End If
                        Else
                            MeasPoints(PointCounter).Image = Nothing
                        End If
                        ' The counter moves on only after every field is filled, so SmoothData and
                        ' later readers see a complete point.
                        PointCounter += 1
                        SmoothData()
                        ' The map is centred on the vehicle once, when the first point of a run is
                        ' stored.
                        If PointCounter = 1 Then CenterMap2Vehicle(False, AutoCenterAtPercent)
                        UnSavedData = True
                        ' In spectrum-clearing mode, each stored point above the threshold beeps
                        ' and can also save a screenshot to the configured subfolder.
                        If OperationMode = Modes.SpectrumClearing AndAlso Pwr > SpectrumClearingThreshold Then
                            Beep()
                            If SpectrunClearingSaveImage Then CaptureScreen(SpectrumClearingSubfolder)
                        End If
                    End If
                End If
                ' The draw window is updated on every valid fix, whether or not a point was
                ' stored.
                If MobileLatitude <> 0 AndAlso MobileLongitude <> 0 Then SetDrawWindow()
                lblDriveTime.Text = Sam.FormatElapsedTime(Now, TestTime)
                lblTestTime.Text = Sam.FormatElapsedTime(Now, TotalTime)
            End If
            ' Archiving happens only while the trace panel is visible, meaning PowerMode 1. With
            ' 5001 points, the whole log is written, elements 4401 to 5000 move to 0 to 599, and
            ' the array is cut to 600, so recent history stays on screen.
            If MeasPoints.Count > 5000 AndAlso pnlTrace.Visible Then
                Dim filepath As String = ""
                Try
                    If Not Directory.Exists(Sam.DataFolder) Then Directory.CreateDirectory(Sam.DataFolder)
                    filepath = Sam.DataFolder
                Catch er As Exception
                    Sam.DataFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Rendalor LogFiles"
                    If Not Directory.Exists(Sam.DataFolder) Then Directory.CreateDirectory(Sam.DataFolder)
                    filepath = Sam.DataFolder
                End Try
                If Sam.TraceCenter > 0 Then
                    ' The file name is the current time plus, when a trace centre is set, that
                    ' centre multiplied by 1,000,000 and formatted as a frequency.
                    filepath &= "\" & Now.ToString("M-d-yyyy h.mm.ss tt") & " (" & Sam.strFormatFrequency(1000000 * Sam.TraceCenter) & ").log"
                Else
                    filepath &= "\" & Now.ToString("M-d-yyyy h.mm.ss tt") & ".log"
                End If
                ' The flag is raised for the span of the save and the trim, and cleared once
                ' PointCounter matches the trimmed array.
                BoolArchiving = True
                SaveLog2File(filepath)
                ' Array.Copy handles the overlap correctly here because source and destination are
                ' the same array.
                Array.Copy(MeasPoints, MeasPoints.Count - 600, MeasPoints, 0, 600)
                ReDim Preserve MeasPoints(599)
                PointCounter = 600
                BoolArchiving = False
                ' Repaints the power panel so it reflects the trimmed array.
                pnlPower.Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the trace to normal before applying a min or max hold. boolRestoreTraceMode is set
    ''' only when a hold mode was applied.
    ''' </summary>
    Private Sub SetTraceMode()
        If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
            Sam.SendSCPI("TRACe1:OPERation NORM", False, 1000, False)
            ' On this platform, the wait after the reset is the instrument's reported sweep time.
            ' Other platforms use a fixed 0.25 s.
            Dim Sweep As String = Sam.SendSCPI("SWEep:TIME:ACTual?", True, 1000, False).Replace(".", Sam.SystemDot)
            If Sweep.Length > 0 Then Pause(Sam.rsVal(Sweep, 0))
            If MinMaxHold = MinMax.Min Then
                Sam.SendSCPI("TRACe1:OPERation MINH", False, 1000, False)
                Sam.boolRestoreTraceMode = True
            ElseIf MinMaxHold = MinMax.Max Then
                Sam.SendSCPI("TRACe1:OPERation MAXH", False, 1000, False)
                Sam.boolRestoreTraceMode = True
            End If
        Else
            Sam.SendSCPI("TRACe1:TYPe NORM", False, 1000, False)
            Pause(0.25)
            If MinMaxHold = MinMax.Min Then
                Sam.SendSCPI("TRACe1:TYPe MIN", False, 1000, False)
                Sam.boolRestoreTraceMode = True
            ElseIf MinMaxHold = MinMax.Max Then
                Sam.SendSCPI("TRACe1:TYPe MAX", False, 1000, False)
                Sam.boolRestoreTraceMode = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' With no stored points this returns False, so the first point of a run is never blocked as
    ''' stationary.
    ''' </summary>
    Private Function Stopped() As Boolean
        Stopped = False 'assume moving
        If PointCounter > 0 Then Stopped = CalcDistance(MeasPoints(PointCounter - 1).GPSMobile, lblGPSLocation.Tag) < StoppedDistance
    End Function

    ''' <summary>
    ''' Returns True only when a recentre was actually issued. A False result can mean the vehicle
    ''' was already inside the margin, the web map was not ready, or the position is the -1
    ''' sentinel.
    ''' </summary>
    Friend Function CenterMap2Vehicle(CheckIfNeeded As Boolean, Percent2Edge As Single) As Boolean
        Dim Success As Boolean = False
        If MobileLatitude <> -1 And MobileLongitude <> -1 Then
            If CheckIfNeeded Then
                'Rather than recalculating the full map every time, calculate the pixel location using the projection used
                'by the underlying tile map software (e.g. Bing or GoogleMap--both have a center at <0,0> and
                'a span from -180,180 for both horizontal and verticle (they are both squre maps) and the pixel
                'coordinates vary from 0 to Map.Width or Map.Height)
                Dim MobileLat As Double = Me.MobileLatitude * 180 / Math.PI
                Dim MobileLng As Double = Me.MobileLongitude * 180 / Math.PI
                ' The two degree values are then compared against pixel bounds, so this call must
                ' leave them as pixel positions.
                ConvertLatLngDecimal2Pixels(MobileLat, MobileLng)
                Dim OffScreen As Boolean = False
                Select Case Me.MapSource
                    Case MapSources.ImageFile
                        ' Percent2Edge is a fractional margin. With 0.1 on an 800-pixel-wide map,
                        ' x must lie between 80 and 720, or the map is recentred.
                        Dim OkX As Boolean = Sam.InBetween(MobileLng, Percent2Edge * MapFileViewer.Width, (1 - Percent2Edge) * MapFileViewer.Width)
                        Dim OkY As Boolean = Sam.InBetween(MobileLat, Percent2Edge * MapFileViewer.Height, (1 - Percent2Edge) * MapFileViewer.Height)
                        OffScreen = Not (OkX And OkY)
                    Case Else
                        Dim OkX As Boolean = Sam.InBetween(MobileLng, Percent2Edge * wbMap.Width, (1 - Percent2Edge) * wbMap.Width)
                        Dim OkY As Boolean = Sam.InBetween(MobileLat, Percent2Edge * wbMap.Height, (1 - Percent2Edge) * wbMap.Height)
                        OffScreen = Not (OkX And OkY)
                End Select
                If Not OffScreen Then Return Success
            End If
            'OK, we need to recalculate the full map
            Select Case Me.MapSource
                ' Web maps are driven through script functions in the page and receive degrees.
                ' When MapIsGood is False, only the zoom is reapplied and Success stays False.
                Case MapSources.Baidu, MapSources.Google
                    If MapIsGood() Then
                        wbMap.Document.InvokeScript("PanMap", New Object() {180 * MobileLatitude / Math.PI, 180 * MobileLongitude / Math.PI, MapZoomLevel})
                        Success = True
                    Else
                        wbMap.Document.InvokeScript("ZoomMap", New Object() {MapZoomLevel})
                    End If
                Case MapSources.OpenSource
                    Dim newCenterPoint As New PointD(180 * MobileLongitude / Math.PI, 180 * MobileLatitude / Math.PI)
                    ' The loop body runs once. It moves the centre halfway to the target, pauses
                    ' 20 ms, and then sets the final centre.
                    For i = 0 To 0
                        Dim existingcenterpt As PointD = Me.easyGISMap.CentrePoint2D
                        Dim centerpt As New PointD(existingcenterpt.X + 0.5 * (newCenterPoint.X - existingcenterpt.X), existingcenterpt.Y + 0.5 * (newCenterPoint.Y - existingcenterpt.Y))
                        ' SET CENTRE PT OF MAP TO THAT CALCULATED
                        easyGISMap.CentrePoint2D = centerpt
                        Pause(0.02)
                    Next i
                    easyGISMap.CentrePoint2D = newCenterPoint
                    Success = True
                ' The image viewer takes the new centre directly, and the GIS map is set to the
                ' same point as well.
                Case MapSources.ImageFile
                    Dim NewCenterPoint As New PointD(180 * MobileLongitude / Math.PI, 180 * MobileLatitude / Math.PI)
                    For i = 0 To 0
                        Dim ExistingCenterPt As PointF = Me.MapFileViewer.MapCenter
                        MapFileViewer.MapCenter = New System.Drawing.PointF(NewCenterPoint.X, NewCenterPoint.Y)
                        Pause(0.02)
                    Next i
                    easyGISMap.CentrePoint2D = NewCenterPoint
                    Success = True
            End Select
        End If
        Return Success
    End Function

    ''' <summary>
    ''' Coords are already in degrees, with X as longitude and Y as latitude. A zero on either axis
    ''' is treated as no position, and web maps then only re-zoom.
    ''' </summary>
    Friend Function CenterMap2Coords(ByVal Coords As PointD, Percent2Edge As Single) As Boolean
        'We will assume that a full recalcualtion is always needed--Ignore easyMap_CenterChanged()
        Dim Success As Boolean = False
        Select Case Me.MapSource
            Case MapSources.Baidu, MapSources.Google
                If MapIsGood() Then
                    ' Web maps are always reset to zoom level 12 before the pan.
                    Me.MapZoomLevel = 12
                    If Coords.Y <> 0 And Coords.X <> 0 Then
                        wbMap.Document.InvokeScript("PanMap", New Object() {Coords.Y, Coords.X, MapZoomLevel})
                        Success = True
                    Else
                        wbMap.Document.InvokeScript("ZoomMap", New Object() {MapZoomLevel})
                    End If
                End If
            Case MapSources.OpenSource
                If Coords.Y <> 0 And Coords.X <> 0 Then
                    Dim newCenterPoint As New PointD(Coords.X, Coords.Y)
                    For i = 0 To 0
                        Dim existingcenterpt As PointD = Me.easyGISMap.CentrePoint2D
                        Dim centerpt As New PointD(existingcenterpt.X + 0.5 * (newCenterPoint.X - existingcenterpt.X), existingcenterpt.Y + 0.5 * (newCenterPoint.Y - existingcenterpt.Y))
                        ' SET CENTRE PT OF MAP TO THAT CALCULATED
                        easyGISMap.CentrePoint2D = centerpt
                        Pause(0.02)
                    Next i
                    easyGISMap.CentrePoint2D = newCenterPoint
                    Success = True
                End If
                ' For the open-source map, the pause, the bounds refresh and the draw-window
                ' update run even when the coordinates were zero.
                Pause(1.5)
                GetMapBounds()
                SetDrawWindow()
        End Select
        Return Success
    End Function

    Friend Sub pnlPower_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPower.Resize
        UpdatePowerBars()
    End Sub

    Friend Sub bttnTrace_Click(sender As Object, e As EventArgs) Handles bttnTrace.Click
        ' Toggles PowerMode between 0 and 1.
        PowerMode = 1 - PowerMode
        SetPowerMode()
        TextBox1.Focus()                            'Set focus back to this form
    End Sub
    ''' <summary>
    ''' The power panel stretches to 4 px short of whichever panel sits to its right, which is the
    ''' trace panel when it is shown.
    ''' </summary>
    Friend Sub SetPowerMode()
        If PowerMode = 0 Then
            pnlTrace.Visible = False
            pnlPower.Width = pnlPowerNow.Left - pnlPower.Left - 4
        Else
            pnlTrace.Visible = True
            pnlPower.Width = pnlTrace.Left - pnlPower.Left - 4
        End If
    End Sub
    ''' <summary>
    ''' Calling with no argument keeps the current mode and only refreshes menus, the status text
    ''' and the panels for it.
    ''' </summary>
    Friend Sub SetOperationMode(Optional NewMode As Modes = Modes.None)
        If NewMode <> Modes.None Then OperationMode = NewMode
        ScanDrivingToolStripMenuItem.Checked = OperationMode = Modes.SurveyDriving
        SingleEmitterToolStripMenuItem.Checked = OperationMode = Modes.SingleEmitter
        MultipleEmitterToolStripMenuItem.Checked = OperationMode = Modes.MultipleEmitter
        SpectrumClearingToolStripMenuItem.Checked = OperationMode = Modes.SpectrumClearing
        FixedProbeLocatorToolStripMenuItem.Checked = OperationMode = Modes.FixedProbes
        ' TDOA has no status text of its own and falls through to the empty label.
        TDOAToolStripMenuItem.Checked = OperationMode = Modes.TDOA
        Select Case OperationMode
            Case Modes.SingleEmitter : ToolStripStatusLabel1.Text = "Spot (Single Emitter) Mode"
            Case Modes.SurveyDriving : ToolStripStatusLabel1.Text = "Scan Driving Mode"
            Case Modes.MultipleEmitter : ToolStripStatusLabel1.Text = "Multiple Emitter Mode"
            Case Modes.SpectrumClearing : ToolStripStatusLabel1.Text = "Spectrum Clearing Mode"
            Case Modes.FixedProbes : ToolStripStatusLabel1.Text = "Fixed Probe Locator"
            Case Else : ToolStripStatusLabel1.Text = ""
        End Select
        AudioPromptsToolStripMenuItem.Enabled = OperationMode = Modes.SingleEmitter
        SpeakerToolStripLabel.Enabled = boolSpeak AndAlso (OperationMode = Modes.SingleEmitter)
        ' Fixed-probe mode swaps the setup panels for the base-station views and loads the
        ' stations. StopLiveThread is cleared before a collector thread may start.
        If OperationMode = Modes.FixedProbes Then
            pnlBaseStations.Visible = True
            pnlBSTraces.Visible = True
            pnlTimeChart.Visible = True
            pnlSetup.Visible = False
            Panel1.Visible = False
            LoadBaseStationsFromServer()
            StopLiveThread = False
            ' The thread is kept only so a second call does not start another while it still
            ' runs; StopLiveThread is the only handle for ending it.
            Static LiveThread As Threading.Thread
            If IsNothing(LiveThread) OrElse Not LiveThread.IsAlive Then
                LiveThread = New Threading.Thread(AddressOf CollectLiveTraces)
                LiveThread.Start()
            End If
        Else
            ' Leaving fixed-probe mode signals the collector to stop and recomputes smoothing,
            ' power bars and location for the ordinary views.
            StopLiveThread = True
            pnlBaseStations.Visible = False
            pnlBSTraces.Visible = False
            pnlTimeChart.Visible = False
            pnlSetup.Visible = True
            Panel1.Visible = True
            SmoothData()
            UpdatePowerBars()
            CalcLocation(True)
        End If
        If OperationMode = Modes.TDOA Then
            ' The TDOA window is created only when missing or disposed, and is hidden rather than
            ' closed when leaving that mode.
            If IsNothing(TDOA) OrElse TDOA.IsDisposed Then TDOA = New frmTDOA
            TDOA.TopMost = True
            TDOA.Show()
        Else
            If Not IsNothing(TDOA) Then TDOA.Hide()
        End If
    End Sub
    Friend Sub X32ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X32ToolStripMenuItem.Click
        SetButtonSize(32)
    End Sub

    Friend Sub X64ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X64ToolStripMenuItem.Click
        SetButtonSize(64)
    End Sub

    Friend Sub X96ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X96ToolStripMenuItem.Click
        SetButtonSize(96)
    End Sub

    Friend Sub X128ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X128ToolStripMenuItem.Click
        SetButtonSize(128)
    End Sub
    ''' <summary>
    ''' The requested size is saved before clamping. When eight buttons plus 4 px each would not
    ''' fit, the size shrinks: with a 600 px panel and 96 requested, 800 &gt;= 600, so Size becomes
    ''' 600\8-5 = 70.
    ''' </summary>
    Friend Sub SetButtonSize(Size As Integer)
        Sam.ButtonSize = Size
        If 8 * (Size + 4) >= Panel1.ClientSize.Height Then Size = (Panel1.ClientSize.Height \ 8) - 5
        ' The first button's Top of 2 serves as the gap between all stacked buttons. Four buttons
        ' stack from the top and the trace button is pinned to the bottom.
        bttnRunSurvey.Top = 2
        bttnRunSurvey.Height = Size
        bttnRunSurvey.Width = Size
        bttnRunSearch.Top = bttnRunSurvey.Top + bttnRunSurvey.Height + bttnRunSurvey.Top
        bttnRunSearch.Height = Size
        bttnRunSearch.Width = Size
        bttnPause.Top = bttnRunSearch.Top + bttnRunSearch.Height + bttnRunSurvey.Top
        bttnPause.Height = Size
        bttnPause.Width = Size
        bttnClear.Top = bttnPause.Top + bttnPause.Height + bttnRunSurvey.Top
        bttnClear.Height = Size
        bttnClear.Width = Size
        bttnTrace.Height = Size
        bttnTrace.Width = Size
        bttnTrace.Top = Panel1.ClientSize.Height - bttnTrace.Height - bttnRunSurvey.Top
        bttnPlus.Height = Size
        bttnPlus.Width = Size
        ' Plus, minus and auto-centre are placed around the midpoint of the space between the
        ' clear button and the trace button.
        bttnPlus.Top = (bttnClear.Top + bttnClear.Height + bttnTrace.Top) \ 2 - (3 * bttnPlus.Height \ 2) - bttnRunSurvey.Top
        bttnMinus.Height = Size
        bttnMinus.Width = Size
        bttnMinus.Top = (bttnClear.Top + bttnClear.Height + bttnTrace.Top) \ 2 - (1 * bttnPlus.Height \ 2) - bttnRunSurvey.Top \ 2
        bttnAutoCenter.Height = Size
        bttnAutoCenter.Width = Size
        bttnAutoCenter.Top = (bttnClear.Top + bttnClear.Height + bttnTrace.Top) \ 2 + (1 * bttnPlus.Height \ 2)
        ' The panel width is the button size plus the clear button's left margin on both sides.
        Panel1.Width = Size + (2 * bttnClear.Left)
    End Sub
    ''' <summary>
    ''' The Static counter is initialised once, on the first tick, and is updated only after enough
    ''' points exist for a direction.
    ''' </summary>
    Friend Sub TimerSpeech_Tick(sender As Object, e As EventArgs) Handles TimerSpeech.Tick
        'This routine is just to check that we are receiving an updated signal
        Static LastPointCounter As Integer = PointCounter
        If PointCounter >= MinPointsForDirection Then
            Dim BeenStopped As Boolean = LastPointCounter = PointCounter
            ' Speaks only when connected or replaying. It also needs new points since the last
            ' tick, unless logging while stopped is on.
            If Connected OrElse ReplayingData = ReplayModes.Running Then If Not BeenStopped Or boolLogWhileStopped Then SpeakDirection2Source(-1)
            LastPointCounter = PointCounter
        End If
    End Sub

    ''' <summary>
    ''' Needs more than 20 points and single-emitter mode. Index is clamped to the last point, and
    ''' the point before it is also read.
    ''' </summary>
    Friend Sub SpeakDirection2Source(Optional Index As Integer = -1)
        If PointCounter > 20 AndAlso OperationMode = Modes.SingleEmitter Then
            ' A set ArrowDirection overrides the computed direction.
            If Me.ArrowDirection = Direction.LeftRight Then
                SpeakIt("No change.")
            ElseIf Me.ArrowDirection = Direction.Back Then
                SpeakIt("Back.")
            ElseIf Me.ArrowDirection = Direction.Forward Then
                SpeakIt("Forward.")
            Else
                If Index < 0 Then Index = PointCounter - 1
                If Index > PointCounter - 1 Then Index = PointCounter - 1
                Dim xo = MeasPoints(Index - 1).LngRad
                Dim yo = MeasPoints(Index - 1).LatRad
                Dim x = MeasPoints(Index).LngRad
                Dim y = MeasPoints(Index).LatRad
                ' Headings are in math convention, with 0 east and 90 north, from radian
                ' differences. Longitude differences are not scaled by latitude.
                Dim MoveHeading As Double = Math.Atan2(y - yo, x - xo) * 180 / Math.PI
                xo = x
                yo = y
                x = EstimatedLongitude
                y = EstimatedLatitude
                ' The bearing is measured from the newest point to the estimated emitter position.
                Dim EmitterBearing As Double = Math.Atan2(y - yo, x - xo) * 180 / Math.PI
                ' Steering angle is the heading of the last move minus the bearing to the
                ' estimated emitter, wrapped into -180..180. Driving north (90) with the emitter
                ' east (0) gives 90, which is "Right." MoveHeading 170 and EmitterBearing -170
                ' give 340, which wraps to -20, which is "Forward."
                Dim SteeringAngle As Double = MoveHeading - EmitterBearing
                If SteeringAngle < -180 Then SteeringAngle += 360
                If SteeringAngle > 180 Then SteeringAngle -= 360
                ' The eight sectors are 45 degrees wide. A value exactly on a boundary falls into
                ' the sector on its positive side: -22.5 is "Forward", and 22.5 is "Ahead right".
                If SteeringAngle >= -22.5 And SteeringAngle < 22.5 Then
                    SpeakIt("Forward.")
                ElseIf SteeringAngle < -22.5 And SteeringAngle >= -67.5 Then
                    SpeakIt("Ahead left.")
                ElseIf SteeringAngle < -67.5 And SteeringAngle >= -112.5 Then
                    SpeakIt("Left.")
                ElseIf SteeringAngle < -112.5 And SteeringAngle >= -157.5 Then
                    SpeakIt("Back left.")
                ElseIf SteeringAngle < -157.5 Or SteeringAngle >= 157.5 Then
                    SpeakIt("Back")
                ElseIf SteeringAngle < 157.5 And SteeringAngle >= 112.5 Then
                    SpeakIt("Back right.")
                ElseIf SteeringAngle < 112.5 And SteeringAngle >= 67.5 Then
                    SpeakIt("Right.")
                ElseIf SteeringAngle < 67.5 And SteeringAngle >= 22.5 Then
                    SpeakIt("Ahead right.")
                End If
            End If
        End If
    End Sub
#End Region

#Region "Audio feedback"

    ''' <summary>
    ''' Wraps the text in SSML with a 500 ms pause before it. Queued speech is cancelled on every
    ''' call, even when speaking is off, so a call with prompts disabled still silences pending
    ''' prompts.
    ''' </summary>
    Friend Sub SpeakIt(ByVal Text2Speak As String)
        Try
            Dim strControl As String = ""
            strControl = "<?xml version=""1.0"" encoding=""ISO-8859-1""?><speak version=""1.0"" xmlns = ""http://www.w3.org/2001/10/synthesis"" xml:lang=""en-US"">"
            strControl &= "<sentence><break time=""500ms"" />" & Text2Speak & "</sentence></speak>"
            Me.synth.SpeakAsyncCancelAll()
            If Me.boolSpeak Then
                Me.synth.SpeakSsmlAsync(strControl)
            End If
        Catch objException As Exception
            ' Failures are written to the console only, so a speech error never stops the caller.
            Console.WriteLine("Error in SpeakIt: " & objException.Message)
        End Try
    End Sub


    Friend Sub AudioPromptsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AudioPromptsToolStripMenuItem.Click
        SetVoicePromptsOnOff(Not boolSpeak)
    End Sub

    ''' <summary>
    ''' The timer runs only while prompts are on. The speaker indicator is enabled only in
    ''' single-emitter mode.
    ''' </summary>
    Private Sub SetVoicePromptsOnOff(PromptsOn As Boolean)
        If PromptsOn Then
            TimerSpeech.Start()
            boolSpeak = True
            SpeakerToolStripLabel.Enabled = (OperationMode = Modes.SingleEmitter)
            SpeakIt(VoicePromptsOnPhrase)
        Else
            TimerSpeech.Stop()
            boolSpeak = False
            SpeakerToolStripLabel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' With no audio output device, tones are forced off regardless of the request.
    ''' </summary>
    Private Sub SetAudioTones(ByVal OnOff As Boolean)
        If WaveOut.DeviceCount = 0 Then
            PlayAudioTones = False
        Else
            PlayAudioTones = OnOff
            Try
                If PlayAudioTones Then
                    ' Each time tones are enabled, the oscillator is reset to 100 Hz at amplitude
                    ' 8192 before playback starts.
                    osc.Frequency = 100
                    osc.Amplitude = 8192
                    Me.MywaveOut.Play()
                    Me.TonesToolStripLabel.Enabled = True
                Else
                    Me.MywaveOut.Stop()
                    Me.TonesToolStripLabel.Enabled = False
                End If
            Catch ex As Exception
                ' If starting or stopping playback throws, the flag still holds the requested
                ' state.
                PlayAudioTones = OnOff
            End Try
        End If
    End Sub
#End Region


End Class
