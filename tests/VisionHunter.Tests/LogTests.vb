Imports System.Globalization
Imports System.Text.RegularExpressions
Imports VisionHunter

''' <summary>Log files, replay, KML export, location estimates and screen capture.</summary>
Public Class LogTests
    Inherits MainWindowTest
    <Fact>
    Public Sub SaveWritesALogThatOpenReadsBackWithItsHeaderPointsAndTraces()
        ' The log, the map image and its world file all go in one temporary folder. The world file
        ' must sit beside the image with the same base name and the .pgw extension.
        Dim d As String = Ui.TempFolder(), log As String = Path.Combine(d, "a.log"), map As String = Path.Combine(d, "map.png")
        Using b As New Bitmap(10, 10) : b.Save(map) : End Using
        ' In the world-file layout these six lines give 0.001-degree pixels with no rotation, and
        ' put the centre of the top-left pixel at -0.13 E, 51.51 N.
        File.WriteAllText(Path.Combine(d, "map.pgw"), "0.001" & vbLf & "0" & vbLf & "0" & vbLf & "-0.001" & vbLf & "-0.13" & vbLf & "51.51")
        Dim main As frmVision = LogHelp.Start()
        ' These settings are the ones the saved header must carry: an image-file map source, the
        ' image path and survey-driving mode.
        Ui.SetField(main, "MapSource", frmVision.MapSources.ImageFile)
        Ui.SetField(main, "ImageMapFile", map)
        main.SetOperationMode(frmVision.Modes.SurveyDriving)
        Ui.SetField(main, "Sensitivity", 3)  ' smoothed power differs from the raw power
        ' The trace centre and span are set here and cleared again before the log is opened, so
        ' their values after Open can only come from the log.
        Sam.TraceCenter = 433.92! : Sam.TraceSpan = 2
        ' Each row is latitude, longitude and power in dBm.
        Dim pts = {{51.5, -0.12, -60}, {51.501, -0.121, -55}, {51.502, -0.122, -70}}
        LogHelp.Fill(main, pts, True)
        ' The traces are copied before saving, so the final check shows that each point gets its
        ' trace back unchanged from the log.
        Dim traces = main.MeasPoints.Select(Function(p) p.TraceData).ToArray()
        LogHelp.Run(main.SaveLogFileToolStripMenuItem, log)

        ' Every value the log should restore is now changed or emptied: points deleted,
        ' single-emitter mode, centre -1 and span 0, open-source maps with no files.
        main.DeleteAllToolStripMenuItem.PerformClick()
        main.SetOperationMode(frmVision.Modes.SingleEmitter)
        Sam.TraceCenter = -1 : Sam.TraceSpan = 0
        Ui.SetField(main, "MapSource", frmVision.MapSources.OpenSource)
        Ui.SetField(main, "MapFiles", "")
        Ui.SetField(main, "ImageMapFile", "")
        LogHelp.Run(main.OpenLogFileToolStripMenuItem, log)

        ' The image path comes back in MapFiles, not only in ImageMapFile, because that is the
        ' field this assertion reads.
        Assert.Equal({frmVision.Modes.SurveyDriving, 433.92!, 2.0!, frmVision.MapSources.ImageFile, map},
                     {Ui.Field(main, "OperationMode"), Sam.TraceCenter, Sam.TraceSpan, Ui.Field(main, "MapSource"), Ui.Field(main, "MapFiles")})
        LogHelp.AssertPoints(main, pts)
        For i As Integer = 0 To 2
            ' Reopened points must each get an image again as well as the same trace string.
            Assert.NotNull(main.MeasPoints(i).Image)
            Assert.Equal(traces(i), main.MeasPoints(i).TraceData)
        Next
        LogHelp.Run(main.SaveLogFileToolStripMenuItem, log & "2")  ' saved again, it names the same map
        ' The header line must end in CRLF right after the path, so any extra text after the path
        ' fails this check.
        Assert.Contains("Map Source: " & map & vbCrLf, File.ReadAllText(log & "2"))
        LogHelp.Done(main)
    End Sub

    <Fact>
    Public Sub ReplayStepsThroughThePointsAndItsKeysPauseStepBackResumeAndStop()
        ' The log is written by hand as a Mode header with a tab, an empty Map Source line, then
        ' five point lines whose power rises from -60 to -40.
        Dim log As String = Path.Combine(Ui.TempFolder(), "r.log")
        Dim pts = {{51.5, -0.12, -60}, {51.501, -0.121, -55}, {51.502, -0.122, -50}, {51.503, -0.123, -45}, {51.504, -0.124, -40}}
        File.WriteAllText(log, "Mode:" & vbTab & "SingleEmitter" & vbCrLf & "Map Source: " & vbCrLf & String.Concat(Enumerable.Range(0, 5).Select(Function(i) Line(pts(i, 0), pts(i, 1), pts(i, 2)))))
        Dim main As frmVision = LogHelp.Start()
        ' stage is the step the timer has reached. held, stepped and held2 record PointCounter at
        ' three of those steps and stay -1 if a step is never reached.
        Dim stage As Integer = 0, t0 As Date, held As Integer = -1, stepped As Integer = -1, held2 As Integer = -1
        ' A Windows Forms timer ticks on the UI thread, so it still fires while the replay pumps
        ' messages, and it presses keys during the replay.
        Using tm As New Windows.Forms.Timer With {.Interval = 20}
            AddHandler tm.Tick,
                Sub()
                    ' Each tick reads the count once. A stage moves on only when the count reaches
                    ' the expected point or, in a pause, after 0.8 s.
                    Dim n As Integer = main.PointCounter
                    If stage = 0 AndAlso n = 2 Then
                        ' The second point has just appeared. t0 marks the start of the pause so
                        ' the next stage can wait 0.8 s to check that no point is added meanwhile.
                        stage = 1 : t0 = Now : LogHelp.Press(main, Keys.Escape)
                    ElseIf stage = 1 AndAlso (Now - t0).TotalSeconds > 0.8 Then
                        ' held is read after the wait (2 expected). stepped is read right after
                        ' Ctrl+Space (1 expected). Space then resumes the replay.
                        stage = 2 : held = n : LogHelp.Press(main, Keys.Control Or Keys.Space) : stepped = main.PointCounter : LogHelp.Press(main, Keys.Space)
                    ElseIf stage = 2 AndAlso n = 3 Then
                        ' Backspace, pressed when the third point appears, must pause the replay
                        ' the same way Esc did.
                        stage = 3 : t0 = Now : LogHelp.Press(main, Keys.Back)
                    ElseIf stage = 3 AndAlso (Now - t0).TotalSeconds > 0.8 Then
                        ' held2 should still be 3 after 0.8 s. The second Backspace resumes the
                        ' replay.
                        stage = 4 : held2 = n : LogHelp.Press(main, Keys.Back)
                    ElseIf stage = 4 AndAlso n = 4 Then
                        ' At the fourth point, two Esc presses in a row end the replay, so the
                        ' fifth point is never added.
                        stage = 5 : LogHelp.Press(main, Keys.Escape) : LogHelp.Press(main, Keys.Escape)
                    End If
                End Sub
            tm.Start()
            ' Replay - Scan Driving
            LogHelp.Run(main.OpenLogFileToolStripMenuItem, log, 2)
        End Using
        ' Esc paused (no point added); Ctrl+Space dropped the last point; Space resumed; Backspace
        ' paused and resumed; Esc, Esc stopped it before the fifth point.
        Assert.Equal({2, 1, 3, 5}, {held, stepped, held2, stage})
        ' The mode is SurveyDriving even though the log's header says SingleEmitter.
        Assert.Equal(frmVision.ReplayModes.Off, Ui.Field(main, "ReplayingData"))
        Assert.Equal(frmVision.Modes.SurveyDriving, Ui.Field(main, "OperationMode"))
        LogHelp.AssertPoints(main, pts, 4)
        LogHelp.Done(main)
    End Sub

    <Fact>
    Public Sub DroppedLogFollowsTheParsingRulesAndOpenAppendAddsItsPointsAgain()
        Dim log As String = Path.Combine(Ui.TempFolder(), "drop.log")
        ' The lines mix formats: decimal commas in the header values, ';' and ', ' separators, a
        ' line with no position, a trace, an out-of-range power, a non-numeric power, a DMS
        ' position and a final zero position.
        File.WriteAllLines(log, {"Mode:" & vbTab & "SpectrumClearing", "Threshold:" & vbTab & "-55,5", "CenterFreq:" & vbTab & "433,5",
                          "Map Source: ", "not a point", "51,5; -0,12" & vbTab & "x" & vbTab & "-60", "51.501, -0.121" & vbTab & "x" & vbTab & "-55,5",
                          "0; 0" & vbTab & "x" & vbTab & "-40", "<TraceData -1.5,-2.5 />", "51.6; -0.13" & vbTab & "x" & vbTab & "-200",
                          "51.7; -0.14" & vbTab & "x" & vbTab & "strong", "51° 30' 10.80"" S; 0° 7' 22.80"" E" & vbTab & "x" & vbTab & "-45",
                          "<TraceData -80.5,-81.5 />", "0; 0" & vbTab & "x" & vbTab & "-40"})
        Dim main As frmVision = LogHelp.Start()
        ' drop raises OnDragDrop with a FileDrop holding one path and presses OK in every dialog.
        ' Its returned list is later checked for being empty or having a single entry.
        Dim drop = Function(file As String) Ui.WithDialogs(Sub() Ui.Raise(main, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {file}), 0, 10, 10, DragDropEffects.Copy, DragDropEffects.Copy)), Sub(f) Ui.Click(f, "OK"))
        drop(log)
        ' "-55,5" and "433,5" must read as -55.5 and 433.5.
        Assert.Equal({frmVision.Modes.SpectrumClearing, -55.5!, 433.5!}, {Ui.Field(main, "OperationMode"), Ui.Field(main, "SpectrumClearingThreshold"), Sam.TraceCenter})
        ' Decimal commas, ", " between latitude and longitude, DMS text with S/E; the point with no
        ' position, the one at -200 dBm and the one with no number are left out, and so is the
        ' trace that follows the point with no position.
        Dim pts = {{51.5, -0.12, -60}, {51.501, -0.121, -55.5}, {-51.503, 0.123, -45}, {51.5, -0.12, -60}, {51.501, -0.121, -55.5}, {-51.503, 0.123, -45}}
        ' Only the first three expected rows are compared here, because one drop adds one copy of
        ' the log.
        LogHelp.AssertPoints(main, pts, 3)
        ' The first trace line follows the skipped "0; 0" point, so the 51.501 point before it
        ' gets no trace.
        Assert.Null(main.MeasPoints(1).TraceData)
        Assert.Equal("-80.5,-81.5", main.MeasPoints(2).TraceData)

        ' Open - Append
        LogHelp.Run(main.OpenLogFileToolStripMenuItem, log, 1)
        ' Appending keeps the three points already shown and adds the log's three again, giving
        ' six.
        LogHelp.AssertPoints(main, pts)

        ' A log drawn on the web map brings that map back; a file that cannot be read is reported.
        Dim web As String = Path.Combine(Ui.TempFolder(), "web.log"), broken As String = Path.Combine(Path.GetDirectoryName(web), "broken.zip")
        File.WriteAllLines(web, {"Map Source: Google", "51.5; -0.12" & vbTab & "x" & vbTab & "-60"})
        ' broken.zip has a .zip extension but its content is not an archive.
        File.WriteAllText(broken, "not an archive")
        ' Opening the web-map log must bring up no dialog at all.
        Assert.Empty(drop(web))
        Assert.Equal(frmVision.MapSources.Google, Ui.Field(main, "MapSource"))
        ' The unreadable archive must bring up exactly one dialog.
        Assert.Single(drop(broken))
        LogHelp.Done(main)
    End Sub

    <Fact>
    Public Sub LogAboveTheSizeLimitAsksHowToLoadIt()
        ' ProcessLogFile's limit is 76,000,000 bytes; the gap inside the trace line is left sparse.
        Dim big As String = Path.Combine(Ui.TempFolder(), "big.log")
        Using fs As New StreamWriter(big)
            ' Flush is needed before Seek, so the buffered first line and the open trace tag reach
            ' the start of the file.
            fs.Write(Line(51.5, -0.12, -60) & "<TraceData ") : fs.Flush()
            ' The trace tag closes and the second point starts at byte 76,000,000, so the file is
            ' past the limit.
            fs.BaseStream.Seek(76000000, SeekOrigin.Begin)
            fs.Write(" />" & vbCrLf & Line(51.6, -0.13, -50))
        End Using
        Dim main As frmVision = LogHelp.Start()
        ' The test runs two rounds: Cancel first, then the no-traces option confirmed with OK.
        For Each choice As String In {"bttnCancel", "radioLoadNoTraces"}
            Dim seen = Ui.WithDialogs(Sub() main.OpenLogFileToolStripMenuItem.PerformClick(),
                Sub(f)
                    ' Any dialog other than the large-file window is the file chooser and is
                    ' answered with the big log.
                    If TypeOf f IsNot frmLargeFile Then Ui.ChooseFile(big)(f) : Return
                    Dim c As Control = Ui.Controls(f).First(Function(x) x.Name = choice)
                    ' A radio button has to be checked before OK; a plain button is clicked
                    ' directly.
                    If TypeOf c Is RadioButton Then DirectCast(c, RadioButton).Checked = True : Ui.Click(f, "bttnOk") Else Ui.Click(f, choice)
                End Sub)
            ' Every round must show a dialog whose text contains "too large (100%)".
            Assert.Contains(seen, Function(s) s.Contains("too large (100%)"))
        Next
        LogHelp.AssertPoints(main, {{51.5, -0.12, -60}, {51.6, -0.13, -50}})
        ' With the no-traces option, the first point loads without the oversized trace.
        Assert.Null(main.MeasPoints(0).TraceData)
        LogHelp.Done(main)
    End Sub

    <Fact>
    Public Sub KmlHoldsOnePlacemarkPerPointWithItsCoordinatesAndPower()
        Dim kml As String = Path.Combine(Ui.TempFolder(), "a.kml")
        Dim main As frmVision = LogHelp.Start()
        ' -60.25 checks that a fractional power survives, -100 is the weakest point, and 10 lies
        ' above the colour scale.
        LogHelp.Fill(main, {{51.5, -0.12, -60.25}, {51.501, -0.121, -55}, {51.502, -0.122, -100}, {51.503, -0.123, 10}}, False)
        ' A latitude of 95 is beyond 90 degrees, so this point must be dropped from the export.
        main.MeasPoints(1).LatDeg = 95  ' out of range: left out
        LogHelp.Run(main.ExportDriveLogToKMLToolStripMenuItem, kml)
        ' XmlDocument.Load throws if the KML is not well-formed XML.
        Call New Xml.XmlDocument().Load(kml)
        ' The lazy groups capture the first two comma-separated values of each coordinates
        ' element, which in KML are longitude then latitude.
        Dim text As String = File.ReadAllText(kml), c = Regex.Matches(text, "<coordinates >(.*?),(.*?)<")
        ' Three placemarks remain for four points, because the out-of-range point is left out.
        Assert.Equal(3, Regex.Matches(text, "<Placemark>").Count)
        ' Val parses with a dot decimal whatever the culture, and rounding to 4 places hides float
        ' noise.
        Assert.Equal({-0.12, 51.5, -0.122, 51.502, -0.123, 51.503}, c.Cast(Of Match).SelectMany(Function(m) {Val(m.Groups(1).Value), Val(m.Groups(2).Value)}).Select(Function(v) Math.Round(v, 4)))
        Assert.Contains("Channel Power: -60.25dBm", text)
        ' The weakest point gets the first (gray) style, one above the colour scale the last (green).
        Dim styles = Regex.Matches(text, "<styleUrl>([^<]*)<")
        ' styleUrl 1 and 2 belong to the second and third placemarks, the -100 and +10 points,
        ' since the 95-degree point is missing.
        Assert.Equal({"#GrayColor", "#GreenColor"}, {styles(1).Groups(1).Value, styles(2).Groups(1).Value})
        LogHelp.Done(main)
    End Sub

    <Fact>
    Public Sub ImportLocationEstimateSetsEachModeAndClearRemovesIt()
        Dim loc As String = Path.Combine(Ui.TempFolder(), "e.loc")
        Dim main As frmVision = LogHelp.Start()
        ' The estimate object is fetched once. Each import must therefore change this object, not
        ' put a new one in the field, or the later checks would read stale values.
        Dim est As Object = Ui.Field(main, "Estimate")
        Dim import = Sub(xml As String)
                         ' Each fragment is wrapped in a LocationFile root, written to the same
                         ' file and opened through the menu.
                         File.WriteAllText(loc, "<LocationFile>" & xml & "</LocationFile>")
                         LogHelp.Run(main.ImportLocationEstimateToolStripMenuItem, loc)
                     End Sub
        import("<Mode>Direction</Mode><Latitude>51.6</Latitude><Longitude>-0.2</Longitude><Angle>45</Angle><Width>30</Width>")
        ' sees reads the named fields as Single in invariant culture and joins them with spaces,
        ' giving for example "51.6 -0.2 45 30".
        Dim sees = Function(names As String) String.Join(" ", names.Split(" "c).Select(Function(n) CSng(Ui.Field(est, n)).ToString(CultureInfo.InvariantCulture)))
        Assert.Equal(Estimation.Modes.Direction, Ui.Field(est, "EstimationMode"))
        Assert.Equal("51.6 -0.2 45 30", sees("Latitude Longitude Angle Width"))
        import("<Mode>Area</Mode><Latitude>51.7</Latitude><Longitude>-0.3</Longitude><Radius>500</Radius>")
        Assert.Equal(Estimation.Modes.Area, Ui.Field(est, "EstimationMode"))
        Assert.Equal("51.7 -0.3 500", sees("Latitude Longitude Radius"))
        ' TDOA values carry _1 and _2 suffixes. Each Path is a flat list of longitude,latitude
        ' pairs: four numbers for path 1, two for path 2.
        import("<Mode>TDOA</Mode><Latitude_1>51.5</Latitude_1><Longitude_1>-0.1</Longitude_1><Path_1>-0.1,51.5,-0.2,51.6</Path_1>" &
               "<Latitude_2>51.4</Latitude_2><Longitude_2>-0.2</Longitude_2><Path_2>-0.3,51.7</Path_2>")
        Assert.Equal(Estimation.Modes.TDOA, Ui.Field(est, "EstimationMode"))
        Dim arcs = DirectCast(Ui.Field(est, "TDOA_Arc"), PointF()())
        ' Point 2 is stored at index 2 as X = longitude and Y = latitude.
        Assert.Equal(New PointF(-0.2!, 51.4!), DirectCast(Ui.Field(est, "TDOA_Point"), PointF())(2))
        ' Path 1 yields two points and path 2 one, three in all, in file order.
        Assert.Equal({New PointF(-0.1!, 51.5!), New PointF(-0.2!, 51.6!), New PointF(-0.3!, 51.7!)}, arcs(1).Concat(arcs(2)))

        main.ViewToolStripMenuItem.ShowDropDown()
        ' Enabled is read while the View drop-down is open.
        Assert.True(main.ClearLocationEstimateToolStripMenuItem.Enabled)
        main.ClearLocationEstimateToolStripMenuItem.PerformClick()
        main.ViewToolStripMenuItem.HideDropDown()
        Assert.Equal(Estimation.Modes.None, Ui.Field(est, "EstimationMode"))
        LogHelp.Done(main)
    End Sub

    <Fact>
    Public Sub CaptureScreenWritesAPngInTheScreenFolder()
        Dim shots As String = Path.Combine(Ui.TempFolder(), "shots")
        Dim main As frmVision = LogHelp.Start()
        ' The screen folder does not exist yet, so the capture has to create it before
        ' Directory.GetFiles can list it.
        Sam.ScreenFolder = shots
        main.CaptureScreenToolStripMenuItem.PerformClick()
        main.CaptureScreenToolStripMenuItem.PerformClick()
        ' Two captures in the same second get two names.
        Dim files = Directory.GetFiles(shots, "*.png")
        Assert.Equal(2, files.Length)
        ' Image.FromFile holds the file open until it is disposed, so Using releases it.
        Using png As Image = Image.FromFile(files(0))
            Assert.True(png.Width > 100 AndAlso png.Height > 100)
        End Using
        LogHelp.Done(main)
    End Sub

    ''' <summary>A point line as SaveLog2File writes it: DMS position, estimate, power.</summary>
    Private Shared Function Line(lat As Double, lng As Double, pwr As Double) As String
        ' The position fields are joined by "; ", the fields by tabs, and the power uses the
        ' invariant culture so it gets a dot decimal. The trailing CRLF lets lines be concatenated
        ' into a log.
        Return Sam.DegreesMinutesSecondsFromDecimal(lat, 0, False) & "; " & Sam.DegreesMinutesSecondsFromDecimal(lng, 1, False) &
               vbTab & Sam.FormattedGPS(-1, -1) & vbTab & pwr.ToString(CultureInfo.InvariantCulture) & vbCrLf
    End Function

End Class
