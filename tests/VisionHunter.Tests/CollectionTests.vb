Imports System.Reflection
Imports Analyzer
Imports VisionHunter

''' <summary>
''' The jobs that talk to the analyzer, against the stand-in (stubs/Analyzer) on 127.0.0.2:9001. The
''' licence check refuses here; the loop runs behind it, from the state StartDataCollection sets after it.
''' </summary>
Public Class CollectionTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Address is both where the simulator listens and the ConnectionIP the program is given. M
    ''' turns a difference in degrees into metres in Metres and in the emitter offsets, so 48 / M
    ''' degrees of latitude puts the emitter 48 m north of the start.
    ''' </summary>
    Private Const Address As String = "127.0.0.2", M As Double = 111320
    ''' <summary>
    ''' Begin sets sim and main and Dispose releases them, so each test owns one simulator and one
    ''' main window.
    ''' </summary>
    Private sim As Simulator
    Private main As frmVision

    Public Sub New()
        MyBase.New("ConnectionIP", "ConnectionMode", "CurrentPlatform", "PowerDetectionMode", "PwrUnits", "boolRestoreTraceMode", "ScreenFolder")
    End Sub

    Public Overrides Sub Dispose()
        ' Connected is cleared before closing. The loop test shows that closing with a hunt
        ' running, answered No, keeps the window open.
        If main IsNot Nothing Then main.Connected = False : Ui.CloseMainWindow(main, "No")
        ' The link is closed before the simulator is disposed. This also runs for tests that never
        ' connected, so no test leaves a link behind for the next.
        Sam.CloseEthernetConnection()
        ' sim can be Nothing when Begin never ran. TracesComeFromTheAnalyzerForEachProfile also
        ' resets it to Nothing after disposing its own simulators.
        If sim IsNot Nothing Then sim.Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>Starts the stand-in and the main window, pointed at it by its ConnectionIP.</summary>
    Private Sub Begin(Optional o As AnalyzerOptions = Nothing)
        ' When no options are passed, the defaults are used. The address is then overwritten, so
        ' every simulator started here listens on Address whatever options the test gave.
        o = If(o, New AnalyzerOptions)
        o.Address = Address
        sim = New Simulator(o)
        sim.Start()
        main = Ui.StartMainWindow()
        ' The link is closed after the window starts. The mode and IP set next therefore apply to
        ' a fresh connection made to the simulator.
        Sam.CloseEthernetConnection()
        Sam.ConnectionMode = Sam.ConnectionTypes.Ethernet
        Sam.ConnectionIP = Address
    End Sub

    ''' <summary>What StartDataCollection sets up after its licence check, by the program's own members.</summary>
    Private Sub Connect()
        Sam.GetPlatform("")
        main.TurnOnGPS()
        ' Both methods are private on frmVision, so they are called through Run by reflection
        ' rather than directly.
        For Each name In {"GetRefLevel", "SetTraceMode"} : Run(name) : Next
        ' The timestamp uses dots instead of colons, so it can serve as a folder name. The
        ' spectrum-clearing test combines it with ScreenFolder to find the saved screenshot.
        Ui.SetField(main, "SpectrumClearingSubfolder", Now.ToString("M-d-yyyy h.mm.ss tt"))
        ' Connected is set last, once the analyzer's reference level and trace mode have been read
        ' and set.
        main.Connected = True
    End Sub

    Private Sub Run(method As String)
        ' Only non-public instance methods are found. A public or misspelt name gives Nothing, and
        ' Invoke then throws NullReferenceException. Exceptions thrown inside the method arrive
        ' wrapped in TargetInvocationException.
        GetType(frmVision).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, Nothing)
    End Sub

    ''' <summary>StartDataCollection once connected (past its licence check): the field strength state it leaves.</summary>
    Private Function FieldStrengthAfterStart() As String
        ' Field strength is switched off first, so the state read back afterwards is the one
        ' StartDataCollection itself chose.
        sim.Execute(":SENSe:FSTRength:STATe 0")
        Run("StartDataCollection")
        ' The state and the power unit are joined by a space, for example "1 DBM/M2" in flux
        ' density mode.
        Return sim.GetSetting(":SENSe:FSTRength:STATe") & " " & sim.GetSetting(":UNIT:POWer")
    End Function

    ''' <summary>Data timer ticks until that many points are stored (or the ticks run out).</summary>
    Private Sub Collect(points As Integer, Optional ticks As Integer = 400)
        ' Ticks are called directly instead of waiting for the timer, so each pass is exactly one
        ' tick. Some ticks store nothing (standing still, no fix, squelch), so the loop is capped:
        ' Collect(2, 12) on a standing vehicle runs 12 ticks and ends with one point.
        For i = 1 To ticks
            If main.PointCounter >= points Then Exit For
            main.TimerGetData_Tick(main.TimerGetData, EventArgs.Empty)
        Next
    End Sub

    Private Shared Sub Ok(f As Form)
        ' Ampersands are removed and the text upper-cased before comparing, so "&Ok", "Ok" and
        ' "OK" all match. First throws if the form has no visible OK button.
        Ui.Controls(f).OfType(Of Button)().First(Function(b) b.Visible AndAlso b.Text.Replace("&", "").ToUpper() = "OK").PerformClick()
    End Sub

    ''' <summary>Metres between two positions in degrees (flat, as the stand-in moves).</summary>
    Private Shared Function Metres(lat1 As Double, lng1 As Double, lat2 As Double, lng2 As Double) As Double
        ' Flat approximation: the latitude difference times M, and the longitude difference times
        ' M times the cosine of the first latitude. At 60° the cosine is 0.5, so 0.001° east is
        ' about 55.7 m, while 0.001° north is about 111.3 m.
        Return Math.Sqrt(((lat2 - lat1) * M) ^ 2 + ((lng2 - lng1) * M * Math.Cos(lat1 * Math.PI / 180)) ^ 2)
    End Function

    ''' <summary>Answers the threshold dialog (frmSquelch) that the menu item opens; "save image" is ticked.</summary>
    Private Sub Threshold(item As ToolStripMenuItem, value As Double, button As String)
        main.TimerGetData.Stop()  ' restarted by each tick: no point is stored while the dialog is open
        ' PerformClick runs inside WithDialogs, which hands each dialog it opens to the lambda.
        ' The lambda types the value to one decimal, ticks saving the image and presses the named
        ' button: "On" for squelch, "OK" for spectrum clearing.
        Ui.WithDialogs(AddressOf item.PerformClick, Sub(f)
                                                      DirectCast(f, frmSquelch).txtSquelch.Text = value.ToString("F1")
                                                      DirectCast(f, frmSquelch).chkSavePNG.Checked = True
                                                      Ui.Click(f, button)
                                                  End Sub)
    End Sub

    Private Sub TracePowerMode()
        ' The trace button is pressed only while PowerMode is 0, so a second call does not toggle
        ' the mode back.
        If CInt(Ui.Field(main, "PowerMode")) = 0 Then main.bttnTrace.PerformClick()
    End Sub

    <Fact>
    Public Sub SearchAndScanRefuseWithoutALicenceAndSayWhy()
        Begin()
        For Each button In {main.bttnRunSearch, main.bttnRunSurvey}
            Dim shown = Ui.WithDialogs(AddressOf button.PerformClick, AddressOf Ok)
            ' The first pass runs with the simulator answering, so the search is refused for want
            ' of a licence. The second pass follows sim.Stop, so the scan gets no identification
            ' reply. Assert.Single demands exactly one dialog each time.
            Assert.Contains(If(button Is main.bttnRunSearch, "Cannot locate a valid license", "did not respond to a request for identification"), Assert.Single(shown))
            ' The status text is the same in both passes, and neither pass leaves the program
            ' connected or the data timer running.
            Assert.Equal("No License for SPA.", main.ToolStripStatusLabel1.Text)
            Assert.False(main.Connected OrElse main.TimerGetData.Enabled)
            sim.Stop()  ' then no analyzer answers
        Next
    End Sub

    <Fact>
    Public Sub LoopStoresPointsWithPowerAndPositionAlongTheTrack()
        ' The track runs north from the start, passes 6 m from the emitter after 48 m and goes on.
        Begin(New AnalyzerOptions With {.StartLatitude = 60, .StartLongitude = 10, .EmitterLatitude = 60 + 48 / M, .EmitterLongitude = 10, .PassMetres = 6, .StepMetres = 8})
        main.RuralToolStripMenuItem.PerformClick()  ' sensitivity 1: average over 4 points each side
        TracePowerMode()
        Connect()
        ' Twelve points at 8 m steps span 88 m. The closest pass to the emitter, at 48 m, is point
        ' 6, and the track goes on 40 m beyond it.
        Collect(12)

        Assert.Equal(12, main.PointCounter)
        Assert.Equal(12, sim.GpsQueries)  ' every fix, 8 m on from the last, was stored
        Dim p = main.MeasPoints
        Dim toEmitter = Function(k As Integer) Metres(p(k).LatDeg, p(k).LngDeg, sim.EmitterLatitude, sim.EmitterLongitude)
        For k = 0 To 11
            ' Point k lies 8k metres from the start, within 1 m either way.
            Assert.InRange(Metres(60, 10, p(k).LatDeg, p(k).LngDeg) - 8 * k, -1, 1)
            ' The power rises exactly when the distance to the emitter falls. Because the signs
            ' must match, two equally distant points must also have equal raw power.
            If k > 0 Then Assert.Equal(Math.Sign(toEmitter(k - 1) - toEmitter(k)), Math.Sign(p(k).RawPwr - p(k - 1).RawPwr))
            ' near is the index window k-4 to k+4, clipped to 0..11. For k = 2 that is 0..6 (seven
            ' points); for k = 10 it is 6..11 (six points).
            Dim near = Enumerable.Range(Math.Max(0, k - 4), Math.Min(11, k + 4) - Math.Max(0, k - 4) + 1)
            ' The stored Power is the plain mean of RawPwr over that window, within 0.01 dB.
            Assert.InRange(near.Average(Function(i) p(i).RawPwr) - p(k).Power, -0.01, 0.01)
        Next
        ' Points 8 and 11 are both past the closest pass. Point 11 must be farther from the
        ' emitter and more than 3 dB weaker than point 8.
        Assert.True(toEmitter(11) > toEmitter(8) AndAlso p(11).RawPwr < p(8).RawPwr - 3)
        ' The power label ends with the last point's raw power to two decimals, followed by "
        ' dBm".
        Assert.EndsWith(p(11).RawPwr.ToString("F2") & " dBm", main.lblPower.Text)

        ' Closing during the hunt, answered No, leaves the analyzer's link open.
        Dim link = DirectCast(Ui.Field(GetType(Sam), "tcpClient"), Net.Sockets.TcpClient)
        ' CloseMainWindow returns the texts of the dialogs shown; one of them must be the question
        ' about the active hunt.
        Assert.Contains(Ui.CloseMainWindow(main, "No"), Function(s) s.Contains("Active interference hunt in progress"))
        ' Answering No keeps the window visible, and the TcpClient read before closing is still
        ' connected.
        Assert.True(main.Visible AndAlso link.Connected)
    End Sub

    <Fact>
    Public Sub StartWithOfflineMapsReadsTheGpsFixUnderACommaCulture()
        Begin()
        Connect()
        ' The map source is switched after Connect, so only the StartDataCollection call below
        ' runs with it.
        Ui.SetField(main, "MapSource", frmVision.MapSources.OpenSource)
        ' The culture and SystemDot are saved so the Finally block can restore them even if
        ' StartDataCollection throws. Otherwise later tests would run under a comma culture.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture, dot = Sam.SystemDot
        ' de-DE uses a comma as the decimal separator, and SystemDot is set to match it.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE") : Sam.SystemDot = ","
        Try
            Run("StartDataCollection")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture : Sam.SystemDot = dot
        End Try
        ' MobileLatitude is in radians. Converted to degrees it must be within 0.001° of the
        ' simulator's latitude, about 111 m.
        Assert.InRange(main.MobileLatitude * 180 / Math.PI, sim.Latitude - 0.001, sim.Latitude + 0.001)
    End Sub

    <Fact>
    Public Sub AboveFiveThousandPointsTheLogIsArchivedAndTheNewest600AreKept()
        Begin()
        TracePowerMode()
        Connect()
        Sam.DataFolder = Ui.TempFolder()
        ' One real point is collected first, to serve as the template for the copies.
        Collect(1)
        ' ReDim Preserve to upper bound 5000 gives 5001 elements and keeps point 0.
        ReDim Preserve main.MeasPoints(5000)
        For i = 1 To 5000
            ' Each copy has its Image cleared, so only point 0 carries an image.
            main.MeasPoints(i) = main.MeasPoints(0) : main.MeasPoints(i).Image = Nothing
        Next
        ' With 5001 points counted, the next tick finds the log past 5000.
        main.PointCounter = 5001
        main.TimerGetData_Tick(main.TimerGetData, EventArgs.Empty)
        Assert.Single(Directory.GetFiles(Sam.DataFolder, "*.log"))
        ' The count and the array length both drop to 600, and exactly one .log file is written to
        ' DataFolder.
        Assert.Equal({600, 600}, {main.PointCounter, main.MeasPoints.Length})
        Collect(601)
        ' One more collected point grows the array to 601, so the array length follows the count
        ' instead of being padded.
        Assert.Equal({601, 601}, {main.PointCounter, main.MeasPoints.Length})
    End Sub

    <Fact>
    Public Sub LocationEstimateLandsNearTheEmitter()
        ' The track passes the emitter at 40 m in 20 m steps. The 55 points collected below cover
        ' about 1080 m of track.
        Begin(New AnalyzerOptions With {.Model = "MS2038C", .EmitterLatitude = 40.0045, .EmitterLongitude = -99.0, .PassMetres = 40, .StepMetres = 20})
        TracePowerMode()
        Connect()
        Collect(55)
        ' The estimated coordinates are in radians, so they are converted to degrees before Metres
        ' measures the miss.
        Dim missBy = Function() Metres(main.EstimatedLatitude * 180 / Math.PI, main.EstimatedLongitude * 180 / Math.PI, sim.EmitterLatitude, sim.EmitterLongitude)
        Assert.InRange(missBy(), 0, 100)  ' refined with each stored point
        ' Calling the recalculation tick directly forces a fresh estimate. It must still land
        ' within 100 m.
        main.TimerRecalcLocation_Tick(main.TimerRecalcLocation, EventArgs.Empty)
        Assert.InRange(missBy(), 0, 100)  ' recalculated afresh
    End Sub

    <Fact>
    Public Sub StoringFollowsStoppingGpsFixSquelchAndTheSpectrumClearingAlarm()
        Begin(New AnalyzerOptions With {.StepMetres = 0})  ' the vehicle stands still
        Connect()
        ' Twelve ticks while standing still store only the first point.
        Collect(2, 12)
        Assert.Equal(1, main.PointCounter)  ' only the first point while stopped
        ' With logging while stopped switched on, up to eight more ticks store a second point.
        main.LogDataWhileStopedToolStripMenuItem.PerformClick()
        Collect(2, 8)
        Assert.Equal(2, main.PointCounter)
        ' With NoFix set, four ticks store nothing and the location label reports the missing fix.
        sim.NoFix = True
        Collect(3, 4)
        Assert.Equal(2, main.PointCounter)
        Assert.Equal("No GPS fix", main.lblGPSLocation.Text)
        sim.NoFix = False

        ' The channel power is read once, and both squelch limits are set 1 dB either side of it.
        Dim power = sim.ChannelPowerDbm
        ' A limit 1 dB above the signal makes the next ticks show the power on yellow without
        ' storing it.
        Threshold(main.SquelchLimitOffToolStripMenuItem, power + 1, "On")
        Collect(3, 8)
        Assert.Equal(2, main.PointCounter)  ' below the squelch limit: shown, not stored
        Assert.Equal(Color.Yellow, main.lblPower.BackColor)
        ' A limit 1 dB below the signal lets the next point be stored, and the label turns light
        ' green.
        Threshold(main.SquelchLimitOffToolStripMenuItem, power - 1, "On")
        Collect(3, 8)
        Assert.Equal(3, main.PointCounter)
        Assert.Equal(Color.LightGreen, main.lblPower.BackColor)

        ' Spectrum clearing: a point over the threshold sounds the alarm and saves the screen.
        Sam.ScreenFolder = Ui.TempFolder()
        ' A threshold 10 dB below the signal makes the next stored point exceed it.
        Threshold(main.SpectrumClearingToolStripMenuItem, power - 10, "OK")
        Collect(4, 8)
        Assert.Equal(4, main.PointCounter)
        ' The screenshot goes into the timestamped subfolder that Connect named, under
        ' ScreenFolder.
        Dim folder = IO.Path.Combine(Sam.ScreenFolder, CStr(Ui.Field(main, "SpectrumClearingSubfolder")))
        ' Exactly one PNG is written, for the one point collected over the threshold.
        Assert.Single(IO.Directory.GetFiles(folder, "*.png"))
    End Sub

    <Fact>
    Public Sub MaxHoldStoresOncePerPeriodPauseRestoresTheAnalyzerAndTwoBadRepliesPause()
        Begin()
        ' Max hold is chosen before Connect, so SetTraceMode, run inside Connect, switches trace 1
        ' to MAX.
        main.MaxHoldToolStripMenuItem.PerformClick()
        Ui.SetField(main, "MinMaxHoldTime", 1)
        Connect()
        Assert.Equal("MAX", sim.GetSetting("TRACe1:TYPe"))
        Dim t0 = Now
        ' Up to 50 ticks are allowed for two points. The timing check then shows the points were
        ' spread over at least two seconds.
        Collect(2, 50)
        Assert.Equal(2, main.PointCounter)
        Assert.True((Now - t0).TotalSeconds >= 2)  ' one point for each second held
        main.bttnPause.PerformClick()
        Assert.False(main.Connected OrElse main.TimerGetData.Enabled)
        ' Pausing disconnects, stops the data timer and sets trace 1 back to NORM.
        Assert.Equal("NORM", sim.GetSetting("TRACe1:TYPe"))

        ' Max hold is switched off before reconnecting, so the failure below is about replies
        ' only.
        main.NoneToolStripMenuItem.PerformClick()
        Connect()
        sim.Stop()  ' the analyzer stops answering
        Dim message As String = Nothing
        ' Collect(99, 2) can never reach 99 points, so exactly two ticks run, both against a
        ' stopped simulator. The message shown is captured and answered with OK.
        Ui.WithDialogs(Sub() Collect(99, 2), Sub(f)
                                                 message = Ui.Field(f, "msgbox_text")  ' Mono's message box draws its text
                                                 Ok(f)
                                             End Sub)
        Assert.StartsWith("No response from the Spectrum Analyzer!", message)
        ' The tick that paused restarts the timer once.
        Assert.True(Ui.WaitFor(Function() Not (main.Connected OrElse main.TimerGetData.Enabled)))
    End Sub

    <Theory>
    <InlineData("MS2090A")>
    <InlineData("MS2038C")>
    Public Sub SetupSavedOnTheAnalyzerIsListedAndRecalled(model As String)
        Begin(New AnalyzerOptions With {.Model = model})
        Ui.WithDialogs(Sub() main.bttnRunSearch.PerformClick(), AddressOf Ok)  ' refused, but the analyzer is known
        ' The File menu is opened and closed once before its items' Enabled state is checked.
        main.FileToolStripMenuItem.ShowDropDown()
        main.FileToolStripMenuItem.HideDropDown()
        Assert.True(main.SaveInstrumentSetupToolStripMenuItem.Enabled AndAlso main.RecallSetupOnSpectrumAnalyzerToolStripMenuItem.Enabled)
        Ui.WithDialogs(Sub() main.SaveInstrumentSetupToolStripMenuItem.PerformClick(),
                       Sub(f)
                           ' The setup name goes into the dialog's first text box before OK is
                           ' pressed.
                           Ui.Controls(f).OfType(Of TextBox)().First().Text = "Hunt 1"
                           Ok(f)
                       End Sub)
        Assert.Contains("Hunt 1", sim.StoredSetups.Select(Function(s) s.Name))

        ' The centre frequency is changed after saving, so a successful recall must bring back the
        ' saved value.
        sim.Execute(":SENSe:FREQuency:CENTer 915 MHz")
        Dim listed As New List(Of String)
        Ui.WithDialogs(Sub() main.RecallSetupOnSpectrumAnalyzerToolStripMenuItem.PerformClick(),
                       Sub(f)
                           Dim list = Ui.Controls(f).OfType(Of ListView)().First()
                           listed.AddRange(list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                           ' FindIndex gives -1 if no entry contains the name, and indexing with
                           ' it throws, failing the test.
                           list.Items(listed.FindIndex(Function(n) n.Contains("Hunt 1"))).Selected = True
                           Ui.Click(f, "Load")
                       End Sub)
        Assert.Equal(2, listed.Count)  ' the stand-in's "Default" and the one saved
        ' The recalled centre frequency is 450 MHz, read back in hertz, not the 915 MHz set after
        ' saving.
        Assert.Equal("450000000", sim.GetSetting(":SENSe:FREQuency:CENTer"))
    End Sub

    <Fact>
    Public Sub TracesComeFromTheAnalyzerForEachProfile()
        For Each model In {"MS2090A", "MS2038C"}
            ' No main window is started here. Each model gets its own simulator, which is disposed
            ' at the end of its pass.
            sim = New Simulator(New AnalyzerOptions With {.Address = Address, .Model = model})
            sim.Start()
            Sam.ConnectionIP = Address
            Sam.GetPlatform("")
            ' Trace 3 is put on display, so the reply holds traces 1 and 3 while trace 2 stays
            ' empty.
            sim.Execute(":TRACe3:DISPlay:STATe 1")
            Dim parts = Sam.GetTracesFromUnit().Split("|"c)
            Assert.Equal(4, parts.Length)  ' traces 1, 2 (not displayed) and 3, each ended by " |"
            Assert.Equal("", parts(1).Trim())
            For Each t In {parts(0), parts(2)}
                ' Val reads the numbers with a dot as the decimal point whatever the thread
                ' culture is.
                Dim values = t.Split(","c).Select(Function(v) CDbl(Val(v))).ToList()
                Assert.Equal(551, values.Count)
                ' Each trace has 551 values, indices 0 to 550, and its peak sits at the middle
                ' index, 275.
                Assert.Equal(275, values.IndexOf(values.Max()))
            Next
            Sam.CloseEthernetConnection()
            sim.Dispose()
        Next
        ' sim is cleared so Dispose does not dispose the last simulator a second time.
        sim = Nothing
    End Sub

    <Fact>
    Public Sub TraceSpectrogramShowsTheTracesWithCentreAndSpan()
        Begin()
        TracePowerMode()
        Connect()
        Collect(7)
        ' The context menu is shown and closed once before the waterfall item's Enabled state is
        ' checked.
        main.CopyContextMenuStrip.Show(main.pnlTrace, Point.Empty)
        main.CopyContextMenuStrip.Close()
        Assert.True(main.WaterfallChartToolStripMenuItem.Enabled)
        main.WaterfallChartToolStripMenuItem.PerformClick()
        ' The default form instance is the window the menu item opened.
        Dim shown As FrmSpectrogram = VisionHunter.My.MyProject.Forms.FrmSpectrogram
        Assert.True(shown.Visible)
        Ui.WaitFor(Function() shown.lblCenterFreq.Text <> "[Center Frequency]")  ' set when the window has drawn
        Assert.Equal("Center Freq: 450.000000 MHz", shown.lblCenterFreq.Text)
        Assert.Equal("Span: 1.000 MHz", shown.lblSpan.Text)
        Assert.Equal(7, shown.pctrSpectrogram.Height)  ' one row for each point's trace
        shown.Close()
    End Sub

    <Fact>
    Public Sub PowerDetectionModeOnTheRaptorProfile()
        Begin()
        ' The refused search still identifies the analyzer, which the Settings menu then relies on
        ' to offer power detection.
        Ui.WithDialogs(Sub() main.bttnRunSearch.PerformClick(), AddressOf Ok)
        main.SettingsToolStripMenuItem.ShowDropDown()
        main.SettingsToolStripMenuItem.HideDropDown()
        Assert.True(main.PowerDetectionModeToolStripMenuItem.Available)
        ' Flux density mode shows the analyzer's antenna name and the flux density panel.
        main.FluxDensitydBmToolStripMenuItem.PerformClick()
        Assert.Equal("Antenna: " & sim.GetSetting(":FSTRength:ANTenna"), main.lblAntennaName.Text)
        Assert.True(main.pnlFluxDensity.Visible)
        Connect()
        ' Starting in flux density mode turns field strength on with the unit DBM/M2.
        Assert.Equal("1 DBM/M2", FieldStrengthAfterStart())
        Collect(1)
        Assert.EndsWith("dBm/m²/MHz", main.lblPower.Text)
        ' Back in channel power mode the panel hides, and starting again leaves field strength
        ' off.
        main.ChannelPowerdBmToolStripMenuItem.PerformClick()
        Assert.False(main.pnlFluxDensity.Visible)
        Assert.StartsWith("0 ", FieldStrengthAfterStart())
        Collect(2)
        Assert.EndsWith(" dBm", main.lblPower.Text)
    End Sub

End Class
