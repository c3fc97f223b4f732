Imports VisionHunter.Sam
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.IO.Ports
Imports NationalInstruments.VisaNS
Imports System.Management
Imports System.Threading
Imports System.IO
Imports VisionAPI
Imports EGIS.ShapeFileLib
Imports EGIS.Controls
Imports Ionic.Zip
Imports System.Speech.Synthesis
Imports NAudio.Wave
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading.Thread

Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

#Region "Purpose of File: User Interface Functions"
    ' All functions in this file are needed to create and run the user interface.
#End Region

#Region "User Interface DocString"
    ' frmVision is the main form. 
    '
    ' When in search or survey mode, the user interface must:
    ' 
    '       -   Identify the strongest power log dot and store it as a local maximum
    '       -   Look backwards to see if the power is changing from boring to interesting
    '       -   Tilt the vehicle drive arrow to convey visually how we should be driving and reading the data. Like TURN LEFT!, GO BACK!, etc.
    '       -   Speak simple directions in case the driver is too distracted to watch the computer screen. “GO FORWARD”, “TURN LEFT”, etc
    '
#End Region

#Region "UI Update Functions"
    Friend Sub DeleteSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSelectionToolStripMenuItem.Click
        If SelectionLeft >= 0 And SelectionRight > SelectionLeft Then
            ' Keeps the old last index, because PointCounter is reused below as the write
            ' position.
            Dim i As Integer = PointCounter - 1
            PointCounter = SelectionLeft
            ' Removes SelectionLeft..SelectionRight inclusive. Ten points with selection 2..4
            ' leave seven.
            For n As Integer = SelectionRight + 1 To i
                MeasPoints(PointCounter) = MeasPoints(n)
                PointCounter += 1
            Next n
            ReDim Preserve MeasPoints(PointCounter - 1)
            ' Lines held indices into the old array and would point at the wrong points now.
            Erase Lines ' Erase Lines array becuase if is is accessed by mistake it will fail more gracefully than it blowing up and throwing exception
            ' -1 on both ends means no selection; other checks test SelectionLeft > -1.
            SelectionLeft = -1  ' This value will not accende during bar scroll and not revert highlight background color to something more handsome.
            SelectionRight = -1
            Call UpdatePowerBars()
            UnSavedData = True
        End If
    End Sub

    Friend Sub TrimToSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrimToSelectionToolStripMenuItem.Click
        If SelectionLeft >= 0 And SelectionRight > SelectionLeft Then
            PointCounter = 0
            ' Keeps SelectionLeft..SelectionRight inclusive; selection 2..4 leaves three
            ' points.
            For n As Integer = SelectionLeft To SelectionRight
                MeasPoints(PointCounter) = MeasPoints(n)
                PointCounter += 1
            Next n
            ReDim Preserve MeasPoints(PointCounter - 1)
            Erase Lines
            SelectionLeft = -1
            SelectionRight = -1
            Call UpdatePowerBars()
            UnSavedData = True
        End If
    End Sub

    Friend Sub DeleteAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAllToolStripMenuItem.Click
        ' Delete Everthing.
        Call ClearLog()
    End Sub

#End Region

#Region "Properties of Form"

#End Region

#Region "User Interface Methods"

    ''' <summary>
    ''' Chooses which logged points feed the circle fit and records the strongest point,
    ''' PowerBarMax and MaxPowerIndex.
    ''' </summary>
    Friend Sub GetLines2Use()
        Dim PVal As Single

        If PointCounter >= 1 Then
            ' We have some data to work with.

            Dim LinePower(PointCounter - 1) As Single
            ReDim Lines(PointCounter - 1)       ' Worst case, every single point in the data set is used to make a circle.

            ' Find max and min power values
            PowerBarMax = -200
            Dim MinPwr As Single = 200
            Dim LineCount As Integer = 0

            Dim SearchBegin As Integer
            Dim SearchEnd As Integer
            SearchBegin = SelectionLeft
            SearchEnd = SelectionRight

            ' Survey always uses the whole log. Otherwise a valid selection is used, or else
            ' the last MaxPointCount+1 points; 1000 points with MaxPointCount 300 search
            ' indices 699 to 999.
            If OperationMode = Modes.SurveyDriving Then
                SearchBegin = 0
                SearchEnd = PointCounter - 1

            Else
                If SearchBegin >= SearchEnd Or SearchBegin < 0 Or SearchEnd > PointCounter - 1 Then
                    SearchBegin = 0
                    SearchEnd = PointCounter - 1
                End If
                If SelectionRight <= SelectionLeft Then
                    ' No window is selected
                    If (SearchEnd - SearchBegin) > MaxPointCount Then
                        SearchBegin = SearchEnd - MaxPointCount
                    End If
                End If
            End If

            For n As Integer = SearchBegin To SearchEnd
                PVal = MeasPoints(n).Power
                ' Power 0 and -200 mean no reading and are ignored, which is why the extremes
                ' start at -200 and 200.
                If PVal <> 0 AndAlso PVal <> -200 Then
                    If PVal > PowerBarMax Then
                        PowerBarMax = PVal
                        MaxPowerIndex = n
                    End If
                    If PVal < MinPwr Then MinPwr = PVal
                End If
            Next n


            ' Set up the maximum radius for access to line points data based off maximum
            ' power calculatoed in whatever scerio this routine is being run.
            If ShowLevelAdjustment = False Then
                ' By default only points within 80% of the span below the peak are fitted.
                ' MaxPowerActual -40 and MinPwr -90 give 40 dB, so points above PowerBarMax-40
                ' are kept. The next two lines clamp the offset to 0..span.
                MaxPowerOffset4Calc = 0.8F * (MaxPowerActual - MinPwr)
            End If
            If MaxPowerOffset4Calc > (MaxPowerActual - MinPwr) Then MaxPowerOffset4Calc = (MaxPowerActual - MinPwr)
            If MaxPowerOffset4Calc < 0 Then MaxPowerOffset4Calc = 0

            ' Collect usable data for circle fitting
            For n As Integer = SearchBegin To SearchEnd
                PVal = MeasPoints(n).Power
                If PVal <> 0 AndAlso PVal <> -200 And PVal > PowerBarMax - MaxPowerOffset4Calc Then
                    Lines(LineCount) = n
                    ' Scales power to 0..1 between MinPwr and PowerBarMax. If every usable
                    ' reading has the same power the divisor is 0 and the values are NaN, so
                    ' thinning never drops them and ends only through the give-up counter.
                    LinePower(LineCount) = (MeasPoints(n).Power - MinPwr) / (PowerBarMax - MinPwr)
                    LineCount += 1
                End If
            Next n

            ' Freshen up the random number generator
            Call Rnd(-1)
            Randomize(PointCounter)

            ' We don't need a monsterous data set. Use a random model to reduce the count
            ' to improve data rendering and processing speed.
            Dim MissesInARow As Integer = 0
            Dim RNDNum As Integer = 0
            ' Picks a random slot and drops it with probability 1 - LinePower, so weak points
            ' go first. The last live entry is moved into the hole, so order is not kept.
            ' Gives up after 2 * LineCount picks in a row that drop nothing.
            Do While LineCount > MaxCount
                RNDNum = Int(Rnd() * LineCount)
                If RNDNum < LinePower.Length AndAlso LinePower(RNDNum) < Rnd() Then
                    ' Reduce our count until we meet our budget
                    LinePower(RNDNum) = LinePower(LineCount - 1)
                    Lines(RNDNum) = Lines(LineCount - 1)
                    LineCount -= 1
                    MissesInARow = 0
                Else
                    MissesInARow += 1
                    If MissesInARow > LineCount * 2 Then
                        Exit Do
                    End If
                End If
            Loop
            ' With no usable points this leaves Lines empty, and the circle fit then sees no
            ' data.
            ReDim Preserve Lines(LineCount - 1)

            ' MaxPowerIndex keeps its previous value when no reading qualified, so only its range
            ' is checked here.
            If MaxPowerIndex < MeasPoints.Count Then
                MaxPwrLatitude = MeasPoints(MaxPowerIndex).LatDeg
                MaxPwrLongitude = MeasPoints(MaxPowerIndex).LngDeg
            End If

        End If
    End Sub

    Friend Function CalculatePoint2Circles(ByVal CircleScale As Integer, Optional ByVal Draw As Boolean = False) As Single
        Dim PVal As Single
        Dim SigMin As Double
        Dim Powers() As Single
        Dim NorthOffset() As Double
        Dim EastOffset() As Double
        Dim Circle() As Single

        Dim SearchBegin As Integer
        Dim SearchEnd As Integer
        Const HalfGridLines As Integer = 25

        ' Fewer than 50 logged points returns 0 and leaves the estimate untouched.
        If PointCounter >= 50 Then
            ReDim Powers(PointCounter - 1)
            ReDim NorthOffset(PointCounter - 1)
            ReDim EastOffset(PointCounter - 1)
            ReDim Circle(PointCounter - 1)

            Dim p As Integer = 0

            SearchBegin = SelectionLeft
            SearchEnd = SelectionRight

            ' Detect an invalid seaching area selection.
            ' It may be that the area of interes has not been selected.
            ' It may suggest that the user is searching a live device.
            ' If we assume that that may be the case then we set up
            ' the searching area to be everything.
            If SearchBegin >= SearchEnd Or SearchBegin < 0 Or SearchEnd > PointCounter - 1 Then
                SearchBegin = 0
                SearchEnd = PointCounter - 1
            End If
            Alpha = 40
            If SelectionRight <= SelectionLeft Then
                ' No window is selected
                If (SearchEnd - SearchBegin) > MaxPointCount Then
                    SearchBegin = SearchEnd - MaxPointCount
                End If
            End If

            Dim lat0 As Double = MaxPwrLatitude
            Dim lon0 As Double = MaxPwrLongitude
            Dim Peak As Integer = 0

            ' Collect usable data for circle fitting
            For n As Integer = 0 To Lines.Length - 1
                PVal = MeasPoints(Lines(n)).Power
                ' Only points whose GPS text splits into exactly two fields on ";" are used,
                ' so p can be smaller than Lines.Length.
                If MeasPoints(Lines(n)).GPSMobile.Split(";").Length = 2 Then
                    Powers(p) = PVal
                    If PVal > MeasPoints(Peak).Power Then
                        Peak = Lines(n)
                    End If
                    ' Offsets are in meters from the strongest point found by GetLines2Use,
                    ' with latitude in NorthOffset and longitude in EastOffset.
                    NorthOffset(p) = (MeasPoints(Lines(n)).LatDeg - lat0) * MetersPerDegreeLat
                    EastOffset(p) = (MeasPoints(Lines(n)).LngDeg - lon0) * MetersPerDegreeLng
                    ' Each point becomes a circle whose radius shrinks as power rises, scaled
                    ' by CircleScale. With Alpha 40, CircleScale 100 and -60 dBm the radius is
                    ' 5 * 10^1.5, about 158 m; at -40 dBm it is 50 m.
                    Circle(p) = CSng((CircleScale / 20) * (10 ^ (-PVal / Alpha)))
                    p += 1
                End If
            Next n

            ' Initialize the Minimum
            SigMin = Double.MaxValue

            ' Initialize min point and therefore number of points within the grid
            Dim dxMin As Single
            Dim dyMin As Single
            Dim CountMin As Integer = 0
            Dim imin As Integer
            Dim jmin As Integer


            Dim Sig As Double
            Dim dx As Single
            Dim dy As Single
            Dim Count As Integer

            Call GetMapBounds()
            Call GetMetersPerPixel()

            ' Scan a grid of candidate positions in meters around the peak power point
            For i = -HalfGridLines To HalfGridLines
                ' The grid is 51 by 51 cells, each HalfGridWidth/25 m apart, so HalfGridWidth
                ' 500 covers ±500 m in 20 m steps. Sigs must hold at least 51 by 51 entries.
                dx = CSng((i * HalfGridWidth) / HalfGridLines)
                For j = -HalfGridLines To HalfGridLines
                    dy = CSng((j * HalfGridWidth) / HalfGridLines)
                    Sig = 0
                    Count = 0
                    For k = 0 To p - 1
                        Dim DistanceToCell As Double = Sqrt((dy - NorthOffset(k)) ^ 2 + (dx - EastOffset(k)) ^ 2)
                        Sig += (DistanceToCell - Circle(k)) ^ 2
                        Count += 1
                    Next k
                    ' Every cell uses the same p points. If no point passed the GPS check, p
                    ' is 0, Sig is NaN, no cell becomes the minimum and dxMin and dyMin stay
                    ' 0.
                    Sig = Sqrt(Sig) / Count
                    If Sig < SigMin Then
                        SigMin = Sig
                        dxMin = dx
                        dyMin = dy
                        imin = i + HalfGridLines
                        jmin = j + HalfGridLines
                    End If
                    Sigs(i + HalfGridLines, j + HalfGridLines) = CSng(Sig)
                Next j
            Next i

            If Draw Then
                ' Calculate Longitude offset
                Dim x0 As Double = lon0 - (HalfGridWidth / MetersPerDegreeLng)

                ' Calculate LatitudeT offset
                Dim y0 As Double = lat0 - (HalfGridWidth / MetersPerDegreeLat)

                ' Calculate Longitude range
                Dim wid As Double = (2 * HalfGridWidth) / MetersPerDegreeLng

                ' Calculate Latitude range
                Dim hgt As Double = (2 * HalfGridWidth) / MetersPerDegreeLat

                SearchGridBounds = New RectangleF(x0, y0, wid, hgt)

                If EstimatedLatitude <> -1 And Connected = True Then
                    ' Estimates are in radians. While connected they are smoothed, each fix
                    ' moving them 20% toward the new grid minimum; a previous 0.5000 and a new
                    ' 0.5010 give 0.5002. A value of -1 means no previous estimate, so the new
                    ' one is taken directly.
                    EstimatedLatitude += 0.2 * (Pi * (lat0 + dyMin / MetersPerDegreeLat) / 180 - EstimatedLatitude)
                Else
                    EstimatedLatitude = Pi * (lat0 + dyMin / MetersPerDegreeLat) / 180
                End If
                If EstimatedLongitude <> -1 And Connected = True Then
                    EstimatedLongitude += 0.2 * (Pi * (lon0 + dxMin / MetersPerDegreeLng) / 180 - EstimatedLongitude)
                Else
                    EstimatedLongitude = Pi * (lon0 + dxMin / MetersPerDegreeLng) / 180
                End If
                EstimatedRadius = 20    ' Meters

                Dim RadiusInMeters As Single

                ' Calculate rought area of the best guess.
                Dim Range As Integer = 1
                ' Walks out from the best cell along its row and column until the residual is
                ' more than 12.75% above the minimum. The longest walk, never less than 1
                ' cell, sets the bullseye size.
                Dim FarOut As Single = 1.1275
                Dim i As Integer = imin
                Do While i >= 0
                    If Sigs(i, jmin) > FarOut * SigMin Then Exit Do
                    i -= 1
                Loop
                If Range < Math.Abs(imin - i) Then Range = Math.Abs(imin - i)
                i = imin
                Do While i <= 2 * HalfGridLines - 1
                    If Sigs(i, jmin) > FarOut * SigMin Then Exit Do
                    i += 1
                Loop
                If Range < Math.Abs(imin - i) Then Range = Math.Abs(imin - i)
                Dim J As Integer = jmin
                Do While J >= 0
                    If Sigs(imin, J) > FarOut * SigMin Then Exit Do
                    J -= 1
                Loop
                If Range < Math.Abs(jmin - J) Then Range = Math.Abs(jmin - J)
                J = jmin
                Do While J <= 2 * HalfGridLines - 1
                    If Sigs(imin, J) > FarOut * SigMin Then Exit Do
                    J += 1
                Loop
                If Range < Math.Abs(jmin - J) Then Range = Math.Abs(jmin - J)

                ' Convert bullseye to meters on the ground.
                RadiusInMeters = CSng(((Range - 0.5) * (HalfGridWidth / HalfGridLines)))
                ' And convert meters on the ground to pixels on the map.
                EstimatedRadius = RadiusInMeters / Sam.MetersPerPixel

            End If

            Return SigMin

        Else
            Return 0
        End If

    End Function

    Private Function MapIsGood() As Boolean
        ' Web map sources count as ready only once a document is loaded; an unknown source is
        ' never ready.
        If MapSource = MapSources.Google Then
            Return wbMap.IsDisposed = False AndAlso Not IsNothing(wbMap.Document)

        ElseIf MapSource = MapSources.Baidu Then
            Return wbMap.IsDisposed = False AndAlso Not IsNothing(wbMap.Document)

        ElseIf MapSource = MapSources.OpenSource Then
            Return easyGISMap.IsDisposed = False AndAlso Not IsNothing(easyGISMap)

        ElseIf MapSource = MapSources.ImageFile Then
            Return MapFileViewer.IsDisposed = False AndAlso Not IsNothing(MapFileViewer)

        Else
            ' No idea what map to use. Not good.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Searches for the circle scale between 1 and 400 that gives the lowest residual.
    ''' Whichever end has the higher residual moves toward the other, and the step shrinks 100,
    ''' 75, 56, 42 and so on down to 1. The final call with Draw True recomputes the grid at the
    ''' chosen scale and publishes the estimate.
    ''' </summary>
    Friend Sub FindBestPositionFromPower()
        Dim StepSize As Integer = 100
        Dim LowScale As Integer = 1
        Dim HighScale As Integer = 400
        Dim LowResidual As Single = CalculatePoint2Circles(LowScale)
        Dim HighResidual As Single = CalculatePoint2Circles(HighScale)

        Do While LowScale <> HighScale
            If HighResidual > LowResidual Then
                HighScale -= StepSize
                HighResidual = CalculatePoint2Circles(HighScale)
            Else
                LowScale += StepSize
                LowResidual = CalculatePoint2Circles(LowScale)
            End If
            If StepSize > 2 Then
                StepSize = CInt(StepSize * 0.75)
            Else
                StepSize = 1
            End If
        Loop
        Call CalculatePoint2Circles(LowScale, True)

    End Sub

    Friend Function CheckForLocalMaxima() As Boolean
        ' PUROPOSE: This method is used to detect the local maximum source in a local group while searching for it.

        ' RETURNS
        '       TRUE - FOund a peak point!
        '       FALSE - Did not find a peak. Probably like a quiet, boring noisy constant SNR data collection
        Dim PeakFound As Boolean = False

        ' With fewer than 20 points nothing changes and the function returns False.
        If PointCounter >= 20 Then
            ' Calculate the maximum detection level as drown by user.
            Dim PeakMargin As Single = (4 + 3 * PeakDetectThreshold) * (1 - Sensitivity / 10)

            Dim lowleft As Integer = 0
            Dim lowright As Integer = 0
            Dim i As Integer

            Dim low As Integer = 3
            Dim high As Integer = MeasPoints.Count - 4

            If SelectionRight > SelectionLeft And SelectionLeft > -1 Then
                low = SelectionLeft
                high = SelectionRight
            End If
            ' The window always keeps 3 points clear of each end of the log, even inside a
            ' selection.
            low = Math.Max(low, 3)
            high = Math.Min(high, MeasPoints.Count - 4)

            ' A point is a peak when it stands more than PeakMargin above the lowest reading on
            ' each side within the window.
            For j As Integer = low To high
                lowleft = low
                For i = lowleft To j - 1
                    If MeasPoints(i).Power < MeasPoints(lowleft).Power Then
                        lowleft = i
                    End If
                Next i
                lowright = j
                For i = (j + 1) To high
                    If MeasPoints(i).Power < MeasPoints(lowright).Power Then
                        lowright = i
                    End If
                Next i

                ' Add member to group if any criteria satisfied
                PeakFound = (MeasPoints(j).Power > (MeasPoints(lowleft).Power + PeakMargin)) And (MeasPoints(j).Power > (MeasPoints(lowright).Power + PeakMargin))

                If PeakFound Then Exit For
            Next

            ' With no peak, the arrow comes from the trend of the last eight readings.
            ' Arrow1Angle is the heading between the last two fixes, in radians.
            If PeakFound = False AndAlso high > 8 Then
                ' Assume the driver drove past the source and its pwers flattened out to a bunch of noise rumblings with no real slopes.
                ' We look back from where the power is strongest to see if can se where the field was really small.
                Dim Ord As Integer = 1
                Dim SumNum As Double = 0
                Dim SumDen As Double = 0

                Dim LatPrev1 As Double = MeasPoints(high - 1).LatDeg
                Dim LngPrev1 As Double = MeasPoints(high - 1).LngDeg
                Dim LatCurrent As Double = MeasPoints(high).LatDeg
                Dim LngCurrent As Double = MeasPoints(high).LngDeg
                Arrow1Angle = Math.Atan2(-(LatCurrent - LatPrev1), LngCurrent - LngPrev1)
                Dim StayDirForward As Boolean = True
                Dim StayDirBack As Boolean = True
                ' Readings that never fall give Forward and readings that never rise give
                ' Back. A completely flat run counts as Forward.
                For i = high - 7 To high
                    If MeasPoints(i).Power < MeasPoints(i - 1).Power Then StayDirForward = False
                    If MeasPoints(i).Power > MeasPoints(i - 1).Power Then StayDirBack = False
                Next i

                If StayDirForward = True Then
                    ArrowDirection = Direction.Forward
                ElseIf StayDirBack = True Then
                    ArrowDirection = Direction.Back
                Else

                    ' Slope of the last seven readings against step number 1 to 7, measured
                    ' from the reading at high-5. SumDen is 140. Readings rising 1 dB per step
                    ' give SumNum 84, so m is 0.6 and the arrow is Forward.
                    For i = high - 6 To high
                        SumNum += Ord * (MeasPoints(i).Power - MeasPoints(high - 5).Power)
                        SumDen += Ord * Ord
                        Ord += 1
                    Next
                    If SumDen = 0 Then
                        ArrowDirection = Direction.None
                        Return False
                    End If
                    Dim m As Double = SumNum / SumDen

                    ' We quatify the arrow based on how much the traced line deviate from the flat line it
                    ' displays when facing forward or backwards. Forward is crossing the source and going away. It represents
                    ' a negative number when crossing at its fastest rate. Back is also a negative number.
                    ' When we set the arrow Strong Front (SF), Front (F), Front Slight (FS), 
                    ' Left/Right (LR), Back Slight (BS), Back (B), Strong Back (SB)

                    ' In order for it to be positive front the number m has got to be positive
                    Dim FrontThr As Single = 0.25     ' Representa slope above which we have a front
                    Dim BackThr As Single = 0.1     ' Represents slope above which we have a front

                    ' ArrowDirection still holds the result of the previous call, which gives
                    ' hysteresis. Flipping straight between Forward and Back needs |m| above
                    ' 0.25, while dropping to LeftRight happens at 0.1.
                    If ArrowDirection = Direction.LeftRight Then
                        If m > FrontThr Then
                            ArrowDirection = Direction.Forward
                        ElseIf m < -FrontThr Then
                            ArrowDirection = Direction.Back
                        Else
                            ArrowDirection = Direction.LeftRight
                        End If
                    ElseIf ArrowDirection = Direction.Back Then
                        If m > FrontThr Then
                            ArrowDirection = Direction.Forward
                        ElseIf m > -BackThr Then
                            ArrowDirection = Direction.LeftRight
                        Else
                            ArrowDirection = Direction.Back
                        End If
                    ElseIf ArrowDirection = Direction.Forward Then
                        If m < -FrontThr Then
                            ArrowDirection = Direction.Back
                        ElseIf m < BackThr Then
                            ArrowDirection = Direction.LeftRight
                        Else
                            ArrowDirection = Direction.Forward
                        End If
                    Else    ' Forget any directions. Default to LeftRight with no trsnd. Set it straight
                        If m < -BackThr Then
                            ArrowDirection = Direction.Back
                        ElseIf m > BackThr Then
                            ArrowDirection = Direction.Forward
                        Else
                            ArrowDirection = Direction.LeftRight
                        End If
                    End If

                End If

            Else
                ' When a peak is found, or high is 8 or less, the arrow is cleared and -1
                ' marks no angle.
                ArrowDirection = Direction.None
                Arrow1Angle = -1
            End If

            Return PeakFound

        End If
    End Function

    Friend Sub PeakSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeakSearchToolStripMenuItem.Click
        ' USER INTERFACE - This method is called by the Search menu
        Call PeakSearch()
    End Sub

    Friend Sub PeakSearch()
        Dim iMax As Integer = -1
        ' -999 is below any reading, and ties keep the first index.
        Dim PMax As Single = -999

        Dim i As Integer

        Dim LastIndex As Integer = PointCounter - 1

        ' Locate best point found so far and return the index of it
        For i = 0 To LastIndex
            If MeasPoints(i).Power > PMax Then
                iMax = i
                PMax = MeasPoints(i).Power
            End If
        Next

        If iMax > -1 Then

            PointSelector = iMax

            lblPower.Text = MeasPoints(PointSelector).Power.ToString("0.0 dBm")
            lblSelectionIndex.Text = PointSelector.ToString
            lblGPSLocation.Tag = MeasPoints(PointSelector).GPSMobile
            Call GPSString2Decimal(lblGPSLocation.Tag, MobileLatitude, MobileLongitude)
            If boolGPSinDecimal = True Then
                ' The mobile position comes back in radians and is shown here in degrees.
                lblGPSLocation.Text = (180 * MobileLatitude / Math.PI).ToString("F6") & "; " & (180 * MobileLongitude / Math.PI).ToString("F6")
            Else
                lblGPSLocation.Text = lblGPSLocation.Tag
            End If
            Call UpdatePowerBars()
            Call SetDrawWindow()
        End If
    End Sub

    Friend Sub bttnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ClearLog()
    End Sub

    Friend Sub TimerRecalcLocation_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRecalcLocation.Tick
        ' The timer is one-shot; each tick disables it.
        TimerRecalcLocation.Enabled = False
        ' Clearing the estimate makes the next fix replace it instead of being smoothed in.
        EstimatedLatitude = -1
        EstimatedLongitude = -1
        Call CalcLocation(True)
        If boolSpeak = True Then
            If SelectionRight >= SelectionLeft AndAlso SelectionLeft > -1 Then
                Call SpeakDirection2Source(SelectionRight)
            Else
                Call SpeakDirection2Source(-1)
            End If
        End If
    End Sub


    Friend Sub GenerateColorTable()
        ' Generates a color table in 256 total colors. It first creates a color Table and then 
        ' creates grid and color based on this.

        ColorTable = New String(255) {}

        ' Temp hex color val
        Dim Red As Integer = 0
        Dim Green As Integer = 0
        Dim Blue As Integer = 0

        ' Slope constant, multiplies color offset values
        Dim Slope As Single = 1

        Dim i As Integer
        Dim t As Integer
        Dim Fraction As Single

        ' Calculate the color table used for Bread Crumb Chart
        For i = 0 To 255
            Fraction = CSng(i / 255)    ' A color intensity value from 0 to 1 for ecah of 256 colors.
            If Fraction < 0 Then Fraction = 0
            If Fraction > 1 Then Fraction = 1

            ' Increment/decrement the color values to get the next step
            ' one in the direction of the end color (decided per if observation)
            If Fraction < 0.2 Then
                Red += CInt(2 * Slope)
                Green += CInt(2 * Slope)
                Blue += CInt(2 * Slope)
            ElseIf Fraction < 0.4 Then
                Blue += CInt(3 * Slope)      ' Blue
            ElseIf Fraction < 0.6 Then
                Blue -= CInt(3 * Slope)
                Red += CInt(3 * Slope)       ' Green
            ElseIf Fraction < 0.8 Then
                Green += CInt(2 * Slope)     ' Yellow
                Blue -= CInt(2 * Slope)
            Else
                Red -= CInt(3 * Slope)       ' Red
                Green += CInt(1 * Slope)
            End If

            ' Check limits and set that part of the color to the constant, meaning that it does not increment/decrement anymore
            If Red > 255 Then Red = 255
            If Green > 255 Then Green = 255
            If Blue > 255 Then Blue = 255

            ' Save the hex color code
            ColorTable(i) = "#" & Red.ToString("X2") & Green.ToString("X2") & Blue.ToString("X2")

            ' Save System Color objects for chart plotting, faster than converting hex string to Color
            BreadColors(i) = Color.FromArgb(255, Red, Green, Blue)
            GridColors(i) = Color.FromArgb(100, Red, Green, Blue)

        Next

        ' Lighten the grid colors toward the low end of the scale.
        t = 0
        ' Adds 5 to 205 to grid indices 50 down to 10. The largest result is 227 at index 10,
        ' so FromArgb stays in range.
        For i = 50 To 10 Step -1
            t += 5
            GridColors(i) = Color.FromArgb(100, GridColors(i).R + t, GridColors(i).G + t, GridColors(i).B + t)
        Next

        ' Make the first colors white to look smooth
        For i = 0 To 9
            GridColors(i) = Color.White
        Next

        ' Only the crumb colours are replaced; GridColors keep the default scale.
        If ColorMap = ColorMapping.RedToGreen Then
            For i = 0 To 127
                Red = 2 * i                            ' From 00
                Green = 255                            ' To ff
                Blue = 0
                ColorTable(i) = "#" & Red.ToString("X2") & Green.ToString("X2") & Blue.ToString("X2")
                BreadColors(i) = Color.FromArgb(255, Red, Green, Blue)
            Next

            ' Green falls from 255 at index 128 to 1 at 255, ending near pure red.
            For i = 128 To 255

                Red = 255
                Green = 511 - 2 * i
                Blue = 0
                ColorTable(i) = "#" & Red.ToString("X2") & Green.ToString("X2") & Blue.ToString("X2")
                BreadColors(i) = Color.FromArgb(255, Red, Green, Blue)
            Next

        ElseIf ColorMap = ColorMapping.GreenToRed Then
            For i = 0 To 127
                Red = 255
                Green = 2 * i                            ' From 00
                Blue = 0
                ColorTable(i) = "#" & Red.ToString("X2") & Green.ToString("X2") & Blue.ToString("X2")
                BreadColors(i) = Color.FromArgb(255, Red, Green, Blue)
            Next

            For i = 128 To 255

                ' Red falls from 255 at index 128 to 1 at 255, ending near pure green.
                Red = 511 - 2 * i
                Green = 255
                Blue = 0
                ColorTable(i) = "#" & Red.ToString("X2") & Green.ToString("X2") & Blue.ToString("X2")
                BreadColors(i) = Color.FromArgb(255, Red, Green, Blue)
            Next
        End If

    End Sub

    Private Sub bttnRunSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnRunSearch.Click

        ' TDOA mode blocks starting unless its window is already closed, in which case the
        ' menu choice below sets the mode.
        If OperationMode = Modes.TDOA Then
            If TDOA.IsDisposed = True Then
                ' Eastereggland. User probably closed the window so we talk to them through the menu bar.
                SingleEmitterToolStripMenuItem.Checked = True
            Else
                If TDOA.WindowState = FormWindowState.Minimized Then
                    MsgBox("Cannot start data colection while in TDOA mode.", MsgBoxStyle.Information, AppName)
                Else
                    ToolStripStatusLabel1.Text = "Cannot start data colection while in TDOA mode."
                End If
                Exit Sub
            End If
        End If


        ' With no mode checked, Single Emitter is used.
        If SingleEmitterToolStripMenuItem.Checked = True Then
            OperationMode = Modes.SingleEmitter
        ElseIf MultipleEmitterToolStripMenuItem.Checked = True Then
            OperationMode = Modes.MultipleEmitter
        ElseIf SpectrumClearingToolStripMenuItem.Checked = True Then
            OperationMode = Modes.SpectrumClearing
        Else
            OperationMode = Modes.SingleEmitter
        End If

        ' While already collecting, only the mode and button colours change; collection is not
        ' restarted.
        If Connected = True Then
            ' User just opperation mode while running. Visiont will automatically update and check appropriate menu item
            ' Self light green and deslect survey
            bttnRunSearch.BackColor = Color.LightGreen
            bttnRunSurvey.BackColor = Color.White

        Else
            ' start data collection.
            Call StartDataCollection()
        End If


    End Sub

    Friend Sub bttnRunSurvey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnRunSurvey.Click
        If OperationMode = Modes.TDOA Then
            If TDOA.IsDisposed = True Then
                ' Eastereggland. User probably closed the window so we talk to them through the menu bar.
                ScanDrivingToolStripMenuItem.Checked = True
            Else
                If TDOA.WindowState = FormWindowState.Minimized Then
                    MsgBox("Cannot start data colection while in TDOA mode.", MsgBoxStyle.Information, AppName)
                Else
                    ToolStripStatusLabel1.Text = "Cannot start data colection while in TDOA mode."
                End If
                Exit Sub
            End If
        End If

        ' Survey mode makes GetLines2Use fit the whole log.
        OperationMode = Modes.SurveyDriving
        If Connected = True Then
            ' User just opperation mode while running. Visiont will automatically update and check appropriate menu item
            ' Self light green and deslect search
            bttnRunSurvey.BackColor = Color.LightGreen
            bttnRunSearch.BackColor = Color.White

        Else
            ' start data collection.
            Call StartDataCollection()
        End If


    End Sub

    Private Sub CreateADriveRouteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateADriveRouteToolStripMenuItem.Click
        If MapSource = MapSources.Google Then
            ' If TDOA gets in the way, ask Vision to hide it
            TDOA.Hide()

            ' Create a new routing map.
            If My.Forms.frmRouting.ShowDialog = DialogResult.OK Then

                ' Calculate a driving route based off the output of the command map path in google maps
                Call System.Diagnostics.Process.Start("https://www.google.com/maps/dir/?api=1&origin=" & Sam.MapLatitiude.ToString("F6", Globalization.CultureInfo.InvariantCulture) &
                    "," & Sam.MapLongitude.ToString("F6", Globalization.CultureInfo.InvariantCulture) & "&destination=" & (Sam.MapLatitiude + 0.0005).ToString("F6", Globalization.CultureInfo.InvariantCulture) & "," &
                    (Sam.MapLongitude + 0.0005).ToString("F6", Globalization.CultureInfo.InvariantCulture) & "&travelmode=driving&dir_action=navigate")

                Exit Sub

            End If
        Else
            MsgBox("This operation uses Google Map services to generate turn-by-turn directions." & vbCrLf & vbCrLf &
                   "You cannot use this feature unless you switch to Google maps.", vbInformation, Sam.AppName)
        End If
    End Sub

#End Region

End Class
