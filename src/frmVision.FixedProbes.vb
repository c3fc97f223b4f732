' Drives the three fixed-probe trace panels of the main form, along with the time chart, the probe
' settings fields and the live polling loop. Picking a base station fills a FixedProbe slot from
' the traces server, then RedrawPanels paints each slot's trace into its panel. Clicking a trace
' picks a transmitter frequency, and LocateByGridSearch turns the three probes' powers into a map
' position. The handlers share the form fields SelectedFixed, ProbeNumber, TraceCenter and
' TraceSpan, and the live thread overwrites the last two on every pass. Settings go to a probe as
' SCPI text over IP.
Option Strict OFF
Option Explicit ON
Imports System.Threading
Imports System.Array
Imports System.Math
Imports System.IO
Imports System.Drawing.Imaging
Imports EGIS.ShapeFileLib
Imports System.Drawing.Drawing2D

Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The chart is a grid of 6-pixel cells: each column is a 15-minute step from midnight and each
    ''' row is one day back from today. For example, a click at (61, 13) gives Ix 10 and Iy 2, so
    ''' the request is for two days ago at 02:30. DateSerial rolls a day below 1 back into the
    ''' previous month.
    ''' </summary>
    Private Sub pctrTimeChart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctrTimeChart.MouseDown
        Dim Ix As Integer = (e.X - 1) \ 6
        ' Clicks past this column are ignored.
        If Ix >= 24 * 60 Then
            Exit Sub
        End If
        Dim Iy As Integer = (e.Y - 1) \ 6
        Dim TheTime As Date = DateSerial(Now.Year, Now.Month, Now.Day - Iy)

        TheTime = DateAdd(DateInterval.Minute, 15 * Ix, TheTime)

        ' Only the selected probe's panel is reloaded, with the channel taken from its spinner.
        Select Case SelectedFixed
            Case 0
                FixedProbe(0).Channel = spinUnit1.Value
                FixedProbe(0).Trace = SendTracesServerRequest("TraceTime: " & FixedProbe(0).Name & ", " & _
                    FixedProbe(0).Channel.ToString & ", " & TheTime.ToString("G"))
                pnlUnit1.BackgroundImage = Sam.DrawTrace(FixedProbe(0).Trace, pnlUnit1.ClientSize.Width, _
                    pnlUnit1.ClientSize.Height, True, False)

            Case 1
                FixedProbe(1).Channel = spinUnit2.Value
                FixedProbe(1).Trace = SendTracesServerRequest("TraceTime: " & FixedProbe(1).Name & ", " & _
                                    FixedProbe(1).Channel.ToString & ", " & TheTime.ToString("G"))
                pnlUnit2.BackgroundImage = Sam.DrawTrace(FixedProbe(1).Trace, pnlUnit2.ClientSize.Width, _
                    pnlUnit2.ClientSize.Height, True, False)

            Case 2
                FixedProbe(2).Channel = spinUnit3.Value
                FixedProbe(2).Trace = SendTracesServerRequest("TraceTime: " & FixedProbe(2).Name & ", " & _
                                    FixedProbe(2).Channel.ToString & ", " & TheTime.ToString("G"))
                pnlUnit3.BackgroundImage = Sam.DrawTrace(FixedProbe(2).Trace, pnlUnit3.ClientSize.Width, _
                    pnlUnit3.ClientSize.Height, True, False)
        End Select
    End Sub


    Private Sub pnlBSTraces_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlBSTraces.Resize
        ResizePanels()
    End Sub
    ''' <summary>
    ''' Stacks the three unit panels in equal thirds of the host panel. For example, a client height
    ''' of 301 gives ThirdHeight 100, so the panels sit at 0, 100 and 200 with height 99 and a
    ''' 1-pixel gap between them.
    ''' </summary>
    Private Sub ResizePanels()
        ' Kept at zero, so the panels start at the top of the host panel.
        Dim TimeChartPos As Integer = 0
        Dim ThirdHeight As Integer = (pnlBSTraces.ClientSize.Height - TimeChartPos) \ 3

        pnlUnit1.Left = 0
        pnlUnit2.Left = 0
        pnlUnit3.Left = 0
        pnlUnit1.Top = TimeChartPos
        pnlUnit2.Top = TimeChartPos + ThirdHeight
        pnlUnit3.Top = TimeChartPos + 2 * ThirdHeight

        pnlUnit1.Height = ThirdHeight - 1
        pnlUnit2.Height = ThirdHeight - 1
        pnlUnit3.Height = ThirdHeight - 1
        pnlUnit1.Width = pnlBSTraces.ClientSize.Width
        pnlUnit2.Width = pnlBSTraces.ClientSize.Width
        pnlUnit3.Width = pnlBSTraces.ClientSize.Width


        ' All panels share one width, which SetSourceFreq relies on when it uses pnlUnit1's width
        ' for any unit.
        RedrawPanels(True)
    End Sub
    ''' <summary>
    ''' Repaints all three panels, giving each a title line and marking the selected unit.
    ''' CalcPosition also reruns the location estimate; the live thread passes False to skip it.
    ''' </summary>
    Private Sub RedrawPanels(ByVal CalcPosition As Boolean)
        Dim sTitle As String = ""
        Dim pnls As Panel() = {pnlUnit1, pnlUnit2, pnlUnit3}

        For i As Integer = 0 To 2
            ' Frequency is divided by 1000 for display, so a stored 851000 shows as 851 MHz.
            sTitle = FixedProbe(i).Name & ":  " & _
                FixedProbe(i).Sector.ToString & "°,  " & _
                (FixedProbe(i).Frequency / 1000.0R).ToString & " MHz"
            pnls(i).BackgroundImage = Sam.DrawTrace(FixedProbe(i).Trace, pnls(i).ClientSize.Width, _
                pnls(i).ClientSize.Height, True, False, sTitle, (SelectedFixed = i))
        Next

        If CalcPosition Then CalcFixedProbeLocation()
    End Sub
    ''' <summary>
    ''' Returns the list index of the base station nearest to a map click, or -1. The distance is
    ''' measured in raw latitude/longitude units and then converted to pixels by dividing by the
    ''' map's degrees per pixel vertically. An empty list leaves Index at -1.
    ''' </summary>
    Private Function FindFixedProbe(ByVal Lat As Double, ByVal Lng As Double) As Integer
        Dim Index As Integer = -1
        Dim Sep As Double = 0
        Dim MinSep As Double = 999999.0R
        Dim ProbeInfo As ProbeInfo
        For i As Integer = 0 To lstBaseStations.Items.Count - 1
            ProbeInfo = lstBaseStations.Items(i).Tag
            Sep = Math.Sqrt(((Lat - ProbeInfo.Latitude) ^ 2) + ((Lng - ProbeInfo.Longitude) ^ 2))
            If Sep < MinSep Then
                Index = i
                MinSep = Sep
            End If
        Next
        'Ensure that the fixed probe is within some reasonable distance of the mouse click.
        MinSep /= Math.Abs((MapLY - MapUY) / MapRect.Height)
        ' A nearest station more than 6 pixels from the click counts as no hit.
        If MinSep > 6 Then Index = -1
        Return Index
    End Function
    ''' <summary>
    ''' Loads a base station into slot ProbeNumber: it reads the sector and frequency for the
    ''' channel, fetches the current trace and copies the probe's sweep settings into the editing
    ''' controls. An Index of -1 or below, as FindFixedProbe returns on a miss, does nothing.
    ''' </summary>
    Private Sub SetFixedProbe(ByVal ProbeNumber As Integer, ByVal Index As Integer, ByVal Channel As Integer)
        If Index <= -1 Then Exit Sub

        ' The shared source power is reset whenever a probe is chosen.
        FixedProbeSource.Power = 0.0R
        Dim ProbeInfo As ProbeInfo = lstBaseStations.Items(Index).Tag

        '=====  Get current parameters
        Dim Params As String() = SendTracesServerRequest("Channel: " & ProbeInfo.Name & ", " & _
            Channel.ToString).Split(",")


        ' Expects four comma-separated fields, with the sector in field 2 and the frequency in
        ' field 3. A failed TryParse writes 0 into the target.
        If Params.Length = 4 Then
            FixedProbe(ProbeNumber) = ProbeInfo
            FixedProbe(ProbeNumber).Channel = Channel
            Integer.TryParse(Params(2).Trim, FixedProbe(ProbeNumber).Sector)
            Long.TryParse(Params(3).Trim, FixedProbe(ProbeNumber).Frequency)

            ' A time argument of -1 is sent where the time-chart click sends a timestamp.
            FixedProbe(ProbeNumber).Trace = SendTracesServerRequest("Trace: " & FixedProbe(ProbeNumber).Name & ", " & _
                    FixedProbe(ProbeNumber).Channel.ToString & ", " & "-1")

            RedrawPanels(True)
        Else
            ' An empty trace makes the panel's mouse handler treat any click as a selection, not a
            ' frequency pick.
            FixedProbe(ProbeNumber).Trace = ""
        End If

        '=====  Get the sweep parameters from the probe
        Params = SendTracesServerRequest("SweepParams: " & ProbeInfo.Name & ", " & _
            Channel.ToString).Split(",")
        ' Eight fields arrive: start and stop in Hz, RBW, VBW, reference level, offset, trace mode
        ' code and preamp flag. Anything else leaves the controls and the Apply button unchanged.
        If Params.Length = 8 Then
            Dim Res As Single = 0
            ' Hz becomes MHz with six decimals, so 100000000 shows as 100.000000.
            txtStartFreq.Text = (Double.Parse(Params(0)) / 1000000).ToString("N6")
            txtStopFreq.Text = (Double.Parse(Params(1)) / 1000000).ToString("N6")

            ' Bandwidths are shown in the largest unit that keeps the value at 1 or above: 300
            ' gives "300 Hz", 30000 gives "30 kHz" and 1500000 gives "1.5 MHz". The text with its
            ' unit is sent back as-is by bttnApply_Click.
            If Single.TryParse(Params(2), Res) Then
                If Res < 1000 Then
                    cmboRBW.Text = Res.ToString & " Hz"
                ElseIf Res < 1000000.0! Then
                    cmboRBW.Text = (Res / 1000).ToString & " kHz"
                Else
                    cmboRBW.Text = (Res / 1000000).ToString & " MHz"
                End If
            End If
            If Single.TryParse(Params(3), Res) Then
                If Res < 1000 Then
                    cmboVBW.Text = Res.ToString & " Hz"
                ElseIf Res < 1000000.0! Then
                    cmboVBW.Text = (Res / 1000).ToString & " kHz"
                Else
                    cmboVBW.Text = (Res / 1000000).ToString & " MHz"
                End If
            End If
            txtReferenceLevel.Text = Params(4)
            txtRefLevelOffset.Text = Params(5)

            ' Codes 1, 2 and 3 map to Min Hold, Max Hold and Average; any other value shows
            ' Normal.
            If Params(6) = "1" Then
                cmboTraceMode.Text = "Min Hold"
            ElseIf Params(6) = "2" Then
                cmboTraceMode.Text = "Max Hold"
            ElseIf Params(6) = "3" Then
                cmboTraceMode.Text = "Average"
            Else
                cmboTraceMode.Text = "Normal"
            End If
            If Params(7) = "1" Then
                cmboPreamp.Text = "On"
            Else
                cmboPreamp.Text = "Off"
            End If
            bttnApply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A click in the top 18 pixels (the title strip), or on a panel with no trace, selects this
    ''' unit and shows its time chart. A click lower down on a trace picks a transmitter frequency
    ''' instead. The other two units follow the same rule.
    ''' </summary>
    Private Sub pnlUnit1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlUnit1.MouseDown
        If e.Y < 18 OrElse IsNothing(FixedProbe(0).Trace) OrElse FixedProbe(0).Trace.Length = 0 Then
            SelectedFixed = 0
            pctrTimeChart.BackgroundImage = FixedTimeCharts(0)
            RedrawPanels(True)
        Else
            SetSourceFreq(e.X, FixedProbe(0).Trace)
        End If
    End Sub
    Private Sub pnlUnit2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlUnit2.MouseDown
        If e.Y < 18 OrElse IsNothing(FixedProbe(1).Trace) OrElse FixedProbe(1).Trace.Length = 0 Then
            SelectedFixed = 1
            pctrTimeChart.BackgroundImage = FixedTimeCharts(1)
            RedrawPanels(True)
        Else
            SetSourceFreq(e.X, FixedProbe(1).Trace)
        End If
    End Sub
    Private Sub pnlUnit3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlUnit3.MouseDown
        If e.Y < 18 OrElse IsNothing(FixedProbe(2).Trace) OrElse FixedProbe(2).Trace.Length = 0 Then
            SelectedFixed = 2
            pctrTimeChart.BackgroundImage = FixedTimeCharts(2)
            RedrawPanels(True)
        Else
            SetSourceFreq(e.X, FixedProbe(2).Trace)
        End If
    End Sub
    ''' <summary>
    ''' Sets FreqXmitterMHz from a click on a trace and then reruns the location estimate. Traces
    ''' shorter than 200 characters are ignored. The start and stop frequencies come from the shared
    ''' TraceCenter and TraceSpan, so they reflect whichever probe was polled last.
    ''' </summary>
    Private Sub SetSourceFreq(ByVal X As Integer, ByVal TraceData As String)
        If IsNothing(TraceData) OrElse TraceData.Length < 200 Then Exit Sub
        Dim fStart As Double = TraceCenter - TraceSpan / 2.0F
        Dim fStop As Double = TraceCenter + TraceSpan / 2.0F
        Dim Data As String() = TraceData.Split(",")

        ' A 4-pixel margin on each side is excluded, which matches the mapping below.
        If X <= 4 Or X >= (pnlUnit1.Width - 4) Then Exit Sub

        '=====  Find the maximum value near the click.
        Dim Index As Integer = ((X - 4) / (pnlUnit1.Width - 8)) * (Data.Length - 1)
        Dim MaxIndex As Integer = Index
        Dim MaxVal As Single = rVal(Data(MaxIndex))
        ' Scans up to five points either side, clamped to the data, so the pick snaps to the local
        ' peak rather than the exact pixel.
        For i As Integer = Max(0, Index - 5) To Min(Index + 5, Data.Length - 1)
            If rVal(Data(i)) > MaxVal Then
                MaxIndex = i
                MaxVal = rVal(Data(i))
            End If
        Next
        ' The peak index is mapped linearly from start to stop. For example, index 250 of 500 with
        ' center 150 and span 100 gives 150 MHz.
        FreqXmitterMHz = MaxIndex / (Data.Length - 1) * (fStop - fStart) + fStart
        RedrawPanels(True)
        CalcLocation(True)
    End Sub
    ''' <summary>
    ''' Converts a longitude to a pixel column by linear interpolation across the map width, between
    ''' MapUX at 0 and MapLX at the full width. The input is in radians unless Radians is False.
    ''' When the two edges are equal it returns 0 to avoid dividing by zero.
    ''' </summary>
    Private Function GetXFromLong(ByVal Longitude As Double, Optional ByVal Radians As Boolean = True) As Integer
        Dim X As Integer = 0
        If MapLX = MapUX Then Return X
        If Radians Then Longitude = 180.0R * Longitude / Math.PI
        X = wbMap.Width * (Longitude - MapUX) / (MapLX - MapUX)

        Return X

    End Function
    ''' <summary>
    ''' Same interpolation for rows, with MapUY at the top and MapLY at the bottom.
    ''' </summary>
    Private Function GetYFromLat(ByVal Latitude As Double, Optional ByVal Radians As Boolean = True) As Integer
        Dim Y As Integer = 0
        If MapLX = MapUX Then Return Y
        If Radians Then Latitude = 180.0R * Latitude / Math.PI
        Y = wbMap.Height * (Latitude - MapUY) / (MapLY - MapUY)
        Return Y
    End Function

    ''' <summary>
    ''' Estimates the transmitter's pixel position from the three fixed probes' powers and returns
    ''' it as a latitude/longitude string. It needs all three FixedProbePoints filled in, with
    ''' positions in pixels.
    ''' </summary>
    Private Function LocateByGridSearch() As String
        Dim Gridn As Integer = 100
        Dim i, j As Integer

        Dim Xmin As Integer = FixedProbePoints(0).PositionX
        Dim Xmax As Integer = FixedProbePoints(0).PositionX
        Dim Ymin As Integer = FixedProbePoints(0).PositionY
        Dim Ymax As Integer = FixedProbePoints(0).PositionY

        If Xmin > FixedProbePoints(1).PositionX Then Xmin = FixedProbePoints(1).PositionX
        If Xmin > FixedProbePoints(2).PositionX Then Xmin = FixedProbePoints(2).PositionX
        If Xmax < FixedProbePoints(1).PositionX Then Xmax = FixedProbePoints(1).PositionX
        If Xmax < FixedProbePoints(2).PositionX Then Xmax = FixedProbePoints(2).PositionX
        If Ymin > FixedProbePoints(1).PositionY Then Ymin = FixedProbePoints(1).PositionY
        If Ymin > FixedProbePoints(2).PositionY Then Ymin = FixedProbePoints(2).PositionY
        If Ymax < FixedProbePoints(1).PositionY Then Ymax = FixedProbePoints(1).PositionY
        If Ymax < FixedProbePoints(2).PositionY Then Ymax = FixedProbePoints(2).PositionY

        ' Widens the probes' bounding box by a fifth of its extent on each side. For example, X
        ' from 100 to 300 gives DX 40, so the range becomes 60 to 340, and with 100 steps GridDX
        ' is 2.8.
        Dim DX As Integer = Abs(Xmin - Xmax) / 5
        Xmin -= DX
        Xmax += DX
        DX = Abs(Ymin - Ymax) / 5
        Ymin -= DX
        Ymax += DX

        Dim GridDX As Double = (Xmax - Xmin) / Gridn
        Dim DY As Double = (Ymax - Ymin) / Gridn

        Dim D As Double
        Dim D1 As Double
        Dim D2 As Double
        Dim BestX As Integer
        Dim BestY As Integer
        ' Gridn 100 gives 101 by 101 samples, because both ends of each range are included.
        Dim Grid(,) As Double = New Double(Gridn, Gridn) {}
        Dim MaxGridD As Double = 0.0
        Dim MinGridD As Double = Double.MaxValue

        For i = 0 To Gridn
            For j = 0 To Gridn
                Grid(i, j) = 0.0
                ' D, D1 and D2 are squared pixel distances from the grid point to each probe, so
                ' no square root is needed for the ratios below.
                D = (FixedProbePoints(0).PositionX - (Xmin + i * GridDX)) ^ 2 + (FixedProbePoints(0).PositionY - (Ymin + j * DY)) ^ 2
                D1 = (FixedProbePoints(1).PositionX - (Xmin + i * GridDX)) ^ 2 + (FixedProbePoints(1).PositionY - (Ymin + j * DY)) ^ 2
                D2 = (FixedProbePoints(2).PositionX - (Xmin + i * GridDX)) ^ 2 + (FixedProbePoints(2).PositionY - (Ymin + j * DY)) ^ 2

                ' Each term compares the ratio predicted from a pair's power difference, 10^(dB
                ' difference / Alpha), with the pair's squared-distance ratio. The cell value is
                ' the root mean square of the three mismatches.
                Grid(i, j) += (10 ^ ((FixedProbePoints(0).Power - FixedProbePoints(1).Power) / Alpha) - (D1 / D)) ^ 2
                Grid(i, j) += (10 ^ ((FixedProbePoints(0).Power - FixedProbePoints(2).Power) / Alpha) - (D2 / D)) ^ 2
                Grid(i, j) += (10 ^ ((FixedProbePoints(1).Power - FixedProbePoints(2).Power) / Alpha) - (D2 / D1)) ^ 2
                Grid(i, j) = Sqrt(Grid(i, j) / 3.0)

                If Grid(i, j) > MaxGridD Then MaxGridD = Grid(i, j)
                ' The lowest mismatch wins. Strict less-than keeps the first cell found on a tie,
                ' scanning columns left to right and rows top to bottom within each column.
                If Grid(i, j) < MinGridD Then
                    MinGridD = Grid(i, j)
                    BestX = Xmin + i * GridDX
                    BestY = Ymin + j * DY
                End If
            Next
        Next

        Return strLatLongFromPixel(BestX, BestY)
    End Function

    ''' <summary>
    ''' Shows the current host and port in the menu captions each time the menu opens.
    ''' </summary>
    Private Sub VisionMonitorSettingsToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisionMonitorSettingsToolStripMenuItem.DropDownOpening
        DatabaseHostNameToolStripMenuItem.Text = "Database Host Name (" & TracesHost & ")"
        HostPortNumberToolStripMenuItem.Text = "Host Port Number (" & TracesPort.ToString & ")"
    End Sub
    Private Sub DatabaseHostNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseHostNameToolStripMenuItem.Click
        Dim text As String = Sam.GetInput("Enter the Vision database host name or IP address.", "Vision Host Name:", TracesHost)

        ' An empty reply keeps the current host.
        If text.Length > 0 Then
            TracesHost = text
        End If
    End Sub
    Private Sub HostPortNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HostPortNumberToolStripMenuItem.Click
        Dim text As String = Sam.GetInput("Enter the Vision database host port number.", "Vision Host Port Number:", TracesPort.ToString)

        If text.Length > 0 Then
            Dim Port As Integer
            ' A non-numeric port is rejected with a message, and the old value stays.
            If Integer.TryParse(text, Port) = False Then
                Sam.ShowMessage("Invalid enter.  Port number has not changed.", MsgBoxStyle.Information, AppName)
            Else
                TracesPort = Port
            End If
        End If
    End Sub
    Private Sub lblFixed1DropDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed1DropDown.MouseDown
        lblFixed1DropDown.BorderStyle = BorderStyle.Fixed3D
    End Sub
    Private Sub lblFixed2DropDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed2DropDown.MouseDown
        lblFixed2DropDown.BorderStyle = BorderStyle.Fixed3D
    End Sub
    Private Sub lblFixed3DropDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed3DropDown.MouseDown
        lblFixed3DropDown.BorderStyle = BorderStyle.Fixed3D
    End Sub
    ''' <summary>
    ''' Restores the border pressed on mouse-down and records which unit's menu is open. ProbeNumber
    ''' is what the trace mode menu items and the menu's Opening handler act on.
    ''' </summary>
    Private Sub lblFixed1DropDown_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed1DropDown.MouseUp
        lblFixed1DropDown.BorderStyle = BorderStyle.FixedSingle
        Dim loc As Point = lblFixed1DropDown.PointToScreen(New Point(e.X, e.Y))
        ProbeNumber = 0
        ContextMenuFixedProbes.Show(loc)
    End Sub
    Private Sub lblFixed2DropDown_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed2DropDown.MouseUp
        lblFixed2DropDown.BorderStyle = BorderStyle.FixedSingle
        Dim loc As Point = lblFixed2DropDown.PointToScreen(New Point(e.X, e.Y))
        ProbeNumber = 1
        ContextMenuFixedProbes.Show(loc)
    End Sub
    Private Sub lblFixed3DropDown_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed3DropDown.MouseUp
        lblFixed3DropDown.BorderStyle = BorderStyle.FixedSingle
        Dim loc As Point = lblFixed3DropDown.PointToScreen(New Point(e.X, e.Y))
        ProbeNumber = 2
        ContextMenuFixedProbes.Show(loc)
    End Sub
    ''' <summary>
    ''' Each Live label toggles its probe's polling flag; image 1 shows that the probe is live and
    ''' image 0 that it is not. Unit 2 toggles on mouse-up, while units 1 and 3 toggle on
    ''' mouse-down.
    ''' </summary>
    Private Sub lblFixed1Live_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed1Live.MouseDown
        lblFixed1Live.BorderStyle = BorderStyle.Fixed3D
        FixedProbe(0).Live = Not (FixedProbe(0).Live)
        If FixedProbe(0).Live Then
            lblFixed1Live.ImageIndex = 1
        Else
            lblFixed1Live.ImageIndex = 0
        End If
    End Sub
    Private Sub lblFixed2Live_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed2Live.MouseUp
        lblFixed2Live.BorderStyle = BorderStyle.FixedSingle
        FixedProbe(1).Live = Not (FixedProbe(1).Live)
        If FixedProbe(1).Live Then
            lblFixed2Live.ImageIndex = 1
        Else
            lblFixed2Live.ImageIndex = 0
        End If
    End Sub
    Private Sub lblFixed3Live_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed3Live.MouseDown
        lblFixed3Live.BorderStyle = BorderStyle.Fixed3D
        FixedProbe(2).Live = Not (FixedProbe(2).Live)
        If FixedProbe(2).Live Then
            lblFixed3Live.ImageIndex = 1
        Else
            lblFixed3Live.ImageIndex = 0
        End If
    End Sub

    Private Sub lblFixed1Live_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed1Live.MouseUp
        lblFixed1Live.BorderStyle = BorderStyle.FixedSingle
    End Sub
    Private Sub lblFixed2Live_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed2Live.MouseDown
        lblFixed2Live.BorderStyle = BorderStyle.Fixed3D
    End Sub
    Private Sub lblFixed3Live_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFixed3Live.MouseUp
        lblFixed3Live.BorderStyle = BorderStyle.FixedSingle
    End Sub
    ''' <summary>
    ''' Runs on a worker thread, repeating until StopLiveThread is set. VB's Or evaluates all three
    ''' calls, so every live probe is polled on each pass even when an earlier one succeeds.
    ''' </summary>
    Private Sub CollectLiveTraces()
        Console.WriteLine("Running live trace thread ...")
        Do
            If GetTraceDataFromFixedProbe(0) Or GetTraceDataFromFixedProbe(1) Or GetTraceDataFromFixedProbe(2) Then
                ' False skips the position recalculation on every live update. The panels are
                ' drawn on the window's thread.
                Invoke(Sub() RedrawPanels(False))
            End If
        Loop Until StopLiveThread
        Console.WriteLine("Closing live trace thread.")
    End Sub
    ''' <summary>
    ''' Reads one live probe's sweep range, reference level and trace data over IP. It returns True
    ''' only if every step finishes without an exception. A probe that is not live returns False
    ''' without any traffic.
    ''' </summary>
    Private Function GetTraceDataFromFixedProbe(ByVal ProbeNumber As Integer) As Boolean
        Dim RetVal As Boolean = False
        If FixedProbe(ProbeNumber).Live = False Then Exit Function

        Dim F1 As Long
        Dim F2 As Long

        Try
            ' A reply that fails to parse leaves 0 in the target.
            Long.TryParse(SendSCPIByIP("sens:freq:star?" + vbCrLf, FixedProbe(ProbeNumber).URL, False, 3000), F1)
            Long.TryParse(SendSCPIByIP("sens:freq:stop?" + vbCrLf, FixedProbe(ProbeNumber).URL, False, 3000), F2)
            ' Start and stop arrive in Hz. For example, 100 MHz to 200 MHz gives TraceCenter 150
            ' and TraceSpan 100.
            TraceCenter = (F1 + F2) / 2000000.0
            ' These are the shared fields, so each polled probe overwrites the values the previous
            ' one set.
            TraceSpan = (F2 - F1) / 1000000.0!

            Single.TryParse(SendSCPIByIP("trace:y:rlevel?" + vbCrLf, FixedProbe(ProbeNumber).URL, False, 3000), TraceRefLevel)
            FixedProbe(ProbeNumber).Trace = SendSCPIByIP("TRACe:DATA?" + vbCrLf, FixedProbe(ProbeNumber).URL, False, 3000)

            ' Replies beginning with "#" have their first six characters dropped, so the stored
            ' trace starts at the comma-separated values.
            If FixedProbe(ProbeNumber).Trace.StartsWith("#") Then
                FixedProbe(ProbeNumber).Trace = FixedProbe(ProbeNumber).Trace.Substring(6)
            End If
            RetVal = True
        Catch ex As Exception
        End Try

        Return RetVal
    End Function
    ''' <summary>
    ''' Reads center and span from the directly attached unit. It returns True only when the center
    ''' comes back above zero. sUSBDevice is saved first and restored at the end, so the lookup does
    ''' not change the device the rest of the form uses.
    ''' </summary>
    Private Function GetTraceCenterFreqSpan(ByRef CenterFreq As Double, ByRef Span As Double) As Boolean
        Dim RetVal As Boolean = False

        Dim SavedUSBDevice As String = sUSBDevice
        If Sam.CanTalk2Unit(True) Then
            Try
                ' A device string under 4 characters triggers a fresh device lookup before
                ' querying.
                If sUSBDevice.Length < 4 Then
                    Sam.GetUSBDevice(False)
                End If
                Dim ReplyValue As Long
                Long.TryParse(Sam.SendSCPI("sens:freq:center?" + vbCrLf, True, 1000, True), ReplyValue)
                CenterFreq = ReplyValue
                Long.TryParse(Sam.SendSCPI("sens:freq:span?" + vbCrLf, True, 1000, True), ReplyValue)
                Span = ReplyValue
                RetVal = CenterFreq > 0
            Catch ex As Exception
            End Try
        End If
        sUSBDevice = SavedUSBDevice
        Return RetVal
    End Function
    ''' <summary>
    ''' The TraceMode codes 0 to 3 set by these four items are the ones the Opening handler checks
    ''' against.
    ''' </summary>
    Private Sub ToolStripMenuItemNormalTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNormalTrace.Click
        SendSCPIByIP("sens:aver:typ NORM" + vbCrLf, FixedProbe(ProbeNumber).URL, False, 3000)
        FixedProbe(ProbeNumber).TraceMode = 0
    End Sub
    Private Sub ToolStripMenuItemMinHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMinHold.Click
        SendSCPIByIP("sens:aver:typ MIN" + vbCrLf, FixedProbe(ProbeNumber).URL, False, 3000)
        FixedProbe(ProbeNumber).TraceMode = 1
    End Sub
    Private Sub ToolStripMenuItemMaxHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMaxHold.Click
        SendSCPIByIP("sens:aver:typ MAX" + vbCrLf, FixedProbe(ProbeNumber).URL, False, 3000)
        FixedProbe(ProbeNumber).TraceMode = 2
    End Sub
    Private Sub ToolStripMenuItemAverage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAverage.Click
        SendSCPIByIP("sens:aver:typ AVER" + vbCrLf, FixedProbe(ProbeNumber).URL, False, 3000)
        FixedProbe(ProbeNumber).TraceMode = 3
    End Sub
    ''' <summary>
    ''' Checks the item matching the probe's stored mode, and disables all four items when the probe
    ''' has no URL.
    ''' </summary>
    Private Sub ContextMenuFixedProbes_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuFixedProbes.Opening
        ToolStripMenuItemNormalTrace.Checked = (FixedProbe(ProbeNumber).TraceMode = 0)
        ToolStripMenuItemMinHold.Checked = (FixedProbe(ProbeNumber).TraceMode = 1)
        ToolStripMenuItemMaxHold.Checked = (FixedProbe(ProbeNumber).TraceMode = 2)
        ToolStripMenuItemAverage.Checked = (FixedProbe(ProbeNumber).TraceMode = 3)
        Dim Status As Boolean = Not (IsNothing(FixedProbe(ProbeNumber).URL))
        ToolStripMenuItemNormalTrace.Enabled = Status
        ToolStripMenuItemMinHold.Enabled = Status
        ToolStripMenuItemMaxHold.Enabled = Status
        ToolStripMenuItemAverage.Enabled = Status
    End Sub
    Private Sub spinUnit1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spinUnit1.ValueChanged
        ChannelChangedBySpinner(0, spinUnit1.Value)
    End Sub
    Private Sub spinUnit2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spinUnit2.ValueChanged
        ChannelChangedBySpinner(1, spinUnit2.Value)
    End Sub
    Private Sub spinUnit3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spinUnit3.ValueChanged
        ChannelChangedBySpinner(2, spinUnit3.Value)
    End Sub
    ''' <summary>
    ''' Reloads a unit when its channel spinner changes: it refetches the probe parameters and
    ''' trace, then the time chart, and redraws. A unit with no probe name assigned is skipped. The
    ''' probe is found again in the list by its name, because SetFixedProbe takes a list index.
    ''' </summary>
    Private Sub ChannelChangedBySpinner(ByVal UnitIndex As Integer, ByVal Channel As Integer)
        Dim Name As String = FixedProbe(UnitIndex).Name
        If IsNothing(Name) OrElse Name.Length <= 0 Then Exit Sub
        Dim Index As Integer = lstBaseStations.FindItemWithText(Name).Index
        SetFixedProbe(UnitIndex, Index, Channel)
        LoadTimeChartFromServer(UnitIndex, Name, Channel)
        RedrawPanels(True)
        SetDrawWindow()
    End Sub
    ''' <summary>
    ''' Sends every edited setting to the selected probe. Frequencies go in MHz, bandwidths with the
    ''' unit text shown in the combo box, and the preamp state as the combo's index (0 or 1). The
    ''' trace mode is chosen by the combo's index order.
    ''' </summary>
    Private Sub bttnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnApply.Click
        SendSCPIByIP("sens:freq:star " & txtStartFreq.Text & " MHz" + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
        SendSCPIByIP("sens:freq:stop " & txtStopFreq.Text & " MHz" + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
        SendSCPIByIP("sens:band:res " & cmboRBW.Text + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
        SendSCPIByIP("sens:band:vid " & cmboVBW.Text + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
        SendSCPIByIP("trace:y:rlevel " & txtReferenceLevel.Text + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
        SendSCPIByIP("trace:y:rlevel:offset " & txtRefLevelOffset.Text + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
        SendSCPIByIP("sens:pow:rf:gain:stat " & cmboPreamp.SelectedIndex.ToString + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
        Select Case cmboTraceMode.SelectedIndex
            Case 0 : SendSCPIByIP("sens:aver:typ norm" + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
            Case 1 : SendSCPIByIP("sens:aver:typ minh" + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
            Case 2 : SendSCPIByIP("sens:aver:typ maxh" + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
            Case 3 : SendSCPIByIP("sens:aver:typ aver" + vbCrLf, FixedProbe(SelectedFixed).URL, False, 3000)
        End Select
    End Sub
    ''' <summary>
    ''' Lets through digits and control keys, plus a minus sign only when none is present and the
    ''' caret is at the start, and a decimal point only when none is present. Every other key is
    ''' swallowed.
    ''' </summary>
    Private Sub txtStartFreq_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRefLevelOffset.KeyPress, txtReferenceLevel.KeyPress, txtStopFreq.KeyPress, txtStartFreq.KeyPress
        Dim TheTextBox As TextBox = CType(sender, TextBox)
        If Not IsNumeric(e.KeyChar) AndAlso e.KeyChar <> ChrW(Keys.Back) AndAlso Not Char.IsControl(e.KeyChar) Then
            If e.KeyChar = "-" AndAlso TheTextBox.Text.IndexOf("-") = -1 AndAlso TheTextBox.SelectionStart = 0 Then
            ElseIf e.KeyChar = "." AndAlso TheTextBox.Text.IndexOf(".") = -1 Then
            Else
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub CopyImageToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyImageToClipboardToolStripMenuItem.Click
        CopyImageToClipboard(pnlTrace.BackgroundImage)
    End Sub
    ''' <summary>
    ''' The full-trace image is drawn at 800 by 600 from the selected measurement point; a
    ''' PointSelector below 0 means none is selected.
    ''' </summary>
    Private Sub CopyFullTraceImageToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyFullTraceImageToClipboardToolStripMenuItem.Click
        If PointSelector < 0 Then Exit Sub
        CopyImageToClipboard(Sam.DrawTrace(MeasPoints(PointSelector).TraceData, 800, 600, True, False))
    End Sub
    ''' <summary>
    ''' Clipboard.SetImage throws while another process holds the clipboard, so it is tried up to 11
    ''' times, pumping messages between attempts. If every attempt fails, the copy is silently
    ''' dropped.
    ''' </summary>
    Private Sub CopyImageToClipboard(ByVal TheImage As Image)
        If IsNothing(TheImage) Then Exit Sub
        For i As Integer = 0 To 10
            Try
                Clipboard.SetImage(TheImage)
                Exit For
            Catch ex As Exception
                Application.DoEvents()
            End Try
        Next
    End Sub
    Private Sub SaveImagetoFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveImagetoFileToolStripMenuItem.Click
        SaveImageToFile(pnlTrace.BackgroundImage)
    End Sub
    Private Sub SaveFullTraceImageToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFullTraceImageToFileToolStripMenuItem.Click
        If PointSelector < 0 Then Exit Sub
        SaveImageToFile(Sam.DrawTrace(MeasPoints(PointSelector).TraceData, 800, 600, True, False))
    End Sub
    ''' <summary>
    ''' Asks for a PNG path starting in the user's Pictures folder, creates the folder if it is
    ''' missing, and writes the image there. Cancelling writes nothing.
    ''' </summary>
    Private Sub SaveImageToFile(ByVal TheImage As Image)
        If IsNothing(TheImage) Then Exit Sub
        Dim DialogBox As New SaveFileDialog
        DialogBox.Title = "Save Trace Image (*.png)"
        DialogBox.Filter = "PNG Image files|*.png"
        DialogBox.FilterIndex = 1
        DialogBox.FileName = ""
        DialogBox.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        If DialogBox.ShowDialog() = DialogResult.OK Then
            If Not Directory.Exists(Path.GetDirectoryName(DialogBox.FileName)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(DialogBox.FileName))
            End If
            TheImage.Save(DialogBox.FileName, ImageFormat.Png)
        End If
    End Sub

End Class
