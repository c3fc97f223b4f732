' Runs the main form's lifecycle and input. On load it reads settings, creates the working
' folders, chooses one of four map views, sets up a click-through overlay window owned by the
' form, hooks the USB-loss and satellite-count events, and may replay a log file named on the
' command line. On close it asks the user to confirm, based on connection state and unsaved data,
' then shuts down the analyzer link, the GPS loop, the serial port, the timers and the speech and
' audio objects, and saves settings last. Key presses pause, resume and step back a replay, and
' when disconnected they move the point selector across the power bars. The browser map calls back
' into wbCallback with a mode string and coordinate text in parentheses, which updates the map
' centre, bounds, zoom and fixed-probe selection.
Imports EGIS.ShapeFileLib
Imports System.Runtime.InteropServices.Marshal
Imports System.IO
Imports System.Threading
Imports System.Threading.Thread
Imports NAudio
Imports NAudio.Utils
Imports NAudio.Wave
Imports System.IO.File
Imports System.Drawing.Imaging
Imports EGIS
Imports System.Speech
Imports System.Math
Imports System.Speech.Synthesis
Imports System.Windows.Forms.SendKeys
Imports NationalInstruments
Imports System.Management

Partial Public Class frmVision
    Inherits Form

#Region "Form Load and Close"

    Friend Sub frmVision_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Quotes are stripped so a quoted path and an optional "/USB" switch can be matched as
        ' plain text further down.
        Dim strCommand As String = Command().Replace("""", "")
        Me.Text = Sam.AppName
        Try
            ' An audio output failure is swallowed, so the form still loads without sound.
            MywaveOut.Init(osc)
        Catch ex As Exception
        End Try

        ' The textbox is moved just past the left edge, so it is off-screen but still exists as a
        ' control.
        TextBox1.Left = -TextBox1.Width - 1
        FixedProbe(0).URL = ""
        wbMap.Dock = DockStyle.Fill
        easyGISMap.Dock = DockStyle.Fill
        bttnRunSurvey.Text = ""
        bttnRunSearch.Text = ""
        bttnPause.Text = ""
        bttnClear.Text = ""
        bttnPlus.Text = ""
        bttnMinus.Text = ""
        bttnAutoCenter.Text = ""
        bttnTrace.Text = ""
        ' The DPI comes from the exit code of a helper program next to the executable. A missing
        ' helper or a non-positive result falls back to 96.
        Dim strGetDPILocation As String = Application.StartupPath & "\GetDPI.exe"
        If File.Exists(strGetDPILocation) Then
            Dim DPIProc As Process
            DPIProc = Process.Start(New ProcessStartInfo(strGetDPILocation) With {.WindowStyle = ProcessWindowStyle.Minimized})
            DPIProc.WaitForExit()
            SystemDPI = DPIProc.ExitCode
            If SystemDPI <= 0 Then SystemDPI = 96
        Else
            SystemDPI = 96
        End If

        ' Trace defaults are set before LoadSettings, so any stored values read by LoadSettings
        ' replace them.
        TraceRefLevel = -30.0!
        TraceDBperDiv = 10.0!
        TraceCenter = -1
        TraceSpan = 20.0!
        LoadSettings()
        LastDrawnCirclePosition.Latitude = 0.0
        LastDrawnCirclePosition.Longitude = 0.0
        LastDrawnCirclePosition.Size = 0.0

        ' The map centre read by LoadSettings is captured here and reassigned after folder
        ' creation and again after the mode setup. Whatever those calls do to the centre, the
        ' loaded values are what remain.
        Dim SavedMapLongitude As Double = MapLongitude
        Dim SavedMapLatitude As Double = MapLatitiude

        If ShowVisionMenus Then
            VisionMonitorSettingsToolStripMenuItem.Visible = True
            toolStripSeparatorFixedProbe.Visible = True
            FixedProbeLocatorToolStripMenuItem.Visible = True
            toolStripSeparatorFixedProbeFile.Visible = True
        Else
            VisionMonitorSettingsToolStripMenuItem.Visible = False
            toolStripSeparatorFixedProbe.Visible = False
            FixedProbeLocatorToolStripMenuItem.Visible = False
            toolStripSeparatorFixedProbeFile.Visible = False
        End If

        SetFontSize()
        lblRunPause.Image = ImageList2.Images("RedCircle.png")

        If Not Directory.Exists(ScreenFolder) Then Directory.CreateDirectory(ScreenFolder)
        If Not Directory.Exists(MapFolder) Then Directory.CreateDirectory(MapFolder)
        If Not Directory.Exists(DataFolder) Then Directory.CreateDirectory(DataFolder)
        ' Only the folder of the atc file is created, not the file itself.
        If Not Directory.Exists(Path.GetDirectoryName(atcFile)) Then Directory.CreateDirectory(Path.GetDirectoryName(atcFile))

        MapLongitude = SavedMapLongitude
        MapLatitiude = SavedMapLatitude

        Dim HTML As String = ""

        ' The web map page is built only when an internet connection is found. With no connection
        ' the browser is hidden, and the later Google or Baidu branch makes it visible again.
        If CheckForInternetConnection() Then
            If MapSource = MapSources.Baidu Then
                HTML = GetBaiduMap()
            ElseIf MapSource = MapSources.Google Then
                HTML = GetGoogleMap()
            End If
            ' Exposing the form to page script is what lets the page call the public wbCallback
            ' method.
            wbMap.ObjectForScripting = Me
            AddHandler wbMap.DocumentCompleted, AddressOf browser_DocumentCompleted
            wbMap.DocumentText = HTML
        Else
            wbMap.Visible = False
        End If

        If Me.Left < 0 Then Me.Left = 0
        If Me.Top < 0 Then Me.Top = 0
        If Me.Width < Me.MinimumSize.Width Then Me.Width = Me.MinimumSize.Width
        If Me.Height < Me.MinimumSize.Height Then Me.Height = Me.MinimumSize.Height
        ' A stored transparency below 20 is replaced by 40.
        If Alpha < 20 Then
            Alpha = 40
            If Alpha > 80 Then Alpha = 40
        End If
        ' The zoom is saved around SetOperationMode and SetPowerMode and then written back, the
        ' same way as the map centre.
        Dim dOSMZoom As Double = OSMZoom
        SetOperationMode(Modes.None)
        SetPowerMode()
        AddHandler LostUSB, AddressOf USBGone
        MapLongitude = SavedMapLongitude
        MapLatitiude = SavedMapLatitude
        OSMZoom = dOSMZoom

        Try
            For Each SpeechVoice As InstalledVoice In synth.GetInstalledVoices
                VoiceSelectionToolStripMenuItem.DropDownItems.Add(SpeechVoice.VoiceInfo.Name, Nothing, AddressOf SelectVoice)
            Next
        Catch ex As Exception
            ' The error is shown on a separate thread, so the message box does not block the rest
            ' of Load.
            Dim MessageThread As New Thread(Sub()
                                                Sam.ShowMessage(ex.ToString, MsgBoxStyle.Critical, Sam.AppName)
                                            End Sub)
            MessageThread.Start()
        End Try

        pnlPower.BackColor = Color.Black
        Me.DoubleBuffered = True
        OverlayForm.FormBorderStyle = FormBorderStyle.FixedToolWindow
        ' The overlay background is painted in the same colour as its transparency key, so any
        ' unpainted area is see-through and only drawn graphics show.
        OverlayForm.BackColor = Color.White  ' First -> Transparency background color
        OverlayForm.TransparencyKey = Color.White ' Second -> Specify your desired color
        OverlayForm.ShowInTaskbar = False
        OverlayForm.FormBorderStyle = FormBorderStyle.None
        If MapSource = MapSources.Google OrElse MapSource = MapSources.Baidu Then
            easyGISMap.Visible = False
            MapFileViewer.Visible = False
            wbMap.Visible = True
        ElseIf MapSource = MapSources.OpenSource Then
            wbMap.Visible = False
            MapFileViewer.Visible = False
            ' With no map files loaded, the open map is shown as it is, and the saved centre and
            ' zoom are not applied.
            If MapFiles.Length > 0 Then
                LoadOSMMaps(MapFiles)
                ' A saved centre is applied only when both values are within ±180. Otherwise the
                ' map's own centre and zoom are adopted as the current values.
                If Math.Abs(SavedMapLongitude) < 180 And Math.Abs(SavedMapLatitude) < 180 Then
                    easyGISMap.ZoomLevel = OSMZoom
                    easyGISMap.CentrePoint2D = New PointD(SavedMapLongitude, SavedMapLatitude)
                    MapLongitude = SavedMapLongitude
                    MapLatitiude = SavedMapLatitude
                Else
                    OSMZoom = easyGISMap.ZoomLevel
                    Dim p As PointD = easyGISMap.CentrePoint2D
                    MapLongitude = p.X
                    MapLatitiude = p.Y
                End If
            End If
            easyGISMap.Visible = True
        ElseIf MapSource = MapSources.ImageFile Then
            wbMap.Visible = False
            easyGISMap.Visible = False
            If File.Exists(ImageMapFile) Then
                MapFileViewer.Filename = ImageMapFile
            End If
            MapFileViewer.Dock = DockStyle.Fill
            MapFileViewer.Visible = True
        End If
        Sam.No_Sleep()
        ' The layered and transparent extended styles let mouse input pass through the overlay to
        ' the map beneath. Setting the form as owner keeps the overlay above the form and hides it
        ' with the form.
        Dim exStyle As User32Wrappers.WS_EX = User32Wrappers.GetWindowLong(OverlayForm.Handle, User32Wrappers.GWL.ExStyle)
        exStyle = exStyle Or User32Wrappers.WS_EX.LAYERED Or User32Wrappers.WS_EX.TRANSPARENT
        User32Wrappers.SetWindowLong(OverlayForm.Handle, User32Wrappers.GWL.ExStyle, exStyle)
        OverlayForm.Owner = Me
        m_MruList.Init(Sam.AppName, RecentSettingsToolStripMenuItem, 10)
        TimerCheck4Unit.Start()
        AddHandler GPSSatellites, AddressOf UpdateSatelliteCount
        RemoveNetworkLicenses(True)
        OverlayForm.Show()
        ResizeMainWindow()
        ' The switch is matched case-insensitively and removed, and the rest is trimmed. Example:
        ' "/usb C:\log.txt" leaves "C:\LOG.TXT", which is then tried as a log file to open.
        If strCommand.ToUpper.Contains("/USB") Then
            strCommand = strCommand.ToUpper().Replace("/USB", "").Trim
            Sam.ConnectionMode = Sam.ConnectionTypes.USB
            ConnectionModeToolStripMenuItem.Enabled = False
        End If
        If File.Exists(strCommand) Then ProcessLogFile(strCommand, False)
        ' The license menu entries are hidden unconditionally through this fixed flag.
        Dim LicenseVisible As Boolean = False
        ToolStripSeparator21.Visible = LicenseVisible
        ToolStripSeparator11.Visible = LicenseVisible
        RetrieveNetworkLicenseToolStripMenuItem.Visible = LicenseVisible
        ReturnNetworkLicenseToolStripMenuItem.Visible = LicenseVisible
        LicenseServerSetupToolStripMenuItem.Visible = LicenseVisible
        UpdateTimer.Start()
    End Sub

    Friend Sub frmVision_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A prompt appears only when the captions menu item is checked, an instrument is
        ' connected, or there is unsaved data. Otherwise the form closes without asking.
        If ShowButtonCaptionsToolStripMenuItem.Checked = True OrElse Connected OrElse UnSavedData Then
            ' Replay is switched off before any prompt, so it stays off even if the close is then
            ' cancelled.
            ReplayingData = ReplayModes.Off
            If Connected Then
                ' With a live connection, the user can only confirm or cancel, and no save is
                ' offered.
                If ShowMessage("Active interference hunt in progress." & vbCrLf &
                               "Do you want to end your interference hunt and close " & AppName & "?", vbYesNo + vbInformation, AppName) = MsgBoxResult.No Then
                    e.Cancel = True
                    Return
                End If
            ElseIf UnSavedData Then
                ' Yes saves, Cancel keeps the form open, and No closes without saving.
                Dim SaveResponse As MsgBoxResult = ShowMessage("You have unsaved data." & vbCrLf &
                                                               "Do you want to save the data before exiting?", vbYesNoCancel + vbInformation, AppName)
                If SaveResponse = MsgBoxResult.Yes Then
                    SaveLogFileToolStripMenuItem_Click(sender, e)
                ElseIf SaveResponse = MsgBoxResult.Cancel Then
                    e.Cancel = True
                    Return
                End If
            Else
                If ShowMessage("Exit " & AppName & " and end your interference hunt?", vbYesNo + vbInformation, AppName) = MsgBoxResult.No Then
                    e.Cancel = True
                    Return
                End If
            End If
        End If
        ' The analyzer link, the GPS loop and the serial port are closed only once the close is
        ' not cancelled.
        CloseEthernetConnection()
        ' Setting the stop flag and pumping messages once gives the external GPS loop a chance to
        ' see the flag before the port and timers go down.
        If StopExternalGPS = False Then
            StopExternalGPS = True
            Application.DoEvents()
        End If
        If Comport.IsOpen Then Comport.Close()
        StopLiveThread = True
        TimerGetData.Stop()
        TimerRecalcLocation.Stop()
        ' The speech, recognition and audio objects are disposed here. Only the recognizer field
        ' is reset to Nothing.
        If Not IsNothing(synth) Then synth.Dispose()
        If Not IsNothing(recognizer) Then recognizer.Dispose() : recognizer = Nothing
        If Not IsNothing(MywaveOut) Then MywaveOut.Dispose()
        ' Settings are saved last, after every shutdown step, and only when the close went ahead.
        SaveSettings()
    End Sub

#End Region

#Region "Events"

    Private Sub frmVision_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Any key first leaves full-screen trace mode, then is handled normally.
        If FullScreenTraceMode Then StopFullScreenTrace()

        ' Escape steps the replay down one stage: Running becomes Paused, and Paused becomes Off.
        If e.KeyCode = Keys.Escape Then
            If ReplayingData = ReplayModes.Running Then
                ReplayingData = ReplayModes.Paused
            ElseIf ReplayingData = ReplayModes.Paused Then
                ReplayingData = ReplayModes.Off
            End If

        ElseIf e.KeyCode = Keys.Space Then
            ' Ctrl+Space during a replay steps back one point. It pauses a running replay, drops
            ' the last measurement and moves the replay index back by one. Example: with 5 points,
            ' the count becomes 4, the array is trimmed to indices 0..3 and the replay index goes
            ' from 5 to 4.
            If e.Control = True AndAlso ReplayingData <> ReplayModes.Off Then
                If ReplayingData = ReplayModes.Running Then
                    ReplayingData = ReplayModes.Paused
                End If
                If PointCounter > 0 Then PointCounter -= 1
                ' When the count drops to 0 the array is left as it is, because ReDim to -1 is not
                ' applied.
                If PointCounter > 0 Then ReDim Preserve MeasPoints(PointCounter - 1)
                If ReplayIndex > 0 Then ReplayIndex -= 1
                ' The selector moves to the new end, and the location estimate is marked stale
                ' because its input set changed.
                PointSelector = PointCounter
                GoodEstimate = False
                If PointCounter > 0 Then
                    ' The mobile position is set back to the coordinates stored in the new last
                    ' point.
                    MobileLatitude = MeasPoints(PointCounter - 1).LatRad
                    MobileLongitude = MeasPoints(PointCounter - 1).LngRad
                End If
                UpdatePowerBars()
                SetDrawWindow()
            ElseIf ReplayingData = ReplayModes.Running Then
                ' A plain Space during a running replay only raises the break flag, and the replay
                ' code acts on it. During a pause it resumes.
                BreakPause = True
            ElseIf ReplayingData = ReplayModes.Paused Then
                ReplayingData = ReplayModes.Running
            End If

        ElseIf e.KeyCode = Keys.Back Then
            ' Backspace toggles between Running and Paused, and has no effect when replay is Off.
            If ReplayingData = ReplayModes.Running Then
                ReplayingData = ReplayModes.Paused
            ElseIf ReplayingData = ReplayModes.Paused Then
                ReplayingData = ReplayModes.Running
            End If
        Else
            ' Cursor and analysis keys work only when disconnected and with at least one point.
            ' This also keeps GetXFromDataCursor from dividing by a zero count.
            If Connected = False Then
                If PointCounter > 0 Then
                    If e.KeyCode = Keys.F5 Then
                        CalcLocation(True)
                    ElseIf e.KeyCode = Keys.Home Then
                        PointSelector = 0
                        MovePowerBarSelector(GetXFromDataCursor, True, True)
                    ElseIf e.KeyCode = Keys.Up Then
                        Dim FoundPeak As Boolean = False
                        ' Up searches forward for the next point whose power is strictly above
                        ' both neighbours on each side. Example: powers 1,2,5,3,1 at indices 0..4
                        ' with 7 points make index 2 a peak. If none is found, the selector does
                        ' not move.
                        For t = PointSelector + 1 To PointCounter - 3
                            If (t > 1 And t < PointCounter - 2) AndAlso (MeasPoints(t).Power > MeasPoints(t - 1).Power AndAlso MeasPoints(t).Power > MeasPoints(t + 1).Power _
                            AndAlso MeasPoints(t).Power > MeasPoints(t - 2).Power AndAlso MeasPoints(t).Power > MeasPoints(t + 2).Power) Then
                                PointSelector = t
                                FoundPeak = True
                                Exit For
                            End If
                        Next
                        If FoundPeak Then
                            MovePowerBarSelector(GetXFromDataCursor, True, True)
                        End If
                    ElseIf e.KeyCode = Keys.PageUp Then
                        ' PageUp and PageDown move the selector 20 points, and Left and Right move
                        ' it one point. The new index is turned into a pixel x for the power-bar
                        ' cursor.
                        PointSelector += 20
                        MovePowerBarSelector(GetXFromDataCursor, True, True)
                    ElseIf e.KeyCode = Keys.Left Then
                        PointSelector -= 1
                        MovePowerBarSelector(GetXFromDataCursor, True, True)
                    ElseIf e.KeyCode = Keys.Clear Then
                        PeakSearch()
                    ElseIf e.KeyCode = Keys.Right Then
                        PointSelector += 1
                        MovePowerBarSelector(GetXFromDataCursor, True, True)
                    ElseIf e.KeyCode = Keys.End Then
                        PointSelector = PointCounter
                        MovePowerBarSelector(GetXFromDataCursor, True, True)
                    ElseIf e.KeyCode = Keys.Down Then
                        Dim FoundPeak As Boolean = False
                        ' Down runs the same five-point peak test backwards from the point before
                        ' the selector down to index 2.
                        For t = PointSelector - 1 To 2 Step -1
                            If (t > 1 And t < PointCounter - 2) AndAlso (MeasPoints(t).Power > MeasPoints(t - 1).Power AndAlso MeasPoints(t).Power > MeasPoints(t + 1).Power _
                            AndAlso MeasPoints(t).Power > MeasPoints(t - 2).Power AndAlso MeasPoints(t).Power > MeasPoints(t + 2).Power) Then
                                PointSelector = t
                                FoundPeak = True
                                Exit For
                            End If
                        Next
                        If FoundPeak Then
                            MovePowerBarSelector(GetXFromDataCursor, True, True)
                        End If
                    ElseIf e.KeyCode = Keys.PageDown Then
                        PointSelector -= 20
                        MovePowerBarSelector(GetXFromDataCursor, True, True)

                    ElseIf e.KeyCode = Keys.F12 Then
                        ToggleLineEstimateCurrentPoint()

                    End If
                End If
            End If
        End If
        ' Every key is marked handled. With KeyUp and KeyPress doing the same, no keystroke
        ' reaches child controls through these handlers.
        e.Handled = True
    End Sub

    Private Sub frmVision_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        e.Handled = True
    End Sub

    Private Sub frmVision_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Converts the selected point index to a pixel x on the power panel. Each point gets an equal
    ''' share of the panel width less 8, capped at 10 px, and the result is the centre of that slot
    ''' plus a 2 px margin. Example: width 408 and 100 points give 4 px per point, so selector 10
    ''' maps to 40+2+2 = 44. With 20 points, 20 px is capped to 10, so selector 5 maps to 57. The
    ''' caller must ensure PointCounter &gt; 0.
    ''' </summary>
    Private Function GetXFromDataCursor() As Integer
        Dim MaxPointPixels As Single = (pnlPower.Width - 8) / PointCounter
        If MaxPointPixels > 10 Then MaxPointPixels = 10.0!
        Return MaxPointPixels * PointSelector + MaxPointPixels / 2 + 2
    End Function

    Private Sub frmVision_MouseDown(sender As Object, e As MouseEventArgs) Handles pctrFullScreenTrace.MouseDown, Me.MouseDown
        If FullScreenTraceMode Then StopFullScreenTrace()
    End Sub

    Private Sub frmVision_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' The overlay is a separate window, so it has to be repositioned every time the form
        ' moves.
        SetOverlayPosition()
    End Sub

    Friend Sub frmVision_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeMainWindow()
        ' The draw window is not recalculated while the full-screen trace is showing.
        If FullScreenTraceMode = False Then SetDrawWindow()
    End Sub

    Private Sub ResizeMainWindow()
        SuspendLayout()
        Try
            Panel1.SendToBack()
            MenuStrip1.SendToBack()
            StatusStrip1.SendToBack()
            ' The form surface is cleared before buttons are resized, and it is reused to measure
            ' the status text before being disposed.
            Dim FormSurface As Graphics = CreateGraphics()
            FormSurface.Clear(Me.BackColor)
            SetButtonSize(Sam.ButtonSize)
            pctrFullScreenTrace.Left = Me.Panel1.Width + 2
            ' In VB, CInt(True) is -1, so subtracting CInt(Visible)*Height adds the flux panel
            ' height when it is shown. Example: setup top 30, setup height 200 and a visible 50 px
            ' flux panel give Top = 30+200+50+2 = 282, and the height shrinks by those same 50 px.
            pctrFullScreenTrace.Top = pnlSetup.Top + pnlSetup.Height - CInt(pnlFluxDensity.Visible) * pnlFluxDensity.Height + 2
            pctrFullScreenTrace.Width = Me.ClientSize.Width - pctrFullScreenTrace.Left - 2
            pctrFullScreenTrace.Height = Me.ClientSize.Height - pctrFullScreenTrace.Top - StatusStrip1.Height + CInt(pnlFluxDensity.Visible) * pnlFluxDensity.Height - 2

            ' The threshold is the pixel width of the first status label's text plus 30. When that
            ' label has been squeezed below it, all six secondary labels are hidden to make room.
            Dim CritWidth As Integer = CInt(FormSurface.MeasureString(ToolStripStatusLabel1.Text, ToolStripStatusLabel1.Font).Width) + 30
            FormSurface.Dispose()
            lblTestTime.Visible = True
            lblDriveTime.Visible = True
            lblSelectionIndex.Visible = True
            lblDataCounter.Visible = True
            lblMapCenter.Visible = True
            lblGPSLocation.Visible = True
            If ToolStripStatusLabel1.Width < CritWidth Then
                lblTestTime.Visible = False
            Else
                lblTestTime.Visible = True
            End If
            If ToolStripStatusLabel1.Width < CritWidth Then
                lblDriveTime.Visible = False
            Else
                lblDriveTime.Visible = True
            End If
            If ToolStripStatusLabel1.Width < CritWidth Then
                lblSelectionIndex.Visible = False
            Else
                lblSelectionIndex.Visible = True
            End If
            If ToolStripStatusLabel1.Width < CritWidth Then
                lblDataCounter.Visible = False
            Else
                lblDataCounter.Visible = True
            End If
            If ToolStripStatusLabel1.Width < CritWidth Then
                lblMapCenter.Visible = False
            Else
                lblMapCenter.Visible = True
            End If
            If ToolStripStatusLabel1.Width < CritWidth Then
                lblGPSLocation.Visible = False
            Else
                lblGPSLocation.Visible = True
            End If
        Catch ex As Exception
        End Try


        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Runs when the GPS satellite event fires. When called from another thread, it re-invokes
    ''' itself on the status strip's UI thread with the same count.
    ''' </summary>
    Friend Sub UpdateSatelliteCount(ByVal Count As Integer)
        If Not StatusStrip1.IsDisposed Then
            Try
                If StatusStrip1.InvokeRequired Then
                    StatusStrip1.Invoke(New UpdateGPSSatelliteCountLabel(AddressOf UpdateSatelliteCount), New Object() {Count})
                Else
                    ' Colours by count: 0 or less disables and blanks the label, 1–2 shows pink,
                    ' exactly 3 shows yellow, and 4 or more shows green. The number is shown in
                    ' every enabled case.
                    If Count <= 0 Then
                        GPSExternalToolStripLabel.Enabled = False
                        GPSExternalToolStripLabel.Text = ""
                        GPSExternalToolStripLabel.BackColor = StatusStrip1.BackColor
                    Else
                        If Count < 3 Then
                            GPSExternalToolStripLabel.ForeColor = Color.Black
                            GPSExternalToolStripLabel.BackColor = Color.LightPink
                        ElseIf Count = 3 Then
                            GPSExternalToolStripLabel.ForeColor = Color.Black
                            GPSExternalToolStripLabel.BackColor = Color.Yellow
                        ElseIf Count > 3 Then
                            GPSExternalToolStripLabel.ForeColor = Color.Black
                            GPSExternalToolStripLabel.BackColor = Color.LightGreen
                        End If
                        GPSExternalToolStripLabel.Text = Count.ToString
                        GPSExternalToolStripLabel.Enabled = True
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs when the USB link is lost. Trace-mode restore is turned off and the run is paused
    ''' through the pause button handler before the user is asked.
    ''' </summary>
    Friend Sub USBGone(ByVal ErrorMessage As String)
        boolRestoreTraceMode = False
        bttnPause_Click(New Object, New System.EventArgs)
        ' The only answers are Retry and Cancel.
        Dim Response = ShowMessage("The Rendalor Spectrum Analyzer is no longer connected or accessible." & vbCrLf &
                                   "Please check the USB connection and make sure the instrument is still operating." & vbCrLf & vbCrLf &
                                   ErrorMessage & vbCrLf & vbCrLf &
                                   "Press 'Retry' when everything is ready." & vbCrLf & vbCrLf &
                                   "Please note: When plugging in the USB cable, it will take several seconds" & vbCrLf &
                                   "before Windows recognizes the instrument and initializes the driver." & vbCrLf &
                                   "Pressing 'Retry' before Windows has initialized the driver will result" & vbCrLf &
                                   "in seeing similar warning messages because of miscommunication.", vbRetryCancel + vbCritical, "Spectrum Analyzer Not Responding!")
        ' On Retry, a temporary label is centred on the form for three seconds to give the driver
        ' time to come up. The survey or search is then restarted according to the current
        ' operation mode. Cancel leaves the run paused.
        If Response = vbRetry Then
            Dim lblLookingForInstrument As New Label
            lblLookingForInstrument.Font = New Font("Arial", 14, FontStyle.Bold)
            lblLookingForInstrument.Text = "Verifying instrument connection ..."
            lblLookingForInstrument.BorderStyle = BorderStyle.Fixed3D
            ' AutoSize is turned off while font, text and padding are set and then back on, so the
            ' final size includes the padding before the label is centred.
            lblLookingForInstrument.AutoSize = False
            lblLookingForInstrument.Parent = Me
            lblLookingForInstrument.Padding = New Padding(10)
            lblLookingForInstrument.AutoSize = True
            lblLookingForInstrument.Left = (Me.Width - lblLookingForInstrument.Width) \ 2
            lblLookingForInstrument.Top = (Me.Height - lblLookingForInstrument.Height) \ 2
            lblLookingForInstrument.Visible = True
            lblLookingForInstrument.BringToFront()
            Pause(3.0!)
            lblLookingForInstrument.Visible = False
            lblLookingForInstrument = Nothing
            If OperationMode = Modes.SurveyDriving Then
                bttnRunSurvey.PerformClick()
            Else
                bttnRunSearch.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called by the map page's script through ObjectForScripting. Mode selects the action, and
    ''' RetVal carries coordinate text such as "(51.5, -0.12)". The parentheses are stripped, the
    ''' text is split on commas, and dots are swapped for the system decimal separator so TryParse
    ''' works under the current culture.
    ''' </summary>
    Public Sub wbCallback(ByVal Mode As String, RetVal As String)
        Select Case Mode
            Case "MouseMove"
                ' Hover reporting is active only in fixed-probe mode. Malformed text or a parse
                ' failure leaves the label unchanged.
                If OperationMode = Modes.FixedProbes Then
                    Dim Latitude As Double = 0.0
                    Dim Longitude As Double = 0.0
                    Dim LatLongArray As String() = RetVal.Replace("(", "").Replace(")", "").Split(","c)
                    If LatLongArray.Length = 2 AndAlso Double.TryParse(LatLongArray(0).Replace(".", SystemDot), Latitude) AndAlso Double.TryParse(LatLongArray(1).Replace(".", SystemDot), Longitude) Then
                        ' A hit returns an index into the base-station list, which is -1 when
                        ' nothing is near. The item's text is then matched by name against the
                        ' three fixed probes to choose which one the panels redraw for.
                        Dim FP = FindFixedProbe(Latitude, Longitude)
                        If FP > -1 Then
                            lblGPSLocation.Text = lstBaseStations.Items(FP).Text
                            For FixedIndex = 0 To 2
                                If lblGPSLocation.Text = FixedProbe(FixedIndex).Name Then
                                    SelectedFixed = FixedIndex
                                    RedrawPanels(True)
                                    Exit For
                                End If
                            Next
                        Else
                            ' The degrees-minutes-seconds form is always stored in Tag, so the
                            ' label can show it even when decimal display is selected.
                            lblGPSLocation.Tag = Sam.DegreesMinutesSecondsFromDecimal(Latitude, 2, False) & "; " & Sam.DegreesMinutesSecondsFromDecimal(Longitude, 1, False)
                            If boolGPSinDecimal Then
                                lblGPSLocation.Text = Latitude.ToString("F6") & "; " & Longitude.ToString("F6")
                            Else
                                lblGPSLocation.Text = lblGPSLocation.Tag
                            End If
                        End If
                    End If
                End If
            Case "DblClick"
                Dim Latitude As Single = 0.0!
                Dim Longitude As Single = 0.0!
                Dim LatLongArray As String() = RetVal.Replace("(", "").Replace(")", "").Split(","c)
                ' A double-click on a probe selects its list entry and recomputes the fixed-probe
                ' location. Clicks away from a probe do nothing.
                If LatLongArray.Length = 2 AndAlso Single.TryParse(LatLongArray(0).Replace(".", SystemDot), Latitude) AndAlso Single.TryParse(LatLongArray(1).Replace(".", SystemDot), Longitude) Then
                    Dim FP = FindFixedProbe(Latitude, Longitude)
                    If FP > -1 Then
                        lstBaseStations.Items(FP).Selected = True
                        CalcFixedProbeLocation()
                    End If
                End If
            Case "Zoom"
                ' A zoom change stores the new level and forces a location recalculation so the
                ' drawing matches the new scale.
                MapZoomLevel = rVal(RetVal)
                CalcLocation(True)

            Case "Bounds"
                ' Spaces are removed too, and the four bound values are taken in the order LY, UX,
                ' UY, LX. Any value that fails to parse becomes 0.
                Dim boundArray As String() = RetVal.Replace("(", "").Replace(")", "").Replace(" ", "").Split(","c)
                If Double.TryParse(boundArray(0).Replace(".", SystemDot), MapLY) = False Then MapLY = 0
                If Double.TryParse(boundArray(1).Replace(".", SystemDot), MapUX) = False Then MapUX = 0
                If Double.TryParse(boundArray(2).Replace(".", SystemDot), MapUY) = False Then MapUY = 0
                If Double.TryParse(boundArray(3).Replace(".", SystemDot), MapLX) = False Then MapLX = 0
                ' For the Baidu map, both corners go through BD2GoogleCoordinates before the
                ' centre is computed, so the centre is worked out in the converted frame.
                If MapSource = MapSources.Baidu Then
                    Dim P As PointD = BD2GoogleCoordinates(New PointD(MapLX, MapLY))
                    MapLX = P.X
                    MapLY = P.Y
                    P = BD2GoogleCoordinates(New PointD(MapUX, MapUY))
                    MapUX = P.X
                    MapUY = P.Y
                End If
                ' The map centre is the midpoint of the bounds. Example: latitudes 10 and 12 give
                ' 11.
                MapLatitiude = (MapLY + MapUY) / 2.0
                MapLongitude = (MapLX + MapUX) / 2.0
                If boolGPSinDecimal Then
                    lblMapCenter.Text = MapLatitiude.ToString("F6") & "; " & MapLongitude.ToString("F6")
                Else
                    lblMapCenter.Text = Sam.DegreesMinutesSecondsFromDecimal(MapLatitiude, 2, False) & "; " & Sam.DegreesMinutesSecondsFromDecimal(MapLongitude, 1, False)
                End If
                ' Clearing this flag signals that the page has reported its bounds.
                boolWaitForGoogle = False
            Case "DragStart"
                ' While the map is being dragged, the overlay is wiped to its transparent key
                ' colour so stale drawings do not slide out of place. On drag end it is redrawn
                ' unless redraw is suppressed.
                Using FormGraphics As Graphics = OverlayForm.CreateGraphics
                    FormGraphics.Clear(Color.White)
                End Using
            Case "DragEnd"
                If bSkipRedraw = False Then
                    SetDrawWindow()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Adds a small sine term to the distance from the origin and a small cosine term to the angle,
    ''' both scaled by x_pi, then shifts X by 0.0065 and Y by 0.006. The result is returned in
    ''' single precision.
    ''' </summary>
    Private Function Google2BaiduCoordinates(GoogleCoords As PointF) As PointF

        Dim Longitude As Double = GoogleCoords.X
        Dim Latitude As Double = GoogleCoords.Y
        Dim Z As Double = Math.Sqrt(Longitude * Longitude + Latitude * Latitude) + 0.00002 * Math.Sin(Latitude * x_pi)
        Dim theta As Double = Math.Atan2(Latitude, Longitude) + 0.000003 * Math.Cos(Longitude * x_pi)
        Dim BDPoint As PointD
        BDPoint.X = Z * Math.Cos(theta) + 0.0065
        BDPoint.Y = Z * Math.Sin(theta) + 0.006
        Google2BaiduCoordinates = New PointF(CSng(BDPoint.X), CSng(BDPoint.Y))
    End Function

    ''' <summary>
    ''' Reverses the steps of Google2BaiduCoordinates: it removes the 0.0065 and 0.006 offsets
    ''' first, then subtracts the same sine and cosine terms from the radius and angle and rebuilds
    ''' X and Y.
    ''' </summary>
    Private Function BD2GoogleCoordinates(BDCoords As PointD) As PointD
        Dim tmpLongitude As Double = BDCoords.X - 0.0065
        Dim tmpLatitude As Double = BDCoords.Y - 0.006
        Dim Z As Double = Math.Sqrt(tmpLongitude * tmpLongitude + tmpLatitude * tmpLatitude) - 0.00002 * Math.Sin(tmpLatitude * x_pi)
        Dim theta As Double = Math.Atan2(tmpLatitude, tmpLongitude) - 0.000003 * Math.Cos(tmpLongitude * x_pi)
        BD2GoogleCoordinates.X = Z * Math.Cos(theta)
        BD2GoogleCoordinates.Y = Z * Math.Sin(theta)
    End Function

#End Region 'Events

End Class
