Imports System.Globalization
Imports VisionHunter

''' <summary>The power graph, its keys and buttons, and the trace panel.</summary>
Public Class GraphTests
    Inherits MainWindowTest
    ''' <summary>Points some metres apart going north, with the given powers.</summary>
    Private Shared Function Track(powers As Double()) As Double(,)
        ' Each row holds latitude, longitude and power, in that order.
        Dim pts(powers.Length - 1, 2) As Double
        For i As Integer = 0 To powers.Length - 1
            ' Each point is 0.0001° north of the one before, about 11 m, with longitude fixed;
            ' point 3, for example, is at 51.5003.
            pts(i, 0) = 51.5 + i / 10000 : pts(i, 1) = -0.12 : pts(i, 2) = powers(i)
        Next
        Return pts
    End Function

    Private Shared Function Powers(main As frmVision) As Single()
        ' Only the first PointCounter entries are taken, since MeasPoints can be longer than the
        ' count.
        Return main.MeasPoints.Take(main.PointCounter).Select(Function(p) p.RawPwr).ToArray()
    End Function

    ''' <summary>Drags on the power graph from point a to point b with the left button.</summary>
    Private Shared Sub DragSelect(main As frmVision, a As Integer, b As Integer)
        ' Each point gets a width w of at most 10 px. Otherwise the panel width less 8 px is
        ' shared out: 408 px over 10 points gives 40, so w is capped at 10.
        Dim w As Single = Math.Min(10.0!, (main.pnlPower.Width - 8) / main.PointCounter)
        ' The centre of point i is w*i + w/2 + 2; with w = 10, point 5 is at x = 57.
        Dim x = Function(i As Integer) CInt(w * i + w / 2 + 2)
        Ui.Raise(main.pnlPower, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x(a), 20, 0))
        ' The first move is one pixel past the press, then halfway, then onto b, so the graph sees
        ' a drag rather than a click.
        For Each xi In {x(a) + 1, x((a + b) \ 2), x(b)}
            Ui.Raise(main.pnlPower, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, xi, 21, 0))
        Next
        Ui.Raise(main.pnlPower, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x(b), 21, 0))
    End Sub

    Private Shared Sub Menu(main As frmVision, item As ToolStripMenuItem)
        ' The menu is shown before the click, so the item's Enabled state is set and can be
        ' checked.
        main.ContextMenuPowerGraph.Show(main.pnlPower, New Point(5, 5))
        Assert.True(item.Enabled)
        item.PerformClick()
        main.ContextMenuPowerGraph.Close()
    End Sub

    <Fact>
    Public Sub SelectionIsDeletedOrTrimmedAndTheEditIsSavedOnExit()
        Dim log As String = Path.Combine(Ui.TempFolder(), "exit.log")
        Dim main As frmVision = LogHelp.Start()
        ' The powers run from -60 to -51, one per point, so each point's power identifies its
        ' index.
        LogHelp.Fill(main, Track(Enumerable.Range(0, 10).Select(Function(i) -60.0 + i).ToArray()), False)
        ' -1 means no point is selected before the drag.
        Ui.SetField(main, "PointSelector", -1)
        DragSelect(main, 5, 2)  ' to the left of the press point
        ' Dragging from 5 back to 2 still gives left 2 and right 5.
        Assert.Equal(2, Ui.Field(main, "SelectionLeft")) : Assert.Equal(5, Ui.Field(main, "SelectionRight"))
        Menu(main, main.DeleteSelectionToolStripMenuItem)
        ' Deleting indices 2 to 5 (-58 to -55) leaves -60, -59 and -54 to -51.
        Assert.Equal({-60.0!, -59, -54, -53, -52, -51}, Powers(main))
        DragSelect(main, 1, 3)
        ' Trimming to indices 1..3 of the remaining six keeps -59, -54 and -53.
        Menu(main, main.TrimToSelectionToolStripMenuItem)
        Assert.Equal({-59.0!, -54, -53}, Powers(main))

        ' Closing offers to save the edited data.
        LogHelp.Restore()
        ' The save dialog is given the log path, and every other dialog is answered Yes.
        Dim seen = Ui.WithDialogs(Sub() main.Close(), Sub(f) If f.Text = "Save Log File" Then Ui.ChooseFile(log)(f) Else Ui.Click(f, "Yes"))
        Assert.Contains(seen, Function(s) s.Contains("unsaved data"))
        ' Only lines with three tab-separated fields are taken as data lines; their third field is
        ' the power of each kept point.
        Assert.Equal({"-59", "-54", "-53"}, File.ReadAllLines(log).Where(Function(l) l.Split(vbTab).Length = 3).Select(Function(l) l.Split(vbTab)(2)))
    End Sub

    <Fact>
    Public Sub PauseKeysAndPeakSearchMoveThePointerAndClearOrDeleteAllEmptyTheGraph()
        Dim main As frmVision = LogHelp.Start()
        Ui.SetField(main, "Sensitivity", 0)
        ' The strongest point is index 7 (-50), and index 2 (-60) is the other local peak.
        Dim p As Double() = {-70, -65, -60, -65, -70, -68, -66, -50, -66, -68}
        LogHelp.Fill(main, Track(p), False)
        Dim selector = Function() CInt(Ui.Field(main, "PointSelector"))
        main.bttnPause.PerformClick()
        Assert.Equal(7, selector())   ' the strongest point
        ' Each pair is a key and the index expected after it. Up from 0 goes to 2 and on to 7,
        ' Down goes back to 2, End goes to 9, PageDown from 8 goes to 0, PageUp from 1 goes to 9,
        ' and F5 leaves 9 selected.
        For Each k In {(Keys.Home, 0), (Keys.Up, 2), (Keys.Up, 7), (Keys.Down, 2), (Keys.End, 9), (Keys.Left, 8),
                       (Keys.PageDown, 0), (Keys.Right, 1), (Keys.PageUp, 9), (Keys.F5, 9)}
            LogHelp.Press(main, k.Item1)
            Assert.Equal(k.Item2, selector())
            ' The location label's Tag always holds the GPS string of the selected point.
            Assert.Equal(main.MeasPoints(k.Item2).GPSMobile, main.lblGPSLocation.Tag)
        Next
        LogHelp.Press(main, Keys.Home)
        Menu(main, main.PeakSearchToolStripMenuItem)
        Assert.Equal(7, selector())

        ' Clear answered No keeps all ten points.
        Ui.WithDialogs(Sub() main.bttnClear.PerformClick(), Sub(f) Ui.Click(f, "No"))
        Assert.Equal(10, main.PointCounter)
        Menu(main, main.DeleteAllToolStripMenuItem)
        Assert.Equal(0, main.PointCounter)
        ' With no valid reading the automatic scale stays where it was.
        Ui.SetField(main, "ColorScale", frmVision.ColorScaling.AutoScaling)
        Dim scale = Function() Ui.Field(main, "MinPower") & " " & Ui.Field(main, "MaxPower")
        Dim was As String = scale()
        ' Every power is -185, which leaves the automatic scale unchanged.
        LogHelp.Fill(main, Track({-185, -185, -185}), False)
        main.UpdatePowerBars()
        Assert.Equal(was, scale())
        Ui.WithDialogs(Sub() main.bttnClear.PerformClick(), Sub(f) Ui.Click(f, "Yes"))
        ' Clear answered Yes empties the array itself, not only the count.
        Assert.Empty(main.MeasPoints)
        LogHelp.Done(main)
    End Sub

    <Fact>
    Public Sub TracePanelCopiesAndSavesItsImagesAndShowsTheFullTraceAndWaterfall()
        Dim d As String = Ui.TempFolder()
        Dim main As frmVision = LogHelp.Start()
        ' With trace set to True, every point gets a 20 by 10 bitmap and trace data.
        LogHelp.Fill(main, Track({-60, -60, -60, -60, -60, -60}), True)
        main.bttnTrace.PerformClick()
        Assert.True(main.pnlTrace.Visible)
        LogHelp.Press(main, Keys.Home)
        ' The panel shows point 0's own bitmap object, not a copy of it.
        Assert.Same(main.MeasPoints(0).Image, main.pnlTrace.BackgroundImage)

        ' Mono gives back no image from its own clipboard, so only its presence is checked.
        For Each copy In {main.CopyImageToClipboardToolStripMenuItem, main.CopyFullTraceImageToClipboardToolStripMenuItem}
            Clipboard.Clear()
            copy.PerformClick()
            Assert.True(Clipboard.ContainsImage())
        Next
        ' With no point selected the full trace is not copied.
        Ui.SetField(main, "PointSelector", -1)
        Clipboard.Clear()
        main.CopyFullTraceImageToClipboardToolStripMenuItem.PerformClick()
        Assert.False(Clipboard.ContainsImage())
        LogHelp.Press(main, Keys.Home)
        ' The point image saves at its own 20 by 10 size, while the full trace saves at 800 by
        ' 600.
        For Each item In {(main.SaveImagetoFileToolStripMenuItem, New Size(20, 10)), (main.SaveFullTraceImageToFileToolStripMenuItem, New Size(800, 600))}
            Dim png As String = Path.Combine(d, item.Item1.Name & ".png")
            LogHelp.Run(item.Item1, png)
            ' Using releases the file once the size has been read.
            Using img As Image = Image.FromFile(png)
                Assert.Equal(item.Item2, img.Size)
            End Using
        Next

        ' A double click opens the full-screen trace, and Home closes it again.
        Ui.Raise(main.pnlTrace, "OnDoubleClick", EventArgs.Empty)
        Assert.True(main.pctrFullScreenTrace.Visible)
        Assert.NotNull(main.pctrFullScreenTrace.BackgroundImage)
        LogHelp.Press(main, Keys.Home)
        Assert.False(main.pctrFullScreenTrace.Visible)

        main.CopyContextMenuStrip.Show(main.pnlTrace, New Point(5, 5))
        Assert.True(main.WaterfallChartToolStripMenuItem.Enabled)
        main.WaterfallChartToolStripMenuItem.PerformClick()
        main.CopyContextMenuStrip.Close()
        Dim spectrogram = VisionHunter.My.MyProject.Forms.FrmSpectrogram
        Assert.True(spectrogram.Visible)
        ' Six rows, one for each point's trace.
        Assert.Equal(6, spectrogram.pctrSpectrogram.Height)
        spectrogram.Close()
        main.bttnTrace.PerformClick()
        LogHelp.Done(main)
    End Sub

End Class

''' <summary>Helpers for the log and graph tests (LogTests.vb, GraphTests.vb).</summary>
Friend NotInheritable Class LogHelp

    ''' <summary>Fills MeasPoints and PointCounter the way StoreDataPoint does.</summary>
    Shared Sub Fill(main As frmVision, pts As Double(,), trace As Boolean)
        Dim n As Integer = pts.GetLength(0)
        ' The array is recreated with exactly n elements, and earlier points are dropped.
        ReDim main.MeasPoints(n - 1)
        For i As Integer = 0 To n - 1
            With main.MeasPoints(i)
                .RawPwr = CSng(pts(i, 2))
                ' The coordinates go out through a degrees-minutes-seconds string and are read
                ' back by GPSString2Decimal. The round trip can shift them slightly, which is why
                ' AssertPoints compares to 4 decimals.
                .GPSMobile = Sam.DegreesMinutesSecondsFromDecimal(pts(i, 0), 2, False) & "; " & Sam.DegreesMinutesSecondsFromDecimal(pts(i, 1), 1, False)
                main.GPSString2Decimal(.GPSMobile, .LatRad, .LngRad)
                .LatDeg = 180 * .LatRad / Math.PI
                .LngDeg = 180 * .LngRad / Math.PI
                .GPSMobileCal = Sam.FormattedGPS(main.EstimatedLatitude, main.EstimatedLongitude)
                ' j gives the lambda its own copy of this pass's index.
                Dim j As Integer = i
                If trace Then
                    .Image = New Bitmap(20, 10)
                    ' There are 501 values of -90.5 + (k Mod 40) + j, cycling over 40 dB, with
                    ' each point 1 dB above the one before. InvariantCulture keeps the dots as
                    ' decimal points.
                    .TraceData = String.Join(",", Enumerable.Range(0, 501).Select(Function(k) (-90.5 + k Mod 40 + j).ToString("0.0", CultureInfo.InvariantCulture)))
                End If
            End With
        Next
        ' The count is set before SmoothData runs.
        main.PointCounter = n
        main.SmoothData()
    End Sub

    Shared Sub AssertPoints(main As frmVision, pts As Double(,), Optional count As Integer = -1)
        ' A count of -1 checks every row; a smaller count checks only that many leading rows.
        If count < 0 Then count = pts.GetLength(0)
        Assert.Equal(count, main.PointCounter)
        For i As Integer = 0 To count - 1
            ' Positions are compared to 4 decimals and power to 3, since RawPwr is a Single.
            Assert.Equal(pts(i, 0), main.MeasPoints(i).LatDeg, 4)
            Assert.Equal(pts(i, 1), main.MeasPoints(i).LngDeg, 4)
            Assert.Equal(pts(i, 2), main.MeasPoints(i).RawPwr, 3)
        Next
    End Sub

    Shared Sub Press(main As Form, key As Keys)
        ' The key handler is raised directly on the form, so no focus or window message is needed.
        Ui.Raise(main, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    ''' <summary>
    ''' Start sets Restore and Done calls it. Being shared, it always restores what the latest Start
    ''' recorded.
    ''' </summary>
    Friend Shared Restore As Action

    ''' <summary>Starts the main window, remembering the settings a test may change (saved on close).</summary>
    Shared Function Start() As frmVision
        Dim main As frmVision = Ui.StartMainWindow()
        Dim names = {"MapSource", "MapFiles", "ImageMapFile", "Sensitivity", "MultiEmitterThreshold", "SpectrumClearingThreshold", "MapZoomLevel"}
        ' The values are read now, and Restore writes back these copies, not the settings current
        ' at restore time.
        Dim values = names.Select(Function(n) Ui.Field(main, n)).ToArray()
        Dim samNames = {"DataFolder", "ScreenFolder", "TraceCenter", "TraceSpan", "MapLatitiude", "MapLongitude"}
        Dim samValues = samNames.Select(Function(n) Ui.Field(GetType(Sam), n)).ToArray()
        Restore = Sub()
                      For i As Integer = 0 To names.Length - 1 : Ui.SetField(main, names(i), values(i)) : Next
                      For i As Integer = 0 To samNames.Length - 1 : Ui.SetField(GetType(Sam), samNames(i), samValues(i)) : Next
                  End Sub
        Return main
    End Function

    Shared Sub Done(main As frmVision)
        Restore()
        ' Settings are restored before closing, so the values saved on close are the remembered
        ' ones.
        Ui.CloseMainWindow(main, "No")
    End Sub

    Shared Function Run(item As ToolStripItem, path As String, Optional filter As Integer = 0) As List(Of String)
        ' The file dialog opened by the item is answered with path, using filter index filter.
        Return Ui.WithDialogs(Sub() item.PerformClick(), Ui.ChooseFile(path, filter))
    End Function

End Class
