Imports VisionHunter

''' <summary>
''' Audio tones, voice prompts and voices, the volume slider; the View and colour-scale menus; the
''' squelch and threshold dialogs, sensitivity, peak threshold, search grid, log while stopped.
''' (MainWindowTest, in SignalIdTests.vb, starts and closes the main window.)
''' </summary>
Public Class ViewTests
    Inherits MainWindowTest

    ' Where the System.Speech stand-in speaks to (there is no sound device).
    Private Shared ReadOnly WavePath As String = Path.Combine(Path.GetTempPath(), "System.Speech." & Process.GetCurrentProcess().Id & ".wav")

    <Fact>
    Public Sub TonesStayOffAndVoicePromptsSpeakInSingleEmitterMode()
        Dim main As frmVision = Start()
        main.AudioTonesToolStripMenuItem.PerformClick()
        Assert.False(F(main, "PlayAudioTones"))
        Assert.False(main.TonesToolStripLabel.Enabled)

        main.SingleEmitterToolStripMenuItem.PerformClick()
        If F(main, "boolSpeak") Then main.AudioPromptsToolStripMenuItem.PerformClick()
        Assert.NotNull(Spoken(Sub() main.AudioPromptsToolStripMenuItem.PerformClick()))
        Assert.True(main.SpeakerToolStripLabel.Enabled)
        ' Each prompt is spoken with the voice picked last.
        Dim voiced = Function(voice As String)
                         Spoken(Sub() main.VoiceSelectionToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = voice).PerformClick())
                         Return Spoken(Sub() main.SpeakIt("Ahead right."))
                     End Function
        Assert.NotEqual(voiced("German"), voiced("English_(Great_Britain)"))
        ' Elsewhere than single-emitter mode the prompts menu and the speaker label are off.
        main.ScanDrivingToolStripMenuItem.PerformClick()
        Assert.False(main.AudioPromptsToolStripMenuItem.Enabled OrElse main.SpeakerToolStripLabel.Enabled)
        main.SingleEmitterToolStripMenuItem.PerformClick()
        main.AudioPromptsToolStripMenuItem.PerformClick()
        Assert.False(F(main, "boolSpeak") OrElse main.SpeakerToolStripLabel.Enabled)
    End Sub

    <Fact>
    Public Sub SpeakerLabelSliderSetsTheOutputVolume()
        Dim left, right As UShort
        Sam.GetVolume(left, right)
        Dim main As frmVision = Start()
        main.SingleEmitterToolStripMenuItem.PerformClick()
        If Not F(main, "boolSpeak") Then main.AudioPromptsToolStripMenuItem.PerformClick()
        main.SpeakerToolStripLabel.PerformClick()
        Assert.True(main.pnlVolume.Visible)
        ' The slider's 0..10 is the channel volume in steps of 6553.
        main.tbVolume.Value = 3
        Ui.Raise(main.tbVolume, "OnScroll")
        Dim l, r As UShort
        Sam.GetVolume(l, r)
        Assert.Equal({19659US, 19659US}, {l, r})
        main.tbVolume.Value = 0
        main.SpeakerToolStripLabel.PerformClick()
        Assert.Equal(3, main.tbVolume.Value)
        Ui.Raise(main.tbVolume, "OnMouseLeave")
        Assert.False(main.pnlVolume.Visible)
        Sam.SetVolume(left, right)
    End Sub

    <Fact>
    Public Sub ViewOptionsRedrawTheMap()
        Dim folder As String = Ui.TempFolder(), map As String = Path.Combine(folder, "map.png"), log As String = Path.Combine(folder, "drive.log")
        ' A blank image 0.1 degrees square (world file beside it) and a drive looping round an emitter.
        Using image As New Bitmap(800, 800)
            image.Save(map, Imaging.ImageFormat.Png)
        End Using
        File.WriteAllLines(Path.ChangeExtension(map, ".pgw"), {"0.000125", "0", "0", "-0.000125", "-105.0499375", "40.0499375"})
        File.WriteAllLines(log, {"Mode:" & vbTab & "Single Emitter"}.Concat(Enumerable.Range(0, 120).Select(
            Function(i)
                Dim lat As Double = 40 + 0.006 * Math.Sin(i * Math.PI / 40) + i * 0.00003, lng As Double = -105 + 0.008 * Math.Cos(i * Math.PI / 40)
                Dim gps As String = lat.ToString("F6") & "; " & lng.ToString("F6")
                Return gps & vbTab & gps & vbTab & (-30 - 20 * Math.Log10(10 + Math.Sqrt(((lat - 40.004) * 111000) ^ 2 + ((lng + 104.996) * 85000) ^ 2))).ToString("F2")
            End Function)))
        Dim main As frmVision = Start(New Dictionary(Of String, Object) From {{"MapSource", 3}, {"ImageMap", map}})
        main.UrbanToolStripMenuItem.PerformClick()
        main.HighToolStripMenuItem.PerformClick()
        main.KilometersToolStripMenuItem4.PerformClick()
        Ui.WithDialogs(Sub() main.OpenLogFileToolStripMenuItem.PerformClick(), Ui.ChooseFile(log))
        Assert.True(Ui.WaitFor(Function() F(main, "GoodEstimate")))

        main.EstimationCircleToolStripMenuItem.PerformClick()
        Dim circle As Byte() = Overlay(main)
        main.TemperaturePlotToolStripMenuItem.PerformClick()
        Dim heat As Byte() = Overlay(main)
        Assert.False(circle.SequenceEqual(heat))
        For Each toggle In {main.ShowCrossHairsToolStripMenuItem, main.GrowingBreadcrumbsToolStripMenuItem}
            toggle.PerformClick()
            Assert.False(heat.SequenceEqual(Overlay(main)), toggle.Text)
            toggle.PerformClick()
            Assert.True(heat.SequenceEqual(Overlay(main)), toggle.Text)
        Next

        ' Survey: with every reading alike no cell stands out, and each cell still gets a colour.
        For i As Integer = 0 To main.PointCounter - 1 : main.MeasPoints(i).RawPwr = -60 : main.MeasPoints(i).Power = -60 : Next
        main.SetOperationMode(frmVision.Modes.SurveyDriving)
        main.GetLines2Use()
        Overlay(main)
        Assert.DoesNotContain(main.Sigs.Cast(Of Double), Function(v) Double.IsNaN(v))
    End Sub

    <Fact>
    Public Sub ViewOptionsSetTheStateTheDrawingReads()
        Dim main As frmVision = Start()
        main.SingleEmitterToolStripMenuItem.PerformClick()
        For Each flag In {Tuple.Create(main.GrowingBreadcrumbsToolStripMenuItem, "GrowBreadCrumbs"), Tuple.Create(main.ShowCrossHairsToolStripMenuItem, "ShowCrossHairs"),
                          Tuple.Create(main.ShowLineEstimateToolStripMenuItem, "ShowLineEstimate"), Tuple.Create(main.AllowLevelAdjustmentToolStripMenuItem, "ShowLevelAdjustment")}
            Dim was As Boolean = F(main, flag.Item2)
            flag.Item1.PerformClick()
            main.ViewToolStripMenuItem.ShowDropDown()
            Assert.Equal({Not was, Not was}, {CBool(F(main, flag.Item2)), flag.Item1.Checked})
            main.ViewToolStripMenuItem.HideDropDown()
        Next

        ' Circle colours: alpha 55 with transparency, 155 without; the toggle keeps the colours.
        If Not F(main, "CircleTransparency") Then main.TransparencyToolStripMenuItem.PerformClick()
        main.BlueYellowToolStripMenuItem.PerformClick()
        Assert.Equal(Color.FromArgb(55, 0, 115, 255), F(main, "CircleColor1"))
        main.TransparencyToolStripMenuItem.PerformClick()
        Assert.Equal(Color.FromArgb(155, 0, 115, 255), F(main, "CircleColor1"))
        main.WhiteBlackToolStripMenuItem.PerformClick()
        Assert.Equal(Color.FromArgb(155, 255, 255, 255), F(main, "CircleColor2"))

        ' Buttons shrink so that eight of them fit the button panel.
        main.X32ToolStripMenuItem.PerformClick()
        Assert.Equal(32, main.bttnRunSurvey.Width)
        main.X128ToolStripMenuItem.PerformClick()
        Dim h As Integer = main.Panel1.ClientSize.Height
        Assert.Equal({128, If(8 * 132 >= h, h \ 8 - 5, 128)}, {Sam.ButtonSize, main.bttnRunSurvey.Width})
        main.FontSizeToolStripMenuItem14.PerformClick()
        Assert.Equal({14, 8 + 2 * 14}, {Sam.MenuFontSize, main.StatusStrip1.Height})

        main.DecimalToolStripMenuItem.PerformClick()
        Assert.Matches("^-?\d+\.\d{6}; -?\d+\.\d{6}$", main.lblMapCenter.Text)
        main.DegreesMinutesSecondsToolStripMenuItem.PerformClick()
        Assert.Matches("^\d+° \d+' [\d.]+"" [NS]; \d+° \d+' [\d.]+"" [EW]$", main.lblMapCenter.Text)
    End Sub

    <Fact>
    Public Sub ColourScaleMenuRedrawsTheScale()
        Dim main As frmVision = Start()
        ' The scale's top row has the strongest colour, its bottom row the weakest.
        main.RedToGreenToolStripMenuItem.PerformClick()
        Assert.Equal({"red", "green"}, ScaleEnds(main))
        main.GreenToRedToolStripMenuItem.PerformClick()
        Assert.Equal({"green", "red"}, ScaleEnds(main))
        main.StandardColorsToolStripMenuItem.PerformClick()
        Assert.Equal({"green", "grey"}, ScaleEnds(main))

        ' Typed limits are clamped: upper to -100..60, lower to -200..-40; no number, no change.
        For Each entry In {Tuple.Create(main.UpperValueToolStripMenuItem, "75", "ScaleUpperLimit", 60.0!),
                           Tuple.Create(main.LowerValueToolStripMenuItem, "-250", "ScaleLowerLimit", -200.0!),
                           Tuple.Create(main.LowerValueToolStripMenuItem, "x", "ScaleLowerLimit", -200.0!)}
            Ui.WithDialogs(Sub() entry.Item1.PerformClick(), Sub(f) Answer(f, entry.Item2))
            Assert.Equal(entry.Item4, CSng(F(main, entry.Item3)))
        Next
        Assert.Equal(frmVision.ColorScaling.CustomScaling, main.ColorScale)
        main.ContextColorGraph.Show(main.pnlColorScale, Point.Empty)
        Assert.StartsWith("Upper Value (60.00 ", main.UpperValueToolStripMenuItem.Text)
        Assert.True(main.UpperValueToolStripMenuItem.Checked)
        main.ContextColorGraph.Close()
        main.DefaultScaleToolStripMenuItem.PerformClick()
        Assert.Equal(frmVision.ColorScaling.DefaultScaling, main.ColorScale)
    End Sub

    <Fact>
    Public Sub SquelchTurnsOnAndOffAndThresholdsKeepTheirRanges()
        Dim main As frmVision = Start()
        Threshold(main.SquelchLimitOffToolStripMenuItem, "-85.3", "On")
        Assert.True(main.SquelchLimit = -85.3! AndAlso main.boolSquelchData AndAlso main.SquelchToolStripLabel.Enabled)
        main.SettingsToolStripMenuItem.ShowDropDown()
        Assert.Equal("Squelch Limit (-85.3 dBm)", main.SquelchLimitOffToolStripMenuItem.Text)
        main.SettingsToolStripMenuItem.HideDropDown()
        Threshold(main.SquelchLimitOffToolStripMenuItem, "-90", "Off")
        Assert.False(main.SquelchLimit <> -90 OrElse main.boolSquelchData OrElse main.SquelchToolStripLabel.Enabled)
        Threshold(main.SquelchLimitOffToolStripMenuItem, "-70", "Cancel")
        Assert.Equal(-90.0!, main.SquelchLimit)

        ' Squelch and spectrum clearing: -120..-20 dBm, multiple emitter: 1..50 dB. A value
        ' outside is set to the nearest end, with a message.
        Assert.Equal(2, Threshold(main.SquelchLimitOffToolStripMenuItem, "-150", "On").Count)
        Assert.Equal(-120.0!, main.SquelchLimit)
        Threshold(main.MultipleEmitterToolStripMenuItem, "70", "OK")
        Assert.Equal(50.0!, CSng(F(main, "MultiEmitterThreshold")))
        Assert.True(main.MultipleEmitterToolStripMenuItem.Checked)
        Threshold(main.SpectrumClearingToolStripMenuItem, "-10", "OK")
        Assert.Equal(-20.0!, CSng(F(main, "SpectrumClearingThreshold")))
        Assert.True(main.SpectrumClearingToolStripMenuItem.Checked)
        Threshold(main.MultipleEmitterToolStripMenuItem, "6", "Cancel")
        Assert.Equal(50.0!, CSng(F(main, "MultiEmitterThreshold")))
        main.SingleEmitterToolStripMenuItem.PerformClick()

        ' The box takes digits, a leading minus and one decimal point; Enter answers Yes.
        Using box As New frmSquelch
            box.TrackBar.Minimum = -1200 : box.TrackBar.Maximum = -200
            For Each key As Char In "-8a-5.2.x" & ChrW(Keys.Enter)
                Dim press As New KeyPressEventArgs(key)
                Ui.Raise(box.txtSquelch, "OnKeyPress", press)
                If Not press.Handled Then box.txtSquelch.AppendText(key)
                box.txtSquelch.SelectionStart = box.txtSquelch.TextLength
            Next
            Assert.Equal({"-85.2", "Yes"}, {box.txtSquelch.Text, box.DialogResult.ToString()})
            box.TrackBar.Value = -905
            Ui.Raise(box.TrackBar, "OnScroll")
            Assert.Equal((-90.5).ToString("F1"), box.txtSquelch.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SensitivityAndPeakThresholdDecideWhatIsAPeak()
        ' 30 points at -90 dBm with an 8 dB bump in the middle.
        Dim log As String = Path.Combine(Ui.TempFolder(), "bump.log")
        File.WriteAllLines(log, Enumerable.Range(0, 30).Select(
            Function(i) String.Format("40.{0:000000}; -105.0{1}40.{0:000000}; -105.0{1}{2}", 100 * i, vbTab, If(i = 15, -82, -90))))
        Dim main As frmVision = Start()
        Ui.WithDialogs(Sub() main.OpenLogFileToolStripMenuItem.PerformClick(), Ui.ChooseFile(log))
        ' Full sensitivity uses the raw powers; Rural averages nine neighbours.
        main.TurnSensitivityOffToolStripMenuItem.PerformClick()
        Assert.Equal(-82.0!, main.MeasPoints(15).Power)
        main.RuralToolStripMenuItem.PerformClick()
        Assert.Equal(-90 + 8 / 9.0!, main.MeasPoints(15).Power, 3)
        ' A peak rises (4 + 3 * threshold) * (1 - sensitivity / 10) dB above both sides.
        main.TurnSensitivityOffToolStripMenuItem.PerformClick()
        For Each level In {Tuple.Create(main.LowToolStripMenuItem, True), Tuple.Create(main.MediumToolStripMenuItem, True), Tuple.Create(main.HighToolStripMenuItem, False)}
            level.Item1.PerformClick()
            Assert.Equal(level.Item2, main.CheckForLocalMaxima())
        Next
    End Sub

    <Fact>
    Public Sub SearchGridWidthAndLogWhileStoppedMenus()
        Dim main As frmVision = Start()
        main.KilometersToolStripMenuItem16.PerformClick()
        Assert.Equal(8000, CInt(F(main, "HalfGridWidth")))
        Dim was As Boolean = main.boolLogWhileStopped
        main.LogDataWhileStopedToolStripMenuItem.PerformClick()
        ' Opening the menu snaps any other half width to the nearest offered one.
        For Each width In {Tuple.Create(5000, 4000), Tuple.Create(2500, 2000), Tuple.Create(20000, 16000)}
            Ui.SetField(main, "HalfGridWidth", width.Item1)
            main.SettingsToolStripMenuItem.ShowDropDown()
            Assert.Equal(width.Item2, CInt(F(main, "HalfGridWidth")))
            Assert.Equal(1, main.SearchGridWidthToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem).Count(Function(i) i.Checked))
            Assert.Equal({Not was, Not was}, {main.boolLogWhileStopped, main.LogDataWhileStopedToolStripMenuItem.Checked})
            main.SettingsToolStripMenuItem.HideDropDown()
        Next
    End Sub

    ' The speech the action made the synthesizer write, once espeak-ng has finished the file (its
    ' RIFF header then holds the file's length); Nothing when none was written.
    Private Shared Function Spoken(action As Action) As Byte()
        If File.Exists(WavePath) Then File.Delete(WavePath)
        action()
        Dim wave As Byte() = Nothing
        Return If(Ui.WaitFor(Function()
                                 wave = If(File.Exists(WavePath), File.ReadAllBytes(WavePath), {})
                                 Return wave.Length > 1000 AndAlso BitConverter.ToInt32(wave, 4) = wave.Length - 8
                             End Function), wave, Nothing)
    End Function

    ' Opens the frmSquelch of the menu item, types the text and presses the button; returns the
    ' dialogs seen (the threshold dialog and any message it shows).
    Private Shared Function Threshold(item As ToolStripMenuItem, text As String, button As String) As List(Of String)
        Return Ui.WithDialogs(Sub() item.PerformClick(),
                              Sub(f)
                                  If TypeOf f Is frmSquelch Then DirectCast(f, frmSquelch).txtSquelch.Text = text
                                  Ui.Click(f, If(TypeOf f Is frmSquelch, button, "OK"))
                              End Sub)
    End Function

    ' The colours of the colour scale's top and bottom rows.
    Private Shared Function ScaleEnds(main As frmVision) As String()
        Dim scale As Bitmap = main.pnlColorScale.BackgroundImage
        Return {scale.GetPixel(1, 1), scale.GetPixel(1, scale.Height - 2)}.Select(
            Function(c) If(c.GetSaturation() = 0, "grey", If(c.GetHue() < 20, "red", If(c.GetHue() > 90 AndAlso c.GetHue() < 150, "green", c.ToString())))).ToArray()
    End Function

    ' The map overlay's pixels as shown on the screen, once two captures in a row agree.
    Private Shared Function Overlay(main As frmVision) As Byte()
        Dim overlayForm As Form = Ui.Field(main, "OverlayForm")
        Dim last, shown As Byte()
        Ui.WaitFor(Function()
                       last = shown
                       Using shot As New Bitmap(overlayForm.Width, overlayForm.Height), bmp As New MemoryStream()
                           Using g As Graphics = Graphics.FromImage(shot)
                               g.CopyFromScreen(overlayForm.PointToScreen(Point.Empty), Point.Empty, shot.Size)
                           End Using
                           shot.Save(bmp, Imaging.ImageFormat.Bmp)
                           shown = bmp.ToArray()
                       End Using
                       Return last IsNot Nothing AndAlso last.SequenceEqual(shown)
                   End Function)
        Return shown
    End Function

End Class
