' Starts, pauses and runs the spectrum analyzer's data collection loop for the vision form.
' StartDataCollection checks the GPS, connection and analyzer mode, configures the measurement for
' the detected platform, loads offline maps around the current position, and then sets Connected
' and starts TimerGetData. On each tick, TimerGetData_Tick picks the normal-trace or min/max-hold
' reader, and both readers call DisplayDataPoint to fetch and show channel power. Readings are
' kept with StoreDataPoint. bttnPause_Click undoes the running state, and DisplayDataPoint clicks
' it by itself after two fetch failures in a row.
Imports System.Threading
Imports System.Threading.Thread
Imports System.Net.Mail
Imports System.Net
Imports System.IO
Imports NationalInstruments.VisaNS 'Add Reference, then Project, Add Reference), then on .NET tab, then select "NationalInstruments.VisaNS".  

Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each early Return leaves Connected and TimerGetData untouched, so the user has to start
    ''' collection again after fixing the reported problem.
    ''' </summary>
    Private Sub StartDataCollection()
        ' External GPS without at least a 2D fix offers three choices: Yes opens the configuration
        ' dialog and abandons the start, No switches to the internal receiver and continues, and
        ' Cancel abandons the start.
        If SAM.GPSReceiver = SAM.GPSSource.[External] AndAlso Sam.GPS.Status < GPSStatus.Fix2D Then
            Dim yesno As MsgBoxResult = MsgBox("GPS is set to EXTERNAL, and you do not have a GPS fix." & vbCrLf & vbCrLf & "Use the GPS Configuration dialog found under the Settings menu to verify or correct your GPS receiver settings." & vbCrLf & vbCrLf & "Select 'Yes' to open the GPS configuration dialog." & vbCrLf & vbCrLf & "Select 'No' to turn off external GPS.", CType(MsgBoxStyle.Information + MsgBoxStyle.YesNoCancel, MsgBoxStyle), SAM.AppName)
            If yesno = MsgBoxResult.Yes Then
                Me.GPSConfigurationToolStripMenuItem.PerformClick()
                Return
            ElseIf yesno = MsgBoxResult.No Then
                SAM.StopExternalGPS = True
                SAM.GPSReceiver = SAM.GPSSource.Internal
            Else
                Return 'Do nothing.
            End If
        End If
        ToolStripStatusLabel1.Text = "Connecting ..."

        ' Connection checks run only when not already connected, so restarting after a pause skips
        ' the log, USB and Ethernet validation.
        If Not Connected Then
            Dim sMsg As String = ""
            If LogFileLoaded Then
                sMsg = "You have data loaded from a saved log file." & vbCrLf & "Do you want to remove this data before collecting a new data set?"
                Dim answer As MsgBoxResult = SAM.ShowMessage(sMsg, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, MsgBoxStyle), SAM.AppName)
                If answer = MsgBoxResult.Yes Then
                    Call ClearLog()
                ElseIf answer = MsgBoxResult.Cancel Then
                    TextBox1.Focus()
                    Return
                End If
                ' Whether or not the loaded data was cleared, the flag is reset so the question is
                ' not asked again.
                LogFileLoaded = False
            End If

            If SAM.ConnectionMode = SAM.ConnectionTypes.USB Then
                ' A device string shorter than four characters counts as no device. Detection is
                ' retried once before giving up, and the special value "VSA" marks a VISA library
                ' failure, which also switches the connection mode to Ethernet.
                If SAM.sUSBDevice.Length < 4 Then Call SAM.GetUSBDevice(True)
                If SAM.sUSBDevice.Length < 4 Then
                    If SAM.sUSBDevice = "VSA" Then
                        sMsg = "An error occurred trying to access the VISA libraries." & vbCrLf
                        sMsg &= vbCrLf & "VISA is an interface standard used to establish a"
                        sMsg &= vbCrLf & "USB connection to an Rendalor Spectrum Analyzer." & vbCrLf
                        sMsg &= vbCrLf & "You may need to reinstall the VISA library files." & vbCrLf
                        SAM.ConnectionMode = SAM.ConnectionTypes.Ethernet
                    Else
                        sMsg = "An Rendalor spectrum analyzer is not detected." & vbCrLf
                        sMsg &= vbCrLf & "You are trying to connection via USB."
                        sMsg &= vbCrLf & "Try reconnecting the USB cable."
                        sMsg &= vbCrLf & "If may take several seconds for Windows to prepare the driver."
                    End If
                    SAM.ShowMessage(sMsg, MsgBoxStyle.Critical, SAM.AppName)
                    ' Clearing the device string makes the next start call GetUSBDevice again.
                    SAM.sUSBDevice = ""
                    Return
                End If
            ElseIf SAM.ConnectionMode = SAM.ConnectionTypes.Ethernet Then
                Dim addr As Net.IPAddress = Nothing
                If Not Net.IPAddress.TryParse(SAM.ConnectionIP, addr) Then
                    sMsg = "An Rendalor spectrum analyzer is not detected." & vbCrLf
                    sMsg &= vbCrLf & "You are trying to connection via Ethernet."
                    sMsg &= vbCrLf & "Please verify the IP address of the spectrum analyzer."
                    SAM.ShowMessage(sMsg, MsgBoxStyle.Critical, SAM.AppName)
                    Return
                End If
                ' The IP address is only checked for syntax here. A valid address still needs a
                ' valid license before the analyzer is used.
                If Not SAM.LicenseIsValid Then
                    ToolStripStatusLabel1.Text = "No License for SPA."
                    Return
                End If
            End If
        End If

        ' The unit-check timer is paused while the analyzer is configured and is restarted on
        ' every exit path below.
        TimerCheck4Unit.Stop()

        If OperationMode = Modes.SurveyDriving Then
            bttnRunSurvey.BackColor = Color.LightYellow
            bttnRunSearch.BackColor = Color.White
        Else
            bttnRunSearch.BackColor = Color.LightYellow
            bttnRunSurvey.BackColor = Color.White
        End If

        ' When the analyzer is not in spectrum analyzer mode, it is switched over and the start
        ' stops there, so the user must press run again once the mode change has finished.
        If NotInSPA() Then
            ToolStripStatusLabel1.Text = "Not in SPA."
            Call Set2SPA()
            TextBox1.Focus()
            TimerCheck4Unit.Start()
            Return
        Else
            Dim VersionInfo As String = ""
            SAM.GetPlatform(VersionInfo)
            ' GPS is turned on for every platform except one, which is only set to ASCII format
            ' below.
            If Not (SAM.CurrentPlatform = SAM.SupportedPlatforms.Jacuzzi) Then Call TurnOnGPS()
            If SAM.CurrentPlatform = SAM.SupportedPlatforms.Pepsi Then
                Call Set2ChannelPower()
            ElseIf SAM.CurrentPlatform = SAM.SupportedPlatforms.SleepyHollow Then
                SAM.SendSCPI(":MEASure:CHPower?", False, 1000, False)
                SAM.SendSCPI("INITiate:CONTinuous 1", False, 1000, False)
                SAM.SendSCPI("FORMAT ASC", False, 750, False)
            ElseIf SAM.CurrentPlatform = SAM.SupportedPlatforms.Raptor Then
                ' The integration bandwidth is read before the measurement command and written
                ' back afterwards, so the bandwidth that was in place before MEASure is kept.
                Dim IntegrationBandwidth As String = SAM.SendSCPI(":SENSe:CHPower:BANDwidth:INTegration?", False, 1000, False)
                SAM.SendSCPI(":MEASure:CHPower?", False, 1000, False)
                If SAM.PowerDetectionMode <> SAM.PowerModes.ChannelPower Then
                    SAM.SendSCPI(":SENSe:FSTRength:STATe 1", False, 1000, False)
                    SAM.SendSCPI(":UNIT:CHPower:PSDensity MHZ", False, 1000, False)
                    ' PowerDetectionMode is clamped to 0..2 to index the unit list. For example, 1
                    ' selects " DBM/M2", and any value above 2 selects " DBW/M2".
                    Dim vidx As Integer = Math.Max(Math.Min(2, SAM.PowerDetectionMode), 0)
                    SAM.SendSCPI(":UNIT:POWer" & (New String() {" dBm", " DBM/M2", " DBW/M2"})(vidx), False, 1000, False)
                End If
                SAM.SendSCPI("INITiate:CONTinuous 1", False, 1000, False)
                SAM.SendSCPI(":SENSe:CHPower:BANDwidth:INTegration " & IntegrationBandwidth, False, 1000, False)
                SAM.SendSCPI("FORMAT ASC", False, 750, False)
            ElseIf SAM.CurrentPlatform = SAM.SupportedPlatforms.Jacuzzi Then
                SAM.SendSCPI("FORMAT ASC", False, 750, False)
            End If
        End If
        Call GetRefLevel()
        ' Collection refuses to start if the sweep is too slow for the polling loop, and the
        ' unit-check timer resumes as on the other exit paths.
        If CheckSweepTime2Long() Then
            ToolStripStatusLabel1.Text = "Sweep time is too long."
            SAM.ShowMessage("Sweep time is too long." & vbCrLf & "Adjust the fequency and span so the sweep time is less than 1 seconds.", MsgBoxStyle.Critical, SAM.AppName)
            TextBox1.Focus()
            TimerCheck4Unit.Start()
            Return
        End If

        'Check for the local maps.
        If Me.MapSource = MapSources.OpenSource Then
            Dim gpsData As String = ""
            If SAM.GPSReceiver = SAM.GPSSource.Internal Then
                gpsData = SAM.SendSCPI("fetch:gps?", True, 1000, False)
            Else
                ' For external GPS, a reply is built in the same "GOOD FIX,time,lat,lon" layout as
                ' the analyzer's fetch:gps? answer, so one parser handles both sources.
                If Not IsNothing(SAM.GPS) AndAlso Not IsNothing(SAM.GPS.CurrentTime) Then
                    gpsData = "GOOD FIX," & SAM.GPS.CurrentTime.ToString & "," & SAM.GPS.Latitude_Degrees & "," & SAM.GPS.Longitude_Degrees
                End If
            End If
            If gpsData.StartsWith("GOOD FIX") Then
                Dim StringParts As String() = gpsData.Split(CType(",", Char))
                If StringParts.Length > 3 Then
                    ' The decimal point is replaced with the system's separator so Double.Parse
                    ' works under cultures that use a comma.
                    Me.MobileLatitude = Double.Parse(StringParts(2).Replace(".", SAM.SystemDot))
                    Me.MobileLongitude = Double.Parse(StringParts(3).Replace(".", SAM.SystemDot))
                    If Sam.CurrentPlatform <> SAM.SupportedPlatforms.Pepsi Then
                        Me.MobileLatitude *= (Math.PI / 180.0)
                        Me.MobileLongitude *= (Math.PI / 180.0)
                    End If
                    Dim dlat As Double = 180.0 * Me.MobileLatitude / Math.PI
                    Dim dlon As Double = 180.0 * Me.MobileLongitude / Math.PI
                    ' Maps are reloaded only when the position lies outside the current map's
                    ' projected extent, and only if frmMapSelect finds map names for that point.
                    If Not SAM.InBetween(dlat, easyGISMap.ProjectedExtent.Top, easyGISMap.ProjectedExtent.Bottom) Or Not SAM.InBetween(dlon, easyGISMap.ProjectedExtent.Left, easyGISMap.ProjectedExtent.Right) Then
                        Dim frmMS As New frmMapSelect
                        Dim mapnames As String = frmMS.GetMapNames(dlat, dlon, 1)
                        If mapnames.Length > 0 Then
                            Me.MapFiles = mapnames
                            Call LoadOSMMaps(Me.MapFiles)
                        End If
                    End If
                End If
            End If
        End If

        Call SetTraceMode()

        If OperationMode = Modes.SpectrumClearing Then
            ' Each spectrum clearing run gets its own timestamped subfolder name, such as
            ' "3-7-2024 2.05.09 PM". Other modes use an empty name.
            SpectrumClearingSubfolder = Now.ToString("M-d-yyyy h.mm.ss tt")
        Else
            SpectrumClearingSubfolder = ""
        End If

        If PlayAudioTones Then
            MywaveOut.Play()
        End If
        Connected = True
        TimerGetData.Interval = DataCaptureInterval
        TimerGetData.Start()

        ' A year below 2000 means the DateTime was never set, because an unset DateTime is year 1.
        If TotalTime.Year < 2000 Then TotalTime = Now
        If TestTime.Year < 2000 Then
            TestTime = Now
        ElseIf PauseTime.Year > 2000 Then
            ' Resuming after a pause shifts TestTime forward by the paused span, so a 90-second
            ' pause adds 90 seconds and the pause is left out of the test's elapsed time.
            ' PauseTime is then reset so the next start does not add the span again.
            TestTime = TestTime.AddSeconds(DateDiff(DateInterval.Second, PauseTime, Now))
            PauseTime = Nothing
        End If

        ' The menus and min/max period controls stay locked while data is being collected.
        MenuStrip1.Enabled = Not Connected
        menuDisabledMessage.Visible = Connected
        tbMinMaxPeriod.Enabled = Not Connected
        lblMinMaxTime.Enabled = Not Connected
        If Connected Then
            lblRunPause.Image = ImageList2.Images("GreenCircle.png")
            If OperationMode = Modes.SurveyDriving Then
                bttnRunSurvey.BackColor = Color.LightGreen
            Else
                bttnRunSearch.BackColor = Color.LightGreen
            End If
        Else
            If SAM.sUSBDevice.Length > 0 Then
                lblRunPause.Image = ImageList2.Images("YellowCircle.png")
            Else
                lblRunPause.Image = ImageList2.Images("RedCircle.png")
            End If
            bttnRunSurvey.BackColor = Color.White
            bttnRunSearch.BackColor = Color.White
        End If

        TextBox1.Focus()
        TimerCheck4Unit.Start()

        If Connected Then
            ToolStripStatusLabel1.Text = "Connected."
        Else
            ToolStripStatusLabel1.Text = "Connection Failed."
        End If
    End Sub

    ''' <summary>
    ''' PauseTime is recorded only if collection was running, so pressing pause twice does not move
    ''' the pause start.
    ''' </summary>
    Friend Sub bttnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnPause.Click
        If Connected Then PauseTime = Now
        SAM.CloseEthernetConnection()
        MywaveOut.Stop()
        Connected = False
        bttnRunSurvey.BackColor = Color.White
        bttnRunSearch.BackColor = Color.White
        TimerGetData.Stop()
        ' Averaging is set back to NORMal only when the trace mode was changed for collection.
        If SAM.boolRestoreTraceMode Then SAM.SendSCPI("AVERage:TYPE NORMal", False, 1000, False) 'Revert back to NORM type settings.
        Call PeakSearch()
        MenuStrip1.Enabled = Not Connected
        menuDisabledMessage.Visible = Connected
        tbMinMaxPeriod.Enabled = Not Connected
        lblMinMaxTime.Enabled = Not Connected
        If SAM.sUSBDevice.Length > 0 Then
            lblRunPause.Image = ImageList2.Images("YellowCircle.png")
        Else
            lblRunPause.Image = ImageList2.Images("RedCircle.png")
        End If
        TextBox1.Focus()
    End Sub

    Friend Sub bttnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnClear.Click
        If MsgBox("Clear current data set?" & vbCrLf & "If not saved, it will be lost", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), "Clear Tracks") = MsgBoxResult.Yes Then
            ClearLog()
        End If
        TextBox1.Focus()
    End Sub

    Friend Sub TimerGetData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGetData.Tick
        ' Stopping the timer during processing keeps ticks from overlapping and makes the interval
        ' count from the end of each reading rather than its start.
        TimerGetData.Stop() 'This will allow the timer interval to include the time it takes
        ' A tick that fires after a pause does nothing and does not restart the timer.
        If Not Connected Then Return
        If MinMaxHold = MinMax.Normal Then
            GetNextValueNormalTrace()
        Else
            GetNextValueMinMaxTrace()
        End If
        If AutoCentering Then CenterMap2Vehicle(True, AutoCenterAtPercent)
        TimerGetData.Start()
    End Sub

    Private Sub GetNextValueNormalTrace()
        ' TickPhase persists across calls and advances mod 4, starting at 2 on the first call.
        ' When PowerMode is 1, phase 2 resets it to 0, so ticks alternate between phases 1 and 2
        ' and both store a point. Otherwise the phases run 2, 3, 0, 1, and only one tick in four
        ' stores a point, while the rest only update the display.
        Static TickPhase As Integer = 1
        Dim GotReading As Boolean = False, sTraceData As String = ""
        TickPhase = (TickPhase + 1) Mod 4
        ' In full-screen trace mode, only the traces are drawn and no point is stored. TickPhase
        ' still advances.
        If FullScreenTraceMode Then
            sTraceData = SAM.GetTracesFromUnit()
            pctrFullScreenTrace.BackgroundImage = SAM.DrawTrace(sTraceData, pctrFullScreenTrace.Width, pctrFullScreenTrace.Height, True, True, "", False)
            pnlTrace.BackgroundImage = SAM.DrawTrace(sTraceData, pnlTrace.ClientSize.Width, pnlTrace.ClientSize.Height, False, True, "", False)
            Return
        End If
        If TickPhase = 1 Then
            GotReading = DisplayDataPoint()
            WarningMessage = ""
            If GotReading Then
                Call StoreDataPoint()
            End If
        ElseIf TickPhase = 2 AndAlso PowerMode = 1 Then
            sTraceData = SAM.GetTracesFromUnit()
            ' The raw trace string is kept in the panel's Tag alongside the drawn image.
            pnlTrace.Tag = sTraceData
            pnlTrace.BackgroundImage = SAM.DrawTrace(sTraceData, pnlTrace.ClientSize.Width, pnlTrace.ClientSize.Height, False, True, "", False)
            GotReading = DisplayDataPoint()
            If PowerMode = 1 Then
                If GotReading Then
                    Call StoreDataPoint()
                End If
                TickPhase = 0
            Else
                TickPhase += 1
            End If
        Else
            GotReading = DisplayDataPoint()
        End If
    End Sub

    Private Sub GetNextValueMinMaxTrace()
        ' HoldPeriodStart is set on the first call and persists across calls. During the hold
        ' period, readings are only displayed. When the period ends, one point is stored, the
        ' trace mode is re-armed by SetTraceMode, and a new period begins.
        Static HoldPeriodStart As DateTime = Now
        Dim sTraceData As String = ""
        If DateDiff(DateInterval.Second, HoldPeriodStart, Now) < MinMaxHoldTime Then
            If FullScreenTraceMode Then
                sTraceData = SAM.GetTracesFromUnit()
                If sTraceData.Length > 0 Then
                    pctrFullScreenTrace.BackgroundImage = SAM.DrawTrace(sTraceData, pctrFullScreenTrace.Width, pctrFullScreenTrace.Height, True, True, "", False)
                End If
            Else
                Call DisplayDataPoint()
            End If
            Return
        Else
            ' Only the online map sources need an Internet check, so a missing connection only
            ' produces a warning suggesting offline maps.
            If MapSource = MapSources.Google OrElse MapSource = MapSources.Baidu Then
                If Not SAM.CheckForInternetConnection Then
                    WarningMessage = "No Internet connection.  Consider using off-line maps."
                Else
                    WarningMessage = ""
                End If
            Else
                WarningMessage = ""
            End If
            If PowerMode = 1 Then
                sTraceData = SAM.GetTracesFromUnit()
                pnlTrace.BackgroundImage = SAM.DrawTrace(sTraceData, pnlTrace.ClientSize.Width, pnlTrace.ClientSize.Height, False, True, "", False)
            End If
            If Not FullScreenTraceMode Then Call StoreDataPoint()
            Call SetTraceMode()
            HoldPeriodStart = Now
        End If
    End Sub

    Private Function DisplayDataPoint() As Boolean
        ' CountNoReply persists across calls and counts consecutive bad replies. Any valid
        ' two-field reply resets it.
        Static CountNoReply As Integer = 0
        Dim GotReading As Boolean = False
        ' Once the form is disposed, the method returns False without querying the analyzer.
        If Me.IsDisposed Then Return GotReading
        If Sam.CurrentPlatform = SAM.SupportedPlatforms.Raptor Then
            lblAntennaName.Text = "Antenna: " & SAM.SendSCPI(":FSTRength:ANTenna?", False, 1000, False)
        End If
        Dim FetchChPwr As String = SAM.SendSCPI("fetch:chpower?", True, 1000, False)
        ' A usable reply has exactly two comma-separated fields. The first is used in channel
        ' power mode, and the second is used in the field-strength modes, which also set the unit
        ' label.
        If FetchChPwr.Length > 0 AndAlso FetchChPwr.Split(CType(",", Char)).Length = 2 Then
            Dim PwrValue As Double = -200
            If SAM.PowerDetectionMode = SAM.PowerModes.ChannelPower Then
                FetchChPwr = FetchChPwr.Split(CType(",", Char))(0).Replace(".", SAM.SystemDot)
                ' -200 is both the starting value and the fallback passed to rsVal. Because the
                ' range test below is strict, a reading that fails to parse is never counted as a
                ' reading.
                PwrValue = SAM.rsVal(FetchChPwr, -200)
            Else
                FetchChPwr = FetchChPwr.Split(CType(",", Char))(1).Replace(".", SAM.SystemDot)
                PwrValue = SAM.rsVal(FetchChPwr, -200)
                If SAM.PowerDetectionMode = SAM.PowerModes.dBW Then
                    SAM.PwrUnits = " dBW/m" & ChrW(178) & "/MHz"
                Else
                    SAM.PwrUnits = " dBm/m" & ChrW(178) & "/MHz"
                End If
            End If
            CountNoReply = 0
            ' GetMaxPowerPoint receives every parsed value, including out-of-range ones, before
            ' the range test.
            Call GetMaxPowerPoint(CSng(PwrValue))
            ' Only readings strictly between -200 and 50 count as readings and update the display.
            If PwrValue > -200 AndAlso PwrValue < 50 Then
                GotReading = True
                ' With squelch on, the label turns yellow below SquelchLimit and green at or above
                ' it. With squelch off, it takes its parent's background color.
                If boolSquelchData AndAlso PwrValue < SquelchLimit Then
                    lblPower.BackColor = Color.Yellow
                ElseIf boolSquelchData Then
                    lblPower.BackColor = Color.LightGreen
                Else
                    lblPower.BackColor = lblPower.GetCurrentParent.BackColor
                End If
                lblPower.Text = String.Format("{0:F2}{1}", PwrValue, SAM.PwrUnits)
                If ShowColorInPowerGraph Then
                    ' The power is scaled to a 0..255 palette index and then clamped. For example,
                    ' with MinPower -100 and MaxPower -20, a reading of -60 gives 255 × 40 / 80 =
                    ' 127.5, which CInt rounds to 128.
                    Dim idx As Integer = CInt(255 * (PwrValue - MinPower) / (MaxPower - MinPower))
                    If idx < 0 Then
                        idx = 0
                    ElseIf idx > 255 Then
                        idx = 255
                    End If
                    lblPowerBar.BackColor = BreadColors(idx)
                    Dim Brightness As Integer = Math.Max(Math.Max(lblPowerBar.BackColor.R, lblPowerBar.BackColor.G), lblPowerBar.BackColor.B)
                    ' The gap between 160 and 200 stops the text color from flipping back and
                    ' forth on colors near a single threshold.
                    If Brightness < 160 AndAlso lblPowerBar.ForeColor = Color.Black Then
                        lblPowerBar.ForeColor = Color.White
                    ElseIf Brightness > 200 AndAlso lblPowerBar.ForeColor = Color.White Then
                        lblPowerBar.ForeColor = Color.Black
                    End If
                Else
                    lblPowerBar.BackColor = Color.FromArgb(255, 255, 255, 222)
                    lblPowerBar.ForeColor = Color.Black
                End If
                ' Min must be below max, which also rules out dividing by zero in the bar height.
                If MinPower < MaxPower Then
                    ' The bar is scaled in proportion to the power between MinPower and MaxPower,
                    ' with at least 1 pixel and at most the panel's client height.
                    Dim BarHeight As Integer = CInt(pnlPowerNow.Height * ((PwrValue - MinPower) / (MaxPower - MinPower)))
                    If BarHeight < 1 Then BarHeight = 1
                    If BarHeight > pnlPowerNow.ClientSize.Height Then BarHeight = pnlPowerNow.ClientSize.Height
                    lblPowerBar.Height = BarHeight
                    lblPowerBar.Text = PwrValue.ToString("F2") & SAM.PwrUnits
                    If PlayAudioTones AndAlso OperationMode <> Modes.SpectrumClearing Then
                        ' Pitch rises with power, so -120 gives 80 + 600 × 0 = 80 and -60 gives 80
                        ' + 600 × 0.5 = 380.
                        Dim freq As Integer = CInt(80 + 600 * (1.0 + PwrValue / 120.0))
                        osc.Frequency = freq
                    End If
                End If
            End If
        Else
            Console.WriteLine("No Response: " & FetchChPwr)
            CountNoReply += 1
            ' After two bad replies in a row, collection is paused through the pause button, so
            ' the same cleanup runs before the user is told.
            If CountNoReply >= 2 Then
                CountNoReply = 0
                bttnPause.PerformClick()
                MsgBox("No response from the Spectrum Analyzer!" & vbCrLf & vbCrLf & "Please verify the analyzer is connected and operational.", MsgBoxStyle.Critical, "No Resposne")
            End If
        End If
        Return GotReading
    End Function

End Class
