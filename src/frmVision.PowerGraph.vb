' Draws the measurement power graph into an off-screen bitmap, copies it onto the pnlPower panel,
' and keeps the vertical power scale and the color-scale legend in step with the data.
' UpdatePowerBars reads MeasPoints(0 to PointCounter-1) and calls GetMaxPowerPoint, which may
' rescale MinPower/MaxPower, call SetDrawWindow, and always calls UpdateColorScale. The mouse
' handlers turn presses and drags on the graph into a range selection
' (SelectionLeft/SelectionRight/SelectionAnchor), a point selector (PointSelector), or a level
' offset (MaxPowerOffset4Calc), depending on PowerBarMouseMode. They use tmrUpdateBars to redraw
' after 200 ms instead of on every mouse event. Every pixel-to-index conversion shares one
' mapping: DataWidth = (pnlPower.Width - 8) / PointCounter, capped at 10, with bar i starting at i
' * DataWidth + 1.
Option Explicit On 'Forces variable declaration
Imports EGIS.ShapeFileLib
Imports EGIS.Controls
Imports EGIS.Projections
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports System.Math
Imports System.Linq
Imports System.Speech
Imports System.Speech.Synthesis
Imports System.Management
Imports System.Xml.Linq
Imports ArcViewShapeFileDLL
Imports Ionic.Zip
Imports NationalInstruments.VisaNS
Imports NAudio.Wave
Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Display/Update power bars
    ''' </summary>
    ''' <remarks>Called by Form Resize and panel updates</remarks>
    Friend Sub UpdatePowerBars()
        Dim Xpos As Integer
        Dim Ypos As Integer

        ' A minimized form reports a near-zero client size, so drawing is skipped rather than
        ' building a useless bitmap.
        If WindowState = FormWindowState.Minimized Then Exit Sub

        ' The bitmap below is two pixels smaller than the client area, and Bitmap rejects zero or
        ' negative sizes, so tiny panels are skipped.
        If pnlPower.ClientSize.Width < 5 Or pnlPower.ClientSize.Height < 5 Then Exit Sub

        'NOTE: Counter variables and calculations shall use value of -1 through PointCounter-1; must subtract by 1 when drawing
        '      Source data: MeasPoints(PointCounter)

        Dim bmpTarget As Bitmap = New Bitmap(pnlPower.ClientSize.Width - 2, pnlPower.ClientSize.Height - 2)
        ' This is the brush for every bar; only its Color changes per bar, so a single brush is
        ' created and disposed per redraw.
        Dim TargetGraphics As Graphics = Graphics.FromImage(bmpTarget)
        Dim PowerBrushNormal As SolidBrush = New SolidBrush(Color.FromArgb(255, 255, 255, 192))

        TargetGraphics.Clear(Color.Black)

        ' Local copies of the selection are used for highlighting; the shared fields stay
        ' untouched.
        Dim PointLeft As Integer = SelectionLeft
        Dim PointRight As Integer = SelectionRight
        ' An empty, reversed or out-of-range selection (including the -1/-1 "no selection" state
        ' set on mouse up) falls back to the whole data range.
        If PointLeft >= PointRight Or PointLeft < 0 Or PointRight > PointCounter - 1 Then
            PointLeft = 0
            PointRight = PointCounter - 1
        End If

        ' This guard also keeps every DataWidth division below from dividing by zero.
        If PointCounter > 0 Then
            'Get max power for highlighting when selection is made
            Dim MaxPowerNum As Integer = GetMaxPowerPoint()

            Select Case OperationMode
                Case Modes.SingleEmitter, Modes.SurveyDriving
                    'Draw bars
                    Dim powerAmount As Single
                    Xpos = 2
                    Dim BarWidth As Integer
                    ' Example: a panel 408 pixels wide with 100 points gives DataWidth = 400 / 100
                    ' = 4 pixels per bar; with 20 points it would be 20, capped to 10.
                    Dim DataWidth As Single = (pnlPower.Width - 8) / PointCounter
                    Dim MaxY As Integer = 1000
                    If DataWidth > 10 Then DataWidth = 10
                    ' With no selection, the highlight covers only the last MaxPointCount points.
                    ' Example: PointCounter 500 and MaxPointCount 200 give PointRight 499 and
                    ' PointLeft 299.
                    If SelectionRight <= SelectionLeft Then
                        If PointLeft < PointRight - MaxPointCount Then PointLeft = PointRight - MaxPointCount
                    End If
                    For i As Integer = 0 To PointCounter - 1
                        powerAmount = MeasPoints(i).Power
                        ' Maps power linearly to pixels, with MaxPower at the top and MinPower at
                        ' the bottom. Example: height 200, scale -100 to 0, power -25 gives 200 *
                        ' (1 - 0.75) = 50.
                        Ypos = pnlPower.Height * (1 - ((powerAmount - MinPower) / (MaxPower - MinPower)))
                        ' Xpos and BarWidth are Integers, so the Single products are rounded.
                        ' Example with DataWidth 4 and i = 10: Xpos = 41 and BarWidth = 44 + 1 -
                        ' 41 - 1 = 3, leaving a one-pixel gap between bars.
                        Xpos = i * DataWidth + 1
                        BarWidth = (i + 1) * DataWidth + 1 - Xpos - 1
                        If BarWidth < 1 Then BarWidth = 1
                        ' MaxY ends as the smallest Ypos (tallest bar) inside the selection, or
                        ' over all bars when there is no selection. The starting value 1000 marks
                        ' "nothing found" for the peak line below.
                        If SelectionLeft = SelectionRight Or (i >= SelectionLeft And i <= SelectionRight) Then
                            If Ypos < MaxY Then MaxY = Ypos
                        End If
                        ' Colour rules: the peak bar is yellow, highlighted bars are light yellow,
                        ' and the rest are light gray. Points flagged PerpLine use the blue
                        ' variants (blue, light blue, slate gray) instead.
                        If i = MaxPowerNum Then
                            PowerBrushNormal.Color = Color.Yellow
                            If MeasPoints(i).PerpLine Then PowerBrushNormal.Color = Color.Blue
                        Else
                            If i >= PointLeft And i <= PointRight Then
                                'Highlight selected area
                                PowerBrushNormal.Color = Color.LightYellow
                                If MeasPoints(i).PerpLine Then PowerBrushNormal.Color = Color.LightBlue
                            Else
                                PowerBrushNormal.Color = Color.LightGray
                                If MeasPoints(i).PerpLine Then PowerBrushNormal.Color = Color.SlateGray
                            End If
                        End If
                        ' The height runs down to pnlPower.Height - 2, the bitmap's bottom edge,
                        ' so every bar is anchored to the bottom.
                        TargetGraphics.FillRectangle(PowerBrushNormal, Xpos, Ypos, BarWidth, pnlPower.Height - 2 - Ypos)
                    Next i

                    If PointSelector > -1 Then
                        ' The selector line sits at the bar centre plus 2. pnlPower_MouseDown uses
                        ' this same formula for its 8-pixel hit test, so the two must change
                        ' together.
                        Xpos = PointSelector * DataWidth + DataWidth / 2 + 2
                        TargetGraphics.DrawLine(Pens.Yellow,
                                                Xpos, 0, Xpos, pnlPower.Height)
                    End If

                    ' A light yellow horizontal line is drawn at the height of the tallest bar in
                    ' the selection.
                    If MaxY < 1000 Then
                        TargetGraphics.DrawLine(Pens.LightYellow, 4, MaxY, pnlPower.Width - 8, MaxY)
                        If ShowLevelAdjustment Then
                            ' The level line sits at MaxPowerActual minus the user's drag offset,
                            ' on the same vertical scale. The result is stored in MaxPowerLine
                            ' because pnlPower_MouseDown hit-tests against it.
                            MaxPowerLine = pnlPower.Height * (1 - ((MaxPowerActual - MaxPowerOffset4Calc - MinPower) / (MaxPower - MinPower)))
                            ' While the level line is being dragged it is drawn light blue,
                            ' otherwise dark blue.
                            If PowerBarMouseMode = MouseModes.Power Then
                                TargetGraphics.DrawLine(Pens.LightBlue, 4, MaxPowerLine, pnlPower.Width - 8, MaxPowerLine)
                            Else
                                TargetGraphics.DrawLine(Pens.Blue, 4, MaxPowerLine, pnlPower.Width - 8, MaxPowerLine)
                            End If
                        End If
                    End If

                    'Line markers
                    If Not IsNothing(Lines) Then
                        ' Lines holds point indices; a 12-pixel tick is drawn up from the bottom
                        ' under each bar centre, but only when more than one entry exists.
                        If Lines.Length > 1 Then
                            For i As Integer = 0 To Lines.Length - 1
                                Xpos = Lines(i) * DataWidth + DataWidth / 2
                                TargetGraphics.DrawLine(Pens.Blue, Xpos, pnlPower.Height, Xpos, pnlPower.Height - 12)
                            Next i
                        End If
                    End If
                Case Modes.MultipleEmitter
                    'Draw bars
                    MaxPowerNum = 0
                    Dim Power As Single
                    Xpos = 2
                    Dim BarWidth As Integer
                    Dim DataWidth As Single = (pnlPower.Width - 8) / PointCounter
                    If DataWidth > 10 Then DataWidth = 10

                    Dim MaxPoint As Boolean = False
                    ' Each point is tested as a local peak. Scanning left, the first point that is
                    ' higher rejects it, and the first point lower by more than
                    ' MultiEmitterThreshold accepts it; equal or near-equal points are skipped. If
                    ' the scan reaches index 0 undecided, the point is rejected.
                    For i As Integer = 0 To PointCounter - 1
                        Power = MeasPoints(i).Power
                        MaxPoint = False
                        'First, find maxima to the left of current location
                        For j As Integer = i - 1 To 0 Step -1
                            If MeasPoints(j).Power > Power Then
                                MaxPoint = False
                                Exit For
                            ElseIf Power - MeasPoints(j).Power > MultiEmitterThreshold Then
                                MaxPoint = True
                                Exit For
                            End If
                        Next j
                        'Next, find maxima to the right of current location
                        If MaxPoint Then
                            For j As Integer = i + 1 To PointCounter - 1
                                If MeasPoints(j).Power > Power Then
                                    MaxPoint = False
                                    Exit For
                                ElseIf Power - MeasPoints(j).Power > MultiEmitterThreshold Then
                                    MaxPoint = True
                                    Exit For
                                End If
                            Next j
                        End If

                        If MaxPoint Then
                            PowerBrushNormal.Color = Color.Yellow
                            ' Marker is rewritten for every point on each redraw, so it always
                            ' reflects the peaks found in this pass.
                            MeasPoints(i).Marker = True
                        Else
                            If i < PointLeft Or i > PointRight Then
                                'Highlight selected area
                                PowerBrushNormal.Color = Color.LightGray
                                MeasPoints(i).Marker = False
                            Else
                                PowerBrushNormal.Color = Color.LightYellow
                                MeasPoints(i).Marker = False
                            End If
                        End If
                        ' Uses the same power-to-pixel mapping and bar geometry as the other
                        ' modes.
                        Ypos = pnlPower.Height * (1 - ((Power - MinPower) / (MaxPower - MinPower)))
                        Xpos = i * DataWidth + 1
                        BarWidth = (i + 1) * DataWidth + 1 - Xpos - 1
                        If BarWidth < 1 Then BarWidth = 1
                        TargetGraphics.FillRectangle(PowerBrushNormal, Xpos, Ypos, BarWidth, pnlPower.Height - 2 - Ypos)
                    Next i

                    If PointSelector > -1 Then
                        Xpos = PointSelector * DataWidth + DataWidth / 2 + 2
                        TargetGraphics.DrawLine(Pens.Yellow,
                                                Xpos, 0, Xpos, pnlPower.Height)
                    End If

                Case Modes.SpectrumClearing
                    'Draw bars
                    Dim Power As Single
                    Xpos = 2
                    Dim BarWidth As Integer
                    Dim DataWidth As Single = (pnlPower.Width - 8) / PointCounter
                    If DataWidth > 10 Then DataWidth = 10

                    For i As Integer = 0 To PointCounter - 1
                        Power = MeasPoints(i).Power
                        ' When the scale has zero span, the bars are skipped to avoid dividing by
                        ' zero.
                        If MaxPower <> MinPower Then
                            Ypos = pnlPower.Height * (1 - ((Power - MinPower) / (MaxPower - MinPower)))
                            Xpos = i * DataWidth + 1
                            BarWidth = (i + 1) * DataWidth + 1 - Xpos - 1
                            If BarWidth < 1 Then BarWidth = 1
                            ' Which points count as over threshold (and get Marker set) is decided
                            ' on RawPwr, not on the scaled Power used for bar height.
                            If MeasPoints(i).RawPwr >= SpectrumClearingThreshold Then
                                If i < PointLeft Or i > PointRight Then
                                    'Highlight selected area
                                    PowerBrushNormal.Color = Color.Wheat
                                Else
                                    PowerBrushNormal.Color = Color.Yellow
                                End If
                                MeasPoints(i).Marker = True
                            Else
                                If i < PointLeft Or i > PointRight Then
                                    'Highlight selected area
                                    PowerBrushNormal.Color = Color.LightGray
                                    MeasPoints(i).Marker = False
                                Else
                                    PowerBrushNormal.Color = Color.LightYellow
                                    MeasPoints(i).Marker = False
                                End If
                            End If
                            TargetGraphics.FillRectangle(PowerBrushNormal, Xpos, Ypos, BarWidth, pnlPower.Height - 2 - Ypos)
                        End If
                        'Draw threshold
                        Ypos = pnlPower.Height * (1 - ((SpectrumClearingThreshold - MinPower) / (MaxPower - MinPower)))
                        ' The threshold line uses the same vertical mapping as the bars, so bars
                        ' that reach it correspond to points over SpectrumClearingThreshold.
                        TargetGraphics.DrawLine(Pens.LightYellow, 4, Ypos, pnlPower.Width - 8, Ypos)
                    Next i

                    If PointSelector > -1 Then
                        Xpos = PointSelector * DataWidth + DataWidth / 2 + 2
                        TargetGraphics.DrawLine(Pens.Yellow,
                                                Xpos, 0, Xpos, pnlPower.Height)
                    End If

            End Select

        End If

        If BoolArchiving Then
            Dim msg As String = "Saving to " & Sam.DataFolder
            Dim myFont As Font = New Font(Me.Font.FontFamily, 12)
            Dim BackBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim stringSize As SizeF = New SizeF(TargetGraphics.MeasureString(msg, myFont))
            Dim rect1 As Rectangle = New Rectangle(20, 12, stringSize.Width, 40)
            TargetGraphics.FillRectangle(BackBrush, rect1)
            BackBrush.Color = Color.White
            TargetGraphics.DrawString("Auto-archive in process ...", myFont, BackBrush, rect1.Left, rect1.Top)
            TargetGraphics.DrawString(msg, myFont, BackBrush, rect1.Left, rect1.Top + 20)
            myFont.Dispose()
            BackBrush.Dispose()
        End If
        ' The finished bitmap is blitted through a new panel Graphics rather than the paint
        ' event's Graphics, so this method also works when called from timers and mouse handlers.
        If Not pnlPower.IsDisposed Then
            Using PanelGraphics As Graphics = pnlPower.CreateGraphics
                PanelGraphics.DrawImage(bmpTarget, 0, 0)
            End Using
        End If
        ' The counter shows the selection span when a valid selection exists, otherwise the total
        ' number of points.
        If SelectionRight > SelectionLeft AndAlso SelectionLeft > -1 Then
            lblDataCounter.Text = (SelectionRight - SelectionLeft).ToString
        Else
            lblDataCounter.Text = PointCounter.ToString
        End If
        If PointSelector > -1 Then
            ' The selector index is displayed 1-based.
            lblSelectionIndex.Text = (PointSelector + 1).ToString
        Else
            lblSelectionIndex.Text = ""
        End If
        ' The bitmap is disposed here because the panel keeps only the drawn pixels, not a
        ' reference to it.
        TargetGraphics.Dispose()
        bmpTarget.Dispose()
        PowerBrushNormal.Dispose()
        ResizeMainWindow()
    End Sub

    ''' <summary>
    ''' Finds the index of the highest reading above -180 and records the true extremes in
    ''' MinPowerActual/MaxPowerActual. It then moves the shared MinPower/MaxPower scale with a
    ''' 10-unit dead band. The locals MinPower and MaxPower shadow the fields, which are reached
    ''' through Me. An optional Power above -200 is merged into the range, and in that case the
    ''' range is also widened to include the current scale, so it cannot shrink.
    ''' </summary>
    Friend Function GetMaxPowerPoint(Optional ByVal Power As Single = -999) As Integer
        'Get location with maximum power (for display to screen)
        Dim MinPower As Single = 999
        Dim MaxPower As Single = -999
        Dim MaxPowerLocation As Integer = 0

        ' This clamp writes to the shared PointCounter, so callers see the corrected count
        ' afterwards.
        If PointCounter > MeasPoints.Count Then PointCounter = MeasPoints.Count

        For i As Integer = 0 To PointCounter - 1
            If MeasPoints(i).Power > -180 Then
                If MeasPoints(i).Power < MinPower Then
                    MinPower = MeasPoints(i).Power
                End If
                If MeasPoints(i).Power > MaxPower Then
                    MaxPower = MeasPoints(i).Power
                    MaxPowerLocation = i
                End If
            End If
        Next i
        ' The actual extremes are stored before the optional Power is merged. With no reading
        ' above -180 they stay at 999 and -999.
        MinPowerActual = MinPower
        MaxPowerActual = MaxPower

        If Power > -200 Then
            If MaxPower < Power Then MaxPower = Power
            If MinPower > Power Then MinPower = Power
            MaxPower = Math.Max(MaxPower, Me.MaxPower)
            MinPower = Math.Min(MinPower, Me.MinPower)
        End If

        ' With no valid reading the scale stays as it is.
        If MinPower > MaxPower Then MinPower = Me.MinPower : MaxPower = Me.MaxPower
        Dim PowerChange As Boolean = False

        ' The dead band works like this: the minimum moves only when data falls below the scale or
        ' rises more than 10 above it, and the maximum moves the same way. Int floors, so with
        ' data min -87.3 against scale -100 the new minimum is Int(-92.3) = -93. Data max -12.4
        ' against scale 0 gives Int(-2.4) = -3.
        If MinPower < Me.MinPower OrElse MinPower > Me.MinPower + 10 Then
            Me.MinPower = Int(MinPower - 5)
            PowerChange = True
        End If
        If MaxPower > Me.MaxPower OrElse MaxPower < Me.MaxPower - 10 Then
            Me.MaxPower = Int(MaxPower + 10)
            PowerChange = True
        End If

        ' Custom and default scaling override the automatic limits, but PowerChange still reflects
        ' the automatic calculation.
        If ColorScale = ColorScaling.CustomScaling Then
            Me.MaxPower = ScaleUpperLimit
            Me.MinPower = ScaleLowerLimit
        ElseIf ColorScale = ColorScaling.DefaultScaling Then
            Me.MaxPower = 0
            Me.MinPower = -100
        End If

        ' The map window is recomputed only when the automatic scale moved. The legend, by
        ' contrast, is rebuilt on every call.
        If PowerChange Then
            SetDrawWindow()
        End If

        'Update Color scale
        UpdateColorScale()
        Return MaxPowerLocation
    End Function

    ''' <summary>
    ''' Update color scale image
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UpdateColorScale()
        Dim PowerNum As Integer
        ' This font is disposed on both the early-exit path and the normal path.
        Dim ScaleFont As Font = New Font("Arial", Sam.MenuFontSize)

        If Not pnlColorScale.IsDisposed Then
            ' In spectrum clearing mode the legend is hidden by collapsing the panel to zero
            ' width.
            If OperationMode = Modes.SpectrumClearing Then
                pnlColorScale.Width = 0
                ScaleFont.Dispose()
                Exit Sub
            End If

            Dim ColorScaleWidth As Integer
            Using ScaleGraphics As Graphics = pnlColorScale.CreateGraphics
                ' The panel width is sized to fit the widest expected label, " -100 ", plus 8
                ' pixels of margin.
                ColorScaleWidth = ScaleGraphics.MeasureString(" -100 ", ScaleFont).Width + 8
            End Using
            pnlColorScale.Width = ColorScaleWidth

            Dim bmpTarget As Bitmap = New Bitmap(pnlColorScale.ClientSize.Width, pnlColorScale.ClientSize.Height)
            Dim TargetGraphics As Graphics = Graphics.FromImage(bmpTarget)
            TargetGraphics.Clear(Color.Black)

            Dim ColorsPenN As New Pen(Color.Green)
            ' Each row from the bottom gets a colour index scaled to 0..255, so BreadColors must
            ' cover 256 entries. Example with height 600: the top row i = 599 gives 254.575, which
            ' CInt rounds to 255.
            For i As Integer = 0 To pnlColorScale.ClientSize.Height - 1
                PowerNum = CInt(255 * i / pnlColorScale.ClientSize.Height)
                ColorsPenN.Color = BreadColors(PowerNum)
                ' The y value is Height - i, so low power is at the bottom and the top row of the
                ' gradient is at y = 1.
                TargetGraphics.DrawLine(ColorsPenN, 0, pnlColorScale.ClientSize.Height - i, pnlColorScale.ClientSize.Width, pnlColorScale.ClientSize.Height - i)
            Next i

            'Show listed values
            ColorsPenN.Dispose()

            Dim TextAlign As New StringFormat
            TextAlign.Alignment = StringAlignment.Far
            TextAlign.LineAlignment = StringAlignment.Near

            Dim ColorBoxForeColor As Brush = Brushes.Black
            Dim ColorBoxBackColor As Brush = Brushes.White
            ' For colour maps ordered after BW_White_Hot, the two lower labels are also black;
            ' otherwise they are white.
            If ColorMap > ColorMapping.BW_White_Hot Then
                ColorBoxBackColor = Brushes.Black
            End If

            ' Five labels are placed at quarter heights, each nudged up 4 more pixels than the
            ' last so the bottom one stays inside. Example: scale -100 to 0 with height 200 puts
            ' labels 0, -25, -50, -75 and -100 at y = 0, 46, 92, 138 and 184.
            Dim partHeight As Integer = pnlColorScale.ClientSize.Height \ 4
            TargetGraphics.DrawString((MinPower + 1.0 * (MaxPower - MinPower)).ToString("0"), ScaleFont, ColorBoxForeColor, ColorScaleWidth - 4, 0 * partHeight - 0, TextAlign)
            TargetGraphics.DrawString((MinPower + 0.75 * (MaxPower - MinPower)).ToString("0"), ScaleFont, ColorBoxForeColor, ColorScaleWidth - 4, 1 * partHeight - 4, TextAlign)
            TargetGraphics.DrawString((MinPower + 0.5 * (MaxPower - MinPower)).ToString("0"), ScaleFont, ColorBoxForeColor, ColorScaleWidth - 4, 2 * partHeight - 8, TextAlign)
            TargetGraphics.DrawString((MinPower + 0.25 * (MaxPower - MinPower)).ToString("0"), ScaleFont, ColorBoxBackColor, ColorScaleWidth - 4, 3 * partHeight - 12, TextAlign)
            ' A True comparison converts to -1 in Visual Basic, so fonts larger than 12 lift the
            ' bottom label 2 more pixels.
            TargetGraphics.DrawString((MinPower + 0.0 * (MaxPower - MinPower)).ToString("0"), ScaleFont, ColorBoxBackColor, ColorScaleWidth - 4, 4 * partHeight - 16 + 2 * (Sam.MenuFontSize > 12), TextAlign)

            ' The previous legend image is disposed before being replaced. The new bitmap now
            ' belongs to the panel and is not disposed here.
            If Not IsNothing(pnlColorScale.BackgroundImage) Then pnlColorScale.BackgroundImage.Dispose()
            pnlColorScale.BackgroundImage = bmpTarget
            pnlColorScale.BackgroundImageLayout = ImageLayout.Stretch
            pnlColorScale.Invalidate()

            TextAlign.Dispose()

            ScaleFont.Dispose()
            TargetGraphics.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Hit-testing happens in a fixed order: within 8 pixels of the selector line starts selector
    ''' dragging; then, if level adjustment is shown, within 8 pixels of MaxPowerLine starts level
    ''' dragging; otherwise a new range selection starts. XpOS stays -999 when there is no selector,
    ''' so that first test cannot match.
    ''' </summary>
    Friend Sub pnlPower_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlPower.MouseDown
        Dim XpOS As Integer = -999
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso PointCounter >= 1 Then
            Dim DataWidth As Single = (pnlPower.Width - 8) / PointCounter
            If DataWidth > 10 Then DataWidth = 10

            If PointSelector > -1 Then XpOS = PointSelector * DataWidth + DataWidth / 2 + 2
            If Abs(e.X - XpOS) < 8 Then
                'Check if near the power selector
                PowerBarMouseMode = MouseModes.Selector
            ElseIf Abs(e.Y - MaxPowerLine) < 8 AndAlso ShowLevelAdjustment Then
                PowerBarMouseMode = MouseModes.Power
            Else
                PowerBarMouseMode = MouseModes.Selection
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' This inverts the bar-centre mapping. Example: DataWidth 4 and e.X = 42 give
                    ' (42 - 2 - 2) / 4 = 9.5, which CInt rounds to 10 (banker's rounding);
                    ' negative results clamp to 0. The anchor keeps the press point while the drag
                    ' moves the other end.
                    SelectionLeft = Max(CInt(((e.X - 2 - (DataWidth / 2)) / DataWidth)), 0)
                    SelectionRight = SelectionLeft
                    SelectionAnchor = SelectionLeft
                End If
            End If
        End If
    End Sub

    Friend Sub pnlPower_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlPower.MouseMove
        ' Static locals survive between events. They are initialised from the first event's
        ' coordinates, so that first event always exits at the repeat check.
        Static LastXPos As Integer = e.X
        Static LastYPos As Integer = e.Y

        If e.X = LastXPos AndAlso e.Y = LastYPos Then Exit Sub
        LastXPos = e.X
        LastYPos = e.Y

        If e.Button = Windows.Forms.MouseButtons.Left AndAlso PointCounter > 0 Then
            ' Each drag move stops the location recalculation timer; only the branches that change
            ' the selection or level restart it, which delays the recalculation until movement
            ' pauses.
            TimerRecalcLocation.Stop()
            Dim DataWidth As Single = (pnlPower.Width - 8) / PointCounter
            If DataWidth > 10 Then DataWidth = 10
            If PowerBarMouseMode = MouseModes.Selection Then
                SelectionRight = Max(CInt(((e.X - 2 - (DataWidth / 2)) / DataWidth)), 0)
                ' The selection is rebuilt from the anchor each move and swapped if needed, so the
                ' user can drag left or right of the press point.
                SelectionLeft = SelectionAnchor
                If SelectionLeft > SelectionRight Then
                    Dim Temp As Integer = SelectionLeft
                    SelectionLeft = SelectionRight
                    SelectionRight = Temp
                End If
                If SelectionRight > PointCounter - 1 Then SelectionRight = PointCounter - 1
                ' Only a real range moves the mobile position, and only to the point under the
                ' cursor, clamped to valid indices.
                If SelectionLeft <> SelectionRight And PointCounter > 1 Then
                    Dim iPnt As Integer = Min(CInt(((e.X - 2 - (DataWidth / 2)) / DataWidth)), PointCounter - 1)
                    If iPnt < 0 Then iPnt = 0
                    MobileLatitude = MeasPoints(iPnt).LatRad
                    MobileLongitude = MeasPoints(iPnt).LngRad
                    ' The graph is redrawn from the timer tick rather than directly from each
                    ' mouse event.
                    tmrUpdateBars.Interval = 200
                    tmrUpdateBars.Start()
                    TimerRecalcLocation.Start()
                End If
            ElseIf PowerBarMouseMode = MouseModes.Selector Then
                If PointCounter > 1 Then MovePowerBarSelector(e.X)
            ElseIf PowerBarMouseMode = MouseModes.Power Then
                ' Inverts the vertical mapping to get the power under the cursor, then stores how
                ' far below MaxPowerActual it is. Example: height 200, scale -100 to 0, y = 50
                ' gives -25; with MaxPowerActual -20 the offset is 5. The offset is clamped to
                ' between 0 and the smaller of the actual data span and MaxPowerActual - MinPower.
                MaxPowerOffset4Calc = MaxPowerActual - (MaxPower + CSng(e.Y / pnlPower.Height) * (MinPower - MaxPower))
                MaxPowerOffset4Calc = Min(MaxPowerActual - MinPowerActual, MaxPowerOffset4Calc)
                If MaxPowerOffset4Calc > MaxPowerActual - MinPower Then MaxPowerOffset4Calc = MaxPowerActual - MinPower
                If MaxPowerOffset4Calc < 0 Then MaxPowerOffset4Calc = 0
                tmrUpdateBars.Interval = 200
                tmrUpdateBars.Start()
                TimerRecalcLocation.Start()
            End If
            ' DoEvents lets queued messages, such as timer ticks and paints, run while the drag
            ' continues.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' A click without drag clears the selection and moves the selector to the click point without
    ''' redrawing the map. A range under 2 steps is also cleared, so tiny accidental drags do not
    ''' count.
    ''' </summary>
    Friend Sub pnlPower_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlPower.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso PowerBarMouseMode = MouseModes.Selection Then
            If SelectionRight = SelectionLeft Then
                'If Points, reset selection to no selection
                SelectionLeft = -1
                SelectionRight = -1
                'Also, move Selector to position
                MovePowerBarSelector(e.X, False)
            ElseIf SelectionRight - SelectionLeft < 2 Then
                SelectionLeft = -1
                SelectionRight = -1
            End If
            CalcLocation(True)  'Update selection
        End If

        ' The mode resets on release of any button, ending whatever drag was in progress.
        PowerBarMouseMode = MouseModes.None
    End Sub

    Private Sub tmrUpdateBars_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdateBars.Tick
        ' The timer is stopped first, so each Start produces exactly one deferred redraw.
        tmrUpdateBars.Stop()
        UpdatePowerBars()
    End Sub

    ''' <summary>
    ''' Redraws (if needed) power bars when form gets refresh command
    ''' </summary>
    ''' <param name="sender">Object calling this</param>
    ''' <param name="e">Paint event argument</param>
    ''' <remarks></remarks>
    Friend Sub pnlPower_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlPower.Paint
        ' Every paint triggers a full redraw, which also re-runs GetMaxPowerPoint and the scale
        ' update.
        UpdatePowerBars()
    End Sub

    ''' <summary>
    ''' Moves power bar selector and gets new GPS location
    ''' </summary>
    ''' <param name="X"></param>
    ''' <remarks></remarks>
    Friend Sub MovePowerBarSelector(ByVal X As Integer, Optional ByVal RedrawMap As Boolean = True,
                                    Optional ByVal KeepPointer As Boolean = False)
        ' A static flag blocks re-entry while this method runs. It is cleared at the end, which
        ' the method always reaches because it has no early exit after the flag is set.
        Static InProcess As Boolean = False
        If InProcess Then Exit Sub
        InProcess = True

        Dim DataWidth As Single = (pnlPower.Width - 8) / PointCounter
        If DataWidth > 10 Then DataWidth = 10

        'Highlight location on map
        Dim BarIndex As Integer = (X - 2 - (DataWidth / 2)) / DataWidth
        ' PointSelector is clamped into range before use, so KeepPointer can rely on it after the
        ' point count changes.
        If PointSelector > PointCounter - 1 Then PointSelector = PointCounter - 1
        If PointSelector < 0 Then PointSelector = 0
        ' X is converted to a bar index with the same centre mapping as the mouse handlers, then
        ' clamped to valid indices.
        BarIndex = Min(PointCounter - 1, BarIndex)
        BarIndex = Max(0, BarIndex)

        If KeepPointer Then
            BarIndex = Min(PointCounter - 1, PointSelector)
        Else
            'If dealing with different array sizes, maintain record of position
            PointSelector = BarIndex
        End If

        MobileLatitude = MeasPoints(BarIndex).LatRad
        MobileLongitude = MeasPoints(BarIndex).LngRad

        ' The map bounds are refreshed only when CenterMap2Vehicle reports True.
        If CenterMap2Vehicle(True, 0.025F) Then GetMapBounds()

        lblGPSLocation.Tag = MeasPoints(PointSelector).GPSMobile
        If boolGPSinDecimal Then
            lblGPSLocation.Text = MeasPoints(BarIndex).LatDeg.ToString("F6") & "; " & MeasPoints(BarIndex).LngDeg.ToString("F6")
        Else
            lblGPSLocation.Text = CType(lblGPSLocation.Tag, String)
        End If

        lblPower.Text = MeasPoints(BarIndex).Power.ToString("0.0 " & Sam.PwrUnits)
        lblSelectionIndex.Text = (BarIndex).ToString

        UpdatePowerBars()
        ' When PowerMode is 1, the stored trace image for the point is shown, or cleared if there
        ' is none. In full-screen mode the trace is re-rendered from TraceData at the picture box
        ' size.
        If PowerMode = 1 Then
            If Not IsNothing(MeasPoints(BarIndex).Image) Then
                pnlTrace.BackgroundImage = MeasPoints(BarIndex).Image
                If FullScreenTraceMode Then
                    pctrFullScreenTrace.BackgroundImage = Sam.DrawTrace(MeasPoints(BarIndex).TraceData,
                                                                        pctrFullScreenTrace.Width,
                                                                        pctrFullScreenTrace.Height,
                                                                        True, True, "", False)
                End If
            Else
                pnlTrace.BackgroundImage = Nothing
            End If
        End If

        ' Only readings above -200 update the live level bar.
        If MeasPoints(BarIndex).RawPwr > -200 Then
            ' The bar height is proportional to power on the current scale, clamped to 1..panel
            ' height. Example: height 150, scale -100 to 0, power -40 gives 90.
            Dim position As Integer = pnlPowerNow.Height * ((MeasPoints(BarIndex).Power - MinPower) / (MaxPower - MinPower))
            If position < 1 Then position = 1
            If position > pnlPowerNow.ClientSize.Height Then position = pnlPowerNow.ClientSize.Height
            lblPowerBar.Height = position
            lblPowerBar.Text = MeasPoints(BarIndex).Power.ToString("0 " & Sam.PwrUnits)
            If ShowColorInPowerGraph Then
                ' The colour index uses the same 0..255 scaling as the legend gradient, clamped at
                ' both ends.
                Dim ColorNum As Integer = 255 * (MeasPoints(BarIndex).Power - MinPower) / (MaxPower - MinPower)
                If ColorNum < 0 Then
                    ColorNum = 0
                ElseIf ColorNum > 255 Then
                    ColorNum = 255
                End If
                lblPowerBar.BackColor = BreadColors(ColorNum)
                ' Brightness is the strongest channel. Text switches to white below 160 and to
                ' black above 200; between them it stays as it is, which avoids flicker. Example:
                ' (120, 80, 40) gives 120, so black text turns white.
                Dim Bright As Integer = Max(Max(lblPowerBar.BackColor.R, lblPowerBar.BackColor.G), lblPowerBar.BackColor.B)
                If Bright < 160 AndAlso lblPowerBar.ForeColor = System.Drawing.Color.Black Then
                    lblPowerBar.ForeColor = System.Drawing.Color.White
                ElseIf Bright > 200 AndAlso lblPowerBar.ForeColor = System.Drawing.Color.White Then
                    lblPowerBar.ForeColor = System.Drawing.Color.Black
                End If
            Else
                lblPowerBar.BackColor = Color.FromArgb(255, 255, 255, 222)
                lblPowerBar.ForeColor = System.Drawing.Color.Black
            End If
            lblPower.Text = lblPowerBar.Text
            ' The tone follows the selected point's power through GetNote.
            If PlayAudioTones Then osc.Frequency = GetNote(MeasPoints(BarIndex).Power)
            ' These Refresh calls repaint immediately instead of waiting for the message loop.
            StatusStrip1.Refresh()
            lblPowerBar.Refresh()
            pnlPowerNow.Refresh()
        End If

        If RedrawMap Then SetDrawWindow()

        'Now show on spectrogram
        If Not FrmSpectrogram.IsDisposed And FrmSpectrogram.Visible Then
            ' The selector position is scaled to the spectrogram height, and the spectrogram
            ' picture is scrolled so the arrow stays within the panel, with a 6-pixel bottom
            ' margin. The arrow's Top is then recomputed from the scrolled picture.
            FrmSpectrogram.pctArrow.Visible = True
            FrmSpectrogram.pctArrow.Left = 0
            Dim AdjustedPS As Integer = (PointSelector * (PointCounter)) \ FrmSpectrogram.pctrSpectrogram.Height
            Dim AdjustedTop As Integer = PointCounter - ((AdjustedPS - FrmSpectrogram.pctrSpectrogram.Top) + FrmSpectrogram.pctArrow.Height \ 2)
            If AdjustedTop < 0 Then
                FrmSpectrogram.pctrSpectrogram.Top = Max(0, FrmSpectrogram.pctrSpectrogram.Top - AdjustedTop)
            End If
            If AdjustedTop > FrmSpectrogram.pnlSpectrogram.ClientRectangle.Height - 6 Then
                FrmSpectrogram.pctrSpectrogram.Top -= (AdjustedTop - FrmSpectrogram.pnlSpectrogram.ClientRectangle.Height + 6)
            End If
            FrmSpectrogram.pctArrow.Top = PointCounter - ((AdjustedPS - FrmSpectrogram.pctrSpectrogram.Top) + FrmSpectrogram.pctArrow.Height \ 2)
            FrmSpectrogram.Refresh()
        End If
        InProcess = False
    End Sub

    Friend Function GetNote(ByVal Power As Single) As Integer
        ' The mapping is quadratic on position in the scale, with a floor of 40 on the span.
        ' Example: scale -100 to 0 and power -50 give 20 + 2400 * 0.25 = 620. With a span of only
        ' 20, the top of the scale still reaches just 620.
        Return 20 + 2400 * ((Power - MinPower) / (Max(40, MaxPower - MinPower))) ^ 2
    End Function

End Class
